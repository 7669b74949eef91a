' Records a test being moved from one patient to another as a persistent XPO object. It stores the
' user, the time, the test key, and both the old and new patient keys as integers. Three
' non-persistent properties turn those keys back into Patient and Test objects through the owning
' session whenever they are read, so only the keys are saved.
Imports DevExpress.Xpo

Public Class AuditTestOwnerChange
    Inherits XPObject
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Creating the entry in the same session as the change it describes lets both be saved when
    ''' that session commits.
    ''' </summary>
    Public Sub New(ByVal session As Session)
        MyBase.New(session)
    End Sub
    ''' <summary>
    ''' Runs only for new objects, not for records loaded from storage.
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
    Public Property TestOID As Integer
        Get
            Return GetPropertyValue(Of Integer)("TestOID")
        End Get
        Set(ByVal value As Integer)
            SetPropertyValue(Of Integer)("TestOID", value)
        End Set
    End Property
    ''' <summary>
    ''' NewPatientOID and OldPatientOID together give the direction of the move. For example, a test
    ''' taken from patient 12 and given to patient 40 is stored as Old 12 and New 40.
    ''' </summary>
    Public Property NewPatientOID As Integer
        Get
            Return GetPropertyValue(Of Integer)("NewPatientOID")
        End Get
        Set(ByVal value As Integer)
            SetPropertyValue(Of Integer)("NewPatientOID", value)
        End Set
    End Property
    Public Property OldPatientOID As Integer
        Get
            Return GetPropertyValue(Of Integer)("OldPatientOID")
        End Get
        Set(ByVal value As Integer)
            SetPropertyValue(Of Integer)("OldPatientOID", value)
        End Set
    End Property

    ''' <summary>
    ''' Looked up on every read rather than cached, so it follows the current NewPatientOID.
    ''' </summary>
    <NonPersistent()>
    Public ReadOnly Property NewPatient As Patient
        Get
            Return Session.GetObjectByKey(GetType(Patient), This.NewPatientOID)
        End Get
    End Property
    <NonPersistent()>
    Public ReadOnly Property OldPatient As Patient
        Get
            Return Session.GetObjectByKey(GetType(Patient), This.OldPatientOID)
        End Get
    End Property
    ''' <summary>
    ''' Resolves the test by its stored key through the same session that holds this record.
    ''' </summary>
    <NonPersistent()>
    Public ReadOnly Property Test As Test
        Get
            Return Session.GetObjectByKey(GetType(Test), This.testOID)
        End Get
    End Property
End Class
