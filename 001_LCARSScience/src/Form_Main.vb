' Runs a single-instance science window that hosts three web browser controls: the theme's science
' index page, a list pane and a detail pane. On load it reads shared registry settings, shows the
' index page and scans that same file for "listview=" and "detailview=" lines, which place and
' point the list and detail panes. Links starting with "lcars:" are intercepted as commands:
' index-page commands write a generated _tmplist.htm for the list pane, and list-pane commands
' write a generated _tmpview.htm for the detail pane. A timer polls a registry flag so the window
' can be told to quit from outside.
Imports System.Windows.Forms
Imports System.IO

Public Class Form_Main
    Dim strApplication As String
    Dim strDirectory As String
    Dim strTheme As String

    ''' <summary>
    ''' One flag per browser, handed to the shared DocumentCompleted handler together with that
    ''' browser's visibility.
    ''' </summary>
    Dim booStarted As Boolean
    Dim boo2Started As Boolean
    Dim boo3Started As Boolean

    ''' <summary>
    ''' Set from the "frame" entries of the layout lines; strUrlList is also the base name of the
    ''' ".template" file used when building the list page.
    ''' </summary>
    Dim strUrlList As String
    Dim strUrlDetail As String


    Private Sub Form_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim boolAlreadyLoaded As Boolean

        strApplication = "LCARS Terminal - Science"

        ' The check counts processes with this one's name, so any second copy ends at once.
        boolAlreadyLoaded = Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1
        If boolAlreadyLoaded = True Then End

        ' "0" marks this window as running. TimerExit watches this value for "1" and replies with
        ' "2" when it quits.
        SaveSetting("LCARS Terminal 3.0", "EXIT", strApplication, "0")

        strDirectory = GetSetting("LCARS Terminal 3.0", "Default", "Directory", "")
        strTheme = GetSetting("LCARS Terminal 3.0", "Default", "Theme", "")

        ' If the "Running" setting is true, the window takes the stored desktop bounds. Otherwise
        ' it opens maximized.
        boolAlreadyLoaded = GetSetting("LCARS Terminal 3.0", "Default", "Running", False)
        If boolAlreadyLoaded = True Then
            Left = GetSetting("LCARS Terminal 3.0", "Desktop", "Left", "")
            Top = GetSetting("LCARS Terminal 3.0", "Desktop", "Top", "")
            Width = GetSetting("LCARS Terminal 3.0", "Desktop", "Width", "")
            Height = GetSetting("LCARS Terminal 3.0", "Desktop", "Height", "")
        Else
            WindowState = FormWindowState.Maximized
        End If

        booStarted = False
        boo2Started = False
        boo3Started = False


        Dim strFilename As String
        strFilename = strDirectory & "\Themes\" & strTheme & "\science\index.htm"
        ' The index file is both shown in WebBrowser1 and read below as text for its layout lines.
        WebBrowser1.Navigate(strFilename)

        Dim objReader As StreamReader
        objReader = My.Computer.FileSystem.OpenTextFileReader(strFilename)
        Dim oneline As String

        While objReader.Peek >= 0

            oneline = objReader.ReadLine
            ' A listview line is a ";"-separated list of entries. Each entry is matched on its
            ' first three letters, and its value starts just after the key name and one separator
            ' character.
            If Mid(oneline, 1, 9) = "listview=" Then
                Dim intWL As Integer = 0
                Dim intWT As Integer = 0
                Dim intWW As Integer = 0
                Dim intWH As Integer = 0

                strUrlList = ""
                Dim strList As String = Mid(oneline, 10)

                Dim strArray() As String = strList.Split(";")
                Dim iCounter As Integer

                ' Order matters: "right" uses the left value and "bottom" uses the top value as
                ' they stand at that point, so left and top must come before them. For example,
                ' with a form width of 1000, left 50 and then right 20, the width is 1000-50-20 =
                ' 930. With a form height of 800, top 100 and then bottom 30, the height is 670.
                For iCounter = 0 To strArray.Length - 1
                    Dim strOut As String = Trim(strArray(iCounter))
                    If strOut <> "" Then
                        Dim strType As String = Mid(strOut, 1, 3)
                        If strType = "lef" Then
                            intWL = Trim(Mid(strOut, 6))
                        ElseIf strType = "top" Then
                            intWT = Trim(Mid(strOut, 5))
                        ElseIf strType = "rig" Then
                            intWW = Me.Width - intWL - Trim(Mid(strOut, 7))
                        ElseIf strType = "wid" Then
                            intWW = intWL + Trim(Mid(strOut, 7))
                        ElseIf strType = "bot" Then
                            intWH = Me.Height - intWT - Trim(Mid(strOut, 8))
                        ElseIf strType = "hei" Then
                            intWH = intWT + Trim(Mid(strOut, 8))
                        ElseIf strType = "fra" Then
                            strUrlList = strDirectory & "/Themes/" & strTheme & "/" & Trim(Mid(strOut, 7))
                        End If
                    End If
                Next

                ' Any position or size not given in the line stays 0 for the list pane.
                WebBrowser2.Left = intWL
                WebBrowser2.Width = intWW
                WebBrowser2.Top = intWT
                WebBrowser2.Height = intWH
                WebBrowser2.Navigate(strUrlList)
            End If


            If Mid(oneline, 1, 11) = "detailview=" Then
                Dim intWL As Integer = 0
                Dim intWT As Integer = 0
                ' Unlike the list pane, the detail pane defaults to the full form size when no
                ' width or height entry is given.
                Dim intWW As Integer = Me.Width
                Dim intWH As Integer = Me.Height

                strUrlDetail = ""
                Dim strList As String = Mid(oneline, 12)

                Dim strArray() As String = strList.Split(";")
                Dim iCounter As Integer

                For iCounter = 0 To strArray.Length - 1
                    Dim strOut As String = Trim(strArray(iCounter))
                    If strOut <> "" Then
                        Dim strType As String = Mid(strOut, 1, 3)
                        If strType = "lef" Then
                            intWL = Trim(Mid(strOut, 6))
                        ElseIf strType = "top" Then
                            intWT = Trim(Mid(strOut, 5))
                        ElseIf strType = "rig" Then
                            intWW = Me.Width - intWL - Trim(Mid(strOut, 7))
                        ElseIf strType = "wid" Then
                            intWW = intWL + Trim(Mid(strOut, 7))
                        ElseIf strType = "bot" Then
                            intWH = Me.Height - intWT - Trim(Mid(strOut, 8))
                        ElseIf strType = "hei" Then
                            intWH = intWT + Trim(Mid(strOut, 8))
                        ElseIf strType = "fra" Then
                            strUrlDetail = strDirectory & "/Themes/" & strTheme & "/" & Trim(Mid(strOut, 7))
                        End If
                    End If
                Next

                WebBrowser3.Left = intWL
                WebBrowser3.Width = intWW
                WebBrowser3.Top = intWT
                WebBrowser3.Height = intWH
                WebBrowser3.Navigate(strUrlDetail)
            End If
        End While

        objReader.Close()

        ' The exit timer starts only after the layout is applied.
        TimerExit.Enabled = True

    End Sub

    Private Sub TimerExit_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerExit.Tick
        Dim strOut As String
        ' A value of "1" is an outside request to quit. Writing "2" before ending reports that the
        ' request was handled.
        strOut = GetSetting("LCARS Terminal 3.0", "EXIT", strApplication, "0")
        If strOut = "1" Then
            SaveSetting("LCARS Terminal 3.0", "EXIT", strApplication, "2")
            TimerExit.Enabled = False
            End
        End If
    End Sub


    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim objClass = New ClassLibrary.Class_Webbrowser
        objClass.DocumentCompleted(booStarted, WebBrowser1.Visible)
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' Errors in this handler are skipped, so a failed command leaves the panes as they were
        ' and raises no error.
        On Error Resume Next
        Dim strUrl As String = e.Url.ToString

        If Mid(strUrl, 1, 6) = "lcars:" Then
            Dim strAddress As String = ""
            Dim strCommand As String

            ' The command is the text after "lcars:" up to the first "?", and the address is
            ' everything after it. For example, "lcars:science_search?abc" gives the command
            ' "science_search" and the address "abc".
            strCommand = Mid(strUrl, 7)
            If InStr(strCommand, "?") <> 0 Then
                strAddress = Mid(strCommand, InStr(strCommand, "?") + 1)
                strCommand = Mid(strCommand, 1, InStr(strCommand, "?") - 1)
            End If

            ' Cancelling keeps the browser from trying to open the lcars: URL itself.
            e.Cancel = True


            Select Case strCommand
                Case "science_exit"
                    SaveSetting("LCARS Terminal 3.0", "EXIT", strApplication, "2")
                    ' Writing "2" first sets the same registry reply that TimerExit writes when it
                    ' is asked to quit.
                    Me.Close()
                Case "science_load"
                    Dim strList As String
                    Dim strFile As String

                    ' The first four characters of the address are dropped before it is joined to
                    ' the database folder. The list is built from the listview frame's ".template"
                    ' file.
                    strList = LoadDir(strDirectory & "\database\" & Mid(strAddress, 5), strUrlList & ".template")
                    strFile = strDirectory & "\Themes\" & strTheme & "\science\_tmplist.htm"

                    ' The generated page overwrites _tmplist.htm on each command, so only the
                    ' latest list is kept.
                    My.Computer.FileSystem.WriteAllText(strFile, strList, False, System.Text.Encoding.UTF8)

                    ' The timestamp query string makes each navigation use a distinct URL, so the
                    ' rewritten file is loaded again rather than reused.
                    WebBrowser2.Navigate(strDirectory & "\Themes\" & strTheme & "\science\_tmplist.htm?date" & Format(DateTime.Now, "yyyyMMddHHmmss"))
                Case "science_search"
                    Dim strList As String
                    Dim strFile As String

                    ' Search passes the whole address and the database root to SearchDir, with the
                    ' same list template as science_load, and fills the same _tmplist.htm.
                    strList = SearchDir(strAddress, strDirectory & "\database\", strUrlList & ".template")
                    strFile = strDirectory & "\Themes\" & strTheme & "\science\_tmplist.htm"

                    My.Computer.FileSystem.WriteAllText(strFile, strList, False, System.Text.Encoding.UTF8)

                    WebBrowser2.Navigate(strDirectory & "\Themes\" & strTheme & "\science\_tmplist.htm?date" & Format(DateTime.Now, "yyyyMMddHHmmss"))
            End Select

        End If
    End Sub


    Private Sub WebBrowser2_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
        Dim objClass = New ClassLibrary.Class_Webbrowser
        objClass.DocumentCompleted(boo2Started, WebBrowser2.Visible)
    End Sub

    Private Sub WebBrowser2_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser2.Navigating
        On Error Resume Next
        Dim strUrl As String = e.Url.ToString

        If Mid(strUrl, 1, 6) = "lcars:" Then
            Dim strAddress As String = ""
            Dim strCommand As String

            strCommand = Mid(strUrl, 7)
            If InStr(strCommand, "?") <> 0 Then
                strAddress = Mid(strCommand, InStr(strCommand, "?") + 1)
                strCommand = Mid(strCommand, 1, InStr(strCommand, "?") - 1)
            End If

            e.Cancel = True


            ' The list pane handles only "science_item". It builds the detail page from
            ' detailview.htm.template in the theme's science folder, and any other lcars: command
            ' is cancelled with no other effect.
            Select Case strCommand
                Case "science_item"
                    Dim strList As String
                    Dim strFile As String

                    strList = LoadItem(strAddress, strDirectory & "\Themes\" & strTheme & "\science\detailview.htm.template", strDirectory)
                    strFile = strDirectory & "\Themes\" & strTheme & "\science\_tmpview.htm"

                    My.Computer.FileSystem.WriteAllText(strFile, strList, False, System.Text.Encoding.UTF8)

                    ' As with the list pane, a timestamp keeps each detail page URL distinct so
                    ' the rewritten _tmpview.htm is shown.
                    WebBrowser3.Navigate(strDirectory & "\Themes\" & strTheme & "\science\_tmpview.htm?date" & Format(DateTime.Now, "yyyyMMddHHmmss"))

            End Select

        End If
    End Sub



    Private Sub WebBrowser3_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser3.DocumentCompleted
        Dim objClass = New ClassLibrary.Class_Webbrowser
        objClass.DocumentCompleted(boo3Started, WebBrowser3.Visible)
    End Sub

End Class
