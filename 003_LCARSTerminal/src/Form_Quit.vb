Imports ClassLibrary
Public Class Form_Quit

  ' globals
  Dim booStarted As Boolean

  Private Sub Form_Quit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' reset new page variable
    booStarted = False

    ' get settings variables
    Dim objSettings As New Class_Settings
    Dim strDirectory As String = objSettings.strDirectory
    Dim strTheme As String = objSettings.strTheme

    ' determine path for default webpage
    Dim myUrl As String = strDirectory & "\Themes\" & strTheme & "\terminal\quit.htm"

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

    ' get webbrowser class
    Dim objWebBrowser As New Class_Webbrowser

    ' get results
    Dim strAddress As String = objWebBrowser.Navigating(e.Url.ToString)

    ' test results
    If strAddress <> "" Then

      ' get directory and theme
      Dim objSettings As New Class_Settings
      Dim strDirectory As String = objSettings.strDirectory

      ' cancel navigating
      e.Cancel = True

      ' run address command class
      systemCommand(strAddress, strDirectory)

    End If

  End Sub

End Class
