<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _frmAbout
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
    Friend WithEvents lb_desc As System.Windows.Forms.Label
    Friend WithEvents lb_typever As System.Windows.Forms.Label
    Friend WithEvents lb_vendor As System.Windows.Forms.Label
    Friend WithEvents lb_serial As System.Windows.Forms.Label
    Friend WithEvents lb_readme As System.Windows.Forms.Label
    Friend WithEvents cmd_ok As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lb_desc = New System.Windows.Forms.Label
        Me.lb_typever = New System.Windows.Forms.Label
        Me.lb_vendor = New System.Windows.Forms.Label
        Me.lb_serial = New System.Windows.Forms.Label
        Me.lb_readme = New System.Windows.Forms.Label
        Me.cmd_ok = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lb_desc
        '
        Me.lb_desc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_desc.Location = New System.Drawing.Point(16, 16)
        Me.lb_desc.Name = "lb_desc"
        Me.lb_desc.Size = New System.Drawing.Size(320, 20)
        Me.lb_desc.TabIndex = 0
        '
        'lb_typever
        '
        Me.lb_typever.Location = New System.Drawing.Point(16, 40)
        Me.lb_typever.Name = "lb_typever"
        Me.lb_typever.Size = New System.Drawing.Size(320, 20)
        Me.lb_typever.TabIndex = 1
        '
        'lb_vendor
        '
        Me.lb_vendor.Location = New System.Drawing.Point(16, 64)
        Me.lb_vendor.Name = "lb_vendor"
        Me.lb_vendor.Size = New System.Drawing.Size(320, 20)
        Me.lb_vendor.TabIndex = 2
        '
        'lb_serial
        '
        Me.lb_serial.Location = New System.Drawing.Point(16, 88)
        Me.lb_serial.Name = "lb_serial"
        Me.lb_serial.Size = New System.Drawing.Size(320, 20)
        Me.lb_serial.TabIndex = 3
        '
        'lb_readme
        '
        Me.lb_readme.Location = New System.Drawing.Point(16, 112)
        Me.lb_readme.Name = "lb_readme"
        Me.lb_readme.Size = New System.Drawing.Size(320, 40)
        Me.lb_readme.TabIndex = 4
        '
        'cmd_ok
        '
        Me.cmd_ok.Location = New System.Drawing.Point(136, 160)
        Me.cmd_ok.Name = "cmd_ok"
        Me.cmd_ok.Size = New System.Drawing.Size(80, 24)
        Me.cmd_ok.TabIndex = 5
        Me.cmd_ok.Text = "OK"
        '
        '_frmAbout
        '
        Me.AcceptButton = Me.cmd_ok
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(352, 196)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmd_ok, Me.lb_readme, Me.lb_serial, Me.lb_vendor, Me.lb_typever, Me.lb_desc})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "_frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub

End Class
