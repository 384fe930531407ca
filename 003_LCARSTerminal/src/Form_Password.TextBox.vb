Partial Public Class Form_Password
    ''' <summary>
    ''' Index of the last accepted password, read once for each form instance and kept in
    ''' Password\Previous; the expected password is stored under the key one higher, so starting
    ''' from 0 the box asks for Password\1.
    ''' </summary>
    Dim intPrevious As Integer = CInt(GetSetting("LCARS Terminal 3.0", "Password", "Previous", "0"))
    Private Sub TextBox_Password_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox_Password.KeyDown
        If e.KeyCode = Keys.Return Then
            ' The key name is intPrevious + 1 converted to a string, and the non-empty test keeps
            ' an empty entry from matching a missing key, whose default is also an empty string.
            If TextBox_Password.Text <> "" And TextBox_Password.Text = GetSetting("LCARS Terminal 3.0", "Password", intPrevious + 1, "") Then
                Module_Systemcommand.booSecurity = True
                Me.TextBox_Password.BackColor = Color.Black
                Form_Terminal.SetStatus("Confirmed", "Password entry accepted.")
                intPrevious += 1
                ' From 9 the accepted key was 10, so accepted entries cycle through keys 1 to 10
                ' and then start again at 1.
                If intPrevious > 9 Then intPrevious = 0
                Me.Close()
            Else
                Me.TextBox_Password.BackColor = Color.Red
                Form_Terminal.SetStatus("UnConfirmed", "Accessdenied - Wrong password.")
            End If

            ' Saved after both outcomes; after a wrong entry the index is unchanged, so the same
            ' password stays in force.
            SaveSetting("LCARS Terminal 3.0", "Password", "Previous", CStr(intPrevious))
            Me.TextBox_Password.Text = ""

        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()

        End If
    End Sub

    Private Sub Form_Password_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        TextBox_Password.Left = PictureBox_Lcars_Logo.Width * 15 / 100
        TextBox_Password.Top = PictureBox_Lcars_Logo.Height - (TextBox_Password.Height * 2)
    End Sub
End Class
