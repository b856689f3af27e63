''' <summary>
''' Converts a model file into a cii file in two separate passes. readmodfile opens the model with a
''' BinaryReader, checks the version read from its header, then has ModFile read each block in
''' stream order, skipping some blocks by version and advancing KP2CSAR's progress bar after each
''' one. Write_cii_file has ciifile finish its assignments, then write every block to a numbered
''' output file. It closes that file before the error log is written. Both methods drive the same
''' KP2CSAR.S_progress bar.
''' </summary>
Public Class Read_write

    Public Function readmodfile(ByVal filename As String) As Boolean

        ' 1210 is the newest version accepted, and the error messages show it divided by 100,
        ' which is 12.1.
        KPVERSION = 1210

        ' The maximum is set before any step, so the bar's range holds for the whole read; older
        ' files lower it further down.
        KP2CSAR.S_progress.Maximum = 112


        ' Fname, F_stream and BiRead are not local, so they stay set after this method returns.
        Fname = filename
        ' The stream is opened before Try, so a missing or locked file throws out of this method
        ' without reaching Finally.
        F_stream = New IO.FileStream(Fname, IO.FileMode.Open)
        BiRead = New IO.BinaryReader(F_stream)
        Try


        ' Every reader call consumes the next block from the same BinaryReader, so the calls must
        ' stay in the order the blocks sit in the file; moving one would misalign every later
        ' read.
        ModFile.KpVersion(BiRead, BytEnc)


        ' Version is tested only after KpVersion has read the header, so a file of version 1300 is
        ' rejected here while 1210 passes.
        If Version > KPVERSION Then
            F_stream.Close()
            ShowError("CAEPIPE Version must be <= " & KPVERSION / 100)
            Return (False)
        End If

        If (Version = 0) Then
            F_stream.Close()
            ShowError("CAEPIPE Version cannot be 0.")
            Return (False)
        End If

        ' Any version from 1 to 499 ends here, with the stream closed and False returned.
        If (Version < 500) Then
            F_stream.Close()
            ShowError("CAEPIPE Version must be > 500 and <= " & KPVERSION / 100)
            Return (False)
        End If

        ' Files at or below 502 also skip the revision, spectrum-level and trailing reads below,
        ' and they get a smaller bar maximum.
        If Version <= 502 Then
            KP2CSAR.S_progress.Maximum = 106
        End If


        KP2CSAR.S_progress.PerformStep()
        ModFile.Qa_Block(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ' The revision-control block is read only for versions above 720; otherwise reading goes
        ' straight to the options block.
        If Version > 720 Then
            ModFile.read_revctrl(BiRead, BytEnc)
            KP2CSAR.S_progress.PerformStep()
        End If


        ModFile.Option_File(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.Wind_Load(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_spectrum(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_time_History(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_harmonic(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.Z_Vertical(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.Node_Increment(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.Read_Units(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.Read_Load_Cases(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ' Unlike its neighbours, this call is given neither the reader nor BytEnc.
        ModFile.Read_Graphics_data()

        KP2CSAR.S_progress.PerformStep()


        ModFile.Read_Material_Data(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.Read_Section_Data(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.Read_load_data(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_beam_materials(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_beam_sections(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_beam_loads(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_pumps(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_compressors(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_turbines(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_spectrums(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ' Spectrum levels are read from version 1050 on, between spectrums and force spectrums.
        If Version >= 1050 Then
            ModFile.read_spectrum_levels(BiRead, BytEnc)
            KP2CSAR.S_progress.PerformStep()
        End If

        ModFile.read_force_spectrums(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_time_functions(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ModFile.read_soils(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()

        ' The step after this test runs even when allowables are skipped, so the count of steps
        ' here does not depend on the 690 check.
        If Version > 690 Then
            ModFile.read_allowables(BiRead, BytEnc)
        End If
        KP2CSAR.S_progress.PerformStep()

        ModFile.read_elements(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()


        ModFile.read_nodes(BiRead, BytEnc)

        KP2CSAR.S_progress.PerformStep()


        ' These three reads go through fread rather than ModFile, and list_desc is read with a
        ' second argument of 32.
        If Version > 502 Then
            fread.Read(current_element)
            KP2CSAR.S_progress.PerformStep()
            fread.Read(layout_offset)
            KP2CSAR.S_progress.PerformStep()
            fread.Read(list_desc, 32)
            KP2CSAR.S_progress.PerformStep()
        End If

        ' The stream is closed after the last block has been read, or when a reader fails.
        Finally
        F_stream.Close()
        End Try

        ' True is reached only when every block was read without throwing; an exception from a
        ' reader leaves after Finally has closed the stream.
        Return (True)

    End Function


    ''' <summary>
    ''' Output goes through the numbered-file API, and FreeFile picks a file number that is not
    ''' already open.
    ''' </summary>
    Public Function Write_cii_file(ByVal cii_fname As String) As Object
        Dim cii_fn As Integer

        cii_fn = FreeFile()

        FileOpen(cii_fn, cii_fname, OpenMode.Output, OpenAccess.Write)
        Try
        ' All six assign calls finish before the first block is written.
        ciifile.assign_element_block()
        KP2CSAR.S_progress.PerformStep()
        ciifile.assign_node_numbers()
        KP2CSAR.S_progress.PerformStep()
        ciifile.assign_data_block()
        KP2CSAR.S_progress.PerformStep()
        ciifile.assign_restraint()
        KP2CSAR.S_progress.PerformStep()
        ciifile.assign_seismic()
        KP2CSAR.S_progress.PerformStep()
        ciifile.assign_wind()
        KP2CSAR.S_progress.PerformStep()


        ' The version and control blocks are written first, then the element and data blocks in
        ' this fixed order.
        ciifile.write_version_block()
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_control_block()
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_element_block() ' 1
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_Aux_Data_block()
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_bend_block() ' 5
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_rigid_block() ' 6
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_exp_jt_block() ' 8
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_restraint_block() ' 10
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_displmnt_block() ' 13
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_forcmnt_block() ' 14
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_uniform_load() ' 18
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_wind_load() ' 19
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_offsets_block() ' 22
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_allowabls_block() ' 26
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_Sif_Tees_block()
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_reducer_block() ' 30
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_miscel_block() ' 33
        KP2CSAR.S_progress.PerformStep()
        ciifile.write_unit_conversion_data() ' 34
        KP2CSAR.S_progress.PerformStep()

        ciifile.write_node_details()
        KP2CSAR.S_progress.PerformStep()

        Finally
        ' The file is closed even if a writer throws, so the file number is freed before the
        ' exception leaves.
        FileClose(cii_fn)
        End Try


        ' This runs only after a clean write and close, and it receives the cii file's path rather
        ' than its file number.
        ciifile.write_error_log(cii_fname)
        KP2CSAR.S_progress.PerformStep()

    End Function

End Class
