' Persistent XPO record storing a GUID with brand and build text. XPObject supplies its integer
' key, and each property goes through named value storage, so the name string must match the
' property for change tracking.
Imports DevExpress.Xpo

Public Class DatabaseID
    Inherits XPObject

    Public Property UniqueIdentifierID As Guid
        Get
            Return GetPropertyValue(Of Guid)("UniqueIdentifierID")
        End Get
        Set(value As Guid)
            SetPropertyValue(Of Guid)("UniqueIdentifierID", value)
        End Set
    End Property

    Public Property Brand As String
        Get
            Return GetPropertyValue(Of String)("Brand")
        End Get
        Set(value As String)
            SetPropertyValue(Of String)("Brand", value)
        End Set
    End Property

    Public Property Build As String
        Get
            Return GetPropertyValue(Of String)("Build")
        End Get
        Set(value As String)
            SetPropertyValue(Of String)("Build", value)
        End Set
    End Property


    ''' <summary>
    ''' Binds the record to the session that loads and saves it.
    ''' </summary>
    Sub New(session As Session)
        MyBase.New(session)
    End Sub
End Class
