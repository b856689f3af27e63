' Collects one or more model files and an output folder, then converts each file in turn through
' KP2CSAR.transfer. Every failure is appended to tlog, whose slot 0 stays unused. When there are
' failures, write_transfer_log writes them to Transfer.log in the output folder. A licence must be
' obtained before transfer runs, and it is released when the form closes. Option Compare Text
' makes this file's string comparisons case-insensitive.
Option Compare Text

Public Class _m_file
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Failure messages live at index 1 and up, so an upper bound of 0 means nothing failed.
    ''' </summary>
    Public tlog(0) As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cmd_dl1_Click(sender As System.Object, e As System.EventArgs) Handles cmd_dl1.Click
        Dim n As Integer

        ofd_kp.Title = "Select CAEPIPE File(s)"
        ofd_kp.Filter = "CAEPIPE File(*.mod)|*.mod"
        ofd_kp.DefaultExt = ".mod"
        ' Multiselect lets one run convert several files, and transfer reads FileNames again
        ' rather than tx_kp.
        ofd_kp.CheckFileExists = True
        ofd_kp.Multiselect = True
        ofd_kp.ShowDialog()

        If ofd_kp.FileNames.Length > 0 Then
            ' This cuts the first selected path at its last separator, so "/models/a.mod" shows
            ' as "/models".
            n = ofd_kp.FileNames(0).LastIndexOf(IO.Path.DirectorySeparatorChar)
            tx_kp.Text = ofd_kp.FileNames(0).Substring(0, n)
        End If

    End Sub

    Private Sub cmd_Trans_Click(sender As System.Object, e As System.EventArgs) Handles cmd_Trans.Click
        ' transfer is skipped entirely when Start_license returns False.
        If Start_license() = False Then Exit Sub
        transfer()
    End Sub

    ''' <summary>
    ''' Converts each chosen file into the output folder through KP2CSAR.transfer(), once the
    ''' licence is obtained.
    ''' </summary>
    Public Sub transfer()
        Dim n As Integer
        Dim j As Integer = 1

        ' Any runtime error in the loop or the logging jumps to L0, which shows the error
        ' description and ends the run.
        On Error GoTo L0

        ' To transfer the all cii files from CII input files
        If tx_kp.Text = "" Or tx_csar.Text = "" Then
            MsgBox("Fill necessary data and proceed...", MsgBoxStyle.Exclamation, product_name)
            Exit Sub
        End If

        ' Dir with the Directory attribute returns an empty string when the folder does not exist.
        If Dir(tx_csar.Text, FileAttribute.Directory) = "" Then
            MsgBox("Output Directory is not available...", MsgBoxStyle.Exclamation, product_name)
            Exit Sub
        End If

        progress.Minimum = 0
        ' There is one step per selected file, so the bar fills as the last file finishes.
        progress.Maximum = ofd_kp.FileNames.Length
        progress.Step = 1

        ' This clears failures from an earlier run, and j restarts at 1 to match.
        ReDim tlog(0)
        If ofd_kp.FileNames.Length > 0 Then
            For n = 0 To UBound(ofd_kp.FileNames)
                KP2CSAR.tx_kp.Text = ofd_kp.FileNames(n)
                Dim t As Integer = ofd_kp.FileNames(n).LastIndexOf(IO.Path.DirectorySeparatorChar)
                ' Substring(t) keeps the leading separator. "/in/Pipe1.MOD" with output "/out"
                ' gives "/out/pipe1.cii". LCase runs first so the ".mod" match succeeds.
                KP2CSAR.tx_csar.Text = tx_csar.Text + LCase(ofd_kp.FileNames(n)).Substring(t).Replace(".mod", ".cii")
                ' A False result records the file and moves on, so the loop keeps converting the
                ' rest.
                If (KP2CSAR.transfer() = False) Then
                    ' Preserve keeps earlier entries while the array grows by one; after two
                    ' failures tlog has bounds 0 to 2.
                    ReDim Preserve tlog(j)
                    tlog.SetValue(ofd_kp.FileNames(n) & " is not processed", j)
                    j = j + 1
                End If
                progress.PerformStep()
            Next
        End If
        If (ofd_kp.FileNames.Length > 0) Then
            write_transfer_log()
            ' An upper bound above 0 means at least one entry was logged.
            If UBound(tlog) > 0 Then
                MsgBox("Browse the file " & tx_csar.Text & "\Transfer.log" & " to view the files not processed", MsgBoxStyle.Information, product_name)
            Else
                MsgBox("All the files are processed", MsgBoxStyle.Information, product_name)
            End If
            ' This resets the bar for the next run.
            progress.Value = 0
        End If

        Exit Sub
L0:
        MsgBox(Err.Description, MsgBoxStyle.Critical, product_name)

    End Sub

    Private Sub cmd_exit_Click(sender As System.Object, e As System.EventArgs) Handles cmd_exit.Click
        ReleaseLicense()
        Close()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' OnClosing runs on every close path, including Close() from the exit button.
        ReleaseLicense()
        MyBase.OnClosing(e)
    End Sub

    Protected Overrides Sub OnLoad(e As System.EventArgs)
        tx_kp.Text = ""
        tx_csar.Text = ""
    End Sub
    Private Sub cmd_dl2_Click(sender As System.Object, e As System.EventArgs) Handles cmd_dl2.Click
        d_list.Show()
    End Sub


    Public Function write_transfer_log()
        Dim fp As Integer
        Dim i As Integer

        fp = FreeFile()
        ' With no failures the method returns before creating any file, so an old Transfer.log is
        ' left untouched.
        If UBound(tlog) = 0 Then
            Exit Function
        End If
        FileOpen(fp, tx_csar.Text + "\Transfer.log", OpenMode.Output, OpenAccess.Write)
        ' The loop starts at 1 because slot 0 never holds an entry.
        For i = 1 To UBound(tlog)
            PrintLine(fp, tlog(i))
        Next i
        FileClose(fp)

    End Function
End Class
