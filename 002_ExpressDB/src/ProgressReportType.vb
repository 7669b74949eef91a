''' <summary>
''' The percentage a background worker reports with its progress message, as BinaryTransfer uses
''' it: 0 data, 1 status, 2 an error that the receiver shows to the user.
''' </summary>
Public Enum ProgressReportType
    ErrorReport = 2
End Enum
