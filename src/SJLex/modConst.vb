' Sentence spacing percentages: a default of 10, with bounds of -50 and 250.
Namespace SJLex
Public Module modConst

    Public Const DefaultSentenceSpacingPercent As Integer = 10
    Public Const MinSentenceSpacingPercent As Integer = -50
    Public Const MaxSentenceSpacingPercent As Integer = 250
End Module
End Namespace
