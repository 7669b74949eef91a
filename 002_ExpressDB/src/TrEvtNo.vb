''' <summary>
''' Event ids of the trace entries that direct-to-print writes (TrcSource.TraceEvent). The other
''' entries use plain numbers: 1 start and close, 2 errors, 3 stored names, 4 exports and the
''' database ID, 5 database conversion, 6 notifications, 8 imports.
''' </summary>
Public Enum TrEvtNo
    STATUS = 7
    CONDITION = 9
End Enum
