''' <summary>
''' Runs each EzFile helper against real files in a fresh temporary folder. The constructor creates
''' the folder. Each test writes its own files with MakeFile or as raw bytes, calls one helper and
''' checks the result or the file on disk. Dispose then deletes the folder and everything in it.
''' xUnit builds a new instance for every test, so no test sees another's files. The Big5 field
''' gives exact expected bytes for the text-file helpers.
''' </summary>
Public Class EzFileDirTests
    Implements IDisposable
    ''' <summary>
    ''' A random name under the temp folder keeps each instance's files apart.
    ''' </summary>
    Private ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly oBig5 As Encoding = Encoding.GetEncoding("Big5")

    Public Sub New()
        Directory.CreateDirectory(sDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(sDir, True)
    End Sub

    Private Function MakeFile(ByVal sName As String, ByVal ParamArray sLines() As String) As String
        Dim sFile As String = Path.Combine(sDir, sName)
        ' WriteAllLines ends every line with a newline; with no lines it leaves an empty file.
        File.WriteAllLines(sFile, sLines)
        Return sFile
    End Function

    Private Function Sorted(ByVal sItems() As String) As String()
        ' Sorts in place with ordinal order, because FilesOfDir returns files in file-system
        ' order.
        Array.Sort(sItems, StringComparer.Ordinal)
        Return sItems
    End Function

    <Fact>
    Public Sub Exist_TrueOnlyForWhatExists()
        Dim sFile As String = MakeFile("a.txt")
        Assert.True(bgEzFile_FileExist(sFile))
        Assert.False(bgEzFile_FileExist(sFile & "x"))
        Assert.True(bgEzFile_DirExist(sDir))
        Assert.False(bgEzFile_DirExist(sDir & "x"))
    End Sub

    ''' <summary>
    ''' Only the last extension of the final name is dropped: "C:\a\b.dwg" gives "C:\a\b". A dot in
    ''' a folder name, as in "a.b", is kept, and a name with no dot comes back unchanged.
    ''' </summary>
    <Theory>
    <InlineData("C:\a\b.dwg", "C:\a\b")>
    <InlineData("C:\a.b\c", "C:\a.b\c")>
    <InlineData("abc", "abc")>
    Public Sub CutFileExtName_DropsLastExtensionOnly(ByVal sName As String, ByVal sExpected As String)
        Assert.Equal(sExpected, sgEzFile_CutFileExtName(sName))
    End Sub

    <Fact>
    Public Sub FilesOfDir_ListsAllOrByExtension()
        MakeFile("a.dwg")
        MakeFile("b.DWG")
        MakeFile("c.txt")
        ' "dwg" matches b.DWG too, so the case is ignored, and c.txt is left out.
        Assert.Equal({"a", "b"}, Sorted(sgEzFile_FilesOfDir(sDir, "dwg", False, False)))
        ' True, True gives full paths with the extension as stored, and a leading dot in the
        ' filter is accepted.
        Assert.Equal({Path.Combine(sDir, "a.dwg"), Path.Combine(sDir, "b.DWG")}, Sorted(sgEzFile_FilesOfDir(sDir, ".DWG", True, True)))
        ' An empty extension lists every file, here as full paths without extensions.
        Assert.Equal({Path.Combine(sDir, "a"), Path.Combine(sDir, "b"), Path.Combine(sDir, "c")}, Sorted(sgEzFile_FilesOfDir(sDir, "", True, False)))
        Assert.Equal(New String() {Nothing}, sgEzFile_FilesOfDir(sDir, "xls", False, False))
    End Sub

    <Fact>
    Public Sub DelFile_DeletesAndSkipsMissing()
        Dim sFile As String = MakeFile("d.txt")
        Assert.True(bgEzFile_DelFile(sFile))
        Assert.False(File.Exists(sFile))
        ' A second delete of the same file returns False instead of throwing.
        Assert.False(bgEzFile_DelFile(sFile))
    End Sub

    <Fact>
    Public Sub ReadFile_GivesLinesOrNothing()
        Dim sFile As String = MakeFile("r.txt", "x=1", "y")
        ' Lines come back without their line endings.
        Assert.Equal(New String() {"x=1", "y"}, bgEzFile_ReadFile(sFile))
        Assert.Null(bgEzFile_ReadFile(sFile & "x"))
    End Sub

    <Fact>
    Public Sub CopyFile_CopiesAndOverwritesOnlyWhenAsked()
        Dim sFrom As String = MakeFile("s.txt", "new")
        Dim sTo As String = MakeFile("t.txt", "old")
        ' With overwrite False and an existing target, the IOException escapes instead of giving
        ' False, and the next line checks that the target is unchanged.
        Assert.Throws(Of IOException)(Function() bgEzFile_CopyFile(sFrom, sTo, False))
        Assert.Equal({"old"}, File.ReadAllLines(sTo))
        Assert.True(bgEzFile_CopyFile(sFrom, sTo, True))
        Assert.Equal({"new"}, File.ReadAllLines(sTo))
        Assert.True(bgEzFile_CopyFile(sFrom, Path.Combine(sDir, "u.txt"), False))
        Assert.Equal({"new"}, File.ReadAllLines(Path.Combine(sDir, "u.txt")))
    End Sub

    <Fact>
    Public Sub CopyFile_MissingSourceOrFolder_GivesFalse()
        Dim sFrom As String = MakeFile("s.txt", "new")
        ' A missing source or a missing target folder gives False without throwing, and no file is
        ' created.
        Assert.False(bgEzFile_CopyFile(sFrom & "x", Path.Combine(sDir, "t.txt"), False))
        Assert.False(bgEzFile_CopyFile(sFrom, Path.Combine(sDir, "no", "t.txt"), False))
        Assert.False(File.Exists(Path.Combine(sDir, "t.txt")))
    End Sub

    <Fact>
    Public Sub ReadTxtFile_ReadsBig5Lines_EmptyWhenMissing()
        Dim sFile As String = Path.Combine(sDir, "b5.txt")
        ' The lines end in bare LF, and the trailing LF gives no empty last line.
        File.WriteAllBytes(sFile, oBig5.GetBytes("中文" & vbLf & "abc" & vbLf))
        Assert.Equal({"中文", "abc"}, bgEzFile_ReadTxtFile(sFile))
        ' A missing file gives an empty result, whereas bgEzFile_ReadFile gives Nothing.
        Assert.Empty(bgEzFile_ReadTxtFile(sFile & "x"))
    End Sub

    <Fact>
    Public Sub WriteTxtFile_ReplacesFileWithBig5()
        Dim sFile As String = MakeFile("w.txt", "old", "lines")
        bgEzFile_WriteTxtFile(sFile, New List(Of String) From {"中文", "abc"})
        ' The old content is replaced completely, and each line is followed by
        ' Environment.NewLine.
        Assert.Equal(oBig5.GetBytes("中文" & Environment.NewLine & "abc" & Environment.NewLine), File.ReadAllBytes(sFile))
    End Sub

    <Fact>
    Public Sub AppendTxtFile_CreatesThenAppendsBig5()
        Dim sFile As String = Path.Combine(sDir, "a.txt")
        ' The first call creates the file, and the second adds its line after the first.
        bgEzFile_AppendTxtFile(sFile, New List(Of String) From {"甲"})
        bgEzFile_AppendTxtFile(sFile, New List(Of String) From {"乙"})
        Assert.Equal(oBig5.GetBytes("甲" & Environment.NewLine & "乙" & Environment.NewLine), File.ReadAllBytes(sFile))
    End Sub
End Class
