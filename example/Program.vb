' Loads ez.ini, prints the paths, and with a folder and an extension lists the matching files.
Module Program
    Sub Main(ByVal sArgs() As String)
        ' EzIni_Start fills the shared path variables printed below, so it has to run before they
        ' are read.
        EzIni_Start()
        Console.WriteLine("sEzApr = """ & sEzApr & """")
        Console.WriteLine("sEzAprU = """ & sEzAprU & """")
        Console.WriteLine("sgEzCadAuth_AppPath = """ & sgEzCadAuth_AppPath & """")
        Console.WriteLine("sgEzCadAuth_AppPath_Local = """ & sgEzCadAuth_AppPath_Local & """")
        Console.WriteLine("sgEzCadAuth_AppPath_NetWork = """ & sgEzCadAuth_AppPath_NetWork & """")
        ' Listing needs both a folder and an extension argument; with fewer, only the paths are
        ' printed.
        If sArgs.Length < 2 Then Return
        If bgEzFile_DirExist(sArgs(0)) = False Then
            Console.WriteLine("Folder " & sArgs(0) & " does not exist")
            Return
        End If
        ' The two False flags give bare names with no folder and no extension; the extension
        ' matches in either case, with or without a leading dot.
        Dim sFiles() As String = sgEzFile_FilesOfDir(sArgs(0), sArgs(1), False, False)
        ' When nothing matches, the result is a one-element array holding Nothing, not an empty
        ' array.
        If sFiles(0) Is Nothing Then
            Console.WriteLine("No " & sArgs(1) & " files found in " & sArgs(0))
        Else
            For Each sName As String In sFiles
                Console.WriteLine(sName)
            Next
        End If
    End Sub
End Module
