' Defines a persistent physician record mapped by XPO, holding a name and a short identifier. Both
' properties go through XPO's property-value storage, so the session tracks their changes for
' saving.
Imports System
Imports System.Xml.Serialization
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering


Public Class Physician
     Inherits XPObject
     Public Sub New()
         MyBase.New()
     End Sub
     ''' <summary>
     ''' Binds the new object to the given session, which loads and saves it.
     ''' </summary>
     Public Sub New(session As Session)
         MyBase.New(session)
     End Sub
     Public Overrides Sub AfterConstruction()
         MyBase.AfterConstruction()
     End Sub



    <Size(30)> _
        Public Property PhysicianName() As String
         Get
             Return GetPropertyValue(Of String)("PhysicianName")
         End Get
         Set(ByVal value As String)
             SetPropertyValue(Of String)("PhysicianName", value)
         End Set
     End Property
    ''' <summary>
    ''' Size limits the database column to four characters.
    ''' </summary>
    <Size(4)> _
    Public Property PhysicianHTID() As String
        Get
            Return GetPropertyValue(Of String)("PhysicianHTID")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("PhysicianHTID", value)
        End Set
    End Property
End Class
