''' <summary>
''' Directory list for m_file: the user moves through folders by double-clicking (".." goes up), and
''' OK puts the folder shown into m_file's output box.
''' </summary>
Public Class _d_list
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Starts in the output folder already chosen, else in the folder of the chosen .mod files.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If IO.Directory.Exists(m_file.tx_csar.Text) Then
            show_folder(m_file.tx_csar.Text)
        ElseIf IO.Directory.Exists(m_file.tx_kp.Text) Then
            show_folder(m_file.tx_kp.Text)
        Else
            show_folder(Environment.CurrentDirectory)
        End If
    End Sub

    Public Sub show_folder(ByVal folder As String)
        lb_path.Text = IO.Path.GetFullPath(folder)
        lst_dirs.Items.Clear()
        If Not IO.Directory.GetParent(lb_path.Text) Is Nothing Then lst_dirs.Items.Add("..")
        For Each sub_folder As String In IO.Directory.GetDirectories(lb_path.Text)
            lst_dirs.Items.Add(IO.Path.GetFileName(sub_folder))
        Next
    End Sub

    Private Sub lst_dirs_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_dirs.DoubleClick
        If Not lst_dirs.SelectedItem Is Nothing Then
            show_folder(IO.Path.Combine(lb_path.Text, lst_dirs.SelectedItem.ToString()))
        End If
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        m_file.tx_csar.Text = lb_path.Text
        Hide()
    End Sub

    Private Sub cmd_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_cancel.Click
        Hide()
    End Sub

    ''' <summary>
    ''' m_file shows this one form for every choice, so closing it only hides it.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        e.Cancel = True
        Hide()
    End Sub
End Class
