Public Class _kp_cii_main

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' End stops the program at once, so the licence must be released before it.
        ReleaseLicense()
        End
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' The flag is set before the licence check and stays set even when the check fails.
        multiple_file = False
        If Start_license() Then
            KP2CSAR.ShowDialog()
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Splash.Hide()
        'Restore default
        s_default.load_defaults()
        MenuItem17.Checked = False
        MenuItem18.Checked = False
        MenuItem19.Checked = True
        ' Hot Load Centered (400) is the startup choice. Its checkmark must stay in step with
        ' hanger_design_option.
        hanger_design_option = 400
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        multiple_file = True
        If Start_license() Then
            m_file.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Clicking a checked method unchecks it and sets 0, meaning no method. The other two always
    ''' end up unchecked, giving 100, 200, 400 or 0.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        If MenuItem17.Checked Then
            MenuItem17.Checked = False
            hanger_design_option = 0
        Else
            MenuItem17.Checked = True
            hanger_design_option = 100
        End If
        MenuItem18.Checked = False
        MenuItem19.Checked = False
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        If MenuItem18.Checked Then
            MenuItem18.Checked = False
            hanger_design_option = 0
        Else
            MenuItem18.Checked = True
            hanger_design_option = 200
        End If
        MenuItem17.Checked = False
        MenuItem19.Checked = False
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        MenuItem17.Checked = False
        MenuItem18.Checked = False
        If MenuItem19.Checked Then
            MenuItem19.Checked = False
            hanger_design_option = 0
        Else
            MenuItem19.Checked = True
            hanger_design_option = 400
        End If
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        On Error GoTo eerr
        s_default.ShowDialog()
        Exit Sub
eerr:
        ShowError(Err.Number & ". " & Err.Description)
    End Sub

    ''' <summary>
    ''' Closing the window always releases the licence and ends the program.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ReleaseLicense()
        End
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        On Error GoTo eerr
        ' The manual must sit in the app folder. A failure to open it is shown as a message.
        Process.Start(IO.Path.Combine(app, "kp2cii.pdf"))
        Exit Sub
eerr:
        ShowError(Err.Description)
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo eerr
        Process.Start(app & "\security.pdf")
        Exit Sub
eerr:
        ShowError(Err.Description)
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Install.initform()
    End Sub
End Class
