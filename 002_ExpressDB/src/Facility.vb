''' <summary>
''' A birth or screening facility from the HiTrack pick list: its name and its HiTrack code.
''' </summary>
Public Class Facility

    Dim _FacilityName As String
    Dim _FacilityHTID As String

    Public Property FacilityName() As String
        Get
            Return _FacilityName
        End Get
        Set(ByVal value As String)
            _FacilityName = value
        End Set
    End Property

    Public Property FacilityHTID() As String
        Get
            Return _FacilityHTID
        End Get
        Set(ByVal value As String)
            _FacilityHTID = value
        End Set
    End Property

End Class
