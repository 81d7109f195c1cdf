' Every test that changes the current directory is in this class, so none of them runs beside another.
Public Class EzIniTests
    Implements IDisposable
    ''' <summary>
    ''' Saved so that Dispose can put back the directory the test runner started in.
    ''' </summary>
    Private ReadOnly sOldDir As String = Environment.CurrentDirectory
    Private ReadOnly sTmp As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(sTmp)
        ' Relative ini paths now resolve inside the temporary folder, which Dispose deletes.
        Environment.CurrentDirectory = sTmp
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = sOldDir
        Directory.Delete(sTmp, True)
    End Sub

    ' Under Mono "c:/ezw2020/support\ez.ini" is the folder "c:/ezw2020" under the current directory,
    ' holding a file named "support\ez.ini".
    Private Function WriteIni(ByVal sDir As String, ByVal sName As String, ByVal ParamArray sLines() As String) As String
        Dim sFile As String = Path.Combine(sTmp, sDir, sName)
        Directory.CreateDirectory(Path.Combine(sTmp, sDir))
        File.WriteAllLines(sFile, sLines)
        Return sFile
    End Function

    <Fact>
    Public Sub Start_LoadsLocalAndNetworkPaths()
        ' The "#" line and the blank line are skipped. With network=1, networkpath N becomes
        ' sEzApr and the main path, while sEzAprU keeps the local path L.
        WriteIni("c:/ezw2020", "support\ez.ini", "# localpath=comment", "", "localpath=L", "network=1", "networkpath=N")
        EzIni_Start()
        Assert.Equal("N", sEzApr)
        Assert.Equal("N", sgEzCadAuth_AppPath)
        Assert.Equal("N", sgEzCadAuth_AppPath_NetWork)
        Assert.Equal("L", sgEzCadAuth_AppPath_Local)
        Assert.Equal("L", sEzAprU)
    End Sub

    <Fact>
    Public Sub Start_NetworkZero_IgnoresNetworkPath()
        ' The module fields outlive each test, so this clears a value an earlier test may have
        ' left.
        sgEzCadAuth_AppPath_NetWork = ""
        WriteIni("c:/ezw2020", "support\ez.ini", "network=0", "networkpath=N")
        EzIni_Start()
        Assert.Equal("", sEzApr)
        Assert.Equal("", sgEzCadAuth_AppPath_NetWork)
    End Sub

    <Fact>
    Public Sub Start_TakesFirstFolderWithIni_ElseEmpty()
        ' ezw2020\support is found before ez2020\lsp, so "first" wins while both files exist.
        Dim sFirst As String = WriteIni("c:/ezw2020", "support\ez.ini", "network=0", "localpath=first")
        Dim sSecond As String = WriteIni("c:/ez2020", "lsp\ez.ini", "network=0", "localpath=second")
        EzIni_Start()
        Assert.Equal("first", sEzApr)
        File.Delete(sFirst)
        ' Each call reads the files again. After both are deleted, sEzApr falls back to empty.
        EzIni_Start()
        Assert.Equal("second", sEzApr)
        File.Delete(sSecond)
        EzIni_Start()
        Assert.Equal("", sEzApr)
    End Sub
End Class
