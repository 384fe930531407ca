<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Password
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TextBox_Password = New System.Windows.Forms.TextBox
        Me.PictureBox_Lcars_Logo = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Timer_Button_State = New System.Windows.Forms.Timer(Me.components)
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        CType(Me.PictureBox_Lcars_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox_Password
        '
        Me.TextBox_Password.BackColor = System.Drawing.Color.Black
        Me.TextBox_Password.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Password.ForeColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(46, Byte), Integer))
        Me.TextBox_Password.Location = New System.Drawing.Point(34, 124)
        Me.TextBox_Password.Name = "TextBox_Password"
        Me.TextBox_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_Password.Size = New System.Drawing.Size(206, 13)
        Me.TextBox_Password.TabIndex = 1
        '
        'PictureBox_Lcars_Logo
        '
        Me.PictureBox_Lcars_Logo.Image = Global.LCARS_Terminal.My.Resources.Resources.Lcars_logo_2
        Me.PictureBox_Lcars_Logo.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox_Lcars_Logo.Name = "PictureBox_Lcars_Logo"
        Me.PictureBox_Lcars_Logo.Size = New System.Drawing.Size(250, 100)
        Me.PictureBox_Lcars_Logo.TabIndex = 0
        Me.PictureBox_Lcars_Logo.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(46, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(32, 107)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 14)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Password:"
        '
        'Timer_Button_State
        '
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(284, 264)
        Me.WebBrowser1.TabIndex = 0
        '
        'Form_Password
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(284, 264)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox_Password)
        Me.Controls.Add(Me.PictureBox_Lcars_Logo)
        Me.Controls.Add(Me.WebBrowser1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form_Password"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Password"
        Me.TransparencyKey = System.Drawing.Color.Fuchsia
        CType(Me.PictureBox_Lcars_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Public WithEvents TextBox_Password As System.Windows.Forms.TextBox
    Public WithEvents PictureBox_Lcars_Logo As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Timer_Button_State As System.Windows.Forms.Timer
End Class
