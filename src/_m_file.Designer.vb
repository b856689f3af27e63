<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _m_file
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
    Friend WithEvents cmd_Trans As System.Windows.Forms.Button
    Friend WithEvents cmd_exit As System.Windows.Forms.Button
    Friend WithEvents ofd_kp As System.Windows.Forms.OpenFileDialog
    Friend WithEvents gb_Frame As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_dl2 As System.Windows.Forms.Button
    Friend WithEvents cmd_dl1 As System.Windows.Forms.Button
    Friend WithEvents tx_csar As System.Windows.Forms.TextBox
    Friend WithEvents tx_kp As System.Windows.Forms.TextBox
    Friend WithEvents lb_csar As System.Windows.Forms.Label
    Friend WithEvents lb_kp As System.Windows.Forms.Label
    Friend WithEvents progress As System.Windows.Forms.ProgressBar
    Friend WithEvents sfdialog As System.Windows.Forms.OpenFileDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(_m_file))
        Me.cmd_Trans = New System.Windows.Forms.Button
        Me.cmd_exit = New System.Windows.Forms.Button
        Me.ofd_kp = New System.Windows.Forms.OpenFileDialog
        Me.gb_Frame = New System.Windows.Forms.GroupBox
        Me.cmd_dl2 = New System.Windows.Forms.Button
        Me.cmd_dl1 = New System.Windows.Forms.Button
        Me.tx_csar = New System.Windows.Forms.TextBox
        Me.tx_kp = New System.Windows.Forms.TextBox
        Me.lb_csar = New System.Windows.Forms.Label
        Me.lb_kp = New System.Windows.Forms.Label
        Me.progress = New System.Windows.Forms.ProgressBar
        Me.sfdialog = New System.Windows.Forms.OpenFileDialog
        Me.gb_Frame.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmd_Trans
        '
        Me.cmd_Trans.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_Trans.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Trans.Location = New System.Drawing.Point(72, 144)
        Me.cmd_Trans.Name = "cmd_Trans"
        Me.cmd_Trans.Size = New System.Drawing.Size(110, 30)
        Me.cmd_Trans.TabIndex = 4
        Me.cmd_Trans.Text = "&Transfer"
        '
        'cmd_exit
        '
        Me.cmd_exit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_exit.Location = New System.Drawing.Point(272, 144)
        Me.cmd_exit.Name = "cmd_exit"
        Me.cmd_exit.Size = New System.Drawing.Size(110, 30)
        Me.cmd_exit.TabIndex = 5
        Me.cmd_exit.Text = "&Exit"
        '
        'gb_Frame
        '
        Me.gb_Frame.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmd_dl2, Me.cmd_dl1, Me.tx_csar, Me.tx_kp, Me.lb_csar, Me.lb_kp})
        Me.gb_Frame.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gb_Frame.Location = New System.Drawing.Point(8, 8)
        Me.gb_Frame.Name = "gb_Frame"
        Me.gb_Frame.Size = New System.Drawing.Size(440, 105)
        Me.gb_Frame.TabIndex = 3
        Me.gb_Frame.TabStop = False
        Me.gb_Frame.Text = "CAEPIPE-to-CAESAR II Interface"
        '
        'cmd_dl2
        '
        Me.cmd_dl2.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_dl2.Location = New System.Drawing.Point(408, 56)
        Me.cmd_dl2.Name = "cmd_dl2"
        Me.cmd_dl2.Size = New System.Drawing.Size(24, 24)
        Me.cmd_dl2.TabIndex = 5
        Me.cmd_dl2.Text = "---"
        Me.cmd_dl2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_dl1
        '
        Me.cmd_dl1.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_dl1.Location = New System.Drawing.Point(408, 32)
        Me.cmd_dl1.Name = "cmd_dl1"
        Me.cmd_dl1.Size = New System.Drawing.Size(24, 24)
        Me.cmd_dl1.TabIndex = 4
        Me.cmd_dl1.Text = "---"
        Me.cmd_dl1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tx_csar
        '
        Me.tx_csar.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_csar.Location = New System.Drawing.Point(120, 60)
        Me.tx_csar.Name = "tx_csar"
        Me.tx_csar.Size = New System.Drawing.Size(272, 22)
        Me.tx_csar.TabIndex = 3
        Me.tx_csar.Text = ""
        '
        'tx_kp
        '
        Me.tx_kp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_kp.Location = New System.Drawing.Point(120, 32)
        Me.tx_kp.Name = "tx_kp"
        Me.tx_kp.Size = New System.Drawing.Size(272, 22)
        Me.tx_kp.TabIndex = 2
        Me.tx_kp.Text = ""
        '
        'lb_csar
        '
        Me.lb_csar.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_csar.Location = New System.Drawing.Point(8, 59)
        Me.lb_csar.Name = "lb_csar"
        Me.lb_csar.Size = New System.Drawing.Size(104, 32)
        Me.lb_csar.TabIndex = 1
        Me.lb_csar.Text = "CAESAR II Files Output Directory"
        '
        'lb_kp
        '
        Me.lb_kp.AutoSize = True
        Me.lb_kp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_kp.Location = New System.Drawing.Point(8, 33)
        Me.lb_kp.Name = "lb_kp"
        Me.lb_kp.Size = New System.Drawing.Size(95, 15)
        Me.lb_kp.TabIndex = 0
        Me.lb_kp.Text = "CAEPIPE Files"
        '
        'progress
        '
        Me.progress.Location = New System.Drawing.Point(8, 120)
        Me.progress.Name = "progress"
        Me.progress.Size = New System.Drawing.Size(440, 16)
        Me.progress.Step = 1
        Me.progress.TabIndex = 6
        '
        '_m_file
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 181)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.progress, Me.gb_Frame, Me.cmd_Trans, Me.cmd_exit})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "_m_file"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CAEPIPE-to-CAESAR II Interface"
        Me.gb_Frame.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
