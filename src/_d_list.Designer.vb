<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _d_list
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lb_path As System.Windows.Forms.Label
    Friend WithEvents lst_dirs As System.Windows.Forms.ListBox
    Friend WithEvents cmd_ok As System.Windows.Forms.Button
    Friend WithEvents cmd_cancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lb_path = New System.Windows.Forms.Label
        Me.lst_dirs = New System.Windows.Forms.ListBox
        Me.cmd_ok = New System.Windows.Forms.Button
        Me.cmd_cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lb_path
        '
        Me.lb_path.Location = New System.Drawing.Point(8, 8)
        Me.lb_path.Name = "lb_path"
        Me.lb_path.Size = New System.Drawing.Size(296, 20)
        Me.lb_path.TabIndex = 0
        '
        'lst_dirs
        '
        Me.lst_dirs.Location = New System.Drawing.Point(8, 32)
        Me.lst_dirs.Name = "lst_dirs"
        Me.lst_dirs.Size = New System.Drawing.Size(296, 212)
        Me.lst_dirs.Sorted = True
        Me.lst_dirs.TabIndex = 1
        '
        'cmd_ok
        '
        Me.cmd_ok.Location = New System.Drawing.Point(144, 256)
        Me.cmd_ok.Name = "cmd_ok"
        Me.cmd_ok.Size = New System.Drawing.Size(75, 24)
        Me.cmd_ok.TabIndex = 2
        Me.cmd_ok.Text = "&OK"
        '
        'cmd_cancel
        '
        Me.cmd_cancel.Location = New System.Drawing.Point(229, 256)
        Me.cmd_cancel.Name = "cmd_cancel"
        Me.cmd_cancel.Size = New System.Drawing.Size(75, 24)
        Me.cmd_cancel.TabIndex = 3
        Me.cmd_cancel.Text = "&Cancel"
        '
        '_d_list
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(312, 290)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmd_cancel, Me.cmd_ok, Me.lst_dirs, Me.lb_path})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "_d_list"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Output Directory"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
