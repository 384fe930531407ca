Imports ClassLibrary
Public Class Form_Passwordinit
  ''' <summary>
  ''' Reset on load and passed to the shared helper each time a page finishes, as the other terminal
  ''' forms do.
  ''' </summary>
  Dim booStarted As Boolean
  Private Sub Form_Passwordinit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' reset new page variable
    booStarted = False

    ' get settings variables
    Dim objSettings As New Class_Settings
    Dim strDirectory As String = objSettings.strDirectory
    Dim strTheme As String = objSettings.strTheme

    ' determine path for default webpage
    Dim myUrl As String = strDirectory & "\Themes\" & strTheme & "\terminal\password_init.htm"

    ' set size
    Dim objWeb As New Class_Webbrowser
    objWeb.SetSize(Me.Width, Me.Height, myUrl)

    ' navigate to default webpage
    WebBrowser1.Navigate(myUrl)

  End Sub

  Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    ' show web browser
    Dim objweb As New Class_Webbrowser
    objweb.DocumentCompleted(booStarted, WebBrowser1.Visible)

  End Sub

  Private Sub WebBrowser1_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating

    ' Any runtime error here skips to the next statement rather than stopping the handler.
    On Error Resume Next

    ' variables
    Dim strNavigating As String
    strNavigating = e.Url.ToString

    ' check if link
    If Mid(strNavigating, 1, 6) = "lcars:" Then

      ' declare variables
      Dim strAddress As String = ""
      Dim strCommand As String

      ' extract command
      strCommand = Mid(strNavigating, 7)
      ' Splits at the first "?": lcars:password_init?password_code=abc gives the command
      ' password_init and the address password_code=abc.
      If InStr(strCommand, "?") <> 0 Then
        strAddress = Mid(strCommand, InStr(strCommand, "?") + 1)
        strCommand = Mid(strCommand, 1, InStr(strCommand, "?") - 1)
      End If

      ' cancel navigating
      e.Cancel = True

      ' select commands
      Select Case strCommand

        Case "password_init"
          Dim strsArray() As String = strAddress.Split("&".ToCharArray)
          Dim strValues() As String
          ' Declared inside the case so each submission starts empty.
          Dim strPassword1 As String = ""
          For Each strslist As String In strsArray
            strValues = strslist.Split("=".ToCharArray)
            Select Case strValues(0)
              Case "password_code"
                ' Form encoding sends spaces as +, so they are restored before saving.
                strPassword1 = strValues(1).Replace("+", " ")
            End Select
          Next
          ' An empty submission saves nothing and leaves the form open for another try.
          If strPassword1 <> "" Then
            SaveSetting("LCARS Terminal 3.0", "Default", "Password", strPassword1)
            ' Saved after the password so both the code and the enabled flag are stored before the
            ' form closes.
            SaveSetting("LCARS Terminal 3.0", "Security", "Security", True)
            Me.Close()
          End If

      End Select

    End If
  End Sub
End Class
