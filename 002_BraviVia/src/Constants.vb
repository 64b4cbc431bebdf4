''' <summary>
''' Policy name passed with a caught exception when it is reported.
''' </summary>
Public Module Constants
    'Exceptions framework
    Public Const EXC_GENERAL_POLICY As String = "General Exception Policy"

End Module
