''' <summary>
''' Handles the main window's menu commands. The single-file and multiple-file commands set the
''' module-level multiple_file flag, then open their dialog only if Start_license succeeds. The
''' extended-range, cold-load and hot-load items act as exclusive toggles that set the shared
''' hanger_design_option to 100, 200 or 400, or to 0 when the checked item is clicked again. Loading
''' the form resets to hot load. Both exiting and closing release the license before ending the
''' process.
''' </summary>
Public Class _kp_cii_main

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub mnu_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_exit.Click
        ' End stops the process at once, so the license has to be released before it.
        ReleaseLicense()
        End
    End Sub

    Private Sub mnu_single_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_single.Click
        ' The mode is set before the license check, so it changes even when Start_license fails
        ' and no dialog opens.
        multiple_file = False
        If Start_license() Then
            KP2CSAR.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Every start hides the splash, reloads the saved defaults and selects hot load (400) with its
    ''' menu check to match.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Splash.Hide()
        'Restore default
        s_default.load_defaults()
        mnu_extended_range.Checked = False
        mnu_cold_load.Checked = False
        mnu_hot_load.Checked = True
        hanger_design_option = 400
    End Sub

    Private Sub mnu_multiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_multiple.Click
        multiple_file = True
        If Start_license() Then
            m_file.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Clicking twice takes the option from 100 to 0. The other two items are cleared either way,
    ''' so at most one stays checked.
    ''' </summary>
    Private Sub mnu_extended_range_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_extended_range.Click
        If mnu_extended_range.Checked Then
            mnu_extended_range.Checked = False
            hanger_design_option = 0
        Else
            mnu_extended_range.Checked = True
            hanger_design_option = 100
        End If
        mnu_cold_load.Checked = False
        mnu_hot_load.Checked = False
    End Sub

    ''' <summary>
    ''' Follows the same toggle pattern as extended range, using 200.
    ''' </summary>
    Private Sub mnu_cold_load_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_cold_load.Click
        If mnu_cold_load.Checked Then
            mnu_cold_load.Checked = False
            hanger_design_option = 0
        Else
            mnu_cold_load.Checked = True
            hanger_design_option = 200
        End If
        mnu_extended_range.Checked = False
        mnu_hot_load.Checked = False
    End Sub

    ''' <summary>
    ''' Follows the same toggle pattern, using 400.
    ''' </summary>
    Private Sub mnu_hot_load_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_hot_load.Click
        mnu_extended_range.Checked = False
        mnu_cold_load.Checked = False
        If mnu_hot_load.Checked Then
            mnu_hot_load.Checked = False
            hanger_design_option = 0
        Else
            mnu_hot_load.Checked = True
            hanger_design_option = 400
        End If
    End Sub

    Private Sub mnu_defaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_defaults.Click
        ' Any error from the defaults dialog is shown as a number and description instead of being
        ' raised.
        On Error GoTo eerr
        s_default.ShowDialog()
        Exit Sub
eerr:
        ShowError(Err.Number & ". " & Err.Description)
    End Sub

    ''' <summary>
    ''' Closing always ends the program after releasing the license.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ReleaseLicense()
        End
    End Sub

    Private Sub mnu_about_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_about.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub mnu_manual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_manual.Click
        On Error GoTo eerr
        ' If the manual cannot be opened from the application folder, the error description is
        ' shown.
        Process.Start(IO.Path.Combine(app, "kp2cii.pdf"))
        Exit Sub
eerr:
        ShowError(Err.Description)
    End Sub

    Private Sub mnu_security_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo eerr
        Process.Start(app & "\security.pdf")
        Exit Sub
eerr:
        ShowError(Err.Description)
    End Sub

    Private Sub mnu_renew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_renew.Click
        Install.initform()
    End Sub
End Class
