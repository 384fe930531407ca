' Runs a full-screen themed terminal window built from nine web browser panes. On load it records
' the current desktop work area and sizes the form to it. It then points WebBrowser1 at the
' theme's loading page and the other panes at a blank page. When WebBrowser1 reaches the theme's
' index.htm, WebBrowser1_Navigated reads that file as layout text: it places panes, paints a
' background with a fuchsia transparency key, and, when DesktopResize is on, sets the Windows work
' area from the theme's workarea line. The resulting rectNewworkarea is applied again by the
' Resize handler and by TimerScreen whenever the system's work area differs from it, while
' FormClosing and Minimize put rectOriginalworkarea back. Every pane hands its navigation URLs to
' Class_Webbrowser.Navigating and, on a non-empty result, cancels the navigation and passes that
' result to systemCommand.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Text

Public Class Form_Terminal

#Region "Variables"
    ''' <summary>
    ''' One flag per browser pane, passed with that pane's visibility to
    ''' Class_Webbrowser.DocumentCompleted; panes 2 to 9 make that call only while startup1Bool is
    ''' True.
    ''' </summary>
    Private startup1Bool As Boolean
    Private startup2Bool As Boolean
    Private startup3Bool As Boolean
    Private startup4Bool As Boolean
    Private startup5Bool As Boolean
    Private startup6Bool As Boolean
    Private startup7Bool As Boolean
    Private startup8Bool As Boolean
    Private startup9Bool As Boolean
    ''' <summary>
    ''' Installation folder and theme name read from Class_Settings at load; every theme path is
    ''' built as strDirectory\Themes\strTheme\file.
    ''' </summary>
    Private strDirectory As String
    Private strTheme As String
    ''' <summary>
    ''' Work area found at load, before any change; the form is always sized to it, and it is the
    ''' area put back on close or minimize.
    ''' </summary>
    Private rectOriginalworkarea As RECT
    ''' <summary>
    ''' Work area built from the theme's workarea line; Resize and TimerScreen apply it again
    ''' whenever the system's work area differs from it.
    ''' </summary>
    Private rectNewworkarea As RECT
    ''' <summary>
    ''' Mirrors the DesktopResize setting; when False, SPI_SETWORKAREA is never called and only the
    ''' form itself is laid out.
    ''' </summary>
    Private booSettingdesktopresize As Boolean

    ''' <summary>
    ''' ANSI entry point of the Win32 call; the RECT is passed ByRef so a GET call fills it and a
    ''' SET call reads it, and the Integer constants below are narrowed to Short when passed.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "User32" Alias "SystemParametersInfoA" (ByVal uAction As Short, ByVal uparam As Short, ByRef lpvParam As RECT, ByVal fuWinIni As Short) As Short
    Private Const SPI_GETWORKAREA As Integer = 48
    Private Const SPI_SETWORKAREA As Integer = 47
    ''' <summary>
    ''' Flags used on every SET call: write the change to the user profile and broadcast the setting
    ''' change to other windows.
    ''' </summary>
    Public Const SPIF_SENDCHANGE As Integer = &H2
    Public Const SPIF_UPDATEINIFILE As Integer = &H1


    ''' <summary>
    ''' Laid out like the Win32 RECT; Right and Bottom are edge coordinates, so sizes are worked out
    ''' as Right - Left and Bottom - Top.
    ''' </summary>
    Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

#End Region

    ''' <summary>
    ''' Runs ExitModules, then restores the work area found at load and writes Running back to
    ''' False, the reverse of what Load set.
    ''' </summary>
    Private Sub Form_Terminal_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ExitModules()
        If booSettingdesktopresize = True Then
            SystemParametersInfo(SPI_SETWORKAREA, 1, rectOriginalworkarea, SPIF_SENDCHANGE Or SPIF_UPDATEINIFILE)
        End If
        SaveSetting("LCARS Terminal 3.0", "Default" _
                , "Running", False)
    End Sub

#Region "Load and Setup"
    ''' <summary>
    ''' Order matters here: the work area is read before anything can change it, and TimerScreen is
    ''' enabled last.
    ''' </summary>
    Private Sub Form_Terminal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objIni As New ClassLibrary.Class_Settings
        strDirectory = objIni.strDirectory
        strTheme = objIni.strTheme

        ' Captures the work area and stretches the form over it; for a work area of
        ' (0,0)-(1920,1040), the form gets Left 0, Top 0, Width 1920 and Height 1040.
        SystemParametersInfo(SPI_GETWORKAREA, 1, rectOriginalworkarea, 0)
        Me.Left = rectOriginalworkarea.Left
        Me.Top = rectOriginalworkarea.Top
        Me.Width = rectOriginalworkarea.Right - Me.Left
        Me.Height = rectOriginalworkarea.Bottom - Me.Top

        ' DesktopResize defaults to True. Writing it back makes the key exist in the stored
        ' settings.
        booSettingdesktopresize = GetSetting("LCARS Terminal 3.0", "Settings" _
                , "DesktopResize", True)

        SaveSetting("LCARS Terminal 3.0", "Settings", "DesktopResize", booSettingdesktopresize)
        ' Running stays True until FormClosing writes False.
        SaveSetting("LCARS Terminal 3.0", "Default", "Running", True)

        Dim strTemp As String
        Dim strPath As String
        Dim strBlank As String
        Dim strDesktop As String

        strTemp = GetSetting("LCARS Terminal 3.0", "Default" _
                , "Password", "")

        ' With no stored password the set-up dialog is shown modally, so no pane is loaded until
        ' it closes.
        If strTemp = "" Then
            Form_Passwordinit.ShowDialog()
        End If

        strPath = strDirectory & "\Themes\" & strTheme & "\loading.htm"
        strBlank = strDirectory & "\Themes\" & strTheme & "\black.htm"

        ' Panes 2 to 9 start on the theme's blank page; only panes 2 and 3 are later moved and
        ' given a frame page by WebBrowser1_Navigated.
        WebBrowser2.Navigate(strBlank)
        WebBrowser3.Navigate(strBlank)
        WebBrowser4.Navigate(strBlank)
        WebBrowser5.Navigate(strBlank)
        WebBrowser6.Navigate(strBlank)
        WebBrowser7.Navigate(strBlank)
        WebBrowser8.Navigate(strBlank)
        WebBrowser9.Navigate(strBlank)

        ' WebBrowser1 covers the whole form while the theme loads, and it is hidden once the
        ' layout is built.
        WebBrowser1.Left = 0
        WebBrowser1.Top = 0
        WebBrowser1.Width = Me.Width
        WebBrowser1.Height = Me.Height
        WebBrowser1.Navigate(strPath)

        ' Make Desktop
        strDesktop = strDirectory & "\Desktop.scf"
        ' Explorer shell command file holding a ToggleDesktop command, written as ASCII over any
        ' existing copy because append is False.
        strTemp = "[Shell]" & vbCr & vbLf & _
        "Command = 2" & vbCr & vbLf & _
         "IconFile=explorer.exe,3" & vbCr & vbLf & _
        "[Taskbar]" & vbCr & vbLf & "Command = ToggleDesktop" & vbCr & vbLf
        My.Computer.FileSystem.WriteAllText(strDesktop, strTemp, False, System.Text.Encoding.ASCII)
        ' End Desktop

        TimerScreen.Enabled = True
    End Sub
#End Region

    ''' <summary>
    ''' Does the same restore as FormClosing but keeps the form open. While minimized, Resize and
    ''' TimerScreen do nothing, so the original work area stays until the window is restored and
    ''' Resize applies rectNewworkarea again.
    ''' </summary>
    Public Sub Minimize()
        ExitModules()
        Me.WindowState = FormWindowState.Minimized
        If booSettingdesktopresize = True Then
            SystemParametersInfo(SPI_SETWORKAREA, 1, rectOriginalworkarea, SPIF_SENDCHANGE Or SPIF_UPDATEINIFILE)
        End If
    End Sub

    ''' <summary>
    ''' Shows a status and its message to the user in the terminal window's title.
    ''' </summary>
    Public Sub SetStatus(ByVal strStatus As String, ByVal strMessage As String)
        Me.Text = strStatus & " - " & strMessage
    End Sub

#Region "Web Browsers"
#Region "Web Browser1"
    ''' <summary>
    ''' Passes this pane's flag and visibility to Class_Webbrowser; unlike panes 2 to 9, this call
    ''' does not wait for startup1Bool.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        objWeb.DocumentCompleted(startup1Bool, WebBrowser1.Visible)
    End Sub
    Private Sub WebBrowser1_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        ' Any failing statement, such as a value in index.htm that will not convert to a number,
        ' is skipped and execution goes on with the next statement, leaving that field at its
        ' earlier value.
        On Error Resume Next

        Dim strNav As String
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim strLine As String
        Dim strItem As String
        Dim objReader As StreamReader
        Dim strTemp(5) As String
        Dim strLeft As String
        Dim strTop As String
        Dim strWidth As String
        Dim strHeight As String
        Dim strFrame As String
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intWidth1 As Integer
        Dim intHeight1 As Integer
        Dim bitScreen As Bitmap
        Dim gScreen As Graphics

        strNav = e.Url.ToString
        ' Keeps the last Len(strTheme)+10 characters, the length of the theme name plus
        ' "/index.htm"; with theme Red and a 50-character URL, Mid starts at 50-3-9 = 38 and
        ' returns 13 characters.
        strNav = Mid(strNav, Len(strNav) - Len(strTheme) - 9)
        If strNav = strTheme + "/index.htm" Then
            intWidth = Me.Width
            intHeight = Me.Height
            ' The bitmap matches the form's current size, so pane rectangles read from index.htm
            ' are in form coordinates.
            bitScreen = New Bitmap(intWidth, intHeight, PixelFormat.Format32bppRgb)
            gScreen = Graphics.FromImage(bitScreen)
            ' Fuchsia becomes the transparency key once the frame is drawn, so every pixel not
            ' painted black later is see-through.
            gScreen.FillRectangle(Brushes.Fuchsia, New Rectangle(0, 0, Me.Width, Me.Height))

            ' index.htm is read as layout text: lines holding webbrowser describe a pane, lines
            ' holding workarea describe the work area, and other lines are ignored.
            objReader = My.Computer.FileSystem.OpenTextFileReader(strDirectory & "\Themes\" & strTheme & "\index.htm")
            Do While objReader.Peek >= 0
                strLine = objReader.ReadLine()
                If InStr(strLine, "webbrowser") > 0 Then
                    ' Fields are cleared on each line so that a pane does not take on the previous
                    ' pane's values.
                    strLeft = ""
                    strTop = ""
                    strWidth = ""
                    strHeight = ""
                    strFrame = ""
                    ' Drops the first 12 characters, the 11-character pane name checked below
                    ' plus one separator. Items are separated by semicolons.
                    strTemp = Mid(strLine, 13).Split(";")
                    For x As Integer = 0 To strTemp.Length - 1
                        strItem = Trim(strTemp(x))
                        If strItem <> "" Then
                            Select Case Mid(strItem, 1, 3)
                                ' Each key is cut off with its separator character. "left" and
                                ' "top" must come before "right" and "bottom", because those are
                                ' worked out from strLeft and strTop.
                                Case "lef" : strLeft = Trim(Mid(strItem, 6))
                                Case "top" : strTop = Trim(Mid(strItem, 5))
                                ' right and bottom are margins from the form's edge that are
                                ' turned into a size, with the string fields converted to numbers
                                ' implicitly; on a 1280-wide form with left 100 and right 50, the
                                ' width is 1280 - 100 - 50 = 1130.
                                Case "rig" : strWidth = Me.Width - strLeft - Trim(Mid(strItem, 7))
                                Case "wid" : strWidth = Trim(Mid(strItem, 7))
                                Case "bot" : strHeight = Me.Height - strTop - Trim(Mid(strItem, 8))
                                Case "hei" : strHeight = Trim(Mid(strItem, 8))
                                ' frame names a page inside the theme folder; this path is built
                                ' with forward slashes.
                                Case "fra" : strFrame = strDirectory & "/Themes/" & strTheme & "/" & Trim(Mid(strItem, 7))
                            End Select
                        End If
                    Next x

                    ' Every webbrowser line gets its black rectangle, so that area is not keyed
                    ' out, even when its name matches neither case below.
                    gScreen.FillRectangle(Brushes.Black, New Rectangle(strLeft, strTop, strWidth, strHeight))

                    ' Only lines starting with webbrowser2 or webbrowser3 move and navigate a
                    ' pane; other names leave just the black rectangle.
                    Select Case Mid(strLine, 1, 11)
                        Case "webbrowser2"
                            WebBrowser2.Left = strLeft : WebBrowser2.Width = strWidth : WebBrowser2.Top = strTop : WebBrowser2.Height = strHeight
                            WebBrowser2.Navigate(strFrame)
                        Case "webbrowser3"
                            WebBrowser3.Left = strLeft : WebBrowser3.Width = strWidth : WebBrowser3.Top = strTop : WebBrowser3.Height = strHeight
                            WebBrowser3.Navigate(strFrame)
                    End Select
                End If

                ' This is checked separately from the webbrowser test, so a line holding both
                ' words is handled by both blocks.
                If InStr(strLine, "workarea") > 0 Then
                    ' Unlike the pane fields, these default to the whole form, so an omitted side
                    ' keeps the full extent, and a right given before left is measured from 0.
                    intLeft = 0
                    intTop = 0
                    intWidth1 = Me.Width
                    intHeight1 = Me.Height
                    ' Drops the first 9 characters, the word workarea and one separator.
                    strTemp = Mid(strLine, 10).Split(";")

                    For x As Integer = 0 To strTemp.Length - 1
                        strItem = Trim(strTemp(x))
                        If strItem <> "" Then
                            Select Case Mid(strItem, 1, 3)
                                Case "lef" : intLeft = Trim(Mid(strItem, 6))
                                Case "top" : intTop = Trim(Mid(strItem, 5))
                                Case "rig" : intWidth1 = Me.Width - intLeft - Trim(Mid(strItem, 7))
                                Case "wid" : intWidth1 = Trim(Mid(strItem, 7))
                                Case "bot" : intHeight1 = Me.Height - intTop - Trim(Mid(strItem, 8))
                                Case "hei" : intHeight1 = Trim(Mid(strItem, 8))
                            End Select
                        End If
                    Next x

                    ' The computed area is stored under Desktop whether or not DesktopResize is
                    ' on.
                    SaveSetting("LCARS Terminal 3.0" _
                                   , "Desktop" _
                                   , "Left", intLeft)
                    SaveSetting("LCARS Terminal 3.0" _
                                   , "Desktop" _
                                   , "Top", intTop)
                    SaveSetting("LCARS Terminal 3.0" _
                                   , "Desktop" _
                                   , "Width", intWidth1)
                    SaveSetting("LCARS Terminal 3.0" _
                                   , "Desktop" _
                                   , "Height", intHeight1)


                    If booSettingdesktopresize = True Then
                        rectNewworkarea.Left = intLeft
                        rectNewworkarea.Top = intTop
                        ' Sizes are turned back into edges: with top 40 and a bottom margin of 60
                        ' on a 1024-high form, the height is 924 and Bottom is 964.
                        rectNewworkarea.Right = intWidth1 + intLeft
                        rectNewworkarea.Bottom = intHeight1 + intTop

                        ' The form is hidden while the work area changes, then set back to the
                        ' original work area so that it still covers the strip outside
                        ' rectNewworkarea; it is shown again after the loop.
                        Me.Visible = False
                        SystemParametersInfo(SPI_SETWORKAREA, 1, rectNewworkarea, SPIF_SENDCHANGE Or SPIF_UPDATEINIFILE)
                        Me.Left = rectOriginalworkarea.Left
                        Me.Top = rectOriginalworkarea.Top
                        Me.Width = rectOriginalworkarea.Right - Me.Left
                        Me.Height = rectOriginalworkarea.Bottom - Me.Top
                    End If
                End If
            Loop
            objReader.Close()

            ' The painted bitmap becomes the form background. Its fuchsia parts are keyed out.
            bitScreen.Save(IO.Path.GetFullPath(strDirectory & "\_master_terminal.png"))

            Me.Visible = True
            Me.BackgroundImage = Image.FromFile(IO.Path.GetFullPath(strDirectory & "\_master_terminal.png"))
            Me.TransparencyKey = Color.Fuchsia
            Me.Refresh()

            ' Hiding the full-size loading pane reveals the background and the placed panes.
            WebBrowser1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Acts only once Load has enabled TimerScreen, and never while minimized. A restore from
    ''' minimized lands here and applies rectNewworkarea again, undoing the original area set by
    ''' Minimize, and the form's bounds are reset to the original work area each time.
    ''' </summary>
    Private Sub Form_Terminal_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState <> FormWindowState.Minimized And TimerScreen.Enabled = True Then
            Me.Visible = False
            If booSettingdesktopresize = True Then
                SystemParametersInfo(SPI_SETWORKAREA, 1, rectNewworkarea, SPIF_SENDCHANGE Or SPIF_UPDATEINIFILE)
                Me.Left = rectOriginalworkarea.Left
                Me.Top = rectOriginalworkarea.Top
                Me.Width = rectOriginalworkarea.Right - Me.Left
                Me.Height = rectOriginalworkarea.Bottom - Me.Top
            End If
            Me.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Each pane sends its target URL to Class_Webbrowser.Navigating; a non-empty result cancels
    ''' the page load and is run through systemCommand with the install folder, while an empty
    ''' result lets the browser navigate.
    ''' </summary>
    Private Sub WebBrowser1_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        Dim strTemp As String
        strTemp = objWeb.Navigating(e.Url.ToString())
        If strTemp <> "" Then
            e.Cancel = True
            systemCommand(strTemp, strDirectory)
        End If
    End Sub
#End Region

#Region "Web Browser2"
    ''' <summary>
    ''' Forwarded only once startup1Bool is True; until then, this pane's completed loads are
    ''' ignored.
    ''' </summary>
    Private Sub WebBrowser2_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
        If startup1Bool = True Then
            Dim objWeb As New ClassLibrary.Class_Webbrowser
            objWeb.DocumentCompleted(startup2Bool, WebBrowser2.Visible)
        End If
    End Sub
    ''' <summary>
    ''' Same URL handling as WebBrowser1_Navigating.
    ''' </summary>
    Private Sub WebBrowser2_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser2.Navigating
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        Dim strTemp As String
        strTemp = objWeb.Navigating(e.Url.ToString())
        If strTemp <> "" Then
            e.Cancel = True
            systemCommand(strTemp, strDirectory)
        End If
    End Sub
#End Region

#Region "Web Browser3"
    Private Sub WebBrowser3_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser3.DocumentCompleted
        If startup1Bool = True Then
            Dim objWeb As New ClassLibrary.Class_Webbrowser
            objWeb.DocumentCompleted(startup3Bool, WebBrowser3.Visible)
        End If
    End Sub
    Private Sub WebBrowser3_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser3.Navigating
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        Dim strTemp As String
        strTemp = objWeb.Navigating(e.Url.ToString())
        If strTemp <> "" Then
            e.Cancel = True
            systemCommand(strTemp, strDirectory)
        End If
    End Sub
#End Region

#Region "Web Browser4"
    Private Sub WebBrowser4_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser4.DocumentCompleted
        If startup1Bool = True Then
            Dim objWeb As New ClassLibrary.Class_Webbrowser
            objWeb.DocumentCompleted(startup4Bool, WebBrowser4.Visible)
        End If
    End Sub
    Private Sub WebBrowser4_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser4.Navigating
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        Dim strTemp As String
        strTemp = objWeb.Navigating(e.Url.ToString())
        If strTemp <> "" Then
            e.Cancel = True
            systemCommand(strTemp, strDirectory)
        End If
    End Sub
#End Region

#Region "Web Browser5"
    Private Sub WebBrowser5_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser5.DocumentCompleted
        If startup1Bool = True Then
            Dim objWeb As New ClassLibrary.Class_Webbrowser
            objWeb.DocumentCompleted(startup5Bool, WebBrowser5.Visible)
        End If
    End Sub
    Private Sub WebBrowser5_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser5.Navigating
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        Dim strTemp As String
        strTemp = objWeb.Navigating(e.Url.ToString())
        If strTemp <> "" Then
            e.Cancel = True
            systemCommand(strTemp, strDirectory)
        End If
    End Sub
#End Region

#Region "Web Browser6"
    Private Sub WebBrowser6_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser6.DocumentCompleted
        If startup1Bool = True Then
            Dim objWeb As New ClassLibrary.Class_Webbrowser
            objWeb.DocumentCompleted(startup6Bool, WebBrowser6.Visible)
        End If
    End Sub
    Private Sub WebBrowser6_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser6.Navigating
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        Dim strTemp As String
        strTemp = objWeb.Navigating(e.Url.ToString())
        If strTemp <> "" Then
            e.Cancel = True
            systemCommand(strTemp, strDirectory)
        End If
    End Sub
#End Region

#Region "Web Browser7"
    Private Sub WebBrowser7_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser7.DocumentCompleted
        If startup1Bool = True Then
            Dim objWeb As New ClassLibrary.Class_Webbrowser
            objWeb.DocumentCompleted(startup7Bool, WebBrowser7.Visible)
        End If
    End Sub

    Private Sub WebBrowser7_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser7.Navigating
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        Dim strTemp As String
        strTemp = objWeb.Navigating(e.Url.ToString())
        If strTemp <> "" Then
            e.Cancel = True
            systemCommand(strTemp, strDirectory)
        End If
    End Sub
#End Region

#Region "Web Browser8"
    Private Sub WebBrowser8_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser8.DocumentCompleted
        If startup1Bool = True Then
            Dim objWeb As New ClassLibrary.Class_Webbrowser
            objWeb.DocumentCompleted(startup8Bool, WebBrowser8.Visible)
        End If
    End Sub
    Private Sub WebBrowser8_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser8.Navigating
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        Dim strTemp As String
        strTemp = objWeb.Navigating(e.Url.ToString())
        If strTemp <> "" Then
            e.Cancel = True
            systemCommand(strTemp, strDirectory)
        End If
    End Sub
#End Region

#Region "Web Browser9"
    ''' <summary>
    ''' Last pane, waiting on startup1Bool in the same way as panes 2 to 8.
    ''' </summary>
    Private Sub WebBrowser9_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser9.DocumentCompleted
        If startup1Bool = True Then
            Dim objWeb As New ClassLibrary.Class_Webbrowser
            objWeb.DocumentCompleted(startup9Bool, WebBrowser9.Visible)
        End If
    End Sub
    Private Sub WebBrowser9_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser9.Navigating
        Dim objWeb As New ClassLibrary.Class_Webbrowser
        Dim strTemp As String
        strTemp = objWeb.Navigating(e.Url.ToString())
        If strTemp <> "" Then
            e.Cancel = True
            systemCommand(strTemp, strDirectory)
        End If
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Ensure Desktop Resize has not been changed by other programs (like changing screen resolution).
    ''' </summary>
    Private Sub TimerScreen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerScreen.Tick
        ' A minimized form is skipped so that the original work area put back by Minimize is not
        ' overwritten.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Dim rectCurrentworkarea As RECT
        If booSettingdesktopresize = True Then
            ' Each edge is compared with rectNewworkarea; any difference applies it again and
            ' stretches the form back over the original work area, as Resize does.
            SystemParametersInfo(SPI_GETWORKAREA, 1, rectCurrentworkarea, 0)
            If rectCurrentworkarea.Left <> rectNewworkarea.Left Or _
                rectCurrentworkarea.Top <> rectNewworkarea.Top Or _
                rectCurrentworkarea.Right <> rectNewworkarea.Right Or _
                rectCurrentworkarea.Bottom <> rectNewworkarea.Bottom Then
                SystemParametersInfo(SPI_SETWORKAREA, 1, rectNewworkarea, SPIF_SENDCHANGE Or SPIF_UPDATEINIFILE)
                Me.Left = rectOriginalworkarea.Left
                Me.Top = rectOriginalworkarea.Top
                Me.Width = rectOriginalworkarea.Right - Me.Left
                Me.Height = rectOriginalworkarea.Bottom - Me.Top
            End If
        End If
    End Sub
End Class
