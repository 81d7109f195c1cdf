Option Compare Text
Public Module EzIni
    Public sEzApr As String = ""
    Public sEzAprU As String = ""
    Private bNet As Boolean
    ''' <summary>
    ''' Tries each ";"-separated folder in order and stops at the first one that holds ez.ini.
    ''' sEzApr stays "" if none does.
    ''' </summary>
    Public Sub EzIni_Start()
        Dim sPath As String = "c:/ezw2020/support;c:/ez2020/lsp"
        Dim iLen As Integer = Len(sPath)
        Dim i As Integer
        Dim bEx As Boolean = False
        Dim sTmp As String = ""
        sEzApr = ""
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
        ' The last folder has no ";" after it, so it is tried here.
        If sTmp <> "" And bEx = False Then
            bEx = EzIni_Start_FindIniFile(sTmp)
        End If
    End Sub
    Private Function EzIni_Start_FindIniFile(ByVal sPath As String) As Boolean
        Dim sInFileName As String
        Dim i As Integer
        Dim ii As Integer
        Dim iLen As Integer
        Dim sTmp1() As String
        Dim str1 As String
        Dim str2 As String
        Dim str3 As String
        Dim bEx As Boolean
        ' Returns True once the file exists, even if it yields no lines, so the search stops at
        ' this folder.
        sInFileName = sPath & "\ez.ini"
        If bgEzFile_FileExist(sInFileName) = True Then
            Dim sG As Object = bgEzFile_ReadFile(sInFileName)
            If TypeName(sG) = "Nothing" Then
            Else
                sTmp1 = sG
                For i = 0 To sTmp1.Length - 1
                    str1 = Trim(sTmp1(i))
                    ' Blank lines and lines starting with "#" are skipped.
                    If Len(str1) = 0 Or Mid(str1, 1, 1) = "#" Then
                    Else
                        iLen = Len(str1)
                        str2 = ""
                        str3 = ""
                        bEx = False
                        ' The key is everything before the first "=", and later "=" signs are
                        ' dropped, so "a=b=c" gives value "bc". Spaces around "=" stay in the key
                        ' and value, so "localpath = x" matches no key.
                        For ii = 1 To iLen
                            If Mid(str1, ii, 1) = "=" Then
                                bEx = True
                            Else
                                If bEx = True Then
                                    str3 = str3 & Mid(str1, ii, 1)
                                Else
                                    str2 = str2 & Mid(str1, ii, 1)
                                End If
                            End If
                        Next ii
                        Call EzIni_Start_FindIniFile_ChkVal(str2, str3)
                    End If
                Next i
            End If
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub EzIni_Start_FindIniFile_ChkVal(ByVal S1 As String, ByVal S2 As String)
        Select Case LCase(S1)
            ' A value that is not a number counts as 0.
            Case "network"
                If Val(S2) = 0 Then '非網路版
                    bNet = False
                Else
                    bNet = True
                End If
            Case "networkpath"
                ' networkpath only takes effect if a nonzero network line came earlier. bNet keeps
                ' its value between calls.
                If bNet = True Then
                    sEzApr = S2
                    sgEzCadAuth_AppPath = S2
                    sgEzCadAuth_AppPath_NetWork = S2
                End If
            Case "localpath"
                ' localpath always applies, so whichever of networkpath and localpath comes later
                ' sets sEzApr.
                sEzApr = S2
                sgEzCadAuth_AppPath = S2
                sgEzCadAuth_AppPath_Local = S2
                sEzAprU = S2
        End Select
    End Sub

End Module
