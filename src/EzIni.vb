' Loads settings from the first ez.ini found along a fixed semicolon-separated folder list and
' stores the configured application paths in shared variables. EzIni_Start walks the list,
' EzIni_Start_FindIniFile splits one file into key/value pairs, and EzIni_Start_FindIniFile_ChkVal
' applies them in file order, so later lines override earlier ones.
Option Compare Text
Public Module EzIni
    ''' <summary>
    ''' EzIni_Start clears sEzApr, but only a localpath line sets sEzAprU.
    ''' </summary>
    Public sEzApr As String = ""
    Public sEzAprU As String = ""
    ''' <summary>
    ''' Persists across lines, so networkpath depends on a network line read before it.
    ''' </summary>
    Private bNet As Boolean
    Public Sub EzIni_Start()
        Dim sPath As String = "c:/ezw2020/support;c:/ez2020/lsp"
        Dim iLen As Integer = Len(sPath)
        Dim i As Integer
        Dim bEx As Boolean = False
        Dim sTmp As String = ""
        sEzApr = ""
        ' Each folder ends at a ';'. Once a file is found, i = iLen stops the loop.
        For i = 1 To iLen
            If bEx = False Then
                If Mid(sPath, i, 1) = ";" Then
                    If sTmp <> "" Then
                        bEx = EzIni_Start_FindIniFile(sTmp)
                        If bEx = True Then i = iLen
                    End If
                    sTmp = ""
                Else
                    sTmp = sTmp & Mid(sPath, i, 1)
                End If
            End If
        Next i
        ' The last folder has no trailing ';', so it is tried here.
        If sTmp <> "" And bEx = False Then
            bEx = EzIni_Start_FindIniFile(sTmp)
        End If
    End Sub
    Private Function EzIni_Start_FindIniFile(ByVal sPath As String) As Boolean
        Dim sInFileName As String
        Dim i As Integer
        Dim ii As Integer
        Dim iLen As Integer
        Dim sLines() As String
        Dim sLine As String
        Dim sKey As String
        Dim sVal As String
        Dim bEx As Boolean
        sInFileName = sPath & "\ez.ini"
        If bgEzFile_FileExist(sInFileName) = True Then
            Dim oLines As Object = bgEzFile_ReadFile(sInFileName)
            If TypeName(oLines) = "Nothing" Then
            Else
                sLines = oLines
                For i = 0 To sLines.Length - 1
                    sLine = Trim(sLines(i))
                    If Len(sLine) = 0 Or Mid(sLine, 1, 1) = "#" Then
                    Else
                        iLen = Len(sLine)
                        sKey = ""
                        sVal = ""
                        bEx = False
                        ' Every '=' is dropped, so "a=b=c" gives key "a" and value "bc". Spaces
                        ' around '=' stay in the key and value.
                        For ii = 1 To iLen
                            If Mid(sLine, ii, 1) = "=" Then
                                bEx = True
                            Else
                                If bEx = True Then
                                    sVal = sVal & Mid(sLine, ii, 1)
                                Else
                                    sKey = sKey & Mid(sLine, ii, 1)
                                End If
                            End If
                        Next ii
                        Call EzIni_Start_FindIniFile_ChkVal(sKey, sVal)
                    End If
                Next i
            End If
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub EzIni_Start_FindIniFile_ChkVal(ByVal sKey As String, ByVal sVal As String)
        Select Case LCase(sKey)
            Case "network"
                ' Val returns 0 for non-numeric text, so only a nonzero number enables
                ' networkpath.
                If Val(sVal) = 0 Then '非網路版
                    bNet = False
                Else
                    bNet = True
                End If
            Case "networkpath"
                If bNet = True Then
                    sEzApr = sVal
                    sgEzCadAuth_AppPath = sVal
                    sgEzCadAuth_AppPath_NetWork = sVal
                End If
            Case "localpath"
                sEzApr = sVal
                sgEzCadAuth_AppPath = sVal
                sgEzCadAuth_AppPath_Local = sVal
                sEzAprU = sVal
        End Select
    End Sub

End Module
