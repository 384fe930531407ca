<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Terminal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Terminal))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser3 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser4 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser5 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser6 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser7 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser8 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser9 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser10 = New System.Windows.Forms.WebBrowser()
        Me.TimerScreen = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(22, 22)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(240, 246)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.Visible = False
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Location = New System.Drawing.Point(268, 22)
        Me.WebBrowser2.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser2.Name = "WebBrowser2"
        Me.WebBrowser2.ScrollBarsEnabled = False
        Me.WebBrowser2.Size = New System.Drawing.Size(126, 78)
        Me.WebBrowser2.TabIndex = 1
        Me.WebBrowser2.Visible = False
        '
        'WebBrowser3
        '
        Me.WebBrowser3.Location = New System.Drawing.Point(400, 22)
        Me.WebBrowser3.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser3.Name = "WebBrowser3"
        Me.WebBrowser3.ScrollBarsEnabled = False
        Me.WebBrowser3.Size = New System.Drawing.Size(126, 78)
        Me.WebBrowser3.TabIndex = 2
        Me.WebBrowser3.Visible = False
        '
        'WebBrowser4
        '
        Me.WebBrowser4.Location = New System.Drawing.Point(532, 22)
        Me.WebBrowser4.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser4.Name = "WebBrowser4"
        Me.WebBrowser4.ScrollBarsEnabled = False
        Me.WebBrowser4.Size = New System.Drawing.Size(126, 78)
        Me.WebBrowser4.TabIndex = 3
        Me.WebBrowser4.Visible = False
        '
        'WebBrowser5
        '
        Me.WebBrowser5.Location = New System.Drawing.Point(268, 106)
        Me.WebBrowser5.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser5.Name = "WebBrowser5"
        Me.WebBrowser5.ScrollBarsEnabled = False
        Me.WebBrowser5.Size = New System.Drawing.Size(126, 78)
        Me.WebBrowser5.TabIndex = 4
        Me.WebBrowser5.Visible = False
        '
        'WebBrowser6
        '
        Me.WebBrowser6.Location = New System.Drawing.Point(400, 106)
        Me.WebBrowser6.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser6.Name = "WebBrowser6"
        Me.WebBrowser6.ScrollBarsEnabled = False
        Me.WebBrowser6.Size = New System.Drawing.Size(126, 78)
        Me.WebBrowser6.TabIndex = 5
        Me.WebBrowser6.Visible = False
        '
        'WebBrowser7
        '
        Me.WebBrowser7.Location = New System.Drawing.Point(532, 106)
        Me.WebBrowser7.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser7.Name = "WebBrowser7"
        Me.WebBrowser7.ScrollBarsEnabled = False
        Me.WebBrowser7.Size = New System.Drawing.Size(126, 78)
        Me.WebBrowser7.TabIndex = 6
        Me.WebBrowser7.Visible = False
        '
        'WebBrowser8
        '
        Me.WebBrowser8.Location = New System.Drawing.Point(268, 190)
        Me.WebBrowser8.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser8.Name = "WebBrowser8"
        Me.WebBrowser8.ScrollBarsEnabled = False
        Me.WebBrowser8.Size = New System.Drawing.Size(126, 78)
        Me.WebBrowser8.TabIndex = 7
        Me.WebBrowser8.Visible = False
        '
        'WebBrowser9
        '
        Me.WebBrowser9.Location = New System.Drawing.Point(400, 190)
        Me.WebBrowser9.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser9.Name = "WebBrowser9"
        Me.WebBrowser9.ScrollBarsEnabled = False
        Me.WebBrowser9.Size = New System.Drawing.Size(126, 78)
        Me.WebBrowser9.TabIndex = 8
        Me.WebBrowser9.Visible = False
        '
        'WebBrowser10
        '
        Me.WebBrowser10.Location = New System.Drawing.Point(532, 190)
        Me.WebBrowser10.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser10.Name = "WebBrowser10"
        Me.WebBrowser10.ScrollBarsEnabled = False
        Me.WebBrowser10.Size = New System.Drawing.Size(126, 78)
        Me.WebBrowser10.TabIndex = 9
        Me.WebBrowser10.Visible = False
        '
        'TimerScreen
        '
        '
        'Form_Terminal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(768, 606)
        Me.Controls.Add(Me.WebBrowser10)
        Me.Controls.Add(Me.WebBrowser9)
        Me.Controls.Add(Me.WebBrowser8)
        Me.Controls.Add(Me.WebBrowser7)
        Me.Controls.Add(Me.WebBrowser6)
        Me.Controls.Add(Me.WebBrowser5)
        Me.Controls.Add(Me.WebBrowser4)
        Me.Controls.Add(Me.WebBrowser3)
        Me.Controls.Add(Me.WebBrowser2)
        Me.Controls.Add(Me.WebBrowser1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Terminal"
        Me.Text = "LCARS Terminal"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser2 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser3 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser4 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser5 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser6 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser7 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser8 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser9 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser10 As System.Windows.Forms.WebBrowser
    Friend WithEvents TimerScreen As System.Windows.Forms.Timer

End Class
