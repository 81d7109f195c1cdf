''' <summary>
''' Holds the application paths that EzIni_Start fills from ez.ini.
''' </summary>
Public Module EzCadAuth
    Public sgEzCadAuth_AppPath As String = ""
    Public sgEzCadAuth_AppPath_Local As String = ""
    Public sgEzCadAuth_AppPath_NetWork As String = ""
End Module
