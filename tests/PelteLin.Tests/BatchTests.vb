''' <summary>
''' The silent batch run that the companion program starts, and File > Transfer Multiple mod files.
''' </summary>
Public Class BatchTests

    ''' <summary>The built program in a folder of its own, with the companion's checkSTRESS.exe.</summary>
    Private Shared Function ProgramFolder() As String
        Dim folder = NewFolder()
        For Each file In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            IO.File.Copy(file, Path.Combine(folder, Path.GetFileName(file)))
        Next
        IO.File.WriteAllBytes(Path.Combine(folder, "checkSTRESS.exe"), {})
        Return folder
    End Function

    Private Shared Function Start(ByVal arguments As String) As Process
        Dim info As New ProcessStartInfo("mono", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Return Process.Start(info)
    End Function

    <Fact>
    Public Sub BatchRunConvertsSilently()
        Dim folder = Path.Combine(NewFolder(), "Plant A")
        Directory.CreateDirectory(folder)
        Call New ModModel().Save(Path.Combine(folder, "Line 1.MOD"))
        Using run = Start("""" & Path.Combine(ProgramFolder(), "PelteLin.exe") & """ """ & Path.Combine(folder, "Line 1.MOD") & """")
            Dim ended = run.WaitForExit(60000)
            If Not ended Then run.Kill()
            Assert.True(ended, "the batch run waits for someone")
        End Using
        Assert.Contains("#$ ELEMENTS", IO.File.ReadAllText(Path.Combine(folder, "Line 1.cii")))
        Assert.True(IO.File.Exists(Path.Combine(folder, "Line 1.log")))
    End Sub

    <Fact>
    Public Sub BatchStartWithoutArgumentsIsRefused()
        Using run = Start("--trace=M:System.Windows.Forms.MessageBox:Show """ & Path.Combine(ProgramFolder(), "PelteLin.exe") & """")
            Dim shown = Threading.Tasks.Task.Run(
                Function()
                    Dim line = run.StandardOutput.ReadLine()
                    Do Until line Is Nothing OrElse line.Contains("MessageBox:Show")
                        line = run.StandardOutput.ReadLine()
                    Loop
                    Return line
                End Function)
            Dim answered = shown.Wait(60000)
            run.Kill()
            Assert.True(answered, "no message box came up")
            Assert.Contains("Cannot Initialize Application", shown.Result)
        End Using
    End Sub

    ''' <summary>Chooses the files as the multi-select dialog would.</summary>
    Private Shared Sub Choose(ByVal ParamArray files() As String)
        GetType(FileDialog).GetField("fileNames", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(m_file.ofd_kp, files)
    End Sub

    <Fact>
    Public Sub MultipleTransferLogsTheFilesNotProcessed()
        Dim folder = NewFolder()
        Dim output = Path.Combine(folder, "Out")
        Directory.CreateDirectory(output)
        Call New ModModel().Save(Path.Combine(folder, "Good.mod"))
        Call New ModModel(0).Save(Path.Combine(folder, "Bad.mod"))
        If s_default.Hanger.Items.Count = 0 Then s_default.load_defaults()
        SupressUI = True
        multiple_file = True
        Try
            m_file.tx_kp.Text = folder
            m_file.tx_csar.Text = output
            Choose(Path.Combine(folder, "Good.mod"), Path.Combine(folder, "Bad.mod"))
            Assert.Equal({"Browse the file " & output & "\Transfer.log to view the files not processed"}, Answered(Sub() m_file.transfer()))
            Assert.True(IO.File.Exists(Path.Combine(output, "good.cii")))
            Assert.False(IO.File.Exists(Path.Combine(output, "bad.cii")))
            Assert.Equal({Path.Combine(folder, "Bad.mod") & " is not processed"}, IO.File.ReadAllLines(Path.Combine(output, "Transfer.log")))

            IO.File.Delete(Path.Combine(output, "Transfer.log"))
            Choose(Path.Combine(folder, "Good.mod"))
            Answered(Sub() m_file.transfer())
            Assert.False(IO.File.Exists(Path.Combine(output, "Transfer.log")))
        Finally
            multiple_file = False
        End Try
    End Sub

    <Fact>
    Public Sub DirectoryListChoosesTheOutputFolder()
        Dim folder = NewFolder()
        Directory.CreateDirectory(Path.Combine(folder, "Out"))
        m_file.tx_kp.Text = folder
        m_file.tx_csar.Text = ""
        d_list.Show()
        d_list.lst_dirs.SelectedItem = "Out"
        d_list.GetType().GetMethod("lst_dirs_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d_list, {Nothing, Nothing})
        Assert.Equal({".."}, d_list.lst_dirs.Items.Cast(Of String)())
        d_list.cmd_ok.PerformClick()
        Assert.Equal(Path.Combine(folder, "Out"), m_file.tx_csar.Text)
        Assert.False(d_list.Visible)
    End Sub
End Class
