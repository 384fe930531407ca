''' <summary>
''' Runs a named terminal command, with an optional password check for each command. The first time
''' a command is seen, a "False" Security entry is stored for it. A "True" entry makes the password
''' dialog decide whether the command runs. Known names map to dialogs, shell actions or
''' QuitProgram. Any other string runs as a file if it exists.
''' </summary>
Module Module_Systemcommand
    ''' <summary>
    ''' Reset to False before the password dialog; unless it is True afterwards, the command is
    ''' skipped.
    ''' </summary>
    Public booSecurity As Boolean
    Public Function systemCommand(ByVal strCommand As String, ByVal strDir As String)
        Dim strSecurity As String = GetSetting("LCARS Terminal 3.0", "Security", strCommand)
        If strSecurity = "" Then SaveSetting("LCARS Terminal 3.0", "Security", strCommand, CStr(False))
        If strSecurity = "True" Then
            booSecurity = False
            Form_Password.ShowDialog()
            ' A refused password still returns True, the same as a handled command.
            If booSecurity = False Then Return True
        End If

        Select Case strCommand
            Case "about"
                Form_About.ShowDialog()
            Case "desktop"
                Diagnostics.Process.Start(strDir & "\Desktop.scf")
            Case "lock"
                Diagnostics.Process.Start("rundll32.exe", "user32.dll, LockWorkStation")
            Case "minimize"
                Form_Terminal.Minimize()
            Case "quit"
                If Form_Quit.ShowDialog() = DialogResult.Abort Then Form_Terminal.Close()
            Case "quit_cancel"
                Form_Quit.Close()
            Case "quit_exit"
                ' From the quit dialog, the dialog ends with Abort and "quit" closes the frame after it.
                If Form_Quit.Visible Then Form_Quit.DialogResult = DialogResult.Abort Else Form_Terminal.Close()
                ' Only this case returns False; every other path returns True.
                Return False
            Case "quit_reboot"
                QuitProgram(1)
            Case "quit_relogon"
                QuitProgram(2)
            Case "quit_shutdown"
                QuitProgram(3)
            Case "systemcommand(2)"
                Diagnostics.Process.Start("rundll32.exe", "shell32.dll, Control_RunDLL timedate.cpl,,1")
            Case Else
                ' Unknown commands are treated as file paths, and missing files are ignored.
                If IO.File.Exists(strCommand) = True Then
                    Diagnostics.Process.Start(strCommand)
                End If
        End Select
        Return True
    End Function
End Module
