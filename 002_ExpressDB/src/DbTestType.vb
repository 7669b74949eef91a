''' <summary>
''' Values of Test.TestType. A negative type is a TE test; every other type is read as DP
''' (MainForm.5 lists 2 to 7 as the DPHF variants).
''' </summary>
Public Enum DbTestType As Integer
    TE = -1
    DP = 1
    AC = 8
End Enum
