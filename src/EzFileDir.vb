' Wraps System.IO for existence checks, name trimming, directory listing, deletion, copying, and
' line-based text reading and writing. Most helpers check for the path first and return False,
' Nothing or an empty result for a missing file instead of throwing. Option Compare Text makes
' every = and <> string comparison here case-insensitive.
Option Compare Text
Public Module EzFileDir
    Public Function bgEzFile_DirExist(ByVal sDir As String) As Boolean
        Dim oDir As New System.IO.DirectoryInfo(sDir)
        bgEzFile_DirExist = False
        If oDir.Exists = True Then
            bgEzFile_DirExist = True
        Else
            bgEzFile_DirExist = False
        End If
        oDir = Nothing
    End Function
    Public Function bgEzFile_FileExist(ByVal sFile As String) As Boolean
        Dim oFile As New System.IO.FileInfo(sFile)
        bgEzFile_FileExist = False
        If oFile.Exists = True Then
            bgEzFile_FileExist = True
        Else
            bgEzFile_FileExist = False
        End If
        oFile = Nothing
    End Function
    ''' <summary>
    ''' Scans backwards from the last character. A dot cuts the name there, but a slash or backslash
    ''' reached first returns the whole input. For "C:\a\b.txt" the dot at position 7 gives
    ''' "C:\a\b"; "C:\a.b\c" comes back unchanged. Setting i to 1 ends the loop at Next. With
    ''' neither character, the prepend branch rebuilds the full string, and an empty input gives "".
    ''' </summary>
    Public Function sgEzFile_CutFileExtName(ByVal sFname As String) As String
        Dim i As Integer = 1
        Dim ilen As Integer = Len(sFname)
        sgEzFile_CutFileExtName = ""
        For i = ilen To 1 Step -1
            If Asc(Mid(sFname, i, 1)) = 92 Or Asc(Mid(sFname, i, 1)) = 47 Then
                sgEzFile_CutFileExtName = sFname
                i = 1
            ElseIf Mid(sFname, i, 1) = "." Then
                sgEzFile_CutFileExtName = Mid(sFname, 1, i - 1)
                i = 1
            Else
                sgEzFile_CutFileExtName = Mid(sFname, i, 1) & sgEzFile_CutFileExtName
            End If
        Next i
    End Function
    Public Function sgEzFile_FilesOfDir(ByVal sDir As String, ByVal sExt As String, ByVal bInCludePath As Boolean, ByVal bInCludeExt As Boolean) As String()
        Dim bAll As Boolean
        ' A blank or "*" extension accepts every file.
        If sExt = "*" Or sExt = "" Then
            bAll = True
        End If
        ' Starts with one Nothing slot, so a folder with no matches yields a one-element array
        ' holding Nothing rather than an empty array.
        Dim sFiles(0) As String
        Dim sDotExt As String = ""
        ' "txt" and ".txt" both become ".TXT", and fs.Extension is upper-cased too, so matching
        ' ignores case.
        If Mid(sExt, 1, 1) <> "." Then sDotExt = UCase("." & sExt) Else sDotExt = UCase(sExt)
        Dim dr1 As New System.IO.DirectoryInfo(sDir)
        Dim fsi As System.IO.FileInfo() = dr1.GetFiles()
        Dim i As Integer = 0
        For Each fs As System.IO.FileInfo In fsi
            If bAll = True Then
                i = i + 1
                ReDim Preserve sFiles(i - 1)
                If bInCludePath = True Then sFiles(i - 1) = fs.FullName Else sFiles(i - 1) = fs.Name
                If bInCludeExt = False Then sFiles(i - 1) = sgEzFile_CutFileExtName(sFiles(i - 1))
            ElseIf UCase(fs.Extension) = sDotExt Then
                i = i + 1
                ReDim Preserve sFiles(i - 1)
                If bInCludePath = True Then sFiles(i - 1) = fs.FullName Else sFiles(i - 1) = fs.Name
                If bInCludeExt = False Then sFiles(i - 1) = sgEzFile_CutFileExtName(sFiles(i - 1))
            End If
        Next fs
        sgEzFile_FilesOfDir = sFiles
    End Function
    Public Function bgEzFile_DelFile(ByVal sFile As String) As Boolean
        Dim oFile As New System.IO.FileInfo(sFile)
        ' A missing file is skipped without error and gives False.
        bgEzFile_DelFile = False
        If oFile.Exists = True Then
            oFile.Delete()
            bgEzFile_DelFile = True
        End If
    End Function
    ''' <summary>
    ''' Returns Nothing for a missing file, otherwise a String array of lines read with the system
    ''' default encoding. An empty file still yields one element holding Nothing.
    ''' </summary>
    Public Function bgEzFile_ReadFile(ByVal sName As String)
        Dim R As Integer
        Dim sTemp(0) As String
        bgEzFile_ReadFile = Nothing
        If bgEzFile_FileExist(sName) = True Then
            Dim fs As New System.IO.FileStream(sName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            If fs.CanRead = True Then
                ' Disposing the reader also closes the FileStream it wraps.
                Using sr = New System.IO.StreamReader(fs, System.Text.Encoding.Default)
                    R = -1
                    Do While sr.Peek() <> -1
                        R = R + 1
                        ReDim Preserve sTemp(R)
                        sTemp(R) = sr.ReadLine
                    Loop
                    sr.Close()
                    bgEzFile_ReadFile = sTemp
                End Using
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns False without copying when the source is missing or the target folder does not
    ''' exist. A bare target name gives an empty folder, which Directory.Exists rejects. CopyTo
    ''' throws if the target exists and bOverRide is False.
    ''' </summary>
    Public Function bgEzFile_CopyFile(ByVal sFmName As String, ByVal sToName As String, ByVal bOverRide As Boolean) As Boolean
        Dim sDirP As String
        Dim fSr As System.IO.FileInfo
        bgEzFile_CopyFile = False
        If bgEzFile_FileExist(sFmName) = True Then
            sDirP = System.IO.Path.GetDirectoryName(sToName)
            If System.IO.Directory.Exists(sDirP) = True Then
                fSr = New System.IO.FileInfo(sFmName)
                fSr.CopyTo(sToName, bOverRide)
                fSr = Nothing
                bgEzFile_CopyFile = True
            Else
                bgEzFile_CopyFile = False
            End If
        Else
            bgEzFile_CopyFile = False
        End If
    End Function

    ''' <summary>
    ''' Lines are decoded as Big5, and a missing file gives an empty list, not Nothing.
    ''' </summary>
    Public Function bgEzFile_ReadTxtFile(ByVal sFname As String) As List(Of String)
        Dim Lst As New List(Of String)
        Dim file As New System.IO.FileInfo(sFname)
        If file.Exists Then
            Dim sr As New System.IO.StreamReader(sFname, System.Text.Encoding.GetEncoding("BIG5"))
            Do While sr.Peek() >= 0
                Lst.Add(sr.ReadLine)
            Loop
            sr.Close()
        End If
        bgEzFile_ReadTxtFile = Lst
    End Function

    Sub bgEzFile_WriteTxtFile(ByVal sFname As String, ByVal Lst As List(Of String))
        Try
            ' False overwrites any existing file. Any failure is shown in a message box naming the
            ' path instead of being thrown.
            Dim objstreamwriter As New System.IO.StreamWriter(sFname, False, System.Text.Encoding.GetEncoding("Big5"))
            For Each l As String In Lst
                objstreamwriter.WriteLine(l)
            Next
            objstreamwriter.Flush()
            objstreamwriter.Close()
        Catch ex As Exception
            MsgBox(sFname & " 路徑無法製作檔案 !!")
        End Try
    End Sub
    Sub bgEzFile_AppendTxtFile(ByVal sFname As String, ByVal Lst As List(Of String))
        Try
            ' True appends to an existing file or creates a new one.
            Dim objstreamwriter As New System.IO.StreamWriter(sFname, True, System.Text.Encoding.GetEncoding("Big5"))
            For Each l As String In Lst
                objstreamwriter.WriteLine(l)
            Next
            objstreamwriter.Flush()
            objstreamwriter.Close()
        Catch ex As Exception
            MsgBox(sFname & " 路徑無法製作檔案 !!")
        End Try
    End Sub
End Module
