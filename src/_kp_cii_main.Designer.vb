Partial Class _kp_cii_main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnu_single As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_multiple As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_exit As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_option As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_defaults As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_help As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_manual As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_about As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_file_sep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_help_sep As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_file_sep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_option_sep As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_design As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_extended_range As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_cold_load As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_hot_load As System.Windows.Forms.MenuItem
    Public WithEvents mnu_file As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_renew As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(_kp_cii_main))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnu_file = New System.Windows.Forms.MenuItem
        Me.mnu_single = New System.Windows.Forms.MenuItem
        Me.mnu_file_sep1 = New System.Windows.Forms.MenuItem
        Me.mnu_multiple = New System.Windows.Forms.MenuItem
        Me.mnu_file_sep2 = New System.Windows.Forms.MenuItem
        Me.mnu_exit = New System.Windows.Forms.MenuItem
        Me.mnu_option = New System.Windows.Forms.MenuItem
        Me.mnu_defaults = New System.Windows.Forms.MenuItem
        Me.mnu_option_sep = New System.Windows.Forms.MenuItem
        Me.mnu_design = New System.Windows.Forms.MenuItem
        Me.mnu_extended_range = New System.Windows.Forms.MenuItem
        Me.mnu_cold_load = New System.Windows.Forms.MenuItem
        Me.mnu_hot_load = New System.Windows.Forms.MenuItem
        Me.mnu_help = New System.Windows.Forms.MenuItem
        Me.mnu_renew = New System.Windows.Forms.MenuItem
        Me.mnu_manual = New System.Windows.Forms.MenuItem
        Me.mnu_help_sep = New System.Windows.Forms.MenuItem
        Me.mnu_about = New System.Windows.Forms.MenuItem
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_file, Me.mnu_option, Me.mnu_help})
        '
        'mnu_file
        '
        Me.mnu_file.Index = 0
        Me.mnu_file.MdiList = True
        Me.mnu_file.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_single, Me.mnu_file_sep1, Me.mnu_multiple, Me.mnu_file_sep2, Me.mnu_exit})
        Me.mnu_file.Text = "&File"
        '
        'mnu_single
        '
        Me.mnu_single.Index = 0
        Me.mnu_single.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.mnu_single.Text = "Transfer &Single mod file"
        '
        'mnu_file_sep1
        '
        Me.mnu_file_sep1.Index = 1
        Me.mnu_file_sep1.Text = "-"
        '
        'mnu_multiple
        '
        Me.mnu_multiple.Index = 2
        Me.mnu_multiple.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.mnu_multiple.Text = "Transfer &Multiple mod files"
        '
        'mnu_file_sep2
        '
        Me.mnu_file_sep2.Index = 3
        Me.mnu_file_sep2.Text = "-"
        '
        'mnu_exit
        '
        Me.mnu_exit.Index = 4
        Me.mnu_exit.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnu_exit.Text = "E&xit"
        '
        'mnu_option
        '
        Me.mnu_option.Index = 1
        Me.mnu_option.MdiList = True
        Me.mnu_option.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_defaults, Me.mnu_option_sep, Me.mnu_design})
        Me.mnu_option.Text = "&Option"
        '
        'mnu_defaults
        '
        Me.mnu_defaults.Index = 0
        Me.mnu_defaults.MdiList = True
        Me.mnu_defaults.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.mnu_defaults.Text = "Set Default CII &Hangerand Material"
        '
        'mnu_option_sep
        '
        Me.mnu_option_sep.Index = 1
        Me.mnu_option_sep.Text = "-"
        '
        'mnu_design
        '
        Me.mnu_design.Index = 2
        Me.mnu_design.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_extended_range, Me.mnu_cold_load, Me.mnu_hot_load})
        Me.mnu_design.Text = "Design &Option for CII Hangers"
        '
        'mnu_extended_range
        '
        Me.mnu_extended_range.Index = 0
        Me.mnu_extended_range.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnu_extended_range.Text = "Extended Range Design"
        '
        'mnu_cold_load
        '
        Me.mnu_cold_load.Index = 1
        Me.mnu_cold_load.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.mnu_cold_load.Text = "Cold Load Design"
        '
        'mnu_hot_load
        '
        Me.mnu_hot_load.Index = 2
        Me.mnu_hot_load.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.mnu_hot_load.Text = "Hot Load Centered"
        '
        'mnu_help
        '
        Me.mnu_help.Index = 2
        Me.mnu_help.MdiList = True
        Me.mnu_help.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_renew, Me.mnu_help_sep, Me.mnu_manual, Me.mnu_about})
        Me.mnu_help.Text = "Help"
        '
        'mnu_renew
        '
        Me.mnu_renew.Index = 0
        Me.mnu_renew.Text = "Renew/Repair Activation Key"
        '
        'mnu_manual
        '
        Me.mnu_manual.Index = 2
        Me.mnu_manual.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.mnu_manual.Text = "User's Manual"
        '
        'mnu_help_sep
        '
        Me.mnu_help_sep.Index = 1
        Me.mnu_help_sep.Text = "-"
        '
        'mnu_about
        '
        Me.mnu_about.Index = 3
        Me.mnu_about.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.mnu_about.Text = "About"
        '
        '_kp_cii_main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 233)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "_kp_cii_main"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
