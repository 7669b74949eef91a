''' <summary>
''' Values of Test.TestOutcome. The reports show 1 as pass, 0 as refer, -1 as no outcome and -2
''' as a bad test; the other values show as unrecognised.
''' </summary>
Public Enum DbTestOutcome As Short
    Complete = 1
    Fail = 0
    Aborted = -1
    SystemError = -2
    Cancelled = -5
    ProbeSNOverLimit = -6
    ProbeSNUnderLimit = -7
End Enum
