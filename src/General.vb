' Holds the program's shared state and its entry point. main reads the command line, then takes
' one of two paths. In batch mode it fills the input and output path boxes, loads defaults, calls
' transfer and releases the license, with all message boxes suppressed. Otherwise it reads
' product.ini and shows the splash form. Every form, flag, unit slot, counter and table here is
' module-level, so all callers share one copy for the whole run. The decode_ functions multiply a
' raw value by the table entry chosen by a Units slot, so Units must be filled before any of them
' is called. Option Compare Text makes "=" and Replace on strings case-insensitive throughout this
' module.
Option Compare Text
Option Explicit On

Imports ADODB

Module General
    ''' <summary>
    ''' Folder of the running executable; product.ini and the companion executable are looked up
    ''' here, joined with a backslash.
    ''' </summary>
    Public app As String = Microsoft.VisualBasic.Compatibility.VB6.Support.GetPath()
    ''' <summary>
    ''' These forms are created when the module is first touched, so each one below is a single
    ''' shared instance that main and other callers address by name.
    ''' </summary>
    Public Splash As New _Splash
    Public Version As Integer = 0
    ''' <summary>
    ''' One flag per analysis or load case, all starting False; the suffixes mirror the case
    ''' constants further down, e.g. Analyse_Expansion12 beside EXPANSION12.
    ''' </summary>
    Public Analyse_Sustained As Boolean = False
    Public Analyse_Sustained1 As Boolean = False
    Public Analyse_Sustained2 As Boolean = False
    Public Analyse_Sustained3 As Boolean = False
    Public Analyse_Sustained4 As Boolean = False
    Public Analyse_Sustained5 As Boolean = False
    Public Analyse_Sustained6 As Boolean = False
    Public Analyse_Sustained7 As Boolean = False
    Public Analyse_Sustained8 As Boolean = False
    Public Analyse_Sustained9 As Boolean = False
    Public Analyse_Sustained10 As Boolean = False
    Public Analyse_Expansion1 As Boolean = False
    Public Analyse_Expansion2 As Boolean = False
    Public Analyse_Expansion3 As Boolean = False
    Public Analyse_Expansion4 As Boolean = False
    Public Analyse_Expansion5 As Boolean = False
    Public Analyse_Expansion6 As Boolean = False
    Public Analyse_Expansion7 As Boolean = False
    Public Analyse_Expansion8 As Boolean = False
    Public Analyse_Expansion9 As Boolean = False
    Public Analyse_Expansion10 As Boolean = False
    Public Analyse_Expansion12 As Boolean = False
    Public Analyse_Expansion13 As Boolean = False
    Public Analyse_Expansion14 As Boolean = False
    Public Analyse_Expansion15 As Boolean = False
    Public Analyse_Expansion16 As Boolean = False
    Public Analyse_Expansion17 As Boolean = False
    Public Analyse_Expansion18 As Boolean = False
    Public Analyse_Expansion19 As Boolean = False
    Public Analyse_Expansion110 As Boolean = False
    Public Analyse_Expansion23 As Boolean = False
    Public Analyse_Expansion24 As Boolean = False
    Public Analyse_Expansion25 As Boolean = False
    Public Analyse_Expansion26 As Boolean = False
    Public Analyse_Expansion27 As Boolean = False
    Public Analyse_Expansion28 As Boolean = False
    Public Analyse_Expansion29 As Boolean = False
    Public Analyse_Expansion210 As Boolean = False
    Public Analyse_Expansion34 As Boolean = False
    Public Analyse_Expansion35 As Boolean = False
    Public Analyse_Expansion36 As Boolean = False
    Public Analyse_Expansion37 As Boolean = False
    Public Analyse_Expansion38 As Boolean = False
    Public Analyse_Expansion39 As Boolean = False
    Public Analyse_Expansion310 As Boolean = False
    Public Analyse_Expansion45 As Boolean = False
    Public Analyse_Expansion46 As Boolean = False
    Public Analyse_Expansion47 As Boolean = False
    Public Analyse_Expansion48 As Boolean = False
    Public Analyse_Expansion49 As Boolean = False
    Public Analyse_Expansion410 As Boolean = False
    Public Analyse_Expansion56 As Boolean = False
    Public Analyse_Expansion57 As Boolean = False
    Public Analyse_Expansion58 As Boolean = False
    Public Analyse_Expansion59 As Boolean = False
    Public Analyse_Expansion510 As Boolean = False
    Public Analyse_Expansion67 As Boolean = False
    Public Analyse_Expansion68 As Boolean = False
    Public Analyse_Expansion69 As Boolean = False
    Public Analyse_Expansion610 As Boolean = False
    Public Analyse_Expansion78 As Boolean = False
    Public Analyse_Expansion79 As Boolean = False
    Public Analyse_Expansion710 As Boolean = False
    Public Analyse_Expansion89 As Boolean = False
    Public Analyse_Expansion810 As Boolean = False
    Public Analyse_Expansion910 As Boolean = False
    Public Analyse_Operating1 As Boolean = False
    Public Analyse_operating2 As Boolean = False
    Public Analyse_operating3 As Boolean = False
    Public Analyse_operating4 As Boolean = False
    Public Analyse_operating5 As Boolean = False
    Public Analyse_operating6 As Boolean = False
    Public Analyse_operating7 As Boolean = False
    Public Analyse_operating8 As Boolean = False
    Public Analyse_operating9 As Boolean = False
    Public Analyse_operating10 As Boolean = False
    Public Analyse_Coldspring0 As Boolean = False
    Public Analyse_Coldspring1 As Boolean = False
    Public Analyse_Coldspring2 As Boolean = False
    Public Analyse_Coldspring3 As Boolean = False
    Public Analyse_Coldspring4 As Boolean = False
    Public Analyse_Coldspring5 As Boolean = False
    Public Analyse_Coldspring6 As Boolean = False
    Public Analyse_Coldspring7 As Boolean = False
    Public Analyse_Coldspring8 As Boolean = False
    Public Analyse_Coldspring9 As Boolean = False
    Public Analyse_Coldspring10 As Boolean = False
    Public Analyse_Settlement As Boolean = False
    Public Analyse_Hydrotest As Boolean = False
    Public Analyse_Seismic As Boolean = False
    Public Analyse_Wind As Boolean = False
    Public Analyse_Wind2 As Boolean = False
    Public Analyse_Wind3 As Boolean = False
    Public Analyse_Wind4 As Boolean = False
    ''' <summary>
    ''' The only analysis flag that starts True.
    ''' </summary>
    Public Analyse_modal As Boolean = True
    Public Analyse_Response As Boolean = False
    Public Analyse_Force_Spectrum As Boolean = False
    Public Analyse_Time_History As Boolean = False
    Public Analyse_Harmonic As Boolean = False
    Public Analyse_Static As Boolean = False
    Public fread As New File
    Public product_name As String = "CAEPIPE-to-CAESAR II Interface"
    Public KP2CSAR As New Kp2CsarC
    Public m_file As New _m_file
    Public kp_cii_main As New _kp_cii_main
    Public s_default As New _s_default
    Public frmAbout As New _frmAbout
    Public d_list As New _d_list
    Public Install As New _Install
    Public License As New _License
    ''' <summary>
    ''' Both environment variables are read once, at module initialisation; an unset variable gives
    ''' an empty string rather than Nothing.
    ''' </summary>
    Public LicenseServer As String = Environ("SSTLM")
    Public RigidContWt As String = Environ("SUBRIGIDCONTWT")
    ''' <summary>
    ''' Stays True unless the environment value is "no" in any letter case, as tested in main.
    ''' </summary>
    Public SubRigidContWt As Boolean = True
    ''' <summary>
    ''' Product and pcode are the two keys handed to the license check; Product alone is handed to
    ''' the release.
    ''' </summary>
    Public Product As String = "SOFTWARE\KP2CII"
    Public PrName As String = "KP2CII"
    Public pcode As Long = 3201
    Public Description As String = "CAEPIPE-to-CAESAR II"
    ''' <summary>
    ''' When True, ShowError, ShowMessage and ShowWarning return without showing anything; main sets
    ''' it only on the batch path.
    ''' </summary>
    Public SupressUI As Boolean = False

    ''' <summary>
    ''' ProductDesc through SerialNo stay Nothing until ReadProductIni runs, which happens only on
    ''' the interactive path of main.
    ''' </summary>
    Public ProductDesc As String

    Public ProductType As String

    Public ProductVer As String

    Public ProductVendor As String

    Public ReadMe As String

    Public SerialNo As String

    ''' <summary>
    ''' STAThread is needed so the Windows Forms dialogs and message boxes opened from main run on a
    ''' single-threaded apartment. Exceptions from every branch land in one handler; on the batch
    ''' path that handler is silent, because SupressUI is already True.
    ''' </summary>
    <STAThread()>
    Public Sub main()
        ' An empty culture name gives the invariant culture, so number parsing and formatting for
        ' the rest of the run use "." as the decimal mark whatever the machine's regional
        ' settings.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("")
        Try
            ' The window captions are set before any form is shown, so every dialog carries the
            ' same Description text.
            SupressUI = False
            kp_cii_main.Text = Description
            frmAbout.Text = Description
            KP2CSAR.Text = Description
            ' LCase plus the case-insensitive compare means "NO", "No" and "no" all switch the
            ' option off.
            If LCase(RigidContWt) = "no" Then
                SubRigidContWt = False
            End If
            ' With no command line at all, the split returns a one-element array holding an empty
            ' string, so arguments(0) is always safe to read here.
            arguments = GetCommandLineArgs

            ' command starts as the first token plus one space; each further token is appended
            ' with its own trailing space.
            Dim i As Short, command As String = arguments(0) + Space(1)
            ' The "productkey" mode only runs the license check and quits. A failure message is
            ' shown with the "Error, " prefix removed; a success exits silently.
            If arguments(0).ToLower = "productkey" Then
                Dim checkLic = License.CheckLicense(Product, pcode)
                ' A license reply is treated as a failure whenever the text "Error" appears
                ' anywhere in it.
                If checkLic.IndexOf("Error") <> -1 Then
                    MsgBox(checkLic.Replace("Error, ", ""), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Description)
                    Exit Sub
                Else
                    Exit Sub
                End If
            End If

            ' Joining every token back with single spaces restores the original spacing. For
            ' example "a  b" splits into "a", "", "b" and rejoins as "a  b " before the trim.
            If UBound(arguments) >= 1 Then
                For i = 1 To UBound(arguments)
                    command = command + arguments(i) + Space(1)
                Next i
            End If
            ' The companion executable decides the mode. When it is present and there is no
            ' argument, an error is shown and main ends. When it is present with an argument, the
            ' batch path runs. When it is absent, the interactive splash runs and any argument is
            ' ignored.
            If arguments(0) = "" And IsCheckStress() = True Then
                ShowError("Cannot Initialize Application")
                Exit Sub
            ElseIf arguments(0) <> "" And IsCheckStress() = True Then
                ' Set before anything else on this path, so no later step can raise a dialog
                ' during an unattended run.
                SupressUI = True
                ' Quotes and the trailing space are removed only after joining, so a quoted path
                ' with spaces ends up as one plain path.
                command = command.Replace("""", "").TrimEnd()

                KP2CSAR.tx_kp.Text = command
                ' The output name is the input with every ".mod" replaced in any case, e.g.
                ' "/jobs/Line1.MOD" becomes "/jobs/Line1.cii", beside the input.
                KP2CSAR.tx_csar.Text = Replace(command, ".mod", ".cii", , , vbTextCompare)
                ' The order matters: the path boxes are filled first, then the defaults are
                ' loaded, then transfer runs, and the license is released only after transfer
                ' returns without throwing.
                s_default.load_defaults()
                KP2CSAR.transfer()
                ReleaseLicense()
            Else
                ' An exception from ReadProductIni skips the splash and goes straight to the
                ' handler below.
                ReadProductIni()

                Splash.ShowDialog()
            End If
        Catch ex As Exception
            ' Reports only the message text; on the batch path ShowError drops it because
            ' SupressUI is True.
            ShowError(ex.Message)
        End Try
    End Sub
    'Define Unitis '1-inch 2-mm
    Public Function decode_length(ByVal x As Double) As Double
        ' Arrays are zero-based, so the Units value is used directly as the table index. For
        ' example, Units(1)=4 picks 25.4 and turns 10 into 254, while Units(1)=0 picks 1/12 and
        ' turns 24 into 2.
        decode_length = x * LengthConv(Units(1))
    End Function
    Public Function decode_dimension(ByVal x As Double) As Double
        ' Same pattern as decode_length: Units(2)=1 picks 25.4 from the two-entry table, and any
        ' value outside 0..1 throws IndexOutOfRangeException.
        decode_dimension = x * DimensionConv(Units(2))
    End Function
    Public Function decode_displacement(ByVal x As Double) As Double
        decode_displacement = x * DisplacementConv(Units(3))
    End Function
    'Define Unitis '1-degrees 2-radians
    Public Function decode_angle(ByVal x As Double) As Double
        decode_angle = x * AngleConv(Units(4))
    End Function
    'Define Unitis '1-lb 2-N
    Public Function decode_force(ByVal x As Double) As Double
        ' The slot value selects a factor from ForceConv. For example, Units(5)=1 multiplies by
        ' 4.44822, so 100 becomes 444.822.
        decode_force = x * ForceConv(Units(5))
    End Function
    'Define Unitis '1-ft-lb 2-in-lb 3-N-m
    Public Function decode_moment(ByVal x As Double) As Double
        decode_moment = x * MomentConv(Units(6))
    End Function
    Public Function decode_uniform_load(ByVal x As Double) As Double
        ' UniformLoadConv is an Object array, so this multiply is resolved at run time, after
        ' which the result is converted back to Double.
        decode_uniform_load = x * UniformLoadConv(Units(7))
    End Function
    'Define Unitis '1-lb 2-kg
    Public Function decode_weight(ByVal x As Double) As Double
        ' Reads the same Units(5) slot and ForceConv table as decode_force, so for equal input it
        ' always returns the same value as decode_force.
        decode_weight = x * ForceConv(Units(5))
    End Function
    'Define Unitis '1-lb/in3 2-lb/ft3 3-kg/m3 4-g/cm3
    Public Function decode_density(ByVal x As Double) As Double
        decode_density = x * DensityConv(Units(9))
    End Function
    'Define Unitis '1-lb/ft3 2-kg/m3
    Public Function decode_insulation_density(ByVal x As Double) As Double
        decode_insulation_density = x * InsDensityConv(Units(10))
    End Function
    'Define Unitis '1-farenheit 2-celsius
    Public Function decode_temp(ByVal x As Double) As Double
        ' Slot value 1 subtracts 32 and then scales by 1/(9/5). For example, 212 becomes
        ' (212-32)*5/9 = 100. Any other slot value only multiplies: 0 leaves x unchanged, and
        ' values above 1 throw.
        If Units(11) = 1 Then
            decode_temp = (x - 32) * TemperatureConv(Units(11))
        Else
            decode_temp = x * TemperatureConv(Units(11))
        End If

    End Function
    'Define Unitis '1-1_F 2-1_C
    Public Function decode_expansion(ByVal x As Double) As Double
        ' Units(12)=1 multiplies by 9/5, the reciprocal of the temperature factor, so 0.00001
        ' becomes 0.000018.
        decode_expansion = x * AlphaConv(Units(12))
    End Function
    'Define Unitis '1-psi 2-bar 3-kpa 4-mpa
    Public Function decode_pressure(ByVal x As Double) As Double
        ' The slot value selects a factor from PressureConv. For example, Units(13)=1 multiplies
        ' by 0.0689476, so 100 becomes 6.89476.
        decode_pressure = x * PressureConv(Units(13))
    End Function
    'Define Unitis '1-psi 2-Mpa 3-Nmm2 4-Kgmm2
    Public Function decode_stress(ByVal x As Double) As Double
        decode_stress = x * StressConv(Units(14))
    End Function
    'Define Unitis '1-psi 2-Mpa 3-kn/mm2
    Public Function decode_modulus(ByVal x As Double) As Double
        decode_modulus = x * ModulusConv(Units(15))
    End Function
    'Define Unitis '1-lb/in 2-kg/mm
    Public Function decode_stiffness(ByVal x As Double) As Double
        decode_stiffness = x * StiffnessConv(Units(16))
    End Function
    Public Function decode_rotstiff(ByVal x As Double) As Double
        ' RotStiffConv is an Object array, so the multiply is late-bound. Slot value 0 gives
        ' x*RPD, so 57.2958 becomes about 1.0.
        decode_rotstiff = x * RotStiffConv(Units(17))
    End Function
    'Define Unitis '1-in^2 2-mm^2
    Public Function decode_area(ByVal x As Double) As Double
        decode_area = x * AreaConv(Units(18))
    End Function
    'Define Unitis '1-in^4 2-mm^4
    Public Function decode_momi(ByVal x As Double) As Double
        decode_momi = x * MomiConv(Units(19))
    End Function

    Public Function decode_velocity(ByVal x As Double) As Double
        decode_velocity = x * VelocityConv(Units(20))
    End Function
    Public Function decode_cii_rotstiff(ByVal x As Double) As Double
        ' Returns its input unchanged; no Units slot or table is consulted.
        decode_cii_rotstiff = x
    End Function

    Public Function ReadProductIni() As Object
        Dim lines() As String
        Dim count As Integer = 0
        ' Uses file number 1, so that number must not already be open when this runs.
        FileOpen(1, app & "\product.ini", OpenMode.Input)
        Do While Not EOF(1)
            ' The array grows by one slot per line with ReDim Preserve, so after the loop count
            ' equals the number of lines read.
            ReDim Preserve lines(count)
            lines(count) = LineInput(1)
            count = count + 1
        Loop
        ' Each Substring drops a fixed number of leading characters. For example,
        ' lines(3).Substring(10) turns a 14-character line into its last 4 characters.
        ProductDesc = lines(1).Substring(7)
        ProductType = lines(2).Substring(15)
        ProductVer = lines(3).Substring(10)
        ' The vendor text is wrapped, so a line ending in "X" after its 9-character prefix yields
        ' "(for X )".
        ProductVendor = "(for " & lines(4).Substring(9) & " )"
        ReadMe = lines(5).Substring(9)
        SerialNo = lines(6).Substring(9)
        ' Reached only when every parse above succeeds; if one throws, the handler in main runs
        ' and this close is skipped.
        FileClose(1)
    End Function

    Public Function GetCommandLineArgs() As String()
        Dim separator As String = " "
        ' Interaction.Command returns everything after the program name as one string, quotes
        ' included.
        Dim commandLine As String = Interaction.Command()
        ' Splits on each single space with no quote handling. A quoted path such as "\My
        ' Jobs\a.mod" arrives as two tokens, "\My and Jobs\a.mod", which main joins again.
        Dim parts() As String = commandLine.Split(separator.ToCharArray())
        Return parts
    End Function

    Public Sub ShowError(ByVal msg As String)
        ' Batch runs stay silent because of this early exit; the message is dropped, not queued or
        ' logged.
        If SupressUI Then Exit Sub
        MessageBox.Show(msg, Description, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub ShowMessage(ByVal msg As String)
        If SupressUI Then Exit Sub
        MessageBox.Show(msg, Description, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Sub ShowWarning(ByVal msg As String)
        If SupressUI Then Exit Sub
        MessageBox.Show(msg, Description, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Public Function IsCheckStress() As Boolean
        ' Dir returns the file name when the file exists and an empty string otherwise, so only
        ' the presence of the file matters here, not its contents.
        If Dir(app & "\checkSTRESS.exe", FileAttribute.Normal) <> "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Start_license() As Boolean
        Dim checkLic As String = License.CheckLicense(Product, pcode)
        ' On a reply containing "Error", only the prefix "Error," is stripped before display, and
        ' the function keeps its default return value of False.
        If checkLic.IndexOf("Error") <> -1 Then
            ShowError(checkLic.Replace("Error,", ""))
        Else
            ' For any other reply, the result is whatever DecodeRetVal reports for that reply
            ' text.
            If License.DecodeRetVal(checkLic) Then
                Start_license = True
            Else
                Start_license = False
            End If
        End If
    End Function

    Public Function ReleaseLicense() As Object
        ' Releases by the Product key alone; main calls it right after transfer on the batch path.
        License.ReleaseLicense(Product)
    End Function

    'Constants and Type definitions...
    Public Const ASCE_SEI As Short = 1
    Public en_basic_wind_speed As Double
    Public air_density As Double
    Public terrain_category As Double
    Public direction_factor As Double
    Public season_factor As Double
    Public terrain_orography As Double
    Public turbulence_factor As Double
    Public en_wind_defined As Boolean
    Public Elevation_Units As Integer
    Public Pressure_Units As Integer
    Public Velocity_Units As Integer
    Public Number_Of_Entry As Integer
    Public Increment As Integer
    Public use_asce_wind1 As Boolean
    Public use_asce_wind2 As Boolean
    Public use_asce_wind3 As Boolean
    Public use_asce_wind4 As Boolean
    ''' <summary>
    ''' Indices 0 to 21. Each decode_ function reads one fixed slot from 1 to 20, as traced above,
    ''' so the slots must hold valid table indices before conversion starts.
    ''' </summary>
    Public Units(21) As Integer
    Public wind_code1 As Integer
    Public wind_code2 As Integer
    Public wind_code3 As Integer
    Public wind_code4 As Integer
    Public Client As String
    Public Project As String
    Public Filenumber As String
    Public Reportnumber As String
    Public Prepared_by As String
    Public Checked_by As String
    Public Piping_Code As Integer
    Public Service_Level As Integer
    Public B318_Desgin_Factor As Integer
    Public Z183_Location_Factor As Integer
    Public Z184_Class_Location As Integer
    Public S_version As String
    Public Title As String
    Public Temp_Cycles As Integer
    Public Spectrum_Mode_Sum As Integer
    Public Spectrum_Direction_Sum As Integer
    Public Spectrum_Group_Sum As Integer
    Public Numtimesteps As Integer
    Public Output_Interval As Integer
    Public Harmonic_Combination As Integer
    Public Numtloads As Integer
    Public Cuttoff_Frequency As Integer
    Public Nummodes As Integer
    Public Seismic_Combination As Integer
    Public Seismic_Combination_2 As Integer
    Public Seismic_Combination_3 As Integer
    Public Z184_Sour_Service As Boolean
    Public Liberal_Allowable As Boolean
    Public Include_Axial_Force As Boolean
    Public B31J As Boolean
    Public Solve_Thermal_Case As Boolean
    Public Use_Cold_Modulus As Boolean
    Public Max_Det As Boolean
    Public En_Seismic_K As Double
    Public Include_Hanger_Stiffness As Boolean
    Public Bourdon As Boolean
    Public Include_Missing_Mass As Boolean
    Public Pressure_Correction As Boolean
    Public Pressure_Stress_Option As Boolean
    Public Friction_In_Dynamics As Boolean
    Public Ref_Temp As Double
    Public Peak_Pressure_Factor As Double
    Public yield_displacement_factor As Double
    Public Xacc As Double
    Public Yacc As Double
    Public Zacc As Double
    Public Xacc2 As Double
    Public Yacc2 As Double
    Public Zacc2 As Double
    Public Xacc3 As Double
    Public Yacc3 As Double
    Public Zacc3 As Double
    Public Wind_Velocity As Double
    Public Wind_Shape_Factor As Double
    Public Wind_XComp As Double
    Public Wind_YComp As Double
    Public Wind_ZComp As Double
    Public X As Double
    Public Y As Double
    Public Wind2_Shape_Factor As Double
    Public Wind2_XComp As Double
    Public Wind2_YComp As Double
    Public Wind2_ZComp As Double
    Public Wind3_Shape_Factor As Double
    Public Wind3_XComp As Double
    Public Wind3_YComp As Double
    Public Wind3_ZComp As Double
    Public Wind4_Shape_Factor As Double
    Public Wind4_XComp As Double
    Public Wind4_YComp As Double
    Public Wind4_ZComp As Double
    Public Time_Step As Double
    Public Damping As Double
    Public Harmonic_Damping As Double
    Public ISO_A0 As Double
    Public ISO_A2 As Double
    Public ISO_A3 As Double
    Public Velocity_Vs_Elevation As Boolean
    Public Save_Time_History_Results As Boolean
    Public Vertical As Boolean
    'Units descriptions Start...
    Public Lengthunit As String
    Public Dimensionunit As String
    Public Displacementunit As String
    Public Angleunit As String
    Public Forceunit As String
    Public Momentunit As String
    Public uniformloadunit As String
    Public Weightunit As String
    Public Densityunit As String
    Public Insulationdensityunit As String
    Public Temperatureunit As String
    Public Thermalexpansionunit As String
    Public Pressureunit As String
    Public Stressunit As String
    Public Modulusunit As String
    Public Stiffnessunit As String
    Public Rotstiffnessunit As String
    Public Areaunit As String
    Public Momentofinertiaunit As String
    Public Velocityunit As String
    'Counters in the Mod file
    Public Numloadcases As Integer
    Public Nummats As Integer
    Public Numsections As Integer
    Public Numloads As Integer
    Public Numbmats As Integer
    Public numbsections As Integer
    Public numbloads As Integer
    Public numpumps As Integer
    Public numcompressors As Integer
    Public numturbines As Integer
    Public Numspectrums As Integer
    Public Numlevels As Integer
    Public Numforce_spectrums As Integer
    Public Numtime_functions As Integer
    Public Numsoils As Integer
    Public Numelements As Integer 'Not in MOD file
    Public NumAllowables As Integer
    'Kp Mat Start...
    Public Section_Name() As String
    Public Nominal_Diameter() As String
    Public Schedule() As String
    Public Soil_Name() As String
    Public Section_Type() As Integer
    Public OD() As Double
    Public Thk() As Double 'Given Diameter
    Public Corrosion_Allowance() As Double
    Public Mill_Tolerance() As Double
    Public Insulation_Density() As Double
    Public Insulation_Thk() As Double
    Public Lining_Density() As Double
    Public Lining_thk() As Double
    'Kp Mat End...
    Public arguments() As String
    Public KPVERSION As Integer
    ''' <summary>
    ''' Load-case identifiers. Every value from 1 to 123 appears once in this group, so any of them
    ''' can be used as a unique key within the group.
    ''' </summary>
    Public Const SUSTAINED As Integer = 1
    Public Const EXPANSION1 As Integer = 2
    Public Const EXPANSION2 As Integer = 3
    Public Const EXPANSION3 As Integer = 4
    Public details() As String
    Public Const EXPANSION12 As Integer = 5
    Public Const EXPANSION13 As Integer = 6
    Public Const EXPANSION23 As Integer = 7
    Public Const OPERATING1 As Integer = 8
    Public Const OPERATING2 As Integer = 9
    Public Const OPERATING3 As Integer = 10
    Public Const SETTLEMENT As Integer = 11
    Public Const SEISMIC As Integer = 12
    Public Const WIND As Integer = 13
    Public Const COLDSPRING0 As Integer = 14
    Public Const COLDSPRING1 As Integer = 15
    Public Const COLDSPRING2 As Integer = 16
    Public Const COLDSPRING3 As Integer = 17
    Public Const EMPTY As Integer = 18
    Public Const HYDROTEST As Integer = 19
    Public Const CALCULATE_HOT_LOADS As Integer = 20
    Public Const CALCULATE_HANGER_TRAVEL As Integer = 21
    Public Const RECALCULATE_HANGER_LOADS As Integer = 22
    Public Const RECALCULATE_HANGER_TRAVEL As Integer = 23
    Public Const DESIGN_HANGERS As Integer = 24
    Public Const CALCULATE_COLD_LOADS As Integer = 25
    Public Const X_SEISMIC As Integer = 26
    Public Const Y_SEISMIC As Integer = 27
    Public Const Z_SEISMIC As Integer = 28
    Public Const SEISMIC_COMBINATIONCASE As Integer = 29
    Public Const MODAL As Integer = 30
    Public Const RESPONSE As Integer = 31
    Public Const STATIC_ANALYSIS As Integer = 32
    Public Const SEISMIC_DISPLACEMENT As Integer = 33
    Public Const MISSING_MASS As Integer = 34
    Public Const TIME_HISTORY_ANALYSIS As Integer = 35
    Public Const HARMONIC_ANALYSIS As Integer = 36
    Public Const FORCE_SPECTRUM As Integer = 37
    Public Const BURIED1 As Integer = 38
    Public Const BURIED2 As Integer = 39
    Public Const BURIED3 As Integer = 40
    ''' <summary>
    ''' From here on, most case constants are Short while the earlier ones and WIND2 to WIND4 are
    ''' Integer. Both widen to Integer without loss when compared.
    ''' </summary>
    Public Const SUSTAINED1 As Short = 41
    Public Const SUSTAINED2 As Short = 42
    Public Const SUSTAINED3 As Short = 43
    Public Const SUSTAINED4 As Short = 44
    Public Const SUSTAINED5 As Short = 45
    Public Const SUSTAINED6 As Short = 46
    Public Const SUSTAINED7 As Short = 47
    Public Const SUSTAINED8 As Short = 48
    Public Const SUSTAINED9 As Short = 49
    Public Const SUSTAINED10 As Short = 50
    Public Const EXPANSION4 As Short = 51
    Public Const EXPANSION5 As Short = 52
    Public Const EXPANSION6 As Short = 53
    Public Const EXPANSION7 As Short = 54
    Public Const EXPANSION8 As Short = 55
    Public Const EXPANSION9 As Short = 56
    Public Const EXPANSION10 As Short = 57
    Public Const EXPANSION14 As Short = 58
    Public Const EXPANSION15 As Short = 59
    Public Const EXPANSION16 As Short = 60
    Public Const EXPANSION17 As Short = 61
    Public Const EXPANSION18 As Short = 62
    Public Const EXPANSION19 As Short = 63
    Public Const EXPANSION110 As Short = 64
    Public Const EXPANSION24 As Short = 65
    Public Const EXPANSION25 As Short = 66
    Public Const EXPANSION26 As Short = 67
    Public Const EXPANSION27 As Short = 68
    Public Const EXPANSION28 As Short = 69
    Public Const EXPANSION29 As Short = 70
    Public Const EXPANSION210 As Short = 71
    Public Const EXPANSION34 As Short = 72
    Public Const EXPANSION35 As Short = 73
    Public Const EXPANSION36 As Short = 74
    Public Const EXPANSION37 As Short = 75
    Public Const EXPANSION38 As Short = 76
    Public Const EXPANSION39 As Short = 77
    Public Const EXPANSION310 As Short = 78
    Public Const EXPANSION45 As Short = 79
    Public Const EXPANSION46 As Short = 80
    Public Const EXPANSION47 As Short = 81
    Public Const EXPANSION48 As Short = 82
    Public Const EXPANSION49 As Short = 83
    Public Const EXPANSION410 As Short = 84
    Public Const EXPANSION56 As Short = 85
    Public Const EXPANSION57 As Short = 86
    Public Const EXPANSION58 As Short = 87
    Public Const EXPANSION59 As Short = 88
    Public Const EXPANSION510 As Short = 89
    Public Const EXPANSION67 As Short = 90
    Public Const EXPANSION68 As Short = 91
    Public Const EXPANSION69 As Short = 92
    Public Const EXPANSION610 As Short = 93
    Public Const EXPANSION78 As Short = 94
    Public Const EXPANSION79 As Short = 95
    Public Const EXPANSION710 As Short = 96
    Public Const EXPANSION89 As Short = 97
    Public Const EXPANSION810 As Short = 98
    Public Const EXPANSION910 As Short = 99
    Public Const OPERATING4 As Short = 100
    Public Const OPERATING5 As Short = 101
    Public Const OPERATING6 As Short = 102
    Public Const OPERATING7 As Short = 103
    Public Const OPERATING8 As Short = 104
    Public Const OPERATING9 As Short = 105
    Public Const OPERATING10 As Short = 106
    Public Const WIND2 As Integer = 107
    Public Const WIND3 As Integer = 108
    Public Const WIND4 As Integer = 109
    Public Const COLDSPRING4 As Short = 110
    Public Const COLDSPRING5 As Short = 111
    Public Const COLDSPRING6 As Short = 112
    Public Const COLDSPRING7 As Short = 113
    Public Const COLDSPRING8 As Short = 114
    Public Const COLDSPRING9 As Short = 115
    Public Const COLDSPRING10 As Short = 116
    Public Const BURIED4 As Short = 117
    Public Const BURIED5 As Short = 118
    Public Const BURIED6 As Short = 119
    Public Const BURIED7 As Short = 120
    Public Const BURIED8 As Short = 121
    Public Const BURIED9 As Short = 122
    Public Const BURIED10 As Short = 123
    Public Fname As String
    Public F_stream As System.IO.FileStream
    Public BiRead As System.IO.BinaryReader
    'Element Types
    Public Const FROM As Integer = 1
    Public Const LOC As Integer = 2 'form is a control name
    Public Const PIPE As Integer = 3
    Public Const BEND As Integer = 4
    Public Const MITER_BEND As Integer = 5
    Public Const JPIPE As Integer = 6
    Public Const JBEND As Integer = 7
    Public Const VALVE As Integer = 8
    Public Const REDUCER As Integer = 9
    Public Const BELLOWS As Integer = 10
    Public Const SLIP As Integer = 11
    Public Const HINGE As Integer = 12
    Public Const BALL As Integer = 13
    Public Const RIGID As Integer = 14
    Public Const ELASTIC As Integer = 15
    Public Const CUT_PIPE As Integer = 16
    Public Const BEAM As Integer = 17
    Public Const COMMENT As Integer = 18
    Public Const TIE_ROD As Integer = 19
    Public Const HYDROTEST_LOAD As Integer = 20
    'Element Types End...
    'Support Start...
    Public Const ANCHOR As Integer = 1
    Public Const RESTRAINT As Integer = 2
    Public Const SKEWED_RESTRAINT As Integer = 3
    Public Const HANGER As Integer = 4
    Public Const GUIDE As Integer = 5
    Public Const LIMIT_STOP As Integer = 6
    Public Const NOZZLE As Integer = 7
    Public Const SNUBBER As Integer = 8
    Public Const SPIDER As Integer = 9
    Public Const END_CAP As Integer = 10
    Public Const FLANGE As Integer = 11
    Public Const BRANCH_SIF As Integer = 12
    Public Const USER_SIF As Integer = 13
    Public Const WELD As Integer = 14
    Public Const THREADED_JOINT As Integer = 15
    Public Const FORCE As Integer = 16
    Public Const CMASS As Integer = 17
    Public Const TIME_VARYING_LOAD As Integer = 18
    Public Const HARMONIC_LOAD As Integer = 19
    Public Const FORCE_SPECTRUM_LOAD As Integer = 20
    Public Const GENERIC_SUPPORT As Integer = 21
    ''' <summary>
    ''' These two values jump to 101 and 102, which keeps them apart from the support types 1 to 21.
    ''' </summary>
    Public Const SPECIFIED_DISPLACEMETS As Integer = 101
    Public Const BRANCH_NODES As Integer = 102
    'Support End...
    Public x_name As String
    Public y_name As String
    Public z_name As String
    Public x_factor As Double
    'Additional Definitions
    Public y_factor As Double
    Public z_factor As Double
    Public numnodes As Integer
    Public current_element As Integer
    Public layout_offset As Integer
    Public list_desc As String
    Public ModFile As KPMod
    Public ciifile As CII
    Public read_write_file As Read_write
    Public Const CLOSELY_SPACED As Integer = 1
    Public Const WIDELY_SPACED As Integer = 2
    ''' <summary>
    ''' The hanger kinds start at 101, so they never collide with CLOSELY_SPACED or WIDELY_SPACED (1
    ''' and 2).
    ''' </summary>
    Public Const USER_HANGER As Integer = 101
    Public Const ROD_HANGER As Integer = 102
    Public Const CONSTANT_SUPPORT As Integer = 103
    Public Port As Integer
    Public Const WELDING_TEE As Integer = 1
    Public Const REINFORCED_TEE As Integer = 2
    Public Const UNREINFORCED_TEE As Integer = 3
    Public Const EXTRUDED_TEE As Integer = 4
    Public Const SWEEPOLET As Integer = 5
    Public Const WELDOLET As Integer = 6
    Public Const RADIUSED_BRANCH As Integer = 7
    Public Const BRANCH_ON_THICKENED_PIPE As Integer = 8
    Public Const BRANCH_CONNECTION As Integer = 9
    Public Const BUTT_WELD As Integer = 1
    Public Const FILLET_WELD As Integer = 2
    Public Const CONCAVE_FILLET_WELD As Integer = 3
    Public Const TAPERED_TRANSITION As Integer = 4
    Public Const WELD_NECK As Integer = 1
    Public Const DOUBLE_WELDED As Integer = 2
    Public Const SINGLE_WELDED As Integer = 3
    Public Const FILLET_WELDED As Integer = 4
    Public Const SOCKET_WELDED As Integer = 5
    Public Const LAP_JOINT As Integer = 6
    Public Const THREADED As Integer = 7
    'CAESAR
    'BASE CODES
    Public Const B31_1 As Integer = 1
    Public Const B31_1_67 As Integer = 2
    Public Const B31_3 As Integer = 3
    Public Const B31_4 As Integer = 4
    Public Const B31_5 As Integer = 5
    Public Const B31_8 As Integer = 6
    Public Const B31_9 As Integer = 7
    Public Const ASME As Integer = 8
    Public Const ASME_86 As Integer = 9
    Public Const ASME_92 As Integer = 10
    Public Const ASME_2015 As Integer = 11
    Public Const BS806 As Integer = 12
    Public Const NORWEGIAN_83 As Integer = 13
    Public Const NORWEGIAN_90 As Integer = 14
    Public Const RCC_M As Integer = 15
    Public Const SNCT As Integer = 16
    Public Const STOOMWEZEN As Integer = 17
    Public Const SWEDISH As Integer = 18
    Public Const Z183 As Integer = 19
    Public Const Z184 As Integer = 20
    Public Const EUROPEAN As Integer = 21
    Public Const Z662 As Integer = 22
    Public Const B31_12 As Integer = 23
    Public Const IGEM As Integer = 24
    Public Const EN13941 As Integer = 25
    Public Const ASME_2017 As Integer = 101
    Public Const ASME_2021 As Integer = 103
    Public Const ASME_D_2017 As Integer = 201
    Public Const ASME_D_2021 As Integer = 203
    Public Const B31_1_73 As Integer = 301
    Public bend_count As Integer
    Public rigid_count As Integer
    Public exp_jt_count As Integer
    Public restraint_count As Integer
    Public displ_count As Integer
    Public for_mom_count As Integer
    Public seismic_count As Integer
    Public wind_count As Integer
    Public offset_count As Integer
    Public allowable_count As Integer
    Public intersection_count As Integer
    Public node_count As Integer
    Public reducer_count As Integer
    Public log_file As String
    ''' <summary>
    ''' The ADODB connection and recordset are created with the module, so all callers share one
    ''' connection object and one recordset.
    ''' </summary>
    Public con As New Connection
    Public result As New Recordset
    ''' <summary>
    ''' Shared text encoding, fixed to UTF-8.
    ''' </summary>
    Public BytEnc As System.Text.Encoding = System.Text.Encoding.UTF8
    ''' <summary>
    ''' Each of these arrays has bounds 3 and so holds four entries, indices 0 to 3.
    ''' </summary>
    Public use_asce(3) As Boolean
    Public occupancy_category(3) As Integer
    Public site_class(3) As Integer
    Public mce_sp_acc(3) As Double
    Public comp_ht(3) As Double
    Public struct_ht(3) As Double
    Public ap(3) As Double
    Public rp(3) As Double
    Public ip(3) As Double
    Public ads_a(3) As Double
    Public w_occupancy_category As Integer
    Public hill_height As Double
    Public crest_dist As Double
    Public ht_ab_gl As Double
    Public dist_crest_site As Double
    Public basic_wind_speed As Double
    Public directionality_factor As Double
    Public gust_factor As Double
    Public asce_wind_defined As Boolean
    Public exposure_category As Integer
    Public hill_type As Integer
    Public surface_type As Integer
    'Define Conversion factors..
    Public SIF() As Double = {0, 1, 1.2, 1.0, 1.3, 1.3, 1.6, 2.3}
    ''' <summary>
    ''' Unit labels. Most lists line up index by index with the factor table of the same quantity,
    ''' e.g. Pressure_desc(1) "bar" sits beside PressureConv(1) = 0.0689476.
    ''' </summary>
    Public Length_desc() As String = {"fti", "ft", "in", "m", "mm"}
    Public Dimension_desc() As String = {"in", "mm"}
    Public Displacement_desc() As String = {"inch", "mm"}
    Public Angle_desc() As String = {"deg", "rad"}
    Public Force_desc() As String = {"lb", "N", "kg"}
    Public Moment_Desc() As String = {"ft-lb", "in-lb", "Nm", "Kg-m"}
    Public uniformload_desc() As String = {"lb/ft", "kg/m"}
    Public Weight_desc() As String = {"lb", "kg"}
    Public Density_desc() As String = {"lb/in3", "lb/ft3", "kg/m3", "g/cm3"}
    Public Insulationdensity_desc() As String = {"lb/ft3", "kg/m3"}
    Public Temperature_desc() As String = {"F", "C"}
    Public Thermalexpansion_desc() As String = {"in/in/F", "mm/mm/C"}
    Public Pressure_desc() As String = {"psi", "bar", "kPa", "MPa", "atm", "kg/cm2"}
    Public Stress_desc() As String = {"psi", "MPa", "N/mm2", "kg/mm2", "kg/cm2"}
    Public Modulus_desc() As String = {"psi", "MPa", "kN/mm2", "kg/mm2", "kg/cm2"}
    Public Stiffness_desc() As String = {"lb/inch", "N/mm", "kg/mm", "kg/cm"}
    Public Rotstiffness_desc() As String = {"in-lb/deg", "in-lb/rad", "Nm/deg", "Nm/rad", "kg-m/deg", "kg-m/rad", "kg-cm/deg", "kg-cm/rad"}
    Public Area_desc() As String = {"in2", "mm2"}
    Public Momentofinertia_desc() As String = {"in4", "mm4"}
    Public Velocity_desc() As String = {"mph", "kmh", "m/s"}
    Public Elevation_desc() As String = {"ft", "m"}
    'Conversions
    Public RPD As Double = Math.PI / 180
    Public RIGID_Stiffness As Double = 1.0E+12
    ''' <summary>
    ''' Entries 0 and 1 are both 1/12, so slot values 0 and 1 convert a length identically.
    ''' </summary>
    Public LengthConv() As Double = {1 / 12, 1 / 12, 1.0, 0.0254, 25.4}
    Public DimensionConv() As Double = {1.0, 25.4}
    Public DisplacementConv() As Double = {1.0, 25.4}
    Public AngleConv() As Double = {57.295779513, 1.0}
    Public ForceConv() As Double = {1.0, 4.44822, 0.45359237}
    Public MomentConv() As Double = {1 / 12, 1.0, 0.112985, 0.011521246}
    ''' <summary>
    ''' Declared without an element type, so this is an Object array holding boxed Doubles, and
    ''' arithmetic on its entries is late-bound.
    ''' </summary>
    Public UniformLoadConv() = {12.0, 17.858, 175.1268, 0.17858}
    Public WeightConv() As Double = {1.0, 0.4535924}
    Public DensityConv() As Double = {1, 1 * 1728, 1 * 27679.9, 27.6799}
    Public InsDensityConv() As Double = {1 * 1728, 1 * 27679.9}
    ''' <summary>
    ''' Entry 1 is 1/(9/5) = 5/9, the scale that decode_temp applies after subtracting 32.
    ''' </summary>
    Public TemperatureConv() As Double = {1.0, 1 / (9 / 5)}
    ''' <summary>
    ''' Entry 1 is -(32/(9/5)), about -17.78, which is -32*5/9. So x*5/9 plus this entry gives the
    ''' same value as (x-32)*5/9.
    ''' </summary>
    Public TemperatureConv_factor() As Double = {0.0, -((32 / (9 / 5)))}
    Public AlphaConv() As Double = {1.0, (9 / 5)}
    Public PressureConv() As Double = {1.0, 0.0689476, 6.89476, 0.00689476, 0.068046, 0.070307}
    Public StressConv() As Double = {1.0, 0.00689476, 0.00689476, 0.00070307, 0.070307}
    Public ModulusConv() As Double = {1.0, 0.00689476, 0.00000689476, 0.00070307, 0.070307}
    Public StiffnessConv() As Double = {1.0, 0.1751268, 0.017857967, 0.17857967}
    ''' <summary>
    ''' Paired entries differ by the RPD factor. For example, entry 2 is 0.112985*RPD and entry 3 is
    ''' 0.112985.
    ''' </summary>
    Public RotStiffConv() = {RPD, 1.0, 0.112985 * RPD, 0.112985, 0.011521246 * RPD, 0.011521246, 1.1521246 * RPD, 1.1521246}
    Public AreaConv() As Double = {1.0, 645.16}
    Public MomiConv() As Double = {1.0, 416231.43}
    Public VelocityConv() As Double = {1.0, 1.609344, 0.44704}
    Public ElevationConv() As Double = {1.0, 0.3048}
    Public multiple_file As Boolean = False
    Public hanger_design_option As Integer = 0
    Public hanger_type As Integer = 1
    ''' <summary>
    ''' Defaults to ASME_2017, i.e. 101.
    ''' </summary>
    Public material_type As Integer = ASME_2017

    ''' <summary>
    ''' Each entry equals the matching RotStiffConv entry divided by RPD. For example, entry 0 is
    ''' RPD/RPD = 1.0 and entry 1 is 1/RPD, about 57.2958. Like RotStiffConv it is an Object array.
    ''' </summary>
    Public cii_rotstiffConv() = {1.0, 1 / RPD, 0.112985, 0.112985 / RPD, 0.011521246, 0.011521246 / RPD, 1.1521246, 1.1521246 / RPD}
End Module
