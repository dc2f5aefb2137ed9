Module modGlobals

    ' Globals for Sonar3

    Public DataPath As String

    Public RegName As String = ""
    Public RegSerial As String = ""
    Public Registered As Boolean = False 'Whether or not the user has a valid registration code
    ''' <summary>
    ''' Every FillList routine reads cProject, so it must be set first.
    ''' </summary>
    Public cProject As clsProject

End Module
