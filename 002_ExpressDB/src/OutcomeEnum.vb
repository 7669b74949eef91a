''' <summary>
''' Values of Test.TestOutcome as the reports name them: 1 pass, 0 refer, -1 not done (no outcome),
''' -2 bad test, -3 seal error, -4 test not started (shown as unable to obtain pressure). The same
''' values fill the outcome combo boxes of MainForm and AssignTestToPatient.
''' </summary>
Public Enum OutcomeEnum As Short
    Pass = 1
    Refer = 0
    TestNotDone = -1
    BadTest = -2
    SealError = -3
    TestNotStartedYet = -4
End Enum
