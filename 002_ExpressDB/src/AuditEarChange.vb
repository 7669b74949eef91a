' Records one change of ear on a test as a persistent XPO object: who made the change, when, the
' ear value before the change, and the test and patient involved, stored as integer keys. The
' related Patient and Test objects are not saved here. They are looked up through the owning
' session each time they are read.
Imports DevExpress.Xpo

Public Class AuditEarChange
    Inherits XPObject
    ''' <summary>
    ''' The parameterless constructor uses XPO's default session. The overload below binds the
    ''' record to a session chosen by the caller.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal session As Session)
        MyBase.New(session)
    End Sub
    ''' <summary>
    ''' XPO calls this only for newly created objects, not for ones loaded from the database, so
    ''' defaults for a new audit entry belong here.
    ''' </summary>
    Public Overrides Sub AfterConstruction()
        MyBase.AfterConstruction()
    End Sub

    Public Property UserID As String
        Get
            Return GetPropertyValue(Of String)("UserID")
        End Get
        Set(ByVal value As String)
            SetPropertyValue(Of String)("UserID", value)
        End Set
    End Property
    Public Property ChangeDateTime As Date
        Get
            Return GetPropertyValue(Of Date)("ChangeDateTime")
        End Get
        Set(ByVal value As Date)
            SetPropertyValue(Of Date)("ChangeDateTime", value)
        End Set
    End Property
    ''' <summary>
    ''' Stores only the ear value before the change, as a single character.
    ''' </summary>
    Public Property OldEar As Char
        Get
            Return GetPropertyValue(Of Char)("OldEar")
        End Get
        Set(ByVal value As Char)
            SetPropertyValue(Of Char)("OldEar", value)
        End Set
    End Property
    Public Property TestOID As Integer
        Get
            Return GetPropertyValue(Of Integer)("TestOID")
        End Get
        Set(ByVal value As Integer)
            SetPropertyValue(Of Integer)("TestOID", value)
        End Set
    End Property
    Public Property PatientOID As Integer
        Get
            Return GetPropertyValue(Of Integer)("PatientOID")
        End Get
        Set(ByVal value As Integer)
            SetPropertyValue(Of Integer)("PatientOID", value)
        End Set
    End Property

    ''' <summary>
    ''' Not mapped to a column. Each read queries the session by PatientOID, so changing the key
    ''' gives a different patient on the next access.
    ''' </summary>
    <NonPersistent()>
    Public ReadOnly Property Patient As Patient
        Get
            Return Session.GetObjectByKey(GetType(Patient), This.PatientOID)
        End Get
    End Property
    <NonPersistent()>
    Public ReadOnly Property Test As Test
        Get
            Return Session.GetObjectByKey(GetType(Test), This.testOID)
        End Get
    End Property

End Class
