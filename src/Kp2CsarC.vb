Option Compare Text
Option Strict Off
Option Explicit On

Public Class Kp2CsarC
    Inherits System.Windows.Forms.Form

    Private Sub cmd_dl1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_dl1.Click
        ofd_kp.Title = "Select CAEPIPE File"
        ofd_kp.Filter = "CAEPIPE File(*.mod)|*.mod"
        ofd_kp.DefaultExt = ".mod"
        ' Cleared before showing the dialog so that a cancelled dialog leaves FileName empty and
        ' the text box below keeps its old value.
        ofd_kp.FileName = ""
        ofd_kp.CheckFileExists = True
        ofd_kp.ShowDialog()
        If Not ofd_kp.FileName = "" Then tx_kp.Text = ofd_kp.FileName

    End Sub

    Private Sub cmd_dl2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_dl2.Click
        SFDialog.Title = "Select CAESAR II File"
        SFDialog.Filter = "CAESAR II File(*.cii)|*.cii"
        SFDialog.DefaultExt = ".cii"
        SFDialog.FileName = ""
        SFDialog.ShowDialog()
        If Not SFDialog.FileName = "" Then tx_csar.Text = SFDialog.FileName

    End Sub

    Private Sub cmd_exit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_exit.Click
        ' The licence is released here and again in OnClosing, so every way of closing the form
        ' gives it back.
        General.ReleaseLicense()
        General.KP2CSAR.Close()
    End Sub

    Private Sub tx_csar_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tx_csar.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F2 Then

            SFDialog.Title = "Select CAESAR II File"
            SFDialog.Filter = "CAESAR II File(*.cii)|*.cii"
            SFDialog.DefaultExt = ".cii"
            SFDialog.FileName = ""
            SFDialog.ShowDialog()
            If Not SFDialog.FileName = "" Then tx_csar.Text = SFDialog.FileName


            ' After F2, focus moves on to Transfer only when an output name is set.
            If Len(LTrim(tx_csar.Text)) > 0 Then
                cmd_Trans.Focus()
            Else
                tx_csar.Focus()
            End If
        End If
    End Sub

    Public Sub cmd_Trans_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_Trans.Click
        ' Nothing is transferred unless a licence is obtained; it is released on Close and in
        ' OnClosing.
        If Not General.Start_license() Then Exit Sub


        '--- Main function of the program
        transfer()
    End Sub

    ''' <summary>
    ''' Clicking an empty output box fills it from the input name, swapping .mod for .cii without
    ''' regard to case, so the .cii lands beside the .mod.
    ''' </summary>
    Private Sub tx_csar_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tx_csar.MouseUp
        '--- If the CAESAR file name is not given
        If tx_csar.Text = "" Then
            '--- if the KP. mod is given the CAESAR file name will be same but with .cii extension. So
            tx_csar.Text = Replace(tx_kp.Text, ".mod", ".cii", , , vbTextCompare)
        End If
    End Sub

    Private Sub tx_kp_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tx_kp.Leave

        '--- If the .mod extender is not given
        If tx_kp.Text.IndexOf(".mod", StringComparison.OrdinalIgnoreCase) = -1 And tx_kp.Text <> "" Then
            tx_kp.Text = tx_kp.Text & ".mod"
        End If


    End Sub


    Private Sub tx_csar_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tx_csar.Leave
        If tx_csar.Text.IndexOf(".cii", StringComparison.OrdinalIgnoreCase) = -1 And tx_csar.Text <> "" Then
            tx_csar.Text = tx_csar.Text & ".cii"
        End If
    End Sub

    '--- Transfer Function  ********************************************

    Function transfer() As Boolean
        ' Fresh objects for each run, created before the inputs are checked.
        ModFile = New KPMod
        ciifile = New CII
        read_write_file = New Read_write


        '--- Checking whether all input fields have been met or not
        If (Len(tx_kp.Text) = 0) Or (Len(tx_csar.Text) = 0) Then
            '--- If not ... then display error message ...
            ShowError("Enter all the Necessary Data and Proceed....")


            KP2CSAR.cmd_Trans.Cursor = Cursors.Default
        Else

            '--- Check if input FILE is available
            If Dir(tx_kp.Text) = "" Then
                ShowError("Input file " & tx_kp.Text & " is not available")
            Else
                '--- Read the information from KP Mod file
                Dim res_logic As Boolean = read_write_file.readmodfile(tx_kp.Text)
                ' The output file is written only when the input was read successfully.
                If res_logic Then
                    '--- Write the information obtained in KP file to Csar file
                    read_write_file.Write_cii_file(tx_csar.Text)
                End If
                '--- Displays end of process statements

                If Not multiple_file And res_logic Then
                    ' Shown only for a single-file run whose input was read.
                    ShowMessage("Refer the log file " & log_file & " for details.")
                End If

                ' The designer sets the progress bar's Minimum to 1, so 1 is the lowest value it
                ' accepts; resetting to 0 would throw.
                KP2CSAR.S_progress.Value = 1

                Return (res_logic)

            End If

        End If

    End Function

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        General.ReleaseLicense()
        MyBase.OnClosing(e)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        tx_kp.Text = ""
        tx_csar.Text = ""
    End Sub
End Class
