Imports ClassLibrary
Public Class Form_About

  ' globals
  Dim booStarted As Boolean

  Private Sub Form_About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' reset new page variable
    booStarted = False

    ' get settings variables
    Dim objSettings As New Class_Settings
    Dim strDirectory As String = objSettings.strDirectory
    Dim strTheme As String = objSettings.strTheme

    ' determine path for default webpage
    Dim myUrl As String = strDirectory & "\Themes\" & strTheme & "\terminal\about.htm"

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

    ' Any runtime error in this handler skips to the next statement, so a malformed link ends
    ' quietly instead of raising.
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
      ' Splits at the first "?". For lcars:about_register?abc, Mid from 7 gives about_register?abc
      ' and InStr finds 15, so the address is abc and the command is about_register.
      If InStr(strCommand, "?") <> 0 Then
        strAddress = Mid(strCommand, InStr(strCommand, "?") + 1)
        strCommand = Mid(strCommand, 1, InStr(strCommand, "?") - 1)
      End If

      ' cancel navigating
      e.Cancel = True

      ' select commands
      Select Case strCommand

          ' cancel
        Case "about_cancel"
          Me.Close()

          ' register
        Case "about_register"

          ' run registration
          Dim objShareware As New Class_Shareware
          Dim strsName As String = objShareware.Check_Shareware
          ' An empty name from the check means no registration is stored yet.
          If strsName = "" Then

            ' load settings class
            Dim objSettings As New Class_Settings

            ' get directory and theme
            Dim strDirectory As String = objSettings.strDirectory
            Dim strTheme As String = objSettings.strTheme

            ' if no command, go back to webpage
            If strAddress = "" Then
              ' With no query string, the page named after the command,
              ' terminal\about_register.htm, is loaded so it can send its details back as a query.
              WebBrowser1.Navigate(strDirectory & "\Themes\" & strTheme & "\terminal\" & strCommand & ".htm")
            Else
              objShareware.Register_Shareware(strAddress, strDirectory, strTheme)
              Me.Close()
            End If
          Else
            Dim strdate As String
            strdate = GetSetting("LCARS Terminal 3.0", "Default", "Date", "1")
            ' The stored date is read as yyyyMMdd. Characters 7-8 give the day, 5-6 the month
            ' number, which is turned into a name, and 1-4 the year, building a day-Month-year
            ' string for CDate.
            Dim strDate2 As String = Mid(strdate, 7, 2) & "-" & MonthName(CLng(Mid(strdate, 5, 2))) & "-" & Mid(strdate, 1, 4)
            Dim d As Object
            d = CDate(strDate2)
            strdate = Format(d, "dd MMMM yyyy")
            MsgBox("Registered to: " & strsName & vbCrLf _
                   & "Date: " & strdate, vbOKOnly + vbInformation, "LCARS Terminal")
          End If

      End Select

    End If

  End Sub

End Class
