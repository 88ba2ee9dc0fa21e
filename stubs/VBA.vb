' Stand-in for the outside map engine: the one VBA enum its importer's events use.
Namespace VBA
    Public Enum VbMsgBoxResult
        vbAbort = 3
        vbRetry = 4
        vbIgnore = 5
    End Enum
End Namespace
