' Renders one database entry chosen by the "dir" and "item" query values. LoadItem reads the page
' template, uses IsInsideDatabase to require that both the folder and the file resolve inside
' strDirectory\database, and for a .txt entry fills the template's %lcarsmedia%, %lcarscontent%,
' %lcarsmenu% and %lcarssound% placeholders with the text and with images and sounds stored beside
' it. Any other file type is returned as its own UTF-8 text in place of the template.
Imports System.IO
Module Module_LoadItem

    Function LoadItem(ByVal strVars As String, ByVal strTemplate As String, ByVal strDirectory As String) As String
        On Error Resume Next
        Dim arrVars() As String
        Dim arrVars1() As String
        Dim strResult As String
        Dim strConfig As String
        Dim strMedia As String
        Dim strSound As String
        Dim strMenu As String

        strResult = ""

        Dim strDir As String, strItem As String
        strDir = ""
        strItem = ""
        arrVars = strVars.Split("&")
        For Each v In arrVars
            arrVars1 = v.Split("=")
            ' Only "+" is decoded to a space; all other characters are used as given.
            If arrVars1(0) = "dir" Then strDir = arrVars1(1).Replace("+", " ")
            If arrVars1(0) = "item" Then strItem = arrVars1(1).Replace("+", " ")
        Next

        ' When the parameters are missing, fail the containment checks or name no existing file,
        ' this template is returned with its placeholders unreplaced.
        strConfig = My.Computer.FileSystem.ReadAllText(strTemplate)

        strMedia = "<img border=0 id='lcarsmedia' src='" & Mid$(strTemplate, 1, InStrRev(strTemplate, "\")) & "detailview.png' />"
        strSound = "item.wav"
        strMenu = ""

        ' The folder and the folder-plus-file are checked separately, so a ".." in either value
        ' that leaves the database folder stops the request.
        If strDir <> "" And strItem <> "" AndAlso IsInsideDatabase(strDirectory, strDir) AndAlso IsInsideDatabase(strDirectory, strDir & "\" & strItem) Then
            If My.Computer.FileSystem.FileExists(strDirectory & "\database\" & strDir & "\" & strItem) Then
                If Right(strItem, 4) = ".txt" Then
                    strResult = My.Computer.FileSystem.ReadAllText(strDirectory & "\database\" & strDir & "\" & strItem, Text.Encoding.Default)
                    ' Only carriage returns are replaced, so a CRLF line end becomes "<br />"
                    ' followed by the line feed.
                    strResult = Replace(strResult, vbCr, "<br />")

                    Dim dirInfo As New DirectoryInfo(strDirectory & "\database\" & strDir)
                    Dim intImage As Integer
                    intImage = 0

                    Dim intSound As Integer
                    intSound = 0

                    Dim arrImages(), arrSounds() As String
                    arrImages = New String() {}

                    arrSounds = New String() {}

                    ' For item "vega.txt" the pattern is "vega.*", matching e.g. vega.jpg and
                    ' vega.wav; vega.txt itself matches but falls through the Select.
                    For Each objFile As System.IO.FileInfo In dirInfo.GetFiles(Mid$(strItem, 1, Len(strItem) - 4) & ".*")
                        Select Case objFile.Extension
                            Case ".jpg", ".gif", ".bmp", ".jpeg"
                                ' The array grows by one slot per file, and intImage holds the
                                ' count of images collected so far.
                                ReDim Preserve arrImages(intImage)
                                arrImages(intImage) = objFile.FullName
                                intImage = intImage + 1
                            Case ".wav", ".wave"
                                ReDim Preserve arrSounds(intSound)
                                arrSounds(intSound) = objFile.FullName
                                intSound = intSound + 1
                        End Select
                    Next objFile

                    ' The second pass adds numbered or named variants such as "vega-1.jpg" or
                    ' "vega-close.wav" after the exact-name files, so an exact-name image comes
                    ' first when one exists.
                    For Each objFile As System.IO.FileInfo In dirInfo.GetFiles(Mid$(strItem, 1, Len(strItem) - 4) & "-*.*")
                        Select Case objFile.Extension
                            Case ".jpg", ".gif", ".bmp", ".jpeg"
                                ReDim Preserve arrImages(intImage)
                                arrImages(intImage) = objFile.FullName
                                intImage = intImage + 1
                            Case ".wav", ".wave"
                                ReDim Preserve arrSounds(intSound)
                                arrSounds(intSound) = objFile.FullName
                                intSound = intSound + 1
                        End Select
                    Next objFile

                    If intImage > 0 Then
                        ' The first image becomes the main picture; backslashes are turned into
                        ' forward slashes for the src attribute.
                        strMedia = "<img border=0 id='lcarsmedia' src='" & Replace(arrImages(0), "\", "/") & "' />"
                        For i As Integer = 0 To intImage - 1
                            ' One icon per image, each swapping the main picture's src when
                            ' clicked.
                            strMenu = strMenu & "<img style='cursor: pointer;' border=0 src='" & Mid$(strTemplate, 1, InStrRev(strTemplate, "\")) & "type_pic.png' onclick=""document.getElementById('lcarsmedia').src='" & Replace(arrImages(i), "\", "/") & "';"" /> "
                        Next i
                    End If

                    If intSound > 0 Then
                        ' The first sound replaces the default "item.wav", and each sound also
                        ' gets an icon that calls the page's playSound.
                        strSound = Replace(arrSounds(0), "\", "/")
                        For i As Integer = 0 To intSound - 1
                            strMenu = strMenu & "<img style='cursor: pointer;' border=0 src='" & Mid$(strTemplate, 1, InStrRev(strTemplate, "\")) & "type_snd.png' onclick=""playSound('" & Replace(arrSounds(i), "\", "/") & "');"" /> "
                        Next i
                    End If

                    strConfig = Replace(strConfig, "%lcarsmedia%", strMedia)
                    strConfig = Replace(strConfig, "%lcarscontent%", strResult)
                    strConfig = Replace(strConfig, "%lcarsmenu%", strMenu)
                    strConfig = Replace(strConfig, "%lcarssound%", strSound)

                Else
                    'special file handling here
                    strConfig = My.Computer.FileSystem.ReadAllText(strDirectory & "\database\" & strDir & "\" & strItem, Text.Encoding.UTF8)
                End If
            End If
        End If
        Return strConfig
    End Function

    ''' <summary>
    ''' Resolves both the database folder and the requested path to full paths and tests that the
    ''' second starts with the first, ignoring case; e.g. "..\..\x" resolves above database and
    ''' fails.
    ''' </summary>
    Private Function IsInsideDatabase(ByVal strDirectory As String, ByVal strRelative As String) As Boolean
        Try
            Dim strBase As String = Path.GetFullPath(strDirectory & "\database\")
            Dim strFull As String = Path.GetFullPath(strDirectory & "\database\" & strRelative)
            ' The base keeps its trailing backslash, so a sibling folder such as "database2" does
            ' not pass the prefix test.
            Return strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
        Catch
            ' A path that GetFullPath cannot resolve, such as one with invalid characters, counts
            ' as outside.
            Return False
        End Try
    End Function

End Module
