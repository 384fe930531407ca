' Builds HTML listings of .txt and .htm documents from a template file that is cut into a header,
' a footer, a per-item block and a no-results block. LoadDir lists the matching files directly
' inside one folder and records that folder in strLastDir. SearchDir scans the files of each
' immediate subfolder of a root folder for a term taken from a query string, and can be narrowed
' to the folder LoadDir last listed. Both fill %dir%, %item% and %title% once per matching file
' and wrap the items in the header and footer. Any runtime error skips the failing statement
' instead of ending the call.
Imports System.IO
Module Module_LoadDir

    ''' <summary>
    ''' Returns header + items + footer; when the folder does not exist or holds no .txt or .htm
    ''' file, the no-results block takes the place of the items.
    ''' </summary>
    Function LoadDir(ByVal strDir As String, ByVal strTemplate As String) As String
        On Error Resume Next
        Dim strTmp As String
        Dim strResult As String

        Dim strTemplateCache As String

        strTemplateCache = My.Computer.FileSystem.ReadAllText(strTemplate)

        strResult = ""

        Dim strTemplateHeader As String
        ' For a template
        ' "A<lcarscontent><lcarsitem>X</lcarsitem><lcarsnone>N</lcarsnone></lcarscontent>B" this
        ' yields header "A", footer "B", item "X" and none "N". The header is everything before
        ' the first "<lcarscontent>".
        strTemplateHeader = Mid$(strTemplateCache, 1, InStr(strTemplateCache, "<lcarscontent>") - 1)
        Dim strTemplateFooter As String
        ' Adding 15, the length of "</lcarscontent>", starts the footer right after the last
        ' closing tag.
        strTemplateFooter = Mid$(strTemplateCache, InStrRev(strTemplateCache, "</lcarscontent>") + 15)
        Dim strTemplateItem As String
        ' Adding 11, the length of "<lcarsitem>", skips the opening tag; the next line cuts at the
        ' first "</lcarsitem>" after it. The none block below is cut the same way.
        strTemplateItem = Mid$(strTemplateCache, InStr(strTemplateCache, "<lcarsitem>") + 11)
        strTemplateItem = Mid$(strTemplateItem, 1, InStr(strTemplateItem, "</lcarsitem>") - 1)
        Dim strTemplateNone As String
        strTemplateNone = Mid$(strTemplateCache, InStr(strTemplateCache, "<lcarsnone>") + 11)
        strTemplateNone = Mid$(strTemplateNone, 1, InStr(strTemplateNone, "</lcarsnone>") - 1)


        ' Recorded even when the folder does not exist, so a later SearchDir with
        ' "search_current.x" targets whatever was last requested here.
        strLastDir = strDir

        If Directory.Exists(strDir) Then
            Dim strDirInfo As New DirectoryInfo(strDir)
            For Each objFile As FileInfo In strDirInfo.GetFiles
                If objFile.Extension = ".txt" Or objFile.Extension = ".htm" Then
                    Dim strDirName, strFileName As String

                    ' Takes the last backslash-separated segment, e.g. "C:\db\stars" gives
                    ' "stars".
                    strDirName = Mid$(strDir, InStrRev(strDir, "\") + 1)
                    strFileName = objFile.Name

                    Dim strTmpResult As String
                    If objFile.Extension = ".txt" Then
                        strTmpResult = My.Computer.FileSystem.ReadAllText(objFile.FullName, System.Text.Encoding.Default)
                        ' A text file's title is its first 80 characters.
                        If Len(strTmpResult) > 80 Then strTmpResult = Left$(strTmpResult, 80)
                    Else
                        strTmp = My.Computer.FileSystem.ReadAllText(objFile.FullName, System.Text.Encoding.UTF8)
                        ' Case-insensitive search; adding 7, the length of "<title>", starts after
                        ' the tag, and the next line stops before the first "</title>" that
                        ' follows.
                        strTmpResult = Mid$(strTmp, InStr(strTmp, "<title>", CompareMethod.Text) + 7)
                        strTmpResult = Mid$(strTmpResult, 1, InStr(strTmpResult, "</title>", CompareMethod.Text) - 1)
                    End If

                    ' Each matching file appends one copy of the item block with its placeholders
                    ' filled.
                    strTmp = Replace(strTemplateItem, "%dir%", strDirName)
                    strTmp = Replace(strTmp, "%item%", strFileName)
                    strResult = strResult & Replace(strTmp, "%title%", strTmpResult)
                End If
            Next
        End If

        If strResult = "" Then
            strResult = strTemplateNone
        End If

        Return strTemplateHeader & strResult & strTemplateFooter

    End Function

    ''' <summary>
    ''' strVars is a query string such as "science_searchfor=red+giant&amp;search_current.x=5". Only
    ''' "+" is turned into a space, so the term here is "red giant".
    ''' </summary>
    Function SearchDir(ByVal strVars As String, ByVal strDir As String, ByVal strTemplate As String) As String
        On Error Resume Next
        Dim strTmp As String
        Dim strResult As String
        Dim arrVars() As String
        Dim arrVars1() As String

        Dim strTemplateCache As String

        strTemplateCache = My.Computer.FileSystem.ReadAllText(strTemplate)

        strResult = ""

        Dim strTemplateHeader As String
        strTemplateHeader = Mid$(strTemplateCache, 1, InStr(strTemplateCache, "<lcarscontent>") - 1)
        Dim strTemplateFooter As String
        strTemplateFooter = Mid$(strTemplateCache, InStrRev(strTemplateCache, "</lcarscontent>") + 15)
        Dim strTemplateItem As String
        strTemplateItem = Mid$(strTemplateCache, InStr(strTemplateCache, "<lcarsitem>") + 11)
        strTemplateItem = Mid$(strTemplateItem, 1, InStr(strTemplateItem, "</lcarsitem>") - 1)
        Dim strTemplateNone As String
        strTemplateNone = Mid$(strTemplateCache, InStr(strTemplateCache, "<lcarsnone>") + 11)
        strTemplateNone = Mid$(strTemplateNone, 1, InStr(strTemplateNone, "</lcarsnone>") - 1)

        On Error Resume Next
        Dim strDirectory As String, strResearchKey As String
        strDirectory = ""
        strResearchKey = ""
        arrVars = strVars.Split("&")
        For Each v In arrVars
            arrVars1 = v.Split("=")
            If arrVars1(0) = "science_searchfor" Then strResearchKey = arrVars1(1).Replace("+", " ")
            ' When present, only the folder last listed by LoadDir is searched. Its full path is
            ' compared with each subfolder's FullName.
            If arrVars1(0) = "search_current.x" Then strDirectory = Path.GetFullPath(strLastDir)
        Next

        ' Only the files of immediate subfolders are searched; files directly in strDir and deeper
        ' folders are not.
        If Directory.Exists(strDir) Then
            Dim strDirInfo As New DirectoryInfo(strDir)
            For Each objDir As DirectoryInfo In strDirInfo.GetDirectories
                If Directory.Exists(objDir.FullName) Then
                    If strDirectory = objDir.FullName Or strDirectory = "" Then
                        For Each objFile As FileInfo In objDir.GetFiles
                            If objFile.Extension = ".txt" Or objFile.Extension = ".htm" Then
                                Dim strDirName, strFileName As String
                                Dim blnFound As Boolean
                                Dim strTmpResult As String

                                strDirName = Mid$(strDir, InStrRev(strDir, "\") + 1)
                                strFileName = objFile.Name

                                blnFound = False
                                strTmpResult = ""

                                If objFile.Extension = ".txt" Then
                                    strTmpResult = My.Computer.FileSystem.ReadAllText(objFile.FullName, System.Text.Encoding.Default)
                                    ' Case-insensitive match over the whole file. With an empty
                                    ' term InStr returns 1 for any non-empty text, so every such
                                    ' file is listed.
                                    If InStr(strTmpResult, strResearchKey, CompareMethod.Text) <> 0 Then
                                        blnFound = True
                                        If Len(strTmpResult) > 80 Then strTmpResult = Left$(strTmpResult, 80)
                                    End If
                                Else
                                    strTmp = My.Computer.FileSystem.ReadAllText(objFile.FullName, System.Text.Encoding.UTF8)
                                    ' The whole HTML source, markup included, is searched, while
                                    ' the listed title comes from the <title> element only.
                                    If InStr(strTmp, strResearchKey, CompareMethod.Text) <> 0 Then
                                        strTmpResult = Mid$(strTmp, InStr(strTmp, "<title>", CompareMethod.Text) + 7)
                                        strTmpResult = Mid$(strTmpResult, 1, InStr(strTmpResult, "</title>", CompareMethod.Text) - 1)
                                        blnFound = True
                                    End If
                                End If

                                If blnFound Then
                                    ' %dir% gets the subfolder holding the file, not the root
                                    ' folder.
                                    strTmp = Replace(strTemplateItem, "%dir%", objDir.Name)
                                    strTmp = Replace(strTmp, "%item%", strFileName)
                                    strResult = strResult & Replace(strTmp, "%title%", strTmpResult)
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        If strResult = "" Then
            strResult = strTemplateNone
        End If

        Return strTemplateHeader & strResult & strTemplateFooter

    End Function

    ''' <summary>
    ''' Shared module state written by LoadDir and read by SearchDir, so the two calls' order
    ''' decides which folder "search_current.x" refers to.
    ''' </summary>
    Public strLastDir As String

End Module
