Imports LCARS_Terminal

Public Class TerminalTests

    ''' <summary>
    ''' The default instance from My.Forms; once it is disposed, the next access creates a new one,
    ''' which the layout part of the first test depends on.
    ''' </summary>
    Private Shared ReadOnly Property Terminal As Form_Terminal
        Get
            Return LCARS_Terminal.My.Forms.Form_Terminal
        End Get
    End Property

    ''' <summary>
    ''' Reads the file named by WINSTUB_LOG, where the tests look for records of system actions such
    ''' as locking the workstation; a missing file reads as an empty string.
    ''' </summary>
    Private Shared Function Log() As String
        Dim strLog As String = Environment.GetEnvironmentVariable("WINSTUB_LOG")
        Return If(File.Exists(strLog), File.ReadAllText(strLog), "")
    End Function

    <Fact>
    Public Sub Start_asks_for_a_first_password_lays_out_the_frame_and_quit_exit_closes_it()
        FreshSettings()
        ' With no password stored, the terminal opens a dialog asking for one; BeginInvoke queues
        ' the answer, so the timer tick returns before the form is submitted.
        WhileDialogs(Sub() Terminal.Show(),
                     Sub(objDialog) objDialog.BeginInvoke(Sub() Submit(objDialog, "password_code", "new code", "SET")))
        Assert.Equal("new code", GetSetting(App, "Default", "Password", ""))
        Assert.Equal("True", GetSetting(App, "Security", "Security", ""))

        Dim objFrame As Form_Terminal = Terminal
        ' The test waits up to 8 seconds for WebBrowser1 to be hidden before it checks the layout.
        Assert.True(Pump(Function() Not objFrame.WebBrowser1.Visible, 8000))
        ' With the default layout the top pane spans the full width at 60 high, and the left pane
        ' starts 70 down, 170 wide, and fills the remaining height.
        Assert.Equal(New Drawing.Rectangle(0, 0, objFrame.Width, 60), objFrame.WebBrowser2.Bounds)
        Assert.Equal(New Drawing.Rectangle(0, 70, 170, objFrame.Height - 70), objFrame.WebBrowser3.Bounds)
        Assert.True(Pump(Function() FindText(objFrame.WebBrowser3, "SCIENCE") IsNot Nothing))
        ' The work area stored under Desktop is what lies right of and below the panes; a frame of
        ' 1280 by 800 gives 180, 70, 1100 and 730.
        Assert.Equal({"180", "70", CStr(objFrame.Width - 180), CStr(objFrame.Height - 70)},
                     {"Left", "Top", "Width", "Height"}.Select(Function(k) GetSetting(App, "Desktop", k, "")).ToArray())
        Assert.NotNull(objFrame.BackgroundImage)
        Assert.True(File.Exists(Path.Combine(Root, "_master_terminal.png")))
        Assert.Contains("ToggleDesktop", File.ReadAllText(Path.Combine(Root, "Desktop.scf")))
        Assert.Equal("True", GetSetting(App, "Default", "Running", ""))

        ' Quit opens a dialog whose EXIT closes the terminal and sets Default\Running to False.
        WhileDialogs(Sub() systemCommand("quit", Root), Sub(objDialog) objDialog.BeginInvoke(Sub() Press(objDialog, "EXIT")))
        Assert.True(objFrame.IsDisposed)
        Assert.Equal("False", GetSetting(App, "Default", "Running", ""))

        ' a layout that sizes a pane and the work area with width and height beside their offsets
        Dim strLayout As String = Path.Combine(Path.GetTempPath(), "lcars-layout")
        My.Computer.FileSystem.CopyDirectory(Path.Combine(Root, "Themes"), Path.Combine(strLayout, "Themes"), True)
        ' The HTML comment in index.htm holds the layout lines, one for each pane or work area,
        ' each made of key=value pairs separated by semicolons.
        File.WriteAllText(Path.Combine(strLayout, "Themes", "Default", "index.htm"), "<html><body><!--" & vbLf &
            "webbrowser3=left=10;top=70;width=160;height=600;frame=pane_left.htm" & vbLf & "workarea=left=180;top=70;width=900;height=600" & vbLf & "--></body></html>")
        ' Pointing the directory at the copy makes the next Terminal access, which creates a new
        ' default instance, read this layout.
        SaveSetting(App, "Default", "Directory", strLayout)
        objFrame = Terminal
        objFrame.Show()
        Assert.True(Pump(Function() Not objFrame.WebBrowser1.Visible, 8000))
        Assert.Equal(New Drawing.Rectangle(10, 70, 160, 600), objFrame.WebBrowser3.Bounds)
        ' The width and height given in the layout are stored as they are, rather than derived
        ' from the frame size.
        Assert.Equal({"900", "600"}, {"Width", "Height"}.Select(Function(k) GetSetting(App, "Desktop", k, "")).ToArray())
        objFrame.Close()
    End Sub

    <Fact>
    Public Sub Commands_open_their_dialogs_and_reach_the_system()
        FreshSettings()
        ' A stored password means the first-password dialog is not among the dialogs recorded
        ' below.
        SaveSetting(App, "Default", "Password", "secret")
        Dim strPages As New List(Of String)
        ' about: the registration page refuses a wrong code; quit: cancel closes the dialog
        WhileDialogs(Sub()
                         systemCommand("about", Root)
                         systemCommand("quit", Root)
                     End Sub,
                     Sub(objDialog) objDialog.BeginInvoke(
                         Sub()
                             strPages.Add(objDialog.Name & ":" & objDialog.Text)
                             If TypeOf objDialog Is Form_About Then
                                 Press(objDialog, "REGISTER")
                                 Pump(Function() FindText(objDialog, "REGISTRATION") IsNot Nothing)
                                 Find(Of TextBox)(objDialog, "register_username").Text = "Jean Luc"
                                 Find(Of TextBox)(objDialog, "register_date").Text = "20240101"
                                 Submit(objDialog, "register_code", "1-2-3", "REGISTER")
                             ElseIf TypeOf objDialog Is Form_Quit Then
                                 Press(objDialog, "CANCEL")
                             Else
                                 objDialog.Close()
                             End If
                         End Sub))
        ' Each entry is Name:Text, in this order: the about form, the message box that refuses the
        ' code (no Name, captioned LCARS Terminal), and the quit form.
        Assert.Equal({"Form_About:", ":LCARS Terminal", "Form_Quit:Form_Quit"}, strPages.ToArray())
        Assert.Equal("", GetSetting(App, "Default", "Skey", ""))

        systemCommand("lock", Root)
        systemCommand("systemcommand(2)", Root)
        Assert.True(Pump(Function() Log().Contains("lock the workstation") AndAlso Log().Contains("date and time control panel")))
        ' After lock, Security\lock is stored as False.
        Assert.Equal("False", GetSetting(App, "Security", "lock", ""))

        systemCommand("minimize", Root)
        Assert.Equal(FormWindowState.Minimized, Terminal.WindowState)
        Terminal.Dispose()
    End Sub

    <Fact>
    Public Sub A_secured_command_runs_only_after_the_right_password_on_either_path()
        FreshSettings()
        SaveSetting(App, "Security", "systemcommand(2)", "True")
        ' Deleting the log first lets the asserts below tell whether this test's command reached
        ' the system.
        File.Delete(Environment.GetEnvironmentVariable("WINSTUB_LOG"))
        Dim intRuns As Integer = 0
        ' Ask runs the secured command and answers its password dialog; the short sleep gives the
        ' command time to act after the dialog closes.
        Dim Ask = Sub(answer As Action(Of Form_Password))
                      WhileDialogs(Sub() systemCommand("systemcommand(2)", Root),
                                   Sub(objDialog) objDialog.BeginInvoke(Sub() answer(CType(objDialog, Form_Password))))
                      Threading.Thread.Sleep(300)
                  End Sub
        Dim Enter = Sub(objDialog As Form_Password, strPassword As String, key As Keys)
                        objDialog.TextBox_Password.Text = strPassword
                        ' The KeyDown handler is private, so it is called through reflection with
                        ' a KeyEventArgs for the chosen key.
                        GetType(Form_Password).GetMethod("TextBox_Password_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                            .Invoke(objDialog, New Object() {objDialog.TextBox_Password, New KeyEventArgs(key)})
                    End Sub

        ' the page's form, checked against Default\Password; none stored opens nothing
        Ask(Sub(objDialog) Submit(objDialog, "password_code", "startrek", "ENTER"))
        SaveSetting(App, "Default", "Password", "secret")
        ' With Default\Password now stored, a wrong entry must leave no trace of the command in
        ' the log.
        Ask(Sub(objDialog) Submit(objDialog, "password_code", "wrong", "ENTER"))
        Assert.DoesNotContain("date and time", Log())
        Ask(Sub(objDialog) Submit(objDialog, "password_code", "secret", "ENTER"))
        Assert.True(Pump(Function() Log().Contains("date and time")))

        ' the text box, checked against Password\<n>; none stored opens nothing; Escape gives up
        File.Delete(Environment.GetEnvironmentVariable("WINSTUB_LOG"))
        Ask(Sub(objDialog)
                ' No Password\1 is stored, so "Master" is refused; the empty entry fails the
                ' handler's non-empty test, and the dialog stays open.
                Enter(objDialog, "Master", Keys.Return)
                Enter(objDialog, "", Keys.Return)
                Assert.True(objDialog.Visible)
                Enter(objDialog, "", Keys.Escape)
            End Sub)
        ' The terminal's caption shows the last status set, as status and text joined by a dash.
        Assert.Equal("UnConfirmed - Accessdenied - Wrong password.", Terminal.Text)
        Assert.DoesNotContain("date and time", Log())
        ' a mistyped code leaves the right one in force
        SaveSetting(App, "Password", "1", "first")
        Ask(Sub(objDialog)
                Enter(objDialog, "wrong", Keys.Return)
                ' The wrong entry leaves Previous at 0, so "first" still matches Password\1.
                Enter(objDialog, "first", Keys.Return)
            End Sub)
        Assert.Equal("Confirmed - Password entry accepted.", Terminal.Text)
        Assert.True(Pump(Function() Log().Contains("date and time")))
        Terminal.Dispose()
    End Sub

    <Fact>
    Public Sub ExitModules_asks_each_module_to_close_and_waits_for_its_answer()
        FreshSettings()
        ' nothing to ask before any module has run
        ExitModules()

        ' the terminal starts the science module as a command naming its file
        Dim strScience As String = "001_LCARSScience/src/bin/Debug/net48/LCARSScience.exe"
        systemCommand(strScience, Root)
        ' The science module writes 0 under its EXIT key once it runs; the 20-second wait covers
        ' the process starting.
        Assert.True(Pump(Function() GetSetting(App, "EXIT", "LCARS Terminal - Science", "") = "0", 20000))
        Threading.Thread.Sleep(1000)
        ' After ExitModules, the science module's entry goes from 0 to 2, the 0 entry with no
        ' running module behind it ends as 1, and an entry already at 2 stays as it is.
        SaveSetting(App, "EXIT", "Silent module", "0")
        SaveSetting(App, "EXIT", "Closed module", "2")

        ExitModules()
        Assert.Equal("2", GetSetting(App, "EXIT", "LCARS Terminal - Science", ""))
        Assert.Equal("1", GetSetting(App, "EXIT", "Silent module", ""))
        Assert.Equal("2", GetSetting(App, "EXIT", "Closed module", ""))
    End Sub

End Class
