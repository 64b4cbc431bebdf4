''' <summary>
''' Policy name that the settings code passes when it reports a caught exception.
''' </summary>
Public Module Constants
    'Exceptions framework
    Public Const EXC_GENERAL_POLICY As String = "General Exception Policy"

End Module
