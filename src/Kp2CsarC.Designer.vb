<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Kp2CsarC
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents gb_Frame As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_Trans As System.Windows.Forms.Button
    Friend WithEvents cmd_exit As System.Windows.Forms.Button
    Friend WithEvents cmd_dl1 As System.Windows.Forms.Button
    Friend WithEvents cmd_dl2 As System.Windows.Forms.Button
    Friend WithEvents lb_mod As System.Windows.Forms.Label
    Friend WithEvents lb_a As System.Windows.Forms.Label
    Friend WithEvents ofd_kp As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tx_csar As System.Windows.Forms.TextBox
    Friend WithEvents tx_kp As System.Windows.Forms.TextBox
    Friend WithEvents lb_csar As System.Windows.Forms.Label
    Friend WithEvents lb_kp As System.Windows.Forms.Label
    Friend WithEvents SFDialog As System.Windows.Forms.SaveFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public WithEvents S_progress As System.Windows.Forms.ProgressBar
#End Region

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Kp2CsarC))
        Me.gb_Frame = New System.Windows.Forms.GroupBox
        Me.lb_a = New System.Windows.Forms.Label
        Me.lb_mod = New System.Windows.Forms.Label
        Me.cmd_dl2 = New System.Windows.Forms.Button
        Me.cmd_dl1 = New System.Windows.Forms.Button
        Me.tx_csar = New System.Windows.Forms.TextBox
        Me.tx_kp = New System.Windows.Forms.TextBox
        Me.lb_csar = New System.Windows.Forms.Label
        Me.lb_kp = New System.Windows.Forms.Label
        Me.cmd_Trans = New System.Windows.Forms.Button
        Me.cmd_exit = New System.Windows.Forms.Button
        Me.ofd_kp = New System.Windows.Forms.OpenFileDialog
        Me.SFDialog = New System.Windows.Forms.SaveFileDialog
        Me.S_progress = New System.Windows.Forms.ProgressBar
        Me.gb_Frame.SuspendLayout()
        Me.SuspendLayout()
        '
        'gb_Frame
        '
        Me.gb_Frame.Controls.AddRange(New System.Windows.Forms.Control() {Me.lb_a, Me.lb_mod, Me.cmd_dl2, Me.cmd_dl1, Me.tx_csar, Me.tx_kp, Me.lb_csar, Me.lb_kp})
        Me.gb_Frame.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gb_Frame.Location = New System.Drawing.Point(8, 5)
        Me.gb_Frame.Name = "gb_Frame"
        Me.gb_Frame.Size = New System.Drawing.Size(464, 105)
        Me.gb_Frame.TabIndex = 0
        Me.gb_Frame.TabStop = False
        Me.gb_Frame.Text = "CAEPIPE-to-CAESAR II Interface"
        '
        'lb_a
        '
        Me.lb_a.AutoSize = True
        Me.lb_a.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_a.Location = New System.Drawing.Point(386, 64)
        Me.lb_a.Name = "lb_a"
        Me.lb_a.Size = New System.Drawing.Size(29, 18)
        Me.lb_a.TabIndex = 7
        Me.lb_a.Text = ". cii"
        Me.lb_a.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_mod
        '
        Me.lb_mod.AutoSize = True
        Me.lb_mod.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_mod.Location = New System.Drawing.Point(386, 36)
        Me.lb_mod.Name = "lb_mod"
        Me.lb_mod.Size = New System.Drawing.Size(42, 18)
        Me.lb_mod.TabIndex = 6
        Me.lb_mod.Text = ". mod"
        '
        'cmd_dl2
        '
        Me.cmd_dl2.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_dl2.Location = New System.Drawing.Point(432, 59)
        Me.cmd_dl2.Name = "cmd_dl2"
        Me.cmd_dl2.Size = New System.Drawing.Size(24, 24)
        Me.cmd_dl2.TabIndex = 5
        Me.cmd_dl2.Text = "---"
        Me.cmd_dl2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_dl1
        '
        Me.cmd_dl1.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_dl1.Location = New System.Drawing.Point(432, 31)
        Me.cmd_dl1.Name = "cmd_dl1"
        Me.cmd_dl1.Size = New System.Drawing.Size(24, 24)
        Me.cmd_dl1.TabIndex = 4
        Me.cmd_dl1.Text = "---"
        Me.cmd_dl1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tx_csar
        '
        Me.tx_csar.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_csar.Location = New System.Drawing.Point(110, 60)
        Me.tx_csar.Name = "tx_csar"
        Me.tx_csar.Size = New System.Drawing.Size(272, 22)
        Me.tx_csar.TabIndex = 3
        Me.tx_csar.Text = ""
        '
        'tx_kp
        '
        Me.tx_kp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_kp.Location = New System.Drawing.Point(110, 32)
        Me.tx_kp.Name = "tx_kp"
        Me.tx_kp.Size = New System.Drawing.Size(272, 22)
        Me.tx_kp.TabIndex = 2
        Me.tx_kp.Text = ""
        '
        'lb_csar
        '
        Me.lb_csar.AutoSize = True
        Me.lb_csar.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_csar.Location = New System.Drawing.Point(8, 64)
        Me.lb_csar.Name = "lb_csar"
        Me.lb_csar.Size = New System.Drawing.Size(96, 15)
        Me.lb_csar.TabIndex = 1
        Me.lb_csar.Text = "CAESAR II File"
        '
        'lb_kp
        '
        Me.lb_kp.AutoSize = True
        Me.lb_kp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_kp.Location = New System.Drawing.Point(8, 36)
        Me.lb_kp.Name = "lb_kp"
        Me.lb_kp.Size = New System.Drawing.Size(88, 15)
        Me.lb_kp.TabIndex = 0
        Me.lb_kp.Text = "CAEPIPE File"
        '
        'cmd_Trans
        '
        Me.cmd_Trans.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_Trans.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Trans.Location = New System.Drawing.Point(8, 144)
        Me.cmd_Trans.Name = "cmd_Trans"
        Me.cmd_Trans.Size = New System.Drawing.Size(110, 24)
        Me.cmd_Trans.TabIndex = 1
        Me.cmd_Trans.Text = "&Transfer"
        '
        'cmd_exit
        '
        Me.cmd_exit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_exit.Location = New System.Drawing.Point(360, 144)
        Me.cmd_exit.Name = "cmd_exit"
        Me.cmd_exit.Size = New System.Drawing.Size(110, 24)
        Me.cmd_exit.TabIndex = 2
        Me.cmd_exit.Text = "C&lose"
        '
        'SFDialog
        '
        Me.SFDialog.FileName = "doc1"
        '
        'S_progress
        '
        Me.S_progress.Location = New System.Drawing.Point(8, 120)
        Me.S_progress.Maximum = 112
        Me.S_progress.Minimum = 1
        Me.S_progress.Name = "S_progress"
        Me.S_progress.Size = New System.Drawing.Size(464, 16)
        Me.S_progress.Step = 2
        Me.S_progress.TabIndex = 3
        Me.S_progress.Value = 1
        '
        'Kp2CsarC
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 172)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.S_progress, Me.cmd_exit, Me.cmd_Trans, Me.gb_Frame})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "_Kp2Csar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.gb_Frame.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
