' Defines a persistent patient record mapped by XPO, with one database column per property and an
' owned one-to-many link to Test records. Each property reads and writes through GetPropertyValue
' and SetPropertyValue under a string key equal to the property name, which lets XPO track changes
' and mark the object modified. New objects get a default screening status in AfterConstruction.
' Clone copies the scalar fields of another patient onto this one before it is saved.
Imports DevExpress.Xpo

Public Class Patient
	Inherits XPObject

	''' <summary>
	''' Calls the base constructor without a session, so XPO attaches the object to its default
	''' session; use the session overload to place it in a specific session or unit of work.
	''' </summary>
	Public Sub New()
	End Sub
	Public Sub New(ByVal session As Session)
		MyBase.New(session)
	End Sub
	''' <summary>
	''' XPO calls AfterConstruction for newly created objects, not for objects loaded from the
	''' database, so stored statuses are not overwritten here.
	''' </summary>
	Public Overrides Sub AfterConstruction()
		MyBase.AfterConstruction()
		' ChrW(0) is the default of an unset Char. A fresh Patient reads ChrW(0) here and gets
		' CS_NOT_SCREENED; a status that is already set keeps its value.
		If ScreeningStatus = ChrW(0) Then
			ScreeningStatus = CS_NOT_SCREENED
		End If
	End Sub
	''' <summary>
	''' Indexed adds a non-unique database index on this column, so queries filtering on the flag
	''' can use it.
	''' </summary>
	<Indexed>
	Public Property UnNamed() As Boolean
		Get
			Return GetPropertyValue(Of Boolean)("UnNamed")
		End Get
		Set(ByVal value As Boolean)
			SetPropertyValue(Of Boolean)("UnNamed", value)
		End Set
	End Property
	''' <summary>
	''' Size limits the column to 30 characters in the database.
	''' </summary>
	<Indexed, Size(30)>
	Public Property LastName() As String
		Get
			Return GetPropertyValue(Of String)("LastName")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("LastName", value)
		End Set
	End Property
	<Size(30)>
	Public Property FirstName() As String
		Get
			Return GetPropertyValue(Of String)("FirstName")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("FirstName", value)
		End Set
	End Property
	<Indexed>
	Public Property DateOfBirth() As DateTime
		Get
			Return GetPropertyValue(Of DateTime)("DateOfBirth")
		End Get
		Set(ByVal value As DateTime)
			SetPropertyValue(Of DateTime)("DateOfBirth", value)
		End Set
	End Property
	Public Property TimeOfBirth() As DateTime
		Get
			Return GetPropertyValue(Of DateTime)("TimeOfBirth")
		End Get
		Set(ByVal value As DateTime)
			SetPropertyValue(Of DateTime)("TimeOfBirth", value)
		End Set
	End Property
	Public Property Sex() As Char
		Get
			Return GetPropertyValue(Of Char)("Sex")
		End Get
		Set(ByVal value As Char)
			SetPropertyValue(Of Char)("Sex", value)
		End Set
	End Property
	''' <summary>
	''' The explicit name fixes the database index name; the attribute does not set Unique, so two
	''' patients can share a PatientID.
	''' </summary>
	<Indexed(Name:="iNonUnique_PatientID_Patient"), Size(30)>
	Public Property PatientID() As String
		Get
			Return GetPropertyValue(Of String)("PatientID")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("PatientID", value)
		End Set
	End Property
	<Indexed, Size(30)>
	Public Property AlternatePatientID() As String
		Get
			Return GetPropertyValue(Of String)("AlternatePatientID")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("AlternatePatientID", value)
		End Set
	End Property
	''' <summary>
	''' SizeAttribute.Unlimited maps Notes to an unbounded text column instead of a fixed-length
	''' string.
	''' </summary>
	<Size(SizeAttribute.Unlimited)>
	Public Property Notes() As String
		Get
			Return GetPropertyValue(Of String)("Notes")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("Notes", value)
		End Set
	End Property
	<Indexed, Size(30)>
	Public Property MotherLastName() As String
		Get
			Return GetPropertyValue(Of String)("MotherLastName")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("MotherLastName", value)
		End Set
	End Property
	<Size(30)>
	Public Property MotherMaidenName() As String
		Get
			Return GetPropertyValue(Of String)("MotherMaidenName")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("MotherMaidenName", value)
		End Set
	End Property
	<Size(30)>
	Public Property MotherFirstName() As String
		Get
			Return GetPropertyValue(Of String)("MotherFirstName")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("MotherFirstName", value)
		End Set
	End Property
	Public Property MotherDateOfBirth() As DateTime
		Get
			Return GetPropertyValue(Of DateTime)("MotherDateOfBirth")
		End Get
		Set(ByVal value As DateTime)
			SetPropertyValue(Of DateTime)("MotherDateOfBirth", value)
		End Set
	End Property
	<Indexed, Size(4)>
	Public Property PediatricianID() As String
		Get
			Return GetPropertyValue(Of String)("PediatricianID")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("PediatricianID", value)
		End Set
	End Property
	Public Property UserOutcomeDate() As DateTime
		Get
			Return GetPropertyValue(Of DateTime)("UserOutcomeDate")
		End Get
		Set(ByVal value As DateTime)
			SetPropertyValue(Of DateTime)("UserOutcomeDate", value)
		End Set
	End Property
	<Size(3)>
	Public Property HospitalCode() As String
		Get
			Return GetPropertyValue(Of String)("HospitalCode")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("HospitalCode", value)
		End Set
	End Property
	<Size(25)>
	Public Property HospitalName() As String
		Get
			Return GetPropertyValue(Of String)("HospitalName")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("HospitalName", value)
		End Set
	End Property
	<Size(3)>
	Public Property ScreeningSiteHTID() As String
		Get
			Return GetPropertyValue(Of String)("ScreeningSiteHTID")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("ScreeningSiteHTID", value)
		End Set
	End Property
	<Size(25)>
	Public Property ScreeningSiteName() As String
		Get
			Return GetPropertyValue(Of String)("ScreeningSiteName")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("ScreeningSiteName", value)
		End Set
	End Property
	Public Property NurseryType() As Char
		Get
			Return GetPropertyValue(Of Char)("NurseryType")
		End Get
		Set(ByVal value As Char)
			SetPropertyValue(Of Char)("NurseryType", value)
		End Set
	End Property
	<Indexed, Size(30)>
	Public Property Stage() As Char
		Get
			Return GetPropertyValue(Of Char)("Stage")
		End Get
		Set(ByVal value As Char)
			SetPropertyValue(Of Char)("Stage", value)
		End Set
	End Property
	''' <summary>
	''' UShort holds only 0 to 65535, so a birth weight outside that range cannot be stored.
	''' </summary>
	Public Property BirthWeight() As UShort
		Get
			Return GetPropertyValue(Of UShort)("BirthWeight")
		End Get
		Set(ByVal value As UShort)
			SetPropertyValue(Of UShort)("BirthWeight", value)
		End Set
	End Property
	Public Property MultiCode() As Char
		Get
			Return GetPropertyValue(Of Char)("MultiCode")
		End Get
		Set(ByVal value As Char)
			SetPropertyValue(Of Char)("MultiCode", value)
		End Set
	End Property
	<Indexed, Size(30)>
	Public Property Doctor() As String
		Get
			Return GetPropertyValue(Of String)("Doctor")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("Doctor", value)
		End Set
	End Property
	<Size(4)>
	Public Property PhysicianHTID() As String
		Get
			Return GetPropertyValue(Of String)("PhysicianHTID")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("PhysicianHTID", value)
		End Set
	End Property
	''' <summary>
	''' Like the other Char properties, this one is ChrW(0) until it is set, which is what
	''' AfterConstruction tests for.
	''' </summary>
	Public Property ScreeningStatus() As Char
		Get
			Return GetPropertyValue(Of Char)("ScreeningStatus")
		End Get
		Set(ByVal value As Char)
			SetPropertyValue(Of Char)("ScreeningStatus", value)
		End Set
	End Property
	Public Property ProgOutcome() As Char
		Get
			Return GetPropertyValue(Of Char)("ProgOutcome")
		End Get
		Set(ByVal value As Char)
			SetPropertyValue(Of Char)("ProgOutcome", value)
		End Set
	End Property
	Public Property UserOutcome() As Char
		Get
			Return GetPropertyValue(Of Char)("UserOutcome")
		End Get
		Set(ByVal value As Char)
			SetPropertyValue(Of Char)("UserOutcome", value)
		End Set
	End Property
	<Size(36)>
	Public Property BirthingFacilityID() As String
		Get
			Return GetPropertyValue(Of String)("BirthingFacilityID")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("BirthingFacilityID", value)
		End Set
	End Property
	<Size(36)>
	Public Property EventFacilityID() As String
		Get
			Return GetPropertyValue(Of String)("EventFacilityID")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("EventFacilityID", value)
		End Set
	End Property
	<Size(36)>
	Public Property PrimaryHealthProviderID() As String
		Get
			Return GetPropertyValue(Of String)("PrimaryHealthProviderID")
		End Get
		Set(ByVal value As String)
			SetPropertyValue(Of String)("PrimaryHealthProviderID", value)
		End Set
	End Property
	''' <summary>
	''' Aggregated makes the tests parts of this patient, so deleting the patient deletes them too.
	''' The association name must match the one on the Test side for XPO to pair the two ends.
	''' </summary>
	<Aggregated, Association("Patient-Tests")>
	Public ReadOnly Property Tests() As XPCollection(Of Test)
		Get
			' GetCollection returns the collection that XPO manages for the association, so
			' callers add and remove items rather than replace it.
			Return GetCollection(Of Test)("Tests")
		End Get
	End Property
	#Region "Clone Patient"
	''' <summary>
	''' Copies each scalar field from s through the property setters, so XPO records each as a
	''' change. UnNamed, the Tests collection and the object's own key are not copied. Passing
	''' Nothing fails on the first read.
	''' </summary>
	Public Sub Clone(ByVal s As Patient)
		Me.LastName = s.LastName
		Me.FirstName = s.FirstName
		Me.DateOfBirth = s.DateOfBirth
		Me.TimeOfBirth = s.TimeOfBirth
		Me.Sex = s.Sex
		Me.PatientID = s.PatientID
		Me.AlternatePatientID = s.AlternatePatientID
		Me.Notes = s.Notes
		Me.MotherLastName = s.MotherLastName
		Me.MotherMaidenName = s.MotherMaidenName
		Me.MotherFirstName = s.MotherFirstName
		Me.MotherDateOfBirth = s.MotherDateOfBirth
		Me.PediatricianID = s.PediatricianID
		Me.UserOutcomeDate = s.UserOutcomeDate
		Me.HospitalCode = s.HospitalCode
		Me.HospitalName = s.HospitalName
		Me.ScreeningSiteHTID = s.ScreeningSiteHTID
		Me.ScreeningSiteName = s.ScreeningSiteName
		Me.NurseryType = s.NurseryType
		Me.Stage = s.Stage
		Me.BirthWeight = s.BirthWeight
		Me.MultiCode = s.MultiCode
		Me.Doctor = s.Doctor
		Me.PhysicianHTID = s.PhysicianHTID
		' This runs after AfterConstruction, so the source status replaces the default that a new
		' object received.
		Me.ScreeningStatus = s.ScreeningStatus
		Me.ProgOutcome = s.ProgOutcome
		Me.UserOutcome = s.UserOutcome
		Me.BirthingFacilityID = s.BirthingFacilityID
		Me.EventFacilityID = s.EventFacilityID
		Me.PrimaryHealthProviderID = s.PrimaryHealthProviderID
	End Sub
	#End Region
End Class
