' Stand-in for the NC drill engine's machine format settings.
Namespace MGCPCBEngines
    Public Class NCDrillMachineFormat
        Public Property DataType As EEnginesNCDrillDataType
        Public Property Unit As EEnginesUnit
        Public Property DataFormatLeadingDigits As Integer = 2
        Public Property DataFormatTrailingDigits As Integer = 4
        Public Property StepMode As EEnginesStepMode
        Public Property ZeroTruncation As EEnginesZeroTruncation
        Public Property DataMode As Boolean
        Public Property ArcStyle As EEnginesArcStyle
        Public Property SequenceNumbering As Boolean
        Public Property CharacterSet As EEnginesCharacterSet
        Public Property Delimiter As String = ""
        Public Property Comments As Boolean
        Public Property CommentStr As String = ";"
        Public Property RecordLength As Integer
    End Class
End Namespace
