Option Compare Text
''' <summary>
''' Collects a source piping model (General.ModFile) into parallel record arrays and prints them as
''' a fixed-width neutral file. The assign_* methods fill the arrays and counters, and the write_*
''' methods emit each "#$" block from them. Every record array is grown with ReDim Preserve to its
''' count, so index 0 stays empty and the pointer fields kept on element records are 1-based, with 0
''' meaning "no record". All assign passes must finish before write_control_block, because it prints
''' the counters that size every later block.
''' </summary>
Public Class CII
    ''' <summary>
    ''' Version pair for the top of the VERSION block. write_version_block sets GVERSION and
    ''' RVERSION; SPARE is not printed.
    ''' </summary>
    Structure cii_version
        Public GVERSION As Double
        Public RVERSION As Double
        Public SPARE As Double
    End Structure
    ''' <summary>
    ''' Each counter is bumped just before its array is ReDim Preserve'd to that size, so the count
    ''' is also the last valid index. write_control_block prints them in three rows.
    ''' </summary>
    Public numelt As Integer = 0   '  No of pipe elementss in cii file
    Public numnoz As Integer = 0   '  No of nozzles in cii file
    Public nohgrs As Integer = 0   '  No of hangers in cii file
    Public nonam As Integer = 0   '  No of nodes that needs to be named in cii file
    Public numbend As Integer = 0   '  No of bends in cii file
    Public numrigid As Integer = 0   '  No of rigids/valves in cii file
    Public numexpjt As Integer = 0   '  No of expansion joints in cii file
    Public numrestraint As Integer = 0   '  No of restraints in cii file
    Public numdispl As Integer = 0   '  No of displacements in cii file
    Public numforce As Integer = 0   '  No of forces in cii file
    Public numuniform As Integer = 0   '  No of uniform loads in cii file
    Public numwind As Integer = 0   '  No of wind loads in cii file
    Public numelement_off As Integer = 0   '  No of element offsets in cii file
    Public numallowables As Integer = 0   '  No of allowables in cii file
    Public numintersection As Integer = 0   '  No of sif and tees in cii file
    ''' <summary>
    ''' Stays 0 unless write_control_block finds General.Vertical set, in which case it becomes 1.
    ''' It is the last value of the third control row.
    ''' </summary>
    Public z_vertical As Integer = 0  ' z axs is in upwards direction in cii file
    Public numred As Integer = 0  ' No of Reducers
    ''' <summary>
    ''' Every node number already taken. assign_node_numbers copies the model's node numbers into
    ''' it, and get_available_node_number appends each fresh number it hands out. Index 0 and the
    ''' trailing slot left by the last ReDim hold 0.
    ''' </summary>
    Public numbers_available() As Integer
    ''' <summary>
    ''' Of these codes, NODE_AUXI and REDU_AUXI are compared against the type code in
    ''' element_aux.assign. There they select the branch that borrows material, section and load
    ''' from the previous element record.
    ''' </summary>
    Public Const BEN_AUXI As Integer = 1
    Public Const RIG_AUXI As Integer = 2
    Public Const EXP_AUXI As Integer = 3
    Public Const RES_AUXI As Integer = 4
    Public Const DISP_AUXI As Integer = 5
    Public Const FOR_AUXI As Integer = 6
    Public Const UNI_AUXI As Integer = 7
    Public Const WIND_AUXI As Integer = 8
    Public Const ELEM_AUXI As Integer = 9
    Public Const ALL_AUXI As Integer = 10
    Public Const INT_AUXI As Integer = 11
    Public Const NODE_AUXI As Integer = 12
    Public Const REDU_AUXI As Integer = 13
    ''' <summary>
    ''' Plain x/y/z triple used for the offset arrays. xyz below is the type used for coordinates,
    ''' deltas and unit vectors in the geometry helpers.
    ''' </summary>
    Structure direction
        Public x As Double
        Public y As Double
        Public z As Double
    End Structure
    Structure xyz
        Public x As Double
        Public y As Double
        Public z As Double
    End Structure
    Structure node_name_aux
        Public from_name As String
        Public to_name As String
    End Structure
    ''' <summary>
    ''' One element record of the ELEMENTS block: end nodes and deltas, section sizes, nine
    ''' temperature and pressure slots, material values, and 1-based pointers into the auxiliary
    ''' record arrays (0 = none). write_element_block names each field explicitly, so the file
    ''' layout is set there, not by the order of the fields here.
    ''' </summary>
    Structure element_aux
        Public from_node As Double
        Public to_node As Double
        Public dx As Double
        Public dy As Double
        Public dz As Double
        Public OD As Double
        Public wall_thk As Double
        Public ins_thk As Double
        Public ca As Double
        ''' <summary>
        ''' One temperature and one pressure per thermal case. Slots beyond General.Numtloads stay
        ''' 0, except t4 and p4 for sustained-load elements, which assign fills when fewer than four
        ''' cases exist.
        ''' </summary>
        Public t1 As Double
        Public t2 As Double
        Public t3 As Double
        Public t4 As Double
        Public t5 As Double
        Public t6 As Double
        Public t7 As Double
        Public t8 As Double
        Public t9 As Double
        Public p1 As Double
        Public p2 As Double
        Public p3 As Double
        Public p4 As Double
        Public p5 As Double
        Public p6 As Double
        Public p7 As Double
        Public p8 As Double
        Public p9 As Double
        Public elastic_modulus As Double
        Public poisson_ratio As Double
        Public pipe_density As Double
        Public ins_den As Double
        Public fluid_density As Double
        Public plus_mill_toll As Double
        Public minus_mill_toll As Double
        Public seam_weld As Double
        Public hydro_pressure As Double
        ''' <summary>
        ''' Set by the owning class when it appends a record of that kind. The value is an index
        ''' into the matching array; for example, bend_pointer 3 refers to cii_bend(3).
        ''' </summary>
        Public bend_pointer As Integer
        Public Rigid_pointer As Integer
        Public Exp_jt_pointer As Integer
        Public restraint_pointer As Integer
        Public displ_pointer As Integer
        Public for_mom_pointer As Integer
        Public wind_pointer As Integer
        Public seismic_pointer As Integer
        Public element_off_pointer As Integer
        Public allowable_pointer As Integer
        Public intersection_pointer As Integer
        Public node_name_pointer As Integer
        Public reducer_pointer As Integer
        ''' <summary>
        ''' Holds the type code passed to assign, which can differ from the source element's own
        ''' etype. JPIPE enters the first pass as PIPE, and joint-with-flange enters as ETYPE_BEND.
        ''' strcat_material tests this field for CUT_PIPE.
        ''' </summary>
        Public element_type As Integer
        Public mat_desc As String
        ''' <summary>
        ''' Index of the source element in General.ModFile.element. assign_flange_cmass and
        ''' strcat_material use it to get back to the source data.
        ''' </summary>
        Public kp_element_index As Integer

        ''' <summary>
        ''' Source material, section and load names, kept so that a following NODE_AUXI, REDU_AUXI,
        ''' elastic-joint or vessel record can reuse them (see assign).
        ''' </summary>
        Public mname, sname, lname As String
        ''' <summary>
        ''' Maps a source node number into the numbering written to the file. 10001–19999 pass
        ''' through. 30001–39999 become (no Mod 10000) + 20000. 20001–29999 and 40001–49999 become
        ''' no Mod 20000. Anything else, including the exact values 10000, 20000, 30000 and 40000
        ''' and anything from 50000 up, is returned unchanged. Examples: 35010 → 25010, 25010 →
        ''' 5010, 45010 → 5010, 15010 → 15010. And binds tighter than Or, so the third test reads as
        ''' two separate ranges.
        ''' </summary>
        Function find_node_number(ByVal no As Integer)
            If no > 10000 And no < 20000 Then
                Return no
            ElseIf no > 30000 And no < 40000 Then
                Return no Mod 10000 + 20000
            ElseIf no > 20000 And no < 30000 Or no > 40000 And no < 50000 Then
                Return no Mod 20000
            Else
                Return no
            End If
        End Function
        ''' <summary>
        ''' Linear search of General.ModFile.Mat(1..Nummats) by name. Under Option Compare Text the
        ''' string = ignores case. Returns the first match, or 0 when nothing matches; callers then
        ''' index slot 0 of the material array instead of failing.
        ''' </summary>
        Function mat_index(ByVal name As String) As Integer
            Dim i As Integer
            For i = 1 To General.Nummats Step 1
                If General.ModFile.Mat(i).Name = name Then
                    Return i
                End If
            Next i
            Return 0
        End Function
        ''' <summary>
        ''' Same first-match, case-insensitive search as mat_index, over
        ''' General.ModFile.section(1..Numsections); returns 0 when nothing matches.
        ''' </summary>
        Function section_index(ByVal name As String) As Integer
            Dim i As Integer
            For i = 1 To General.Numsections Step 1
                If General.ModFile.section(i).name = name Then
                    Return i
                End If
            Next i
            Return 0
        End Function
        ''' <summary>
        ''' Same search over General.ModFile.load(1..Numloads); returns 0 when nothing matches.
        ''' </summary>
        Function load_index(ByVal name As String) As Integer
            Dim i As Integer
            For i = 1 To General.Numloads Step 1
                If General.ModFile.load(i).name = name Then
                    Return i
                End If
            Next i
            Return 0
        End Function
        ''' <summary>
        ''' Largest of three values with a floor of 0: max_press starts at 0.0 and arr(0) is never
        ''' compared. Examples: (100, 150, 120) → 150; (-5, -2, -1) → 0. assign uses it to build p4
        ''' from the first three pressures.
        ''' </summary>
        Function max(ByVal p1 As Double, ByVal p2 As Double, ByVal p3 As Double) As Double
            Dim arr() As Double
            ReDim arr(3)
            arr(0) = 0.0
            arr(1) = p1
            arr(2) = p2
            arr(3) = p3
            Dim max_press As Double = 0.0
            Dim i As Integer
            For i = 1 To 3 Step 1
                If max_press < arr(i) Then
                    max_press = arr(i)
                End If
            Next i
            Return max_press
        End Function
        ''' <summary>
        ''' Walks source elements 1 through i and keeps the decoded pressure of the last
        ''' HYDROTEST_LOAD entry at or before i. A hydro-test entry therefore applies to every
        ''' element after it until the next one. Example: hydro entries at elements 4 (pressure A)
        ''' and 9 (pressure B): i = 7 gives A, i = 12 gives B, i = 3 gives the default 0.
        ''' </summary>
        Function get_hydro(ByVal i As Integer)
            Dim k As Integer
            Dim hydro As Double
            For k = 1 To i Step 1
                If General.ModFile.element(k).etype = HYDROTEST_LOAD Then
                    hydro = General.decode_pressure(General.ModFile.element(k).hydrotest_load.pressure)
                End If
            Next k
            Return hydro
        End Function
        ''' <summary>
        ''' Fills this record from source element i. etype decides where the material, section and
        ''' load names come from, and switches the reducer and elastic-joint handling; it is the
        ''' code the caller passes, not necessarily the element's own type. Callers reach this
        ''' through init_assign_element, which has already bumped numelt, so "previous record" below
        ''' means numelt - 1.
        ''' </summary>
        Function assign(ByVal i As Integer, ByVal etype As Integer)
            Dim cii_element As KPMod.Elements
            Dim cii_material As KPMod.Material
            Dim cii_section As KPMod.sections
            Dim cii_load As KPMod.Loads
            cii_element = General.ModFile.element(i)
            If etype = JPIPE Then
                cii_material = General.ModFile.Mat(mat_index(cii_element.jpipe.jmaterial))
                cii_section = General.ModFile.section(section_index(cii_element.jpipe.jsection))
                cii_load = General.ModFile.load(load_index(cii_element.jpipe.jload))
            ElseIf etype = KPMod.ETYPE_JOINT_W_FLANGE Then
                cii_material = General.ModFile.Mat(mat_index(cii_element.jbend.jmaterial))
                cii_section = General.ModFile.section(section_index(cii_element.jbend.jsection))
                cii_load = General.ModFile.load(load_index(cii_element.jbend.jload))
            ElseIf etype = NODE_AUXI Or etype = REDU_AUXI Or etype = KPMod.ETYPE_ELASTIC_JOINT Or etype = KPMod.ETYPE_CVESSEL Then
                cii_material = General.ModFile.Mat(mat_index(General.ciifile.cii_element(General.ciifile.numelt - 1).mname))
                cii_section = General.ModFile.section(section_index(General.ciifile.cii_element(General.ciifile.numelt - 1).sname))
                cii_load = General.ModFile.load(load_index(General.ciifile.cii_element(General.ciifile.numelt - 1).lname))

            Else
                cii_material = General.ModFile.Mat(mat_index(cii_element.material))
                cii_section = General.ModFile.section(section_index(cii_element.section))
                cii_load = General.ModFile.load(load_index(cii_element.load))
            End If

            ' End node numbers come from the nodes at the element's from (ixf) and to (ixn)
            ' indexes, passed through find_node_number. dx, dy and dz are to-minus-from
            ' coordinates, each decoded as a length. Example: from (0,0,0) to (120,0,-30) gives
            ' deltas 120, 0 and -30 before decoding. j is reused for the to-node index from here
            ' on.
            Dim j As Integer
            j = General.ModFile.element(i).ixf
            from_node = find_node_number(General.ModFile.node(j).number)
            j = General.ModFile.element(i).ixn
            to_node = find_node_number(General.ModFile.node(j).number)
            dx = decode_length(General.ModFile.node(j).x - General.ModFile.node(General.ModFile.element(i).ixf).x)
            dy = decode_length(General.ModFile.node(j).y - General.ModFile.node(General.ModFile.element(i).ixf).y)
            dz = decode_length(General.ModFile.node(j).z - General.ModFile.node(General.ModFile.element(i).ixf).z)
            ' Reducers take the near-end od1 and thk1 from the reducer data instead of the
            ' section; the far-end od2 and thk2 go to reducer_aux.
            If etype = KPMod.ETYPE_REDUCER Then
                OD = General.decode_dimension(General.ModFile.element(i).reducer.od1)
                wall_thk = General.decode_dimension(General.ModFile.element(i).reducer.thk1)
            Else
                OD = General.decode_dimension(cii_section.od)
                wall_thk = General.decode_dimension(cii_section.thk)
            End If
            ins_thk = General.decode_length(cii_section.insulation_thk)
            ca = General.decode_length(cii_section.corrosion_allowance)
            ' Elastic joints get the reference temperature in every active case instead of load
            ' temperatures. Case 1 is always set, case 2 needs Numtloads > 1, case 3 needs > 2,
            ' and cases 4 to 9 share the > 3 test. With four or more thermal loads, all nine slots
            ' are filled.
            If etype = KPMod.ETYPE_ELASTIC_JOINT Then
                t1 = General.decode_temp(General.Ref_Temp)
                If General.Numtloads > 1 Then t2 = General.decode_temp(General.Ref_Temp)
                If General.Numtloads > 2 Then t3 = General.decode_temp(General.Ref_Temp)
                If General.Numtloads > 3 Then t4 = General.decode_temp(General.Ref_Temp)
                If General.Numtloads > 3 Then t5 = General.decode_temp(General.Ref_Temp)
                If General.Numtloads > 3 Then t6 = General.decode_temp(General.Ref_Temp)
                If General.Numtloads > 3 Then t7 = General.decode_temp(General.Ref_Temp)
                If General.Numtloads > 3 Then t8 = General.decode_temp(General.Ref_Temp)
                If General.Numtloads > 3 Then t9 = General.decode_temp(General.Ref_Temp)
            Else
                ' A zero source temperature is skipped, so that slot stays a literal 0 instead of
                ' passing through decode_temp. The case-count limits match the elastic-joint
                ' branch above.
                If Not cii_load.t1 = 0 Then t1 = General.decode_temp(cii_load.t1)
                If Not cii_load.t2 = 0 And General.Numtloads > 1 Then t2 = General.decode_temp(cii_load.t2)
                If Not cii_load.t3 = 0 And General.Numtloads > 2 Then t3 = General.decode_temp(cii_load.t3)
                If Not cii_load.t4 = 0 And General.Numtloads > 3 Then t4 = General.decode_temp(cii_load.t4)
                If Not cii_load.t5 = 0 And General.Numtloads > 3 Then t5 = General.decode_temp(cii_load.t5)
                If Not cii_load.t6 = 0 And General.Numtloads > 3 Then t6 = General.decode_temp(cii_load.t6)
                If Not cii_load.t7 = 0 And General.Numtloads > 3 Then t7 = General.decode_temp(cii_load.t7)
                If Not cii_load.t8 = 0 And General.Numtloads > 3 Then t8 = General.decode_temp(cii_load.t8)
                If Not cii_load.t9 = 0 And General.Numtloads > 3 Then t9 = General.decode_temp(cii_load.t9)
            End If
            ' With fewer than four thermal loads, a sustained-load element still gets a fourth
            ' case. t4 is set to the reference temperature here, and further down p4 becomes the
            ' largest of p1..p3. Example: Numtloads = 2, p1 = 150, p2 = 200 → p4 = 200 (p3 stays
            ' 0).
            If General.Numtloads < 4 And cii_element.dtype = KPMod.DTYPE_SUSTAIN_LOAD Then
                t4 = General.decode_temp(General.Ref_Temp)
            End If


            ' Pressures at or below 0.001 count as absent and stay 0; the same case-count limits
            ' as for temperatures apply. CBool(x) is just x <> 0, which the > 0.001 test already
            ' implies.
            If CBool(cii_load.p1) And cii_load.p1 > 0.001 Then p1 = General.decode_pressure(cii_load.p1)
            If CBool(cii_load.p2) And cii_load.p2 > 0.001 And General.Numtloads > 1 Then p2 = General.decode_pressure(cii_load.p2)
            If CBool(cii_load.p3) And cii_load.p3 > 0.001 And General.Numtloads > 2 Then p3 = General.decode_pressure(cii_load.p3)
            If CBool(cii_load.p4) And cii_load.p4 > 0.001 And General.Numtloads > 3 Then p4 = General.decode_pressure(cii_load.p4)
            If CBool(cii_load.p5) And cii_load.p5 > 0.001 And General.Numtloads > 3 Then p5 = General.decode_pressure(cii_load.p5)
            If CBool(cii_load.p6) And cii_load.p6 > 0.001 And General.Numtloads > 3 Then p6 = General.decode_pressure(cii_load.p6)
            If CBool(cii_load.p7) And cii_load.p7 > 0.001 And General.Numtloads > 3 Then p7 = General.decode_pressure(cii_load.p7)
            If CBool(cii_load.p8) And cii_load.p8 > 0.001 And General.Numtloads > 3 Then p8 = General.decode_pressure(cii_load.p8)
            If CBool(cii_load.p9) And cii_load.p9 > 0.001 And General.Numtloads > 3 Then p9 = General.decode_pressure(cii_load.p9)

            If General.Numtloads < 4 And cii_element.dtype = KPMod.DTYPE_SUSTAIN_LOAD Then
                p4 = max(p1, p2, p3)
            End If

            poisson_ratio = cii_material.Nu
            pipe_density = General.decode_density(cii_material.Density)
            ins_den = decode_insulation_density(cii_section.insulation_density)
            ' Fluid density is the load's specific gravity times decode_density(0.03613). Example:
            ' specific gravity 1.2 writes 1.2 times that decoded base density.
            fluid_density = cii_load.specific_gravity * decode_density(0.03613)
            ' A section mill tolerance of -1 leaves plus_mill_toll at 0. Any other value is copied
            ' without unit decoding.
            If Not cii_section.mill_tolerance = -1 Then plus_mill_toll = cii_section.mill_tolerance
            element_type = etype
            mat_desc = cii_material.Desc
            kp_element_index = i

            ' Depends on the order of source elements, through get_hydro, and not on this
            ' element's own load.
            hydro_pressure = get_hydro(i)

            ' Stored after the lookups so that a later copy-from-previous record (the NODE_AUXI
            ' branch above) picks these names up.
            mname = cii_element.material
            sname = cii_element.section
            lname = cii_element.load
            ' With General.SubRigidContWt off, a rigid carries no insulation or fluid, so those
            ' three values are zeroed here. rigid_aux.assign matches this: it keeps the rigid's
            ' full weight and logs that nothing was deducted.
            If etype = KPMod.ETYPE_RIGID And Not General.SubRigidContWt Then
                Me.ins_thk = 0.0
                Me.ins_den = 0.0
                Me.fluid_density = 0.0
            End If
        End Function
    End Structure
    ''' <summary>
    ''' One BEND record: radius, flange type, three angle/node pairs, miter cut count, fitting
    ''' thickness and seam weld. assign takes angle2/node2 and angle3/node3 from the source's
    ''' intermediate points, and computes angle1/node1 for an extra near-end node.
    ''' </summary>
    Structure bend_aux
        Dim bend_radius As Double
        Dim type As Double
        Dim angle1 As Double
        Dim node1 As Double
        Dim angle2 As Double
        Dim node2 As Double
        Dim angle3 As Double
        Dim node3 As Double
        Dim m_cuts As Double
        Dim fit_thk As Double
        Dim seam_weld As Double
        ''' <summary>
        ''' Starting from angle, steps forward by 5.0 past an intermediate angle that lies within
        ''' [angle − 5, angle]. angle1 and angle2 here are parameters that shadow the fields;
        ''' callers pass the fields angle2 and angle3, and values below 0.001 are ignored. The
        ''' search stops at the first pass where the second angle does not collide. If stepping
        ''' passes max_angle − 5 first, it returns max_angle. Example: angle 5, angle1 5, angle2 0,
        ''' max 90 → bumped to 10, then returns 10. With max 8 the loop never runs and 8 is
        ''' returned.
        ''' </summary>
        Function get_angle_for_bend_node(ByVal angle As Double, ByVal angle1 As Double, ByVal angle2 As Double, ByVal max_angle As Double) As Double
            Dim state As Boolean
            state = True
            While angle <= max_angle - 5.0
                If angle - 5.0 <= angle1 And angle1 <= angle And angle1 >= 0.001 Then
                    angle = angle + 5.0
                End If
                If angle - 5.0 <= angle2 And angle2 <= angle And angle2 >= 0.001 Then
                    angle = angle + 5.0
                Else
                    state = False
                    Exit While
                End If
            End While
            If state = True Then
                Return max_angle
            Else
                Return angle
            End If
        End Function
        ''' <summary>
        ''' Fills the record from source element x. Every bend type starts its near-end angle at
        ''' decode_angle(5.0 * General.RPD), and get_angle_for_bend_node then moves it clear of
        ''' existing points. If the result equals the bend's full angle, the record is still
        ''' written, and a log line says the near-end node could not be made.
        ''' </summary>
        Function assign(ByVal x As Integer, ByVal bend_type As Integer)
            angle1 = General.decode_angle(5.0 * General.RPD)
            Select Case bend_type

                ' Joint-with-flange bends read the j-prefixed fields (jradius, jflanges, jthk) and
                ' number the near-end node node_number + 20000. Ordinary bends and miters use +
                ' 10000 instead. Example: node 40 gives 20040 here and 10040 for a bend.
                Case KPMod.ETYPE_JOINT_W_FLANGE
                    Dim cii_jbend As KPMod.jbends
                    Dim max_angle As Double
                    cii_jbend = General.ModFile.element(x).jbend
                    Me.bend_radius = General.decode_length(cii_jbend.jradius)
                    Me.type = cii_jbend.jflanges
                    Me.node2 = cii_jbend.node1
                    Me.angle2 = General.decode_angle(cii_jbend.angle1)
                    Me.node3 = cii_jbend.node2
                    Me.angle3 = General.decode_angle(cii_jbend.angle2)
                    Me.fit_thk = General.decode_length(cii_jbend.jthk)
                    Me.node1 = 20000 + General.ModFile.element(x).node_number
                    max_angle = General.decode_angle(cii_jbend.angle)
                    angle1 = get_angle_for_bend_node(angle1, angle2, angle3, max_angle)
                    If angle1 = max_angle Then
                        Dim msg As String
                        msg = "Not able to create the near end BEND NODE " + General.ModFile.element(x).node_number.ToString + "A"
                        General.ciifile.write_log(msg)
                    End If

                ' Miters set m_cuts to 3 for CLOSELY_SPACED and to 2 otherwise, and set seam_weld
                ' explicitly to 0.
                Case KPMod.ETYPE_MITER
                    Dim cii_miter As KPMod.miter_bends
                    cii_miter = General.ModFile.element(x).miter_bend
                    Me.bend_radius = General.decode_length(cii_miter.radius)
                    Me.type = cii_miter.flanges
                    Me.angle2 = General.decode_angle(cii_miter.angle1)
                    Me.node2 = cii_miter.node1
                    Me.angle3 = General.decode_angle(cii_miter.angle2)
                    Me.node3 = cii_miter.node2
                    Dim max_angle As Double
                    max_angle = General.decode_angle(cii_miter.angle)
                    angle1 = get_angle_for_bend_node(angle1, angle2, angle3, max_angle)
                    If angle1 = max_angle Then
                        Dim msg As String
                        msg = "Not able to create the near end BEND NODE " + General.ModFile.element(x).node_number.ToString + "A"
                        General.ciifile.write_log(msg)
                    End If

                    Me.node1 = General.ModFile.element(x).node_number + 10000
                    If General.ModFile.element(x).miter_bend.type = CLOSELY_SPACED Then
                        Me.m_cuts = 3.0
                    Else
                        Me.m_cuts = 2.0
                    End If
                    Me.fit_thk = General.decode_length(cii_miter.thickness)
                    Me.seam_weld = 0


                ' assign_element_block also passes ETYPE_BEND for joint-with-flange elements in
                ' its first pass. Those take the Else branch, which reads jbend.radius, flanges
                ' and thickness with a + 10000 near-end node. The second pass reaches the
                ' ETYPE_JOINT_W_FLANGE case above, with its j-prefixed fields and + 20000.
                Case KPMod.ETYPE_BEND
                    Dim max_angle As Double
                    If General.ModFile.element(x).etype = KPMod.ETYPE_BEND Then
                        Dim cii_bend As KPMod.Bends
                        cii_bend = General.ModFile.element(x).bend
                        Me.bend_radius = General.decode_length(cii_bend.radius)
                        Me.type = cii_bend.flanges
                        max_angle = General.decode_angle(cii_bend.angle)
                        Me.angle2 = General.decode_angle(cii_bend.angle1)
                        Me.node2 = cii_bend.node1
                        Me.angle3 = General.decode_angle(cii_bend.angle2)
                        Me.node3 = cii_bend.node2
                        angle1 = get_angle_for_bend_node(angle1, angle2, angle3, max_angle)
                        Me.node1 = General.ModFile.element(x).node_number + 10000
                        Me.fit_thk = General.decode_length(cii_bend.thickness)
                    Else
                        Dim cii_jbend As KPMod.jbends
                        cii_jbend = General.ModFile.element(x).jbend
                        Me.bend_radius = General.decode_length(cii_jbend.radius)
                        Me.type = cii_jbend.flanges
                        Me.node2 = cii_jbend.node1
                        Me.angle2 = General.decode_angle(cii_jbend.angle1)
                        Me.node3 = cii_jbend.node2
                        Me.angle3 = General.decode_angle(cii_jbend.angle2)
                        Me.fit_thk = General.decode_length(cii_jbend.thickness)
                        Me.node1 = 10000 + General.ModFile.element(x).node_number
                        max_angle = General.decode_angle(cii_jbend.angle)
                        angle1 = get_angle_for_bend_node(angle1, angle2, angle3, max_angle)
                    End If
                    If angle1 = max_angle Then
                        Dim msg As String
                        msg = "Not able to create the near end BEND NODE " + General.ModFile.element(x).node_number.ToString + "A"
                        General.ciifile.write_log(msg)
                    End If
            End Select
        End Function
        ''' <summary>
        ''' Prints two lines of 13-wide G13_6 fields. The first holds radius, type, angle1, node1,
        ''' angle2 and node2; the second holds angle3, node3, m_cuts, fit_thk and seam_weld.
        ''' </summary>
        Function write()
            General.ciifile.write(General.ciifile.G13_6(Me.bend_radius) + _
                        General.ciifile.G13_6(Me.type) + _
                        General.ciifile.G13_6(Me.angle1) + _
                        General.ciifile.G13_6(Me.node1) + _
                        General.ciifile.G13_6(Me.angle2) + _
                        General.ciifile.G13_6(Me.node2))
            General.ciifile.write(General.ciifile.G13_6(Me.angle3) + _
                        General.ciifile.G13_6(Me.node3) + _
                        General.ciifile.G13_6(Me.m_cuts) + _
                        General.ciifile.G13_6(Me.fit_thk) + _
                        General.ciifile.G13_6(Me.seam_weld))
        End Function
    End Structure
    ''' <summary>
    ''' One RIGID record holding a single weight; write prints it on one line.
    ''' </summary>
    Structure rigid_aux
        Dim weight As Double
        ''' <summary>
        ''' Euclidean distance between source nodes node1 and node2, which are array indexes, not
        ''' node numbers. Raw source units, no decoding.
        ''' </summary>
        Function dist(ByVal node1 As Integer, ByVal node2 As Integer) As Double
            Dim point1, point2 As KPMod.nodes
            point1.x = General.ModFile.node(node1).x
            point1.y = General.ModFile.node(node1).y
            point1.z = General.ModFile.node(node1).z
            point2.x = General.ModFile.node(node2).x
            point2.y = General.ModFile.node(node2).y
            point2.z = General.ModFile.node(node2).z
            dist = Math.Sqrt((point2.x - point1.x) ^ 2 + (point2.y - point1.y) ^ 2 + (point2.z - point1.z) ^ 2)
        End Function
        ''' <summary>
        ''' Rigid elements take the decoded rigid weight. When General.SubRigidContWt is on and the
        ''' weight is nonzero, the decoded content and insulation weights are subtracted; a negative
        ''' result is clamped to 0 and logged. Valves take their weight unchanged. Other types, such
        ''' as vessels sent here by assign_element_block, keep weight 0. Examples: weight 100,
        ''' content 30, insulation 10 → 60; weight 20 with content 30 → -10 → 0.
        ''' </summary>
        Function assign(ByVal x As Integer, ByVal element As element_aux)
            If General.ModFile.element(x).etype = KPMod.ETYPE_RIGID Then
                Dim cii_rigid As KPMod.rigids
                cii_rigid = General.ModFile.element(x).rigid
                Dim contwt As Double
                contwt = General.decode_weight(cii_rigid.con_weight)
                Dim insweight As Double
                insweight = General.decode_weight(cii_rigid.ins_weight)
                Me.weight = General.decode_weight(cii_rigid.weight)
                ' Added for every rigid while the option is off. The node number makes each text
                ' distinct, so write_log keeps one line per rigid.
                If Not General.SubRigidContWt Then
                    Dim msg As String
                    msg = "Content weight and Insulation weight is not deducted from rigid element at node " + _
                    General.ModFile.element(x).node_number.ToString + " "
                    msg = msg + "as the value of the environmental variable SubRigidContWt is set to 'NO'"
                    General.ciifile.write_log(msg)
                End If
                If CBool(cii_rigid.weight) And General.SubRigidContWt Then
                    Me.weight = General.decode_weight(cii_rigid.weight) - contwt - insweight
                End If
                If Me.weight < 0 Then
                    Me.weight = 0
                    Dim msg As String
                    msg = "Calculated Rigid Weight after deducting Content Weight and Insulation weight turned out to be Negative at Node " + _
                    General.ModFile.element(x).node_number.ToString & ". "

                    msg = msg & "Hence transferred as 0. Check the Rigid Weight entered in CAEPIPE at this location."
                    General.ciifile.write_log(msg)
                End If
            ElseIf General.ModFile.element(x).etype = KPMod.ETYPE_VALVE Then
                Dim cii_valve As KPMod.valves
                cii_valve = General.ModFile.element(x).valve
                Me.weight = General.decode_weight(cii_valve.weight)
            End If
        End Function
        ''' <summary>
        ''' Weight for rigids created by assign_flange_cmass: the weight of the concentrated mass or
        ''' of the flange at source element x. Other data types leave weight unchanged.
        ''' </summary>
        Function assign_dtype(ByVal x As Integer, ByVal element As element_aux)
            If General.ModFile.element(x).dtype = KPMod.DTYPE_CMASS Then
                weight = General.decode_weight(General.ModFile.element(x).cmass.weight)
            ElseIf General.ModFile.element(x).dtype = KPMod.DTYPE_FLANGE Then
                weight = General.decode_weight(General.ModFile.element(x).flange.weight)
            End If
        End Function
        Function write()
            General.ciifile.write(General.ciifile.G13_6(weight))
        End Function
    End Structure
    ''' <summary>
    ''' One EXPJT record: axial, transverse, bending and torsional stiffness plus an effective
    ''' bellows diameter. write prints them in that order on one line.
    ''' </summary>
    Structure expansion_joint_aux
        Dim axial_stiffness As Double
        Dim transverse_stiffness As Double
        Dim bending_stiffness As Double
        Dim torsional_stiffness As Double
        Dim eff_inside_bellow_diameter As Double
        ''' <summary>
        ''' Fills the stiffnesses by joint kind. Rotational values pass through decode_rotstiff and
        ''' then decode_cii_rotstiff. Directions treated as rigid get
        ''' decode_stiffness(General.RIGID_Stiffness). eff_inside_bellow_diameter is set only for
        ''' bellows and stays 0 for the other kinds.
        ''' </summary>
        Function assign(ByVal x As Integer, ByVal etype As Integer)
            Select Case etype
                Case KPMod.ETYPE_BELLOW
                    Dim cii_bellow As KPMod.bellowss
                    cii_bellow = General.ModFile.element(x).bellow
                    Me.axial_stiffness = General.decode_stiffness(cii_bellow.axial_stiffness)
                    Me.transverse_stiffness = General.decode_stiffness(cii_bellow.lateral_stiffness)
                    Me.bending_stiffness = General.decode_cii_rotstiff(General.decode_rotstiff(cii_bellow.bending_stiffness))
                    Me.torsional_stiffness = General.decode_cii_rotstiff(General.decode_rotstiff(cii_bellow.torsional_stiffness))
                    ' Recovers the diameter from the thrust area with d = √(4A/π): the area is
                    ' decoded first, then the diameter is decoded as a length. Example: decoded
                    ' area 78.54 → √100.0 ≈ 10.0 before length decoding.
                    Me.eff_inside_bellow_diameter = General.decode_length(Math.Sqrt(General.decode_area(cii_bellow.thrust_area) * 4 / Math.PI))

                ' Hinge: axial, transverse and torsional are rigid; only bending comes from the
                ' hinge. Its direction is not carried, which assign_element_block logs.
                Case KPMod.ETYPE_HINGE
                    Dim cii_hinge As KPMod.hinges
                    cii_hinge = General.ModFile.element(x).hinge
                    Me.axial_stiffness = General.decode_stiffness(General.RIGID_Stiffness)
                    Me.transverse_stiffness = General.decode_stiffness(General.RIGID_Stiffness)
                    Me.torsional_stiffness = General.decode_stiffness(General.RIGID_Stiffness)
                    Me.bending_stiffness = General.decode_cii_rotstiff(General.decode_rotstiff(cii_hinge.stiffness))

                ' Ball joint: both translations are rigid; bending and torsion come from the joint
                ' data.
                Case KPMod.ETYPE_BALL_JOINT
                    Dim cii_ball As KPMod.balls
                    cii_ball = General.ModFile.element(x).ball
                    Me.axial_stiffness = General.decode_stiffness(General.RIGID_Stiffness)
                    Me.transverse_stiffness = General.decode_stiffness(General.RIGID_Stiffness)
                    Me.bending_stiffness = General.decode_cii_rotstiff(General.decode_rotstiff(cii_ball.bending_stiffness))
                    Me.torsional_stiffness = General.decode_cii_rotstiff(General.decode_rotstiff(cii_ball.torsional_stiffness))

                ' Elastic joint: the record has one transverse and one bending value, so the
                ' larger lateral term of each pair wins, compared on raw source values. Example:
                ' ky 500, kz 800 → transverse from kz; when kyy equals kzz, kzz is used.
                Case KPMod.ETYPE_ELASTIC_JOINT
                    Dim cii_elastic As KPMod.elastics
                    cii_elastic = General.ModFile.element(x).elastic
                    Me.axial_stiffness = General.decode_stiffness(cii_elastic.kx)
                    If cii_elastic.ky > cii_elastic.kz Then
                        Me.transverse_stiffness = General.decode_stiffness(cii_elastic.ky)
                    Else
                        Me.transverse_stiffness = General.decode_stiffness(cii_elastic.kz)
                    End If
                    Me.torsional_stiffness = General.decode_cii_rotstiff(General.decode_rotstiff(cii_elastic.kxx))
                    If cii_elastic.kyy > cii_elastic.kzz Then
                        Me.bending_stiffness = General.decode_cii_rotstiff(General.decode_rotstiff(cii_elastic.kyy))
                    Else
                        Me.bending_stiffness = General.decode_cii_rotstiff(General.decode_rotstiff(cii_elastic.kzz))
                    End If

            End Select
        End Function
        Function write()
            General.ciifile.write(General.ciifile.G13_6(Me.axial_stiffness) + _
                        General.ciifile.G13_6(Me.transverse_stiffness) + _
                        General.ciifile.G13_6(Me.bending_stiffness) + _
                        General.ciifile.G13_6(Me.torsional_stiffness) + _
                        General.ciifile.G13_6(Me.eff_inside_bellow_diameter))
        End Function
    End Structure
    ''' <summary>
    ''' One restraint slot: node, type code, stiffness, gap, friction, connecting node and a
    ''' direction x, y, z. assign chooses the type code from the source data type and the restype
    ''' text passed by allot_restraint. write prints six values, then the three direction values.
    ''' </summary>
    Structure restraint_data
        Dim node_number As Double
        Dim type As Double
        Dim stiffness As Double
        Dim gap As Double
        Dim friction As Double
        Dim connecting_node As Double
        Dim x As Double
        Dim y As Double
        Dim z As Double

        ''' <summary>
        ''' Same mapping as element_aux.find_node_number; the worked example is there.
        ''' </summary>
        Function find_node_number(ByVal no As Integer)
            If no > 10000 And no < 20000 Then
                Return no
            ElseIf no > 30000 And no < 40000 Then
                Return no Mod 10000 + 20000
            ElseIf no > 20000 And no < 30000 Or no > 40000 And no < 50000 Then
                Return no Mod 20000
            Else
                Return no
            End If
        End Function
        ''' <summary>
        ''' True when any source element with this node number is a BEAM. Callers then clear the
        ''' connecting node to 0, because beam elements are only logged, never written as element
        ''' records.
        ''' </summary>
        Function check_connected_node_is_beam(ByVal number As Integer) As Boolean
            Dim i As Integer
            For i = 1 To General.Numelements Step 1
                Dim cii_elt As KPMod.Elements
                cii_elt = General.ModFile.element(i)
                If cii_elt.node_number = number And cii_elt.etype = BEAM Then
                    Return True
                End If
            Next i
            Return False
        End Function
        ''' <summary>
        ''' i is the source element, restype the kind or direction chosen by
        ''' assign_restraint_details, cii_index the element record whose block holds this slot, and
        ''' cnode a connecting node number or 0. The source data type picks the branch, so the same
        ''' restype text can mean different things for anchors, restraints and guides.
        ''' </summary>
        Function assign(ByVal i As Integer, _
                    ByVal restype As String, _
                    ByVal cii_index As Integer, _
                    ByVal cnode As Integer)
            Dim kp_type As Integer
            kp_type = General.ModFile.element(i).dtype
            ' Every branch records the restraint's own node, so a slot that allot_restraint placed
            ' on an unrelated element's block still names the right node.
            node_number = find_node_number(General.ModFile.element(i).node_number)
            If kp_type = KPMod.DTYPE_ANCHOR Then
                Dim anchor As KPMod.Anchors
                Dim msg As String
                anchor = General.ModFile.element(i).anchor
                ' Anchor codes: ANC → 1 with rigid stiffness; X, Y, Z → 2, 3, 4 and RX, RY, RZ →
                ' 5, 6, 7. Each directional code takes that axis's own stiffness and sets a unit
                ' flag on the axis. A restype not listed leaves type and stiffness at 0.
                Select Case restype
                    Case "ANC"
                        Me.type = 1.0
                        Me.stiffness = decode_stiffness(RIGID_Stiffness)

                    Case "X"
                        Me.type = 2.0
                        Me.stiffness = decode_stiffness(anchor.kx)
                        Me.x = 1.0
                    Case "Y"
                        Me.type = 3.0
                        Me.stiffness = decode_stiffness(anchor.ky)
                        Me.y = 1.0
                    Case "Z"
                        Me.type = 4.0
                        Me.stiffness = decode_stiffness(anchor.kz)
                        Me.z = 1.0
                    Case "RX"
                        Me.type = 5.0
                        Me.stiffness = decode_rotstiff(anchor.kxx)
                        Me.x = 1.0
                    Case "RY"
                        Me.type = 6.0
                        Me.stiffness = decode_rotstiff(anchor.kyy)
                        Me.y = 1.0
                    Case "RZ"
                        Me.type = 7.0
                        Me.stiffness = decode_rotstiff(anchor.kzz)
                        Me.z = 1.0

                End Select
                ' A connecting node below 32000 is stored in the slot and also creates a
                ' displacement record on element cii_index against that node. A value of 32000 or
                ' more comes from get_available_node_number running out; it only adds a log line.
                If Not cnode = 0 Then
                    If cnode < 32000 Then
                        Me.connecting_node = cnode
                        General.ciifile.assign_displacement(cii_index, Me.connecting_node, i)
                    Else
                        msg = "Connecting node number is not available to fill DISPLACEMENT detail of ANCHOR at node " & _
                        General.ModFile.element(i).node_number
                        General.ciifile.write_log(msg)
                    End If
                End If

            ElseIf kp_type = RESTRAINT Then
                If restype = "X" Then
                    type = 2.0
                    Me.x = 1.0
                ElseIf restype = "Y" Then
                    type = 3.0
                    Me.y = 1.0
                Else
                    type = 4.0
                    Me.z = 1.0
                End If
                stiffness = decode_stiffness(RIGID_Stiffness)

            ElseIf kp_type = KPMod.DTYPE_SNUBBER Then
                Dim cii_snubber As KPMod.snubbers
                cii_snubber = General.ModFile.element(i).snubber
                type = 10.0
                Me.x = cii_snubber.xcomp
                Me.y = cii_snubber.ycomp
                Me.z = cii_snubber.zcomp
                Me.stiffness = decode_stiffness(cii_snubber.stiffness)

            ElseIf kp_type = KPMod.DTYPE_SKEWRES Then
                Dim cii_skewed_restraint As KPMod.skewed_restraints
                cii_skewed_restraint = General.ModFile.element(i).skewed_restraint
                If cii_skewed_restraint.rotational Then
                    type = 5.0
                    stiffness = decode_rotstiff(cii_skewed_restraint.stiffness)
                Else
                    type = 2.0
                    stiffness = decode_stiffness(cii_skewed_restraint.stiffness)
                End If
                Me.x = cii_skewed_restraint.xcomp
                Me.y = cii_skewed_restraint.ycomp
                Me.z = cii_skewed_restraint.zcomp
                Me.connecting_node = find_node_number(cii_skewed_restraint.connected_node)
                If check_connected_node_is_beam(Me.connecting_node) Then
                    Me.connecting_node = 0.0
                End If
            ElseIf kp_type = KPMod.DTYPE_GUIDE Then
                Dim cii_guide As KPMod.guides
                cii_guide = General.ModFile.element(i).guide
                ' restype "GUI" gives type 8 with no direction. Anything else is the "x,y,z" text
                ' built by assign_restraint_details, split at commas and parsed back into the
                ' direction, with type 2. Example: "0,-1,0" gives x 0, y -1, z 0.
                If restype = "GUI" Then
                    type = 8.0
                Else
                    type = 2.0
                    Dim axial As String()
                    axial = Split(restype, ",", , CompareMethod.Text)
                    Me.x = Convert.ToDouble(axial(0))
                    Me.y = Convert.ToDouble(axial(1))
                    Me.z = Convert.ToDouble(axial(2))
                End If
                Me.stiffness = decode_stiffness(General.ModFile.element(i).guide.stiffness)
                Me.connecting_node = find_node_number(cii_guide.connected_node)
                If check_connected_node_is_beam(Me.connecting_node) Then
                    Me.connecting_node = 0.0
                End If
                Me.friction = cii_guide.mu
                Me.gap = decode_length(cii_guide.gap)

            ElseIf kp_type = KPMod.DTYPE_DOFREECON Then
                If restype = "GUI" Then
                    type = 8.0
                Else
                    type = 2.0
                    Dim axial As String()
                    axial = Split(restype, ",", , CompareMethod.Text)
                    Me.x = Convert.ToDouble(axial(0))
                    Me.y = Convert.ToDouble(axial(1))
                    Me.z = Convert.ToDouble(axial(2))
                End If
                stiffness = decode_stiffness(RIGID_Stiffness)
                Me.connecting_node = cnode

            ElseIf kp_type = KPMod.DTYPE_HANGER Then
                Dim cii_hanger As KPMod.hangers
                cii_hanger = General.ModFile.element(i).hanger
                If restype = "+Y" Then
                    type = 14.0
                    Me.y = 1.0
                Else
                    type = 15.0
                    Me.z = 1.0
                End If
                Me.connecting_node = find_node_number(cii_hanger.connected_node)
                If check_connected_node_is_beam(Me.connecting_node) Then
                    Me.connecting_node = 0.0
                End If
                stiffness = decode_stiffness(RIGID_Stiffness)

            ElseIf kp_type = KPMod.DTYPE_LIMIT_STOP Then
                Select Case restype
                    Case "+"
                        Dim cii_limit_stop As KPMod.limit_stops
                        cii_limit_stop = General.ModFile.element(i).limit_stop
                        type = 13.0
                        Me.x = cii_limit_stop.xcomp
                        Me.y = cii_limit_stop.ycomp
                        Me.z = cii_limit_stop.zcomp
                        gap = decode_length(Math.Abs(cii_limit_stop.lower_limit))
                        friction = cii_limit_stop.mu
                        stiffness = decode_stiffness(cii_limit_stop.stiffness)
                        Me.connecting_node = find_node_number(cii_limit_stop.connected_node)
                        If check_connected_node_is_beam(Me.connecting_node) Then
                            Me.connecting_node = 0.0
                        End If

                    Case "-"
                        Dim cii_limit_stop As KPMod.limit_stops
                        cii_limit_stop = General.ModFile.element(i).limit_stop
                        type = 16.0
                        Me.x = -cii_limit_stop.xcomp
                        Me.y = -cii_limit_stop.ycomp
                        Me.z = -cii_limit_stop.zcomp
                        gap = decode_length(Math.Abs(cii_limit_stop.upper_limit))
                        friction = cii_limit_stop.mu
                        stiffness = decode_stiffness(cii_limit_stop.stiffness)
                        Me.connecting_node = find_node_number(cii_limit_stop.connected_node)
                        If check_connected_node_is_beam(Me.connecting_node) Then
                            Me.connecting_node = 0.0
                        End If
                    Case ""
                        Dim cii_limit_stop As KPMod.limit_stops
                        cii_limit_stop = General.ModFile.element(i).limit_stop
                        ' Equal upper and lower magnitudes give a two-way stop of type 3 with gap
                        ' upper_limit. An upper limit above 1.0E+29 with lower 0 gives type 13. A
                        ' lower magnitude of at least 1.0E+29 with upper ≥ 0 gives type 16 with
                        ' reversed direction. Anything else becomes type 2 with zero gap and is
                        ' logged. Examples: upper 2, lower -2 → type 3, gap 2; upper 1e30, lower 0
                        ' → type 13.
                        If cii_limit_stop.upper_limit = Math.Abs(cii_limit_stop.lower_limit) Then
                            type = 3.0
                            Me.x = Math.Abs(cii_limit_stop.xcomp)
                            Me.y = Math.Abs(cii_limit_stop.ycomp)
                            Me.z = Math.Abs(cii_limit_stop.zcomp)
                            gap = decode_length(cii_limit_stop.upper_limit)
                        ElseIf cii_limit_stop.upper_limit > 1.0E+29 And Math.Abs(cii_limit_stop.lower_limit) <= 0 Then
                            type = 13.0
                            Me.x = cii_limit_stop.xcomp
                            Me.y = cii_limit_stop.ycomp
                            Me.z = cii_limit_stop.zcomp
                            gap = decode_length(cii_limit_stop.lower_limit)
                        ElseIf cii_limit_stop.upper_limit >= 0.0 And Math.Abs(cii_limit_stop.lower_limit) >= 1.0E+29 Then
                            type = 16.0
                            Me.x = -cii_limit_stop.xcomp
                            Me.y = -cii_limit_stop.ycomp
                            Me.z = -cii_limit_stop.zcomp
                            gap = decode_length(cii_limit_stop.upper_limit)
                        Else
                            type = 2.0
                            gap = 0.0
                        End If
                        friction = cii_limit_stop.mu
                        stiffness = decode_stiffness(cii_limit_stop.stiffness)
                        Me.connecting_node = find_node_number(cii_limit_stop.connected_node)
                        If check_connected_node_is_beam(Me.connecting_node) Then
                            Me.connecting_node = 0.0
                        End If
                        If type = 2.0 Then
                            Dim msg As String
                            msg = "Upper Limit and Lower Limit of Limit Stop at node " & Me.node_number & " is not written in CAESAR II"
                            General.ciifile.write_log(msg)
                        End If
                End Select
            End If
        End Function
        ''' <summary>
        ''' Two lines per slot: node, type, stiffness, gap, friction and connecting node, then
        ''' direction x, y, z.
        ''' </summary>
        Function write()
            General.ciifile.write(General.ciifile.G13_6(Me.node_number) + _
                        General.ciifile.G13_6(Me.type) + _
                        General.ciifile.G13_6(Me.stiffness) + _
                        General.ciifile.G13_6(Me.gap) + _
                        General.ciifile.G13_6(Me.friction) + _
                        General.ciifile.G13_6(Me.connecting_node))
            General.ciifile.write(General.ciifile.G13_6(Me.x) + _
                        General.ciifile.G13_6(Me.y) + _
                        General.ciifile.G13_6(Me.z))
        End Function
    End Structure
    ''' <summary>
    ''' A block of restraint slots attached to one element record. Slots live at indexes
    ''' 1..no_filled, and allot_restraint never fills more than four.
    ''' </summary>
    Structure restraint_aux
        Dim restraint() As restraint_data
        Dim no_filled As Integer
        Function assign(ByVal x As Integer, _
                   ByVal index As Integer, _
                   ByVal restype As String, _
                   ByVal cii_index As Integer, _
                   ByVal cnode As Integer)
            restraint(index).assign(x, restype, cii_index, cnode)
        End Function
        ''' <summary>
        ''' Always prints exactly four slots. With fewer filled, the array is grown, keeping its
        ''' data, so indexes up to 4 exist; empty slots print as all-zero records. Example:
        ''' no_filled 2 → slots 3 and 4 print as zeros.
        ''' </summary>
        Function write()
            Dim k As Integer
            If no_filled < 4 Then
                ReDim Preserve Me.restraint(5)
            End If
            For k = 1 To 4 Step 1
                restraint(k).write()
            Next k
        End Function
    End Structure
    ''' <summary>
    ''' One hanger's design data for the hanger part of MISCEL_1. write_hanger_block reads these
    ''' fields directly and lays some of them out column by column across all hangers.
    ''' </summary>
    Structure hanger_aux
        Dim hanger_stiffness As Double
        Dim all_load_variation As Double
        Dim rigid_supp_disp_criteria As Double
        Dim allowed_space As Double
        Dim cold_load As Double
        Dim hot_load As Double
        Dim user_defined_operating_load As Double
        Dim maxi_all_travel_limit As Double
        Dim multiple_load_case_design As Integer
        Dim hanger_const_support_load As Double
        Dim node_number As Integer
        Dim hanger_table As Integer
        Dim anchor_node_1 As Integer
        Dim anchor_node_2 As Integer
        Dim dof_type1 As Integer
        Dim dof_type2 As Integer
        Dim no_hangers As Integer
        Dim short_spring As Integer
        Dim connected_to As Integer
        ''' <summary>
        ''' Opens hanger_types.mdb in the application directory through ADODB and reads the row
        ''' whose kp_hanger equals the source type. A nonzero second column is the table number,
        ''' returned plus hanger_design_option. A zero or missing row logs a message naming the
        ''' source type from the third column, and returns hanger_type plus hanger_design_option.
        ''' The connection is opened and closed on every call.
        ''' </summary>
        Function get_cii_hanger(ByVal type As Integer) As Integer
            Dim con As ADODB.Connection
            Dim result As ADODB.Recordset

            con = New ADODB.Connection
            result = New ADODB.Recordset
            Dim dbpath As String
            dbpath = Microsoft.VisualBasic.Compatibility.VB6.Support.GetPath() & "\" & "hanger_types.mdb"
            If con.State = 0 Then
                con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & (dbpath) & ";Persist Security Info=TRUE")
            End If
            Dim cmd_string As String
            cmd_string = "select * from hanger where kp_hanger=" & type

            result = con.Execute(cmd_string)
            Dim str As String
            ' BOF and EOF both false means at least one row; only the first row is read.
            If Not (result.BOF) And Not (result.EOF) Then
                If result.Fields(1).Value <> 0 Then
                    Dim table As Integer = result.Fields(1).Value
                    con.Close()
                    Return table + hanger_design_option
                Else
                    str = result.Fields(2).Value
                End If
            End If
            con.Close()
            str = "Hanger corresponding to CAEPIPE Hanger Type '" & str & "' is not available. Hence replaced with Default Hanger - " & General.s_default.Hanger.Text
            General.ciifile.write_log(str)
            Return hanger_type + hanger_design_option
        End Function
        Function check_connected_node_is_beam(ByVal number As Integer) As Boolean
            Dim i As Integer
            For i = 1 To General.Numelements Step 1
                Dim cii_elt As KPMod.Elements
                cii_elt = General.ModFile.element(i)
                If cii_elt.node_number = number And cii_elt.etype = BEAM Then
                    Return True
                End If
            Next i
            Return False
        End Function
        Function find_node_number(ByVal no As Integer)
            If no > 10000 And no < 20000 Then
                Return no
            ElseIf no > 30000 And no < 40000 Then
                Return no Mod 10000 + 20000
            ElseIf no > 20000 And no < 30000 Or no > 40000 And no < 50000 Then
                Return no Mod 20000
            Else
                Return no
            End If
        End Function
        ''' <summary>
        ''' Spring and variable hangers skip the table lookup; every other type that reaches here
        ''' gets a table number. Travel limit and allowed space default to 9999.99, but variable
        ''' hangers get a travel limit of decode_length(0.001). Springs take the spring rate and a
        ''' single load, stored in hot_load when load_type is nonzero and in cold_load otherwise.
        ''' </summary>
        Function assign(ByVal x As Integer)
            Dim cii_hanger As KPMod.hangers
            cii_hanger = General.ModFile.element(x).hanger
            all_load_variation = cii_hanger.load_variation
            If Not cii_hanger.type = KPMod.HGR_SPRING And Not cii_hanger.type = KPMod.HGR_VARIABLE Then
                hanger_table = get_cii_hanger(cii_hanger.type)
            End If
            node_number = find_node_number(General.ModFile.element(x).node_number)
            maxi_all_travel_limit = 9999.99
            allowed_space = 9999.99
            If cii_hanger.type = KPMod.HGR_VARIABLE Then
                maxi_all_travel_limit = General.decode_length(0.001)
            End If
            If cii_hanger.type = KPMod.HGR_SPRING Then
                hanger_stiffness = decode_stiffness(cii_hanger.spring_rate)
                short_spring = 1
                If Not cii_hanger.load_type = 0 Then
                    hot_load = General.decode_force(cii_hanger.load)
                Else
                    cold_load = General.decode_force(cii_hanger.load)
                End If
            End If
            no_hangers = cii_hanger.number_of
            ' The connected node is copied as a raw source number, not passed through
            ' find_node_number, and is cleared to 0 when it belongs to a beam.
            connected_to = cii_hanger.connected_node
            If check_connected_node_is_beam(connected_to) Then
                connected_to = 0
            End If
            ' short_spring ends at 1 for every spring hanger and for every hanger flagged
            ' short_range; otherwise it stays 0.
            If cii_hanger.short_range Then
                short_spring = 1
            End If
        End Function
    End Structure

    ''' <summary>
    ''' One DISPLMNT record: two nodes, each with nine rows (thermal cases) of six values. Rows and
    ''' columns are used from 1. The arrays are allocated 0..10 by 0..7, and row 0, row 10, column 0
    ''' and column 7 are not written.
    ''' </summary>
    Structure displmnt_aux
        Dim d_node1(,) As Double
        Dim d_node2(,) As Double
        Dim node_1 As Double
        Dim node_2 As Double
        ''' <summary>
        ''' Every entry starts at 9999.99, and only cases whose displ_tN flag is set overwrite it.
        ''' node_1 is the connecting node; node_2 stays 0 and its rows keep 9999.99.
        ''' </summary>
        Function assign(ByVal kp_index As Integer, ByVal connecting_node As Integer)
            ReDim d_node1(10, 7)
            ReDim d_node2(10, 7)
            Dim y As Integer
            Dim x As Integer
            For x = 1 To 9 Step 1
                For y = 1 To 6 Step 1
                    d_node1(x, y) = 9999.99
                    d_node2(x, y) = 9999.99
                Next y
            Next x

            ' The source is the anchor, or the nozzle data when the element is a nozzle. It is
            ' held As Object, so the same member names (displ_t1..displ_t9, displ) are resolved at
            ' run time for either type.
            Dim anchor As Object
            anchor = General.ModFile.element(kp_index).anchor
            If General.ModFile.element(kp_index).dtype = KPMod.DTYPE_NOZZLE Then
                anchor = General.ModFile.element(kp_index).Nozzle
            End If
            node_1 = connecting_node
            ' Case N reads displ(6·(N−1)+1) through displ(6·(N−1)+6). The first three values go
            ' through decode_length and the last three through decode_angle. A negative rotation
            ' is skipped, so that column keeps 9999.99. Example: case 2, column 5 reads displ(11).
            If anchor.displ_t1 Then
                For y = 1 To 6 Step 1
                    If y < 4 Then
                        d_node1(1, y) = General.decode_length(anchor.displ(y))
                    Else
                        If anchor.displ(y) >= 0 Then
                            d_node1(1, y) = General.decode_angle(anchor.displ(y))
                        End If
                    End If
                Next y
            End If
            If anchor.displ_t2 Then
                For y = 1 To 6 Step 1
                    If y < 4 Then
                        d_node1(2, y) = General.decode_length(anchor.displ(6 + y))
                    Else
                        If anchor.displ(6 + y) >= 0 Then
                            d_node1(2, y) = General.decode_angle(anchor.displ(6 + y))
                        End If
                    End If
                Next
            End If
            If anchor.displ_t3 Then
                For y = 1 To 6 Step 1
                    If y < 4 Then
                        d_node1(3, y) = General.decode_length(anchor.displ(12 + y))
                    Else
                        If anchor.displ(12 + y) >= 0 Then
                            d_node1(3, y) = General.decode_angle(anchor.displ(12 + y))
                        End If
                    End If
                Next
            End If
            If anchor.displ_t4 Then
                For y = 1 To 6 Step 1
                    If y < 4 Then
                        d_node1(4, y) = General.decode_length(anchor.displ(18 + y))
                    Else
                        If anchor.displ(18 + y) >= 0 Then
                            d_node1(4, y) = General.decode_angle(anchor.displ(18 + y))
                        End If
                    End If
                Next
            End If
            If anchor.displ_t5 Then
                For y = 1 To 6 Step 1
                    If y < 4 Then
                        d_node1(5, y) = General.decode_length(anchor.displ(24 + y))
                    Else
                        If anchor.displ(24 + y) >= 0 Then
                            d_node1(5, y) = General.decode_angle(anchor.displ(24 + y))
                        End If
                    End If
                Next
            End If
            If anchor.displ_t6 Then
                For y = 1 To 6 Step 1
                    If y < 4 Then
                        d_node1(6, y) = General.decode_length(anchor.displ(30 + y))
                    Else
                        If anchor.displ(30 + y) >= 0 Then
                            d_node1(6, y) = General.decode_angle(anchor.displ(30 + y))
                        End If
                    End If
                Next
            End If
            If anchor.displ_t7 Then
                For y = 1 To 6 Step 1
                    If y < 4 Then
                        d_node1(7, y) = General.decode_length(anchor.displ(36 + y))
                    Else
                        If anchor.displ(36 + y) >= 0 Then
                            d_node1(7, y) = General.decode_angle(anchor.displ(36 + y))
                        End If
                    End If
                Next
            End If
            If anchor.displ_t8 Then
                For y = 1 To 6 Step 1
                    If y < 4 Then
                        d_node1(8, y) = General.decode_length(anchor.displ(42 + y))
                    Else
                        If anchor.displ(42 + y) >= 0 Then
                            d_node1(8, y) = General.decode_angle(anchor.displ(42 + y))
                        End If
                    End If
                Next
            End If
            If anchor.displ_t9 Then
                For y = 1 To 6 Step 1
                    If y < 4 Then
                        d_node1(9, y) = General.decode_length(anchor.displ(48 + y))
                    Else
                        If anchor.displ(48 + y) >= 0 Then
                            d_node1(9, y) = General.decode_angle(anchor.displ(48 + y))
                        End If
                    End If
                Next
            End If

        End Function
        ''' <summary>
        ''' Prints node_1 on its own line and its nine six-value lines, then the same for node_2.
        ''' Both halves are printed even though assign fills only node_1.
        ''' </summary>
        Function write()
            Dim y As Integer
            General.ciifile.write(General.ciifile.G13_6(Me.node_1))
            For y = 1 To 9 Step 1
                General.ciifile.write(General.ciifile.G13_6(Me.d_node1(y, 1)) _
                            + General.ciifile.G13_6(Me.d_node1(y, 2)) _
                            + General.ciifile.G13_6(Me.d_node1(y, 3)) _
                            + General.ciifile.G13_6(Me.d_node1(y, 4)) _
                            + General.ciifile.G13_6(Me.d_node1(y, 5)) _
                            + General.ciifile.G13_6(Me.d_node1(y, 6)))
            Next y
            General.ciifile.write(General.ciifile.G13_6(Me.node_2))
            For y = 1 To 9 Step 1
                General.ciifile.write(General.ciifile.G13_6(Me.d_node2(y, 1)) _
                            + General.ciifile.G13_6(Me.d_node2(y, 2)) _
                            + General.ciifile.G13_6(Me.d_node2(y, 3)) _
                            + General.ciifile.G13_6(Me.d_node2(y, 4)) _
                            + General.ciifile.G13_6(Me.d_node2(y, 5)) _
                            + General.ciifile.G13_6(Me.d_node2(y, 6)))
            Next y
        End Function
    End Structure
    ''' <summary>
    ''' A node number with a force/moment table of nine cases by six components, allocated 0..10 by
    ''' 0..7 and used from index 1.
    ''' </summary>
    Structure f_vector_aux
        Dim node_number As Integer
        Dim for_mom(,) As Double
    End Structure
    Structure forcmnt_aux
        Dim f_vector_node1 As f_vector_aux
        Dim f_vector_node2 As f_vector_aux

        ''' <summary>
        ''' Fills only case 1 of node 1, with three decoded forces and three decoded moments of
        ''' source element i; node_number is the raw source number. The load case id only drives log
        ''' lines: 2–10 → "add to T(id−1)", 13–14 → "Seismic (id−11)", 15 → "Design case". Examples:
        ''' id 4 → T3, id 14 → Seismic 3.
        ''' </summary>
        Function assign(ByVal i As Integer)
            ReDim Me.f_vector_node1.for_mom(10, 7)
            ReDim Me.f_vector_node2.for_mom(10, 7)
            Dim k As Integer
            k = 1
            f_vector_node1.node_number = General.ModFile.element(i).node_number
            f_vector_node1.for_mom(k, 1) = General.decode_force(General.ModFile.element(i).force.fx)
            f_vector_node1.for_mom(k, 2) = General.decode_force(General.ModFile.element(i).force.fy)
            f_vector_node1.for_mom(k, 3) = General.decode_force(General.ModFile.element(i).force.fz)
            f_vector_node1.for_mom(k, 4) = General.decode_moment(General.ModFile.element(i).force.mx)
            f_vector_node1.for_mom(k, 5) = General.decode_moment(General.ModFile.element(i).force.my)
            f_vector_node1.for_mom(k, 6) = General.decode_moment(General.ModFile.element(i).force.mz)
            If General.ModFile.element(i).force.loadcase_id > 1 And General.ModFile.element(i).force.loadcase_id < 11 Then
                Dim msg As String
                msg = "Force & Moment at Node " + General.ModFile.element(i).node_number.ToString + " is to be added to T" + _
                        (General.ModFile.element(i).force.loadcase_id - 1).ToString
                General.ciifile.write_log(msg)
            End If
            If General.ModFile.element(i).force.loadcase_id > 12 And General.ModFile.element(i).force.loadcase_id < 15 Then
                Dim msg As String
                msg = "Force & Moment at Node " + General.ModFile.element(i).node_number.ToString + " is to be added to Seismic " + _
                        (General.ModFile.element(i).force.loadcase_id - 11).ToString
                General.ciifile.write_log(msg)
            End If
            If General.ModFile.element(i).force.loadcase_id = 15 Then
                Dim msg As String
                msg = "Force & Moment at Node " + General.ModFile.element(i).node_number.ToString + " is to be added to Design case"
                General.ciifile.write_log(msg)
            End If
        End Function
        ''' <summary>
        ''' Same layout as displmnt_aux.write: a node line and nine six-value lines for node 1, then
        ''' the same for node 2, which is all zeros.
        ''' </summary>
        Function write()
            Dim k As Integer

            General.ciifile.write(General.ciifile.G13_6(f_vector_node1.node_number))
            For k = 1 To 9 Step 1
                General.ciifile.write(General.ciifile.G13_6(f_vector_node1.for_mom(k, 1)) + _
                            General.ciifile.G13_6(f_vector_node1.for_mom(k, 2)) + _
                            General.ciifile.G13_6(f_vector_node1.for_mom(k, 3)) + _
                            General.ciifile.G13_6(f_vector_node1.for_mom(k, 4)) + _
                            General.ciifile.G13_6(f_vector_node1.for_mom(k, 5)) + _
                            General.ciifile.G13_6(f_vector_node1.for_mom(k, 6)))
            Next k
            General.ciifile.write(General.ciifile.G13_6(f_vector_node2.node_number))
            For k = 1 To 9 Step 1
                General.ciifile.write(General.ciifile.G13_6(f_vector_node2.for_mom(k, 1)) + _
                            General.ciifile.G13_6(f_vector_node2.for_mom(k, 2)) + _
                            General.ciifile.G13_6(f_vector_node2.for_mom(k, 3)) + _
                            General.ciifile.G13_6(f_vector_node2.for_mom(k, 4)) + _
                            General.ciifile.G13_6(f_vector_node2.for_mom(k, 5)) + _
                            General.ciifile.G13_6(f_vector_node2.for_mom(k, 6)))
            Next k
        End Function
    End Structure
    Structure u_vector_aux
        Dim ux As Double
        Dim uy As Double
        Dim uz As Double
    End Structure
    ''' <summary>
    ''' Three uniform-load vectors at indexes 1..3. assign sets only the diagonal: vector 1 x =
    ''' Xacc, vector 2 y = Yacc, vector 3 z = Zacc. The other six components print as 0.
    ''' </summary>
    Structure uniform_aux
        Dim vector() As u_vector_aux
        Function assign()
            ReDim vector(3)
            vector(1).ux = General.Xacc
            vector(2).uy = General.Yacc
            vector(3).uz = General.Zacc
        End Function
        ''' <summary>
        ''' Prints all nine components: vectors 1 and 2 on a six-value line, vector 3 on a
        ''' three-value line.
        ''' </summary>
        Function write()
            General.ciifile.write(General.ciifile.G13_6(vector(1).ux) + _
                        General.ciifile.G13_6(vector(1).uy) + _
                        General.ciifile.G13_6(vector(1).uz) + _
                        General.ciifile.G13_6(vector(2).ux) + _
                        General.ciifile.G13_6(vector(2).uy) + _
                        General.ciifile.G13_6(vector(2).uz))
            General.ciifile.write(General.ciifile.G13_6(vector(3).ux) + _
                        General.ciifile.G13_6(vector(3).uy) + _
                        General.ciifile.G13_6(vector(3).uz))
        End Function
    End Structure

    ''' <summary>
    ''' A WIND record. assign copies only General.Wind_Shape_Factor; entry type and the wave values
    ''' print as 0.
    ''' </summary>
    Structure wind_aux
        Dim entry_type As Double
        Dim shape_factor As Double
        Dim wave_added_mass_coeff As Double
        Dim wave_lift_coeff As Double
        Dim wave_marine_growth As Double
        Function assign()
            Me.shape_factor = General.Wind_Shape_Factor
        End Function
        Function write()
            General.ciifile.write(General.ciifile.G13_6(Me.entry_type) + _
                                  General.ciifile.G13_6(Me.shape_factor) + _
                                  General.ciifile.G13_6(Me.wave_added_mass_coeff) + _
                                  General.ciifile.G13_6(Me.wave_lift_coeff) + _
                                  General.ciifile.G13_6(Me.wave_marine_growth))
        End Function
    End Structure

    Structure offsets_aux
        Dim from_node_offset() As direction
        Dim to_node_offset() As direction
    End Structure
    ''' <summary>
    ''' assign sizes allowables to 0..57 and zeroes entries 1 through 56.
    ''' </summary>
    Structure allowabls_aux
        Dim allowables() As Double
        Function assign()
            ReDim allowables(57)
            Dim i As Integer
            For i = 1 To 56 Step 1
                allowables(i) = 0
            Next i
        End Function
    End Structure
    ''' <summary>
    ''' One intersection entry: node, type code, in-plane and out-of-plane SIF, weld and geometry
    ''' values, and TD_12, whose indexes 1..18 are printed as three rows of six.
    ''' </summary>
    Structure sif_tees
        Dim node_number As Double
        Dim type As Double
        Dim inplaneSIF As Double
        Dim outplaneSIF As Double
        Dim weld_id1 As Double
        Dim fillet As Double
        Dim pad_thk As Double
        Dim FTG_ro As Double
        Dim crotch As Double
        Dim weld_id2 As Double
        Dim B1 As Double
        Dim B2 As Double
        Dim TD_12() As Double
    End Structure
    ''' <summary>
    ''' A SIF&amp;TEES record with two entries. assign fills only intersection_1, so intersection_2
    ''' prints as zeros.
    ''' </summary>
    Structure sif_tees_aux
        Dim intersection_1 As sif_tees
        Dim intersection_2 As sif_tees
        ''' <summary>
        ''' Sets the type code from dtype and, for branch SIFs and welds, from their subtype.
        ''' Welding tee 3; reinforced tee 1, with pad thickness from value1; unreinforced 2;
        ''' sweepolet 4; weldolet 5; extruded 6; branch connection 17; threaded joint 11; butt weld
        ''' 7; tapered transition 10; fillet weld 12; concave fillet 13. User SIFs and flanges set
        ''' the two SIF values and leave type 0. An unlisted subtype leaves node and type at 0.
        ''' </summary>
        Function assign(ByVal i As Integer, ByVal dtype As Integer)
            ReDim intersection_1.TD_12(19)
            ReDim intersection_2.TD_12(19)
            Select Case dtype
                Case KPMod.DTYPE_BRANCH_SIF
                    Dim cii_branch_sif As KPMod.branch_sifs
                    cii_branch_sif = General.ModFile.element(i).branch_sif
                    Select Case cii_branch_sif.type
                        Case WELDING_TEE
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 3.0
                        Case REINFORCED_TEE
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 1.0
                            intersection_1.pad_thk = General.decode_length(cii_branch_sif.value1)
                        Case UNREINFORCED_TEE
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 2.0
                        Case WELDOLET
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 5.0
                        Case EXTRUDED_TEE
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 6.0
                        Case SWEEPOLET
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 4.0
                        Case BRANCH_CONNECTION
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 17.0
                    End Select
                ' THREADED_JOINT is matched as a data type alongside DTYPE_BRANCH_SIF and the
                ' others, with no subtype.
                Case THREADED_JOINT
                    intersection_1.node_number = General.ModFile.element(i).node_number
                    intersection_1.type = 11.0
                Case KPMod.DTYPE_WELD_DET
                    Dim cii_welds As KPMod.welds
                    cii_welds = General.ModFile.element(i).weld
                    Select Case cii_welds.type
                        Case BUTT_WELD
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 7.0
                        Case FILLET_WELD
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 12.0
                        Case TAPERED_TRANSITION
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 10.0
                        Case CONCAVE_FILLET_WELD
                            intersection_1.node_number = General.ModFile.element(i).node_number
                            intersection_1.type = 13.0
                    End Select
                Case KPMod.DTYPE_USER_SIF
                    Dim cii_user_sif As KPMod.user_sifs
                    cii_user_sif = General.ModFile.element(i).user_sif
                    intersection_1.node_number = General.ModFile.element(i).node_number
                    intersection_1.inplaneSIF = cii_user_sif.inplane
                    intersection_1.outplaneSIF = cii_user_sif.outplane
                ' Flanges use the same SIF for in-plane and out-of-plane, looked up by flange type
                ' in General.SIF.
                Case KPMod.DTYPE_FLANGE
                    intersection_1.node_number = General.ModFile.element(i).node_number
                    intersection_1.inplaneSIF = General.SIF(General.ModFile.element(i).flange.type)
                    intersection_1.outplaneSIF = General.SIF(General.ModFile.element(i).flange.type)
            End Select
        End Function
        ''' <summary>
        ''' Per entry: two six-value lines, then TD_12(1..6), TD_12(7..12) and TD_12(13..18). The k
        ''' = 1, 7, 13 test makes the 18-step loop print one row per group of six.
        ''' </summary>
        Function write()
            Dim k As Integer
            General.ciifile.write(General.ciifile.G13_6(intersection_1.node_number) + _
                        General.ciifile.G13_6(intersection_1.type) + _
                        General.ciifile.G13_6(intersection_1.inplaneSIF) + _
                        General.ciifile.G13_6(intersection_1.outplaneSIF) + _
                        General.ciifile.G13_6(intersection_1.weld_id1) + _
                        General.ciifile.G13_6(intersection_1.fillet))
            General.ciifile.write(General.ciifile.G13_6(intersection_1.pad_thk) + _
                        General.ciifile.G13_6(intersection_1.FTG_ro) + _
                        General.ciifile.G13_6(intersection_1.crotch) + _
                        General.ciifile.G13_6(intersection_1.weld_id2) + _
                        General.ciifile.G13_6(intersection_1.B1) + _
                        General.ciifile.G13_6(intersection_1.B2))
            For k = 1 To 18 Step 1
                If k = 1 Or k = 7 Or k = 13 Then
                    General.ciifile.write(General.ciifile.G13_6(intersection_1.TD_12(k)) + _
                                General.ciifile.G13_6(intersection_1.TD_12(k + 1)) + _
                                General.ciifile.G13_6(intersection_1.TD_12(k + 2)) + _
                                General.ciifile.G13_6(intersection_1.TD_12(k + 3)) + _
                                General.ciifile.G13_6(intersection_1.TD_12(k + 4)) + _
                                General.ciifile.G13_6(intersection_1.TD_12(k + 5)))
                End If
            Next k
            General.ciifile.write(General.ciifile.G13_6(intersection_2.node_number) + _
                        General.ciifile.G13_6(intersection_2.type) + _
                        General.ciifile.G13_6(intersection_2.inplaneSIF) + _
                        General.ciifile.G13_6(intersection_2.outplaneSIF) + _
                        General.ciifile.G13_6(intersection_2.weld_id1) + _
                        General.ciifile.G13_6(intersection_2.fillet))
            General.ciifile.write(General.ciifile.G13_6(intersection_2.pad_thk) + _
                        General.ciifile.G13_6(intersection_2.FTG_ro) + _
                        General.ciifile.G13_6(intersection_2.crotch) + _
                        General.ciifile.G13_6(intersection_2.weld_id2) + _
                        General.ciifile.G13_6(intersection_2.B1) + _
                        General.ciifile.G13_6(intersection_2.B2))
            For k = 1 To 18 Step 1
                If k = 1 Or k = 7 Or k = 13 Then
                    General.ciifile.write(General.ciifile.G13_6(intersection_2.TD_12(k)) + _
                                General.ciifile.G13_6(intersection_2.TD_12(k + 1)) + _
                                General.ciifile.G13_6(intersection_2.TD_12(k + 2)) + _
                                General.ciifile.G13_6(intersection_2.TD_12(k + 3)) + _
                                General.ciifile.G13_6(intersection_2.TD_12(k + 4)) + _
                                General.ciifile.G13_6(intersection_2.TD_12(k + 5)))
                End If
            Next k
        End Function
    End Structure
    ''' <summary>
    ''' Far-end data of a reducer: diameter, thickness and cone angle. r1 and r2 are never assigned
    ''' here and print as 0.
    ''' </summary>
    Structure reducer_aux
        Dim diameter As Double
        Dim thickness As Double
        Dim alpha_angle As Double
        Dim r1 As Double
        Dim r2 As Double
        ''' <summary>
        ''' Fills od2, thk2 and the cone angle only when write_od_thk is True (see
        ''' is_od2_thk2_necessary); otherwise all values stay 0.
        ''' </summary>
        Function assign(ByVal x As Integer, ByVal write_od_thk As Boolean)
            Dim cii_reducer As KPMod.reducers
            cii_reducer = General.ModFile.element(x).reducer
            If write_od_thk Then
                diameter = General.decode_dimension(cii_reducer.od2)
                thickness = General.decode_dimension(cii_reducer.thk2)
                alpha_angle = General.decode_angle(cii_reducer.cone_angle)
            End If
        End Function
        Function write()
            ' One line: diameter, thickness, cone angle, r1, r2.
            General.ciifile.write(General.ciifile.G13_6(Me.diameter) + General.ciifile.G13_6(Me.thickness) + General.ciifile.G13_6(Me.alpha_angle) + General.ciifile.G13_6(Me.r1) + General.ciifile.G13_6(Me.r2))

        End Function

    End Structure
    ''' <summary>
    ''' One nozzle record in one of three layouts, tagged by Nozzle_type: "PD5500" for spherical
    ''' vessels, "WRC_297" for other vessels that are not flat-bottom, and "API_650" for flat-bottom
    ''' ones. write chooses the layout from the tag.
    ''' </summary>
    Structure nozzle_aux
        Dim Nozzle_node_number As Integer
        Dim Vessel_node_number As Integer

        Dim type_indicator As Double
        Dim Nozzle_od As Double
        Dim nozzle_wall_thk As Double
        Dim Vessel_od As Double
        Dim vessel_wall_thk As Double
        Dim Vessel_reinforcing_pad_thk As Double
        Dim spare As Double
        Dim dist_to_stiff As Double
        Dim dist_to_opp_stiff As Double
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim vessel_temp As Double
        Dim vessel_mat As Integer
        Dim reinforcing_on As Integer
        Dim height_of_nozz_cline As Double
        Dim Height_of_tank As Double
        Dim specific_gravity As Double
        Dim thermal_coeff As Double
        Dim delta_temp As Double
        Dim elastic_modulus As Double
        Dim Nozzle_type As String
        Dim not_used As Double
        Dim vessel_type As Integer
        ''' <summary>
        ''' Spherical is tested first, so a nozzle flagged both spherical and flat-bottom gets the
        ''' "PD5500" layout. Spherical: type 2, vessel_type 1, no pad, both stiffener distances
        ''' 9999.99. Other non-flat: type -1.0101, with pad thickness and stiffener distances from
        ''' l1 and l2. Flat-bottom: type 1, with l1 as nozzle centreline height and a decoded
        ''' modulus. Vessel_node_number is not set here.
        ''' </summary>
        Function assign(ByVal x As Integer)
            Dim cii_nozzle As KPMod.nozzles
            cii_nozzle = General.ModFile.element(x).Nozzle
            If cii_nozzle.spherical Then
                Nozzle_node_number = General.ModFile.element(x).node_number
                type_indicator = 2
                vessel_type = 1
                Nozzle_od = decode_dimension(cii_nozzle.nozzle_od)
                nozzle_wall_thk = decode_dimension(cii_nozzle.nozzle_thk)
                Vessel_od = decode_dimension(cii_nozzle.vessel_od)
                vessel_wall_thk = decode_dimension(cii_nozzle.vessel_thk)
                Vessel_reinforcing_pad_thk = 0.0
                dist_to_stiff = 9999.99
                dist_to_opp_stiff = 9999.99
                Me.x = cii_nozzle.vXcomp
                y = cii_nozzle.vYcomp
                z = cii_nozzle.vZcomp
                Nozzle_type = "PD5500"
            ElseIf Not cii_nozzle.flat_bottom Then
                Nozzle_node_number = General.ModFile.element(x).node_number
                type_indicator = -1.0101
                Nozzle_od = General.decode_dimension(cii_nozzle.nozzle_od)
                nozzle_wall_thk = General.decode_dimension(cii_nozzle.nozzle_thk)
                Vessel_od = General.decode_dimension(cii_nozzle.vessel_od)
                vessel_wall_thk = General.decode_dimension(cii_nozzle.vessel_thk)
                Vessel_reinforcing_pad_thk = General.decode_length(cii_nozzle.reinforcing_pad)
                dist_to_stiff = General.decode_length(cii_nozzle.l1)
                dist_to_opp_stiff = General.decode_length(cii_nozzle.l2)
                Me.x = cii_nozzle.vXcomp
                y = cii_nozzle.vYcomp
                z = cii_nozzle.vZcomp
                Nozzle_type = "WRC_297"
            Else
                Nozzle_node_number = General.ModFile.element(x).node_number
                type_indicator = 1
                Nozzle_od = General.decode_dimension(cii_nozzle.nozzle_od)
                nozzle_wall_thk = General.decode_dimension(cii_nozzle.nozzle_thk)
                Vessel_od = General.decode_dimension(cii_nozzle.vessel_od)
                vessel_wall_thk = General.decode_dimension(cii_nozzle.vessel_thk)
                ' reinforcing_pad is numeric (the middle branch decodes it as a length), so any
                ' nonzero value counts as a pad and gives reinforcing_on 2; zero gives 1.
                If cii_nozzle.reinforcing_pad Then
                    reinforcing_on = 2
                Else
                    reinforcing_on = 1
                End If
                height_of_nozz_cline = General.decode_length(cii_nozzle.l1)
                elastic_modulus = General.decode_modulus(cii_nozzle.e)
                Nozzle_type = "API_650"
            End If
        End Function
        ''' <summary>
        ''' Each layout prints lines of 6, 6 and 4 values. "PD5500" puts vessel_type in the fourth
        ''' column, omits nozzle wall thickness, and prints literal zeros in the spare and last two
        ''' slots. The other two layouts share the first line and differ in the second and third.
        ''' </summary>
        Function write()
            If Nozzle_type = "PD5500" Then
                General.ciifile.write(General.ciifile.G13_6(Nozzle_node_number) + _
                            General.ciifile.G13_6(Vessel_node_number) + _
                            General.ciifile.G13_6(type_indicator) + _
                            General.ciifile.G13_6(vessel_type) + _
                            General.ciifile.G13_6(Nozzle_od) + _
                            General.ciifile.G13_6(Vessel_od))
                General.ciifile.write(General.ciifile.G13_6(vessel_wall_thk) + _
                            General.ciifile.G13_6(Vessel_reinforcing_pad_thk) + _
                            General.ciifile.G13_6(0) + _
                            General.ciifile.G13_6(dist_to_stiff) + _
                            General.ciifile.G13_6(dist_to_opp_stiff) + _
                            General.ciifile.G13_6(x))
                General.ciifile.write(General.ciifile.G13_6(y) + _
                            General.ciifile.G13_6(z) + _
                            General.ciifile.G13_6(0) + _
                            General.ciifile.G13_6(0))
            Else
                General.ciifile.write(General.ciifile.G13_6(Nozzle_node_number) + _
                              General.ciifile.G13_6(Vessel_node_number) + _
                              General.ciifile.G13_6(type_indicator) + _
                              General.ciifile.G13_6(Nozzle_od) + _
                              General.ciifile.G13_6(nozzle_wall_thk) + _
                              General.ciifile.G13_6(Vessel_od))
                If Nozzle_type = "WRC_297" Then
                    General.ciifile.write(General.ciifile.G13_6(vessel_wall_thk) + _
                                          General.ciifile.G13_6(Vessel_reinforcing_pad_thk) + _
                                          General.ciifile.G13_6(spare) + _
                                          General.ciifile.G13_6(dist_to_stiff) + _
                                          General.ciifile.G13_6(dist_to_opp_stiff) + _
                                          General.ciifile.G13_6(x))

                    General.ciifile.write(General.ciifile.G13_6(y) + _
                                          General.ciifile.G13_6(z) + _
                                          General.ciifile.G13_6(vessel_temp) + _
                          General.ciifile.G13_6(vessel_mat))
                Else
                    General.ciifile.write(General.ciifile.G13_6(vessel_wall_thk) + _
                                                  General.ciifile.G13_6(spare) + _
                                                  General.ciifile.G13_6(reinforcing_on) + _
                                                  General.ciifile.G13_6(height_of_nozz_cline) + _
                                                  General.ciifile.G13_6(Height_of_tank) + _
                                                  General.ciifile.G13_6(not_used))
                    General.ciifile.write(General.ciifile.G13_6(specific_gravity) + _
                                          General.ciifile.G13_6(thermal_coeff) + _
                                          General.ciifile.G13_6(delta_temp) + _
                                          General.ciifile.G13_6(elastic_modulus))

                End If
            End If
        End Function
    End Structure

    ''' <summary>
    ''' Record arrays, each indexed 1..count by its counter: cii_element by numelt, cii_bend by
    ''' numbend, cii_rigid by numrigid, cii_restraint by numrestraint, cii_nozzle by numnoz,
    ''' cii_hangers by nohgrs, and so on.
    ''' </summary>
    Public cii_element() As element_aux
    Public cii_bend() As bend_aux
    Public cii_rigid() As rigid_aux
    Public cii_exp_jt() As expansion_joint_aux
    Public cii_restraint() As restraint_aux
    Public cii_displacement() As displmnt_aux
    Public cii_force_moment() As forcmnt_aux
    Public cii_uniform() As uniform_aux
    Public cii_wind() As wind_aux
    Public cii_offset() As offsets_aux
    Public cii_allowable() As allowabls_aux
    Public cii_intersection() As sif_tees_aux
    Public cii_reducer() As reducer_aux
    Public restraint_index As Integer
    Public restraint_node() As Integer = New Integer(0) {}
    Public node_used() As Integer = New Integer(0) {}
    Public cii_nozzle() As nozzle_aux
    Public cii_hangers() As hanger_aux
    ''' <summary>
    ''' File number reserved with FreeFile when the object is built. write and write_header print to
    ''' it with PrintLine, so it must be open for output before any block writer runs.
    ''' </summary>
    Public f_num As Integer = FreeFile()
    ''' <summary>
    ''' Distinct log messages collected by write_log. It starts with one empty slot at index 0, and
    ''' write_error_log prints from index 1.
    ''' </summary>
    Public log_report() As String = New String(0) {}

    ''' <summary>
    ''' Returns the smallest number from 1 to 32000 not yet in numbers_available, and appends it, so
    ''' later calls cannot return it again. assign_node_numbers must run first so the array exists
    ''' and holds the model's nodes. When every number is taken, the For loop ends with i = 32001
    ''' and that is returned; callers compare against 32000. Example: nodes 1..10 and 20 in use →
    ''' 11, then 12.
    ''' </summary>
    Function get_available_node_number() As Integer
        Dim i As Integer
        For i = 1 To 32000 Step 1
            If Array.IndexOf(numbers_available, i) = -1 Then
                Dim c As Integer
                c = UBound(numbers_available) + 1
                ReDim Preserve numbers_available(c)
                numbers_available(c) = i
                Exit For
            End If
        Next i
        ' After Exit For, i is the number just reserved.
        Return i
    End Function
    ''' <summary>
    ''' Formats a number into a 13-character right-aligned field. Magnitudes from 0.09999995 up to
    ''' 99999.95 use fixed point with 5, 4, 3, 2 or 1 decimals as the value grows, plus four
    ''' trailing spaces; zero prints as 0.00000. Smaller nonzero values and anything from 99999.95
    ''' up use a 0.dddddd mantissa and a two-digit exponent. Examples: 12.5 → "12.5000    ", 0.05 →
    ''' "0.500000E-01", -250000 → "-0.250000E+06".
    ''' </summary>
    Public Function G13_6(ByVal x As Double) As String
        Dim res As String
        Dim xx As Double
        xx = Math.Abs(x)
        If xx > 0 And xx < 0.09999995 Then
            ' The ".000000E-00" pattern yields ".500000E-01", so a "0" is prefixed. For negatives
            ' the sign is stripped with Substring(1) and re-added as "-0", which keeps the
            ' mantissa form 0.dddddd.
            If (x > 0) Then
                res = ("0" + Format(x, ".000000E-00")).PadLeft(13)
            Else
                res = (("-0" + Format(x, ".000000E-00").Substring(1))).PadLeft(13)
            End If
        ElseIf xx = 0 Then
            res = (Format(x, "F5") + New String(" "c, 4)).PadLeft(13)
        ElseIf xx >= 0.09999995 And xx < 0.9999995 Then
            res = (Format(x, "F5") + New String(" "c, 4)).PadLeft(13)
        ElseIf xx >= 0.9999995 And xx < 9.99999995 Then
            res = (Format(x, "F5") + New String(" "c, 4)).PadLeft(13)
        ElseIf xx >= 9.999995 And xx < 99.99995 Then
            res = (Format(x, "F4") + New String(" "c, 4)).PadLeft(13)
        ElseIf xx >= 99.99995 And xx < 999.9995 Then
            res = (Format(x, "F3") + New String(" "c, 4)).PadLeft(13)
        ElseIf xx >= 999.9995 And xx < 9999.995 Then
            res = (Format(x, "F2") + New String(" "c, 4)).PadLeft(13)
        ElseIf xx >= 9999.995 And xx < 99999.95 Then
            res = (Format(x, "F1") + New String(" "c, 4)).PadLeft(13)
        ElseIf xx >= 99999.95 And xx < 999999.5 Or xx >= 999999.5 Then

            If x > 0 Then
                res = ("0" + Format(x, ".000000E+00")).PadLeft(13)
            Else
                res = (("-0" + Format(x, ".000000E+00").Substring(1))).PadLeft(13)
            End If

        End If
        Return res
    End Function
    ''' <summary>
    ''' Right-aligns a label in 10 characters; used for the PROJECT, CLIENT, ANALYST and NOTES
    ''' labels.
    ''' </summary>
    Public Function char_10(ByVal x As String) As String
        Return (x.PadLeft(10))
    End Function

    Public Function empty_string(ByVal x As Integer) As String
        Return (New String(" "c, x))
    End Function

    ''' <summary>
    ''' Every data line is indented by two spaces. Block headers from write_header start in column
    ''' 1.
    ''' </summary>
    Public Function write(ByVal x As String)
        PrintLine(Me.f_num, Me.empty_string(2) + x)
    End Function

    ''' <summary>
    ''' Right-aligns an integer in 13 characters. Double arguments, such as maximum_number_of_cases,
    ''' are converted to Integer on the way in.
    ''' </summary>
    Public Function i13(ByVal x As Integer) As String
        Return (x.ToString.PadLeft(13))
    End Function
    ''' <summary>
    ''' Three decimals ("F3"), right-aligned to 13 characters; used for node coordinates in the
    ''' COORDS block.
    ''' </summary>
    Public Function f13_4(ByVal x As Double) As String
        Return (Format(x, "F3").PadLeft(13))
    End Function

    Public Function write_header(ByVal x As String)
        PrintLine(Me.f_num, x)
    End Function
    ''' <summary>
    ''' Appends one element record built from source element i with the given type code. numelt is
    ''' incremented before the ReDim and the assign, so inside element_aux.assign the new record is
    ''' already counted. Callers read Me.numelt right after to attach bend, rigid and other
    ''' pointers.
    ''' </summary>
    Public Function init_assign_element(ByVal i As Integer, ByVal etype As Integer)
        Me.numelt = Me.numelt + 1
        ReDim Preserve Me.cii_element(Me.numelt)
        Me.cii_element(Me.numelt).assign(i, etype)
    End Function
    ''' <summary>
    ''' True when no source element starts (ixf) at the node number where element i ends (ixn). Any
    ''' element starting there makes it False, and the reducer's far-end values then stay 0. The
    ''' match is by node number, not node index.
    ''' </summary>
    Public Function is_od2_thk2_necessary(ByVal i As Integer) As Boolean
        Dim j As Integer
        Dim node_no As Object
        node_no = ModFile.node(ModFile.element(i).ixn).number
        Dim nn As Integer
        For j = 1 To Numelements Step 1
            nn = ModFile.node(ModFile.element(j).ixf).number
            If nn = node_no Then
                Return False
            End If
        Next j
        Return True
    End Function
    ''' <summary>
    ''' Two passes over the source elements. The first creates one record per transferable element,
    ''' plus a bend, rigid, expansion-joint or reducer record where the type needs one. Comments,
    ''' LOC, FROM markers and hydro-test entries are skipped; slips are created with a log line;
    ''' beams are only logged. The second pass appends another record for each JPIPE and
    ''' joint-with-flange element, so these come after every first-pass record.
    ''' </summary>
    Public Function assign_element_block()
        Dim i As Integer
        Dim et As Integer
        'For non-pipe elements
        For i = 1 To Numelements Step 1
            et = ModFile.element(i).etype
            If et = COMMENT Or _
                        et = LOC Or _
                        et = FROM Or _
                        et = HYDROTEST_LOAD Then
                Continue For
            ElseIf et = PIPE Then
                init_assign_element(i, PIPE)
            ElseIf et = JPIPE Then
                ' In the first pass JPIPE is built as PIPE, which reads the generic material,
                ' section and load names in element_aux.assign. The JPIPE code with its j-prefixed
                ' names is used only in the second pass.
                init_assign_element(i, PIPE)
            ElseIf et = KPMod.ETYPE_BEND Then
                init_assign_element(i, KPMod.ETYPE_BEND)
                Me.numbend = Me.numbend + 1
                Me.cii_element(Me.numelt).bend_pointer = Me.numbend
                ReDim Preserve Me.cii_bend(Me.numbend)
                Me.cii_bend(Me.numbend).assign(i, KPMod.ETYPE_BEND)
            ElseIf et = KPMod.ETYPE_JOINT_W_FLANGE Then
                ' Joint-with-flange elements enter the first pass as ETYPE_BEND, both for the
                ' element and for its bend record; bend_aux.assign then reads the jbend radius,
                ' flanges and thickness with a + 10000 near-end node.
                init_assign_element(i, KPMod.ETYPE_BEND)
                Me.numbend = Me.numbend + 1
                ' Reads General.ciifile.numbend rather than Me.numbend; the two agree when this
                ' object is General.ciifile.
                Me.cii_element(Me.numelt).bend_pointer = General.ciifile.numbend
                ReDim Preserve Me.cii_bend(Me.numbend)
                Me.cii_bend(Me.numbend).assign(i, KPMod.ETYPE_BEND)
            ElseIf et = KPMod.ETYPE_MITER Then
                init_assign_element(i, KPMod.ETYPE_MITER)
                Me.numbend = Me.numbend + 1
                Me.cii_element(Me.numelt).bend_pointer = General.ciifile.numbend
                ReDim Preserve Me.cii_bend(Me.numbend)
                Me.cii_bend(Me.numbend).assign(i, KPMod.ETYPE_MITER)
            ElseIf et = KPMod.ETYPE_VALVE Then
                init_assign_element(i, KPMod.ETYPE_VALVE)
                Me.numrigid = Me.numrigid + 1
                Me.cii_element(Me.numelt).Rigid_pointer = Me.numrigid
                ReDim Preserve Me.cii_rigid(Me.numrigid)
                Me.cii_rigid(Me.numrigid).assign(i, Me.cii_element(Me.numelt))
            ElseIf et = KPMod.ETYPE_RIGID Then
                init_assign_element(i, KPMod.ETYPE_RIGID)
                Me.numrigid = Me.numrigid + 1
                Me.cii_element(Me.numelt).Rigid_pointer = Me.numrigid
                ReDim Preserve Me.cii_rigid(Me.numrigid)
                Me.cii_rigid(Me.numrigid).assign(i, Me.cii_element(Me.numelt))
            ElseIf et = KPMod.ETYPE_BELLOW Then
                init_assign_element(i, KPMod.ETYPE_BELLOW)
                Me.numexpjt = Me.numexpjt + 1
                Me.cii_element(Me.numelt).Exp_jt_pointer = Me.numexpjt
                ReDim Preserve Me.cii_exp_jt(Me.numexpjt)
                Me.cii_exp_jt(Me.numexpjt).assign(i, KPMod.ETYPE_BELLOW)
            ElseIf et = KPMod.ETYPE_REDUCER Then
                init_assign_element(i, KPMod.ETYPE_REDUCER)
                Me.numred = Me.numred + 1
                Me.cii_element(Me.numelt).reducer_pointer = Me.numred
                ReDim Preserve Me.cii_reducer(Me.numred)
                Dim r As Boolean
                ' Far-end diameter and thickness are written only when no element starts at the
                ' reducer's end node.
                r = is_od2_thk2_necessary(i)
                Me.cii_reducer(Me.numred).assign(i, r)
            ElseIf et = SLIP Then
                init_assign_element(i, SLIP)
                Dim msg As String
                msg = "Friction Force, Friction Torque and Thrust Area for SLIP at node " + General.ModFile.element(i).node_number.ToString + " is not transferred"
                write_log(msg)
            ElseIf et = KPMod.ETYPE_BALL_JOINT Then
                init_assign_element(i, KPMod.ETYPE_BALL_JOINT)
                Me.numexpjt = Me.numexpjt + 1
                Me.cii_element(Me.numelt).Exp_jt_pointer = Me.numexpjt
                ReDim Preserve Me.cii_exp_jt(Me.numexpjt)
                Me.cii_exp_jt(Me.numexpjt).assign(i, KPMod.ETYPE_BALL_JOINT)
            ElseIf et = KPMod.ETYPE_HINGE Then
                init_assign_element(i, KPMod.ETYPE_HINGE)
                Me.numexpjt = Me.numexpjt + 1
                Me.cii_element(Me.numelt).Exp_jt_pointer = Me.numexpjt
                ReDim Preserve Me.cii_exp_jt(Me.numexpjt)
                Me.cii_exp_jt(Me.numexpjt).assign(i, KPMod.ETYPE_HINGE)
                Dim msg As String
                msg = "Hinge Direction for Hinge at Node " + General.ModFile.element(i).node_number.ToString + " is not set in CII Neutral File."
                write_log(msg)
            ElseIf et = KPMod.ETYPE_ELASTIC_JOINT Then
                init_assign_element(i, KPMod.ETYPE_ELASTIC_JOINT)
                Me.numexpjt = Me.numexpjt + 1
                Me.cii_element(Me.numelt).Exp_jt_pointer = Me.numexpjt
                ReDim Preserve Me.cii_exp_jt(Me.numexpjt)
                Me.cii_exp_jt(Me.numexpjt).assign(i, KPMod.ETYPE_ELASTIC_JOINT)
            ElseIf et = CUT_PIPE Then
                init_assign_element(i, CUT_PIPE)
            ElseIf et = KPMod.ETYPE_CVESSEL Then
                ' Vessels get a rigid record, but rigid_aux.assign sets no weight for this type,
                ' so it prints 0.
                init_assign_element(i, KPMod.ETYPE_CVESSEL)
                Me.numrigid = Me.numrigid + 1
                Me.cii_element(Me.numelt).Rigid_pointer = Me.numrigid
                ReDim Preserve Me.cii_rigid(Me.numrigid)
                Me.cii_rigid(Me.numrigid).assign(i, Me.cii_element(Me.numelt))
            ElseIf et = BEAM Then
                Dim msg As String
                msg = "Beam Element at node " + General.ModFile.element(i).node_number.ToString + " is not transferred"
                write_log(msg)
            End If
        Next i
        'For de-coupling of pipe, bend, reducer, valves & rigids 
        For i = 1 To Numelements Step 1
            et = ModFile.element(i).etype
            ' Second pass: each JPIPE and joint-with-flange element gets another record with its
            ' own type code. Joint-with-flange elements also get a second bend record, whose
            ' near-end node uses the + 20000 offset.
            If et = JPIPE Or et = KPMod.ETYPE_JOINT_W_FLANGE Then
                If et = JPIPE Then init_assign_element(i, JPIPE)
                If et = KPMod.ETYPE_JOINT_W_FLANGE Then
                    init_assign_element(i, KPMod.ETYPE_JOINT_W_FLANGE)
                    Me.numbend = Me.numbend + 1
                    Me.cii_element(Me.numelt).bend_pointer = General.ciifile.numbend
                    ReDim Preserve Me.cii_bend(Me.numbend)
                    Me.cii_bend(Me.numbend).assign(i, KPMod.ETYPE_JOINT_W_FLANGE)
                End If
            End If
        Next i

    End Function
    ''' <summary>
    ''' Finds the element record for source element x's node, using the from node for a beam. The
    ''' number is reduced by Mod 10000 when it lies between 10001 and 59999. The first record whose
    ''' from_node matches wins, otherwise the first whose to_node matches, otherwise 0. Example:
    ''' 15020 → 5020.
    ''' </summary>
    Public Function get_cii_element_index(ByVal x As Integer) As Integer
        Dim no As Integer
        Dim i As Integer
        no = ModFile.element(x).node_number
        If ModFile.element(x).etype = BEAM Then
            no = ModFile.node(ModFile.element(x).ixf).number
        End If
        If no > 10000 And no < 60000 Then
            no = no Mod 10000
        End If
        For i = 1 To Me.numelt Step 1
            If Me.cii_element(i).from_node = no Then
                Return i
            End If
        Next i

        For i = 1 To Me.numelt Step 1
            If Me.cii_element(i).to_node = no Then
                Return i
            End If
        Next i
        Return 0
    End Function

    Public Function find_node_number(ByVal no As Integer)
        If no > 10000 And no < 20000 Then
            Return no
        ElseIf no > 30000 And no < 40000 Then
            Return no Mod 10000 + 20000
        ElseIf no > 20000 And no < 30000 Or no > 40000 And no < 50000 Then
            Return no Mod 20000
        Else
            Return no
        End If
    End Function

    ''' <summary>
    ''' Returns a delta vector, not a coordinate. It points between the element's two nodes (ixf→ixn
    ''' when prev_element is True, reversed otherwise), scaled to their distance minus
    ''' decode_length(1 / 25.4). Example: ixf (0,0,0), ixn (100,0,0) with True gives (100 − s, 0,
    ''' 0), where s is that decoded length; False gives (−(100 − s), 0, 0).
    ''' </summary>
    Public Function compute_new_ordinate(ByVal kp_index As Integer, ByVal prev_element As Boolean) As xyz
        Dim from_xyz, to_xyz, diff As xyz
        Dim from_to_node As Integer
        If prev_element Then
            from_to_node = General.ModFile.element(kp_index).ixf
        Else
            from_to_node = General.ModFile.element(kp_index).ixn
        End If
        from_xyz.x = decode_length(General.ModFile.node(from_to_node).x)
        from_xyz.y = decode_length(General.ModFile.node(from_to_node).y)
        from_xyz.z = decode_length(General.ModFile.node(from_to_node).z)
        If prev_element Then
            from_to_node = General.ModFile.element(kp_index).ixn
        Else
            from_to_node = General.ModFile.element(kp_index).ixf
        End If
        to_xyz.x = decode_length(General.ModFile.node(from_to_node).x)
        to_xyz.y = decode_length(General.ModFile.node(from_to_node).y)
        to_xyz.z = decode_length(General.ModFile.node(from_to_node).z)
        diff = compute_direction_cosine(from_xyz, to_xyz)
        Dim distance As Double
        distance = compute_distance(from_xyz, to_xyz)
        distance = distance - decode_length(1 / 25.4)
        to_xyz.x = distance * diff.x
        to_xyz.y = distance * diff.y
        to_xyz.z = distance * diff.z

        Return to_xyz
    End Function
    ''' <summary>
    ''' Unit vector from element index's from node to its to node, built from decoded coordinates
    ''' and passed to the point overload.
    ''' </summary>
    Public Function compute_direction_cosine(ByVal index As Integer) As xyz
        Dim point1, point2 As xyz
        Dim jj As Integer
        jj = ModFile.element(index).ixf
        point1.x = decode_length(ModFile.node(jj).x)
        point1.y = decode_length(ModFile.node(jj).y)
        point1.z = decode_length(ModFile.node(jj).z)
        jj = ModFile.element(index).ixn
        point2.x = decode_length(ModFile.node(jj).x)
        point2.y = decode_length(ModFile.node(jj).y)
        point2.z = decode_length(ModFile.node(jj).z)
        Return Me.compute_direction_cosine(point1, point2)
    End Function


    ''' <summary>
    ''' Turns a concentrated mass or flange at a node into a short rigid. The element ending at the
    ''' node is shortened by the length s, a rigid of length s runs from the node to a new node e in
    ''' the same direction, and the element that started at the node now starts at e. Overall
    ''' geometry is unchanged. Example: 10→20 (dx 100) and 20→30 become 10→20 (dx 100 − s), rigid
    ''' 20→e (dx s), and e→30.
    ''' </summary>
    Public Function assign_flange_cmass(ByVal kp_index As Integer) As Boolean
        Dim j, k As Integer
        Dim p As Integer
        p = find_node_number(General.ModFile.element(kp_index).node_number)
        Dim ix, prev_index As Integer
        Dim cii_prev_index As Integer
        Dim e As Integer
        e = get_available_node_number()
        ' Returns False, so the caller logs the mass as not transferred, when no number is free,
        ' when no element ends at the node, or when that element is a bend, miter,
        ' joint-with-flange or JPIPE.
        If e > 32000 Then
            Dim msg As String
            msg = "Interface is not able to create a new node. All the nodes are assigned."
            write_log(msg)
            Return False
        End If
        ' The scan keeps the last match for each end, so when several records end or start at p,
        ' the later ones win.
        For ix = 1 To Me.numelt Step 1
            If Me.cii_element(ix).to_node = p Then
                prev_index = Me.cii_element(ix).kp_element_index
                cii_prev_index = ix
            End If
            If Me.cii_element(ix).from_node = p Then
                j = Me.cii_element(ix).kp_element_index
                k = ix
            End If
        Next ix
        If cii_prev_index = 0 Then
            Return False
        End If
        Dim etype As Integer
        etype = General.ModFile.element(prev_index).etype
        If Not etype = KPMod.ETYPE_BEND And Not etype = KPMod.ETYPE_MITER And Not etype = KPMod.ETYPE_JOINT_W_FLANGE And Not etype = JPIPE Then
            Dim xyz As xyz
            xyz = compute_new_ordinate(prev_index, True)
            Me.cii_element(cii_prev_index).dx = xyz.x
            Me.cii_element(cii_prev_index).dy = xyz.y
            Me.cii_element(cii_prev_index).dz = xyz.z

            xyz = compute_direction_cosine(prev_index)
            ' The rigid is built from the previous source element, inheriting its section and
            ' load, with insulation and fluid zeroed when General.SubRigidContWt is off. Its nodes
            ' and deltas are then overwritten.
            init_assign_element(prev_index, KPMod.ETYPE_RIGID)
            Me.cii_element(Me.numelt).from_node = p
            Me.cii_element(Me.numelt).to_node = e
            Me.cii_element(Me.numelt).dx = General.decode_length(1 / 25.4) * xyz.x
            Me.cii_element(Me.numelt).dy = General.decode_length(1 / 25.4) * xyz.y
            Me.cii_element(Me.numelt).dz = General.decode_length(1 / 25.4) * xyz.z
            Me.numrigid = Me.numrigid + 1
            Me.cii_element(Me.numelt).Rigid_pointer = Me.numrigid
            ReDim Preserve Me.cii_rigid(Me.numrigid)
            Me.cii_rigid(Me.numrigid).assign_dtype(kp_index, Me.cii_element(Me.numelt))
            ' k stays 0 when no record starts at p, and then nothing is re-linked to e.
            If k Then Me.cii_element(k).from_node = e
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Attaches node data to element records. SIF, weld, user-SIF and threaded-joint entries become
    ''' SIF&amp;TEES records; forces become FORCMNT records; masses and flanges become rigids via
    ''' assign_flange_cmass; nozzles and non-rigid hangers go to the MISCEL_1 data. Guides, limit
    ''' stops, snubbers and free-DOF connections are skipped here and handled by assign_restraint.
    ''' Where no element matches the node, a log line is written instead of the record.
    ''' </summary>
    Public Function assign_data_block()
        Dim i As Integer
        Dim y As Integer
        For i = 1 To Numelements Step 1
            Dim rno As Integer
            Dim k As Integer
            rno = ModFile.element(i).node_number
            y = ModFile.element(i).dtype
            If y = KPMod.DTYPE_GUIDE Then
                Continue For
            ElseIf y = KPMod.DTYPE_LIMIT_STOP Then
                Continue For
            ElseIf y = KPMod.DTYPE_SNUBBER Then
                Continue For
            ElseIf y = TIME_VARYING_LOAD Then
                Continue For
            ElseIf y = KPMod.DTYPE_BRANCH_SIF Then
                k = get_cii_element_index(i)
                If Not k = 0 Then
                    Me.numintersection = Me.numintersection + 1
                    ReDim Preserve Me.cii_intersection(Me.numintersection)
                    Me.cii_element(k).intersection_pointer = Me.numintersection
                    Me.cii_intersection(Me.numintersection).assign(i, y)
                Else
                    Dim msg As String
                    msg = "Branch SIF at node " + rno.ToString + " is not written to CII."
                    write_log(msg)
                End If
            ElseIf y = KPMod.DTYPE_WELD_DET Then
                k = get_cii_element_index(i)
                If Not k = 0 Then
                    Me.numintersection = Me.numintersection + 1
                    ReDim Preserve Me.cii_intersection(Me.numintersection)
                    Me.cii_element(k).intersection_pointer = Me.numintersection
                    Me.cii_intersection(Me.numintersection).assign(i, y)
                Else
                    Dim msg As String
                    msg = "Weld Details at node " + rno.ToString + " is not written to CII."
                    write_log(msg)
                End If
            ElseIf y = KPMod.DTYPE_USER_SIF Then
                k = get_cii_element_index(i)
                If Not k = 0 Then
                    Me.numintersection = Me.numintersection + 1
                    ReDim Preserve Me.cii_intersection(Me.numintersection)
                    Me.cii_element(k).intersection_pointer = Me.numintersection
                    Me.cii_intersection(Me.numintersection).assign(i, y)
                Else
                    Dim msg As String
                    msg = "USER_SIF at node " + rno.ToString + " is not written to CII."
                    write_log(msg)
                End If
            ElseIf y = THREADED_JOINT Then
                k = get_cii_element_index(i)
                If Not k = 0 Then
                    Me.numintersection = Me.numintersection + 1
                    ReDim Preserve Me.cii_intersection(Me.numintersection)
                    Me.cii_element(k).intersection_pointer = Me.numintersection
                    Me.cii_intersection(Me.numintersection).assign(i, y)
                Else
                    Dim msg As String
                    msg = "Threaded Joint detail at node " + rno.ToString + " is not written to CII."
                    write_log(msg)
                End If
            ElseIf y = KPMod.DTYPE_CMASS Then
                If Not assign_flange_cmass(i) Then
                    Dim cii_cmass As KPMod.cmasses
                    cii_cmass = ModFile.element(i).cmass
                    Dim msg As String
                    msg = "CMASS at Node " + rno.ToString + " with mass " + Format(decode_weight(cii_cmass.weight), "F3") + " " + Force_desc(Units(5)) + " is not transferred."
                    write_log(msg)
                End If
            ElseIf y = KPMod.DTYPE_FLANGE Then
                If Not assign_flange_cmass(i) Then
                    Dim cii_flange As KPMod.flanges
                    cii_flange = ModFile.element(i).flange
                    Dim msg As String
                    msg = "FLANGE at Node " + rno.ToString + " with mass " + Format(decode_weight(cii_flange.weight), "F3") + " " + Force_desc(Units(5)) + " is not transferred."
                    write_log(msg)
                End If
            ElseIf y = FORCE Then
                k = get_cii_element_index(i)
                If Not k = 0 Then
                    Me.numforce = Me.numforce + 1
                    ReDim Preserve Me.cii_force_moment(Me.numforce)
                    Me.cii_element(k).for_mom_pointer = Me.numforce
                    Me.cii_force_moment(Me.numforce).assign(i)
                Else
                    Dim msg As String
                    msg = "Force and Moment detail at node " + rno.ToString + " is not written to CII."
                    write_log(msg)
                End If
            ElseIf y = KPMod.DTYPE_FORCE_SPECTRUM Then
                Dim msg As String
                msg = "Force Spectrum at Node " + rno.ToString + " is not transferred."
                write_log(msg)
            ElseIf y = KPMod.DTYPE_HARMONIC_LOAD Then
                Dim msg As String
                msg = "Harmonic Load at Node " + rno.ToString + " is not transferred."
                write_log(msg)
            ElseIf y = KPMod.DTYPE_END_FORCE Then
                Dim msg As String
                msg = "Jacket End Cap at Node " + rno.ToString + " is not transferred."
                write_log(msg)
            ElseIf y = KPMod.DTYPE_DOFREECON Then
                Continue For
            ElseIf y = KPMod.DTYPE_NOZZLE Then
                ' The nozzle record is added even when no element is found. Only its displacements
                ' need the element, and they are written against a newly reserved node number m.
                Me.numnoz = Me.numnoz + 1
                ReDim Preserve Me.cii_nozzle(Me.numnoz)
                Me.cii_nozzle(Me.numnoz).assign(i)
                k = get_cii_element_index(i)
                If Not k = 0 Then
                    Dim m As Integer
                    m = get_available_node_number()
                    If Not m = 0 And m < 32000 Then
                        General.ciifile.assign_displacement(k, m, i)
                    Else
                        Dim msg As String
                        msg = "Nozzle Displacements at Node " + rno.ToString + " is not transferred."
                        write_log(msg)
                    End If
                End If
                Continue For
            ElseIf y = KPMod.DTYPE_HANGER Then
                Dim kp_hgr As KPMod.hangers
                kp_hgr = General.ModFile.element(i).hanger
                ' Rigid hangers are not listed as hangers; assign_restraint_details turns them
                ' into "+Y" or "+Z" restraints.
                If Not kp_hgr.type = KPMod.HGR_RIGID Then
                    Me.nohgrs = Me.nohgrs + 1
                    ReDim Preserve Me.cii_hangers(Me.nohgrs)
                    Me.cii_hangers(Me.nohgrs).assign(i)
                End If
            Else
                Continue For
            End If

        Next i
    End Function
    ''' <summary>
    ''' Copies every source node number into numbers_available(1..numnodes). Each step grows the
    ''' array to i + 1, keeping contents, so index 0 and the final slot hold 0. Must run before any
    ''' get_available_node_number call.
    ''' </summary>
    Public Function assign_node_numbers()
        Dim i As Integer
        For i = 1 To General.numnodes Step 1
            ReDim Preserve Me.numbers_available(i + 1)
            Me.numbers_available(i) = ModFile.node(i).number
        Next i
    End Function

    Public Function compute_distance(ByVal p1 As xyz, ByVal p2 As xyz) As Double
        Return Math.Sqrt((p2.x - p1.x) ^ 2 + _
                             (p2.y - p1.y) ^ 2 + _
                             (p2.z - p1.z) ^ 2)
    End Function

    ''' <summary>
    ''' Components of the unit vector from p1 to p2. Coincident points give a zero distance and
    ''' therefore NaN components.
    ''' </summary>
    Public Function compute_direction_cosine(ByVal p1 As xyz, ByVal p2 As xyz) As xyz
        Dim result As xyz
        Dim distance As Double
        distance = compute_distance(p1, p2)
        result.x = ((p2.x - p1.x) / distance)
        result.y = ((p2.y - p1.y) / distance)
        result.z = ((p2.z - p1.z) / distance)
        Return result
    End Function
    ''' <summary>
    ''' The cross product d1 × d2. Example: d1 (1,0,0), d2 (0,1,0) → (0,0,1). The result's length is
    ''' |d1||d2|sin θ, so it is a unit vector only for perpendicular unit inputs.
    ''' </summary>
    Public Function compute_guide_restraint_direction(ByVal d1 As xyz, ByVal d2 As xyz) As xyz
        Dim d3 As xyz
        d3.x = d1.y * d2.z - d2.y * d1.z
        d3.y = d2.x * d1.z - d1.x * d2.z
        d3.z = d1.x * d2.y - d2.x * d1.y
        Return d3
    End Function
    ''' <summary>
    ''' Decides whether a restraint with connecting node cnode may join block index. With cnode 0 it
    ''' always may (False). Otherwise it is refused (True) when the block's latest slot, at
    ''' no_filled, holds a different connecting node. Example: latest slot has 501 and cnode is 501
    ''' → joins; cnode 502 → refused, and the caller tries the next element.
    ''' </summary>
    Public Function check_displacement_already_filled(ByVal index As Integer, _
                                                      ByVal no_filled As Integer, _
                                                      ByVal cnode As Integer) _
                                                        As Boolean
        If cnode = 0 Then
            Return False
        End If
        If Not Me.cii_restraint(index).restraint(no_filled).connecting_node = cnode Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Places one restraint slot for source element x. Three passes, each stopping at the first
    ''' success: records whose from_node matches, then records whose to_node matches, then any
    ''' record. In each pass, a record without a block gets a new block with slot 1. A record with a
    ''' block gets the next slot if it has fewer than four and check_displacement_already_filled
    ''' allows it. A full or refused block moves the pass on to the next record.
    ''' </summary>
    Public Function allot_restraint(ByVal x As Integer, _
                                    ByVal restype As String, _
                                    ByVal cnode As Integer)
        Dim i As Integer
        Dim from_node_state As Boolean = True
        Dim to_node_state As Boolean = True
        Dim other_state As Boolean = True
        Dim msg As String
        Dim node_no As Integer
        node_no = General.ModFile.element(x).node_number
        If General.ModFile.element(x).etype = BEAM Then
            node_no = General.ModFile.node(General.ModFile.element(x).ixf).number
        End If
        ' Node resolution matches get_cii_element_index: beams use their from node, and
        ' 10001–59999 reduce by Mod 10000, e.g. 25010 → 5010.
        If node_no > 10000 And node_no < 60000 Then
            node_no = node_no Mod 10000
        End If
        For i = 1 To Me.numelt Step 1
            Dim j As Integer
            j = i
            If Me.cii_element(i).from_node = node_no Then
                If Me.cii_element(i).restraint_pointer = 0 Then
                    Me.numrestraint = Me.numrestraint + 1
                    Me.cii_element(i).restraint_pointer = Me.numrestraint
                    ReDim Preserve Me.cii_restraint(Me.numrestraint)
                    ' A new block's slot array is sized 0..1; each later slot grows it by one, up
                    ' to index 4.
                    ReDim Preserve Me.cii_restraint(Me.numrestraint).restraint(1)
                    Me.cii_restraint(Me.numrestraint).no_filled = 1
                    Me.cii_restraint(Me.numrestraint).assign(x, 1, restype, j, cnode)
                    from_node_state = False
                    Exit For
                ElseIf Not Me.cii_element(i).restraint_pointer = 0 Then
                    Dim index As Integer
                    index = Me.cii_element(i).restraint_pointer
                    If Me.cii_restraint(index).no_filled < 4 And Not check_displacement_already_filled(index, Me.cii_restraint(index).no_filled, cnode) Then
                        Me.cii_restraint(index).no_filled = Me.cii_restraint(index).no_filled + 1
                        ReDim Preserve Me.cii_restraint(index).restraint(Me.cii_restraint(index).no_filled)
                        Me.cii_restraint(index).assign(x, Me.cii_restraint(index).no_filled, restype, j, cnode)
                        from_node_state = False
                        Exit For
                    End If
                End If
            End If

        Next i
        If from_node_state Then
            For i = 1 To Me.numelt Step 1
                Dim j As Integer
                j = i
                If Me.cii_element(i).to_node = node_no Then
                    Dim index As Integer
                    index = Me.cii_element(i).restraint_pointer
                    If Me.cii_element(i).restraint_pointer = 0 Then
                        Me.numrestraint = Me.numrestraint + 1
                        Me.cii_element(i).restraint_pointer = Me.numrestraint
                        ReDim Preserve Me.cii_restraint(Me.numrestraint)
                        ReDim Preserve Me.cii_restraint(Me.numrestraint).restraint(1)
                        Me.cii_restraint(Me.numrestraint).no_filled = 1
                        Me.cii_restraint(Me.numrestraint).assign(x, 1, restype, j, cnode)
                        to_node_state = False
                        Exit For
                    ElseIf Not Me.cii_element(i).restraint_pointer = 0 And _
                                Me.cii_restraint(Me.cii_element(i).restraint_pointer).no_filled < 4 And _
                                Not check_displacement_already_filled(index, Me.cii_restraint(index).no_filled, cnode) Then
                        Me.cii_restraint(index).no_filled = Me.cii_restraint(index).no_filled + 1
                        ReDim Preserve Me.cii_restraint(index).restraint(Me.cii_restraint(index).no_filled)
                        Me.cii_restraint(index).assign(x, Me.cii_restraint(index).no_filled, restype, j, cnode)
                        to_node_state = False
                        Exit For
                    End If
                End If
            Next i
            ' Last resort: the slot goes on the first record with room, whatever its nodes. The
            ' slot still carries its own node number from restraint_data.assign.
            If to_node_state Then
                For i = 1 To Me.numelt Step 1
                    Dim j As Integer
                    j = i
                    Dim index As Integer
                    index = Me.cii_element(i).restraint_pointer
                    If index = 0 Then
                        Me.numrestraint = Me.numrestraint + 1
                        Me.cii_element(i).restraint_pointer = Me.numrestraint
                        ReDim Preserve Me.cii_restraint(Me.numrestraint)
                        ReDim Preserve Me.cii_restraint(Me.numrestraint).restraint(1)
                        Me.cii_restraint(Me.numrestraint).no_filled = 1
                        Me.cii_restraint(Me.numrestraint).assign(x, 1, restype, j, cnode)
                        other_state = False
                        Exit For
                    ElseIf Not Me.cii_element(i).restraint_pointer = 0 And _
                            Me.cii_restraint(Me.cii_element(i).restraint_pointer).no_filled < 4 And _
                            Not check_displacement_already_filled(index, Me.cii_restraint(index).no_filled, cnode) Then
                        Me.cii_restraint(index).no_filled = Me.cii_restraint(index).no_filled + 1
                        ReDim Preserve Me.cii_restraint(index).restraint(Me.cii_restraint(index).no_filled)
                        Me.cii_restraint(index).assign(x, Me.cii_restraint(index).no_filled, restype, j, cnode)
                        other_state = False
                        Exit For
                    End If
                Next i
                ' Reached only when no record can take the slot; two log lines are written and the
                ' restraint is dropped.
                If other_state Then
                    msg = "Restraint is located at the FROM/TO node of BEAM Element or No space is available in the restraint block. Hence"
                    write_log(msg)
                    msg = "the restraint detail at node " + node_no.ToString + "from CAEPIPE is not written to CII."
                    write_log(msg)
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' True only when all six anchor stiffnesses are at or above inf (999999990000.0). The anchor
    ''' is then written as one rigid "ANC" slot; otherwise it becomes six directional slots, each
    ''' with its own stiffness.
    ''' </summary>
    Public Function check_anchor_stiffness(ByVal x As Integer) As Boolean
        Dim cii_anc As KPMod.Anchors
        Dim inf As Double
        inf = 999999990000.0
        cii_anc = General.ModFile.element(x).anchor
        Return (cii_anc.kx >= inf) And (cii_anc.ky >= inf) And (cii_anc.kz >= inf) And (cii_anc.kxx >= inf) _
                    And (cii_anc.kyy >= inf) And (cii_anc.kzz >= inf)
    End Function
    ''' <summary>
    ''' Finds the node whose number equals element i's node_number and returns that node's ixe, or 0
    ''' if none matches. Guides and free-DOF connections use it to get the pipe direction at their
    ''' node.
    ''' </summary>
    Public Function get_kp_element(ByVal i As Integer) As Integer
        Dim j As Integer
        For j = 1 To General.numnodes Step 1
            If General.ModFile.node(j).number = General.ModFile.element(i).node_number Then
                Return General.ModFile.node(j).ixe
            End If
        Next j
        Return 0
    End Function

    ''' <summary>
    ''' Turns one source element's support data into restraint slots through allot_restraint,
    ''' choosing restype texts that restraint_data.assign decodes. Plain restraints give one slot
    ''' per flagged axis and rigid hangers one vertical slot. Guides, free-DOF connections and limit
    ''' stops give one or two slots, anchors one or six, skewed restraints and snubbers one. Generic
    ''' supports are only logged; nozzles do nothing here.
    ''' </summary>
    Public Function assign_restraint_details(ByVal i As Integer)
        Dim compute As xyz
        Select Case General.ModFile.element(i).dtype
            Case RESTRAINT
                If General.ModFile.element(i).restraint.x Then
                    allot_restraint(i, "X", 0)
                End If
                If General.ModFile.element(i).restraint.y Then
                    allot_restraint(i, "Y", 0)
                End If
                If General.ModFile.element(i).restraint.z Then
                    allot_restraint(i, "Z", 0)
                End If

            Case KPMod.DTYPE_HANGER
                If General.ModFile.element(i).hanger.type = KPMod.HGR_RIGID Then
                    If General.Vertical Then
                        allot_restraint(i, "+Z", 0)
                    Else
                        allot_restraint(i, "+Y", 0)
                    End If
                End If
            ' Guides: when the pipe runs vertically (along Y, or along Z when General.Vertical is
            ' set), one "GUI" slot is written. Otherwise two lateral slots: d3 = pipe × up, then
            ' pipe × d3. Example: pipe (1,0,0) with up (0,1,0) gives "0,0,1" and then "0,-1,0".
            ' The cosines come from raw coordinates.
            Case KPMod.DTYPE_GUIDE
                Dim from_node, to_node As Integer
                Dim kp_index
                kp_index = get_kp_element(i)
                If kp_index Then
                    from_node = General.ModFile.element(kp_index).ixf
                    to_node = General.ModFile.element(kp_index).ixn
                End If
                Dim point1 As xyz
                Dim point2 As xyz
                point1.x = General.ModFile.node(from_node).x
                point1.y = General.ModFile.node(from_node).y
                point1.z = General.ModFile.node(from_node).z

                point2.x = General.ModFile.node(to_node).x
                point2.y = General.ModFile.node(to_node).y
                point2.z = General.ModFile.node(to_node).z

                compute = compute_direction_cosine(point1, point2)

                If Not General.Vertical And Math.Abs(compute.x) < 0.001 And Math.Abs(compute.y) >= 0.999 And Math.Abs(compute.z) < 0.001 Then
                    allot_restraint(i, "GUI", 0)
                ElseIf General.Vertical And Math.Abs(compute.x) < 0.001 And Math.Abs(compute.y) < 0.001 And Math.Abs(compute.z) >= 0.999 Then
                    allot_restraint(i, "GUI", 0)
                Else
                    If General.Vertical = True Then
                        point2.x = 0.0
                        point2.y = 0.0
                        point2.z = 1.0
                    Else
                        point2.x = 0.0
                        point2.y = 1.0
                        point2.z = 0.0
                    End If

                    Dim direction3 As xyz
                    direction3 = compute_guide_restraint_direction(compute, point2)
                    Dim c As String
                    ' The direction travels as text: the three components joined with commas by
                    ' the & operator, then split and parsed back in restraint_data.assign.
                    c = direction3.x & "," & direction3.y & "," & direction3.z
                    allot_restraint(i, c, 0)
                    direction3 = compute_guide_restraint_direction(compute, direction3)
                    c = direction3.x & "," & direction3.y & "," & direction3.z
                    allot_restraint(i, c, 0)
                End If

            Case KPMod.DTYPE_DOFREECON
                Dim no As Integer
                ' A fresh node number is reserved for the connection and passed as the connecting
                ' node of each slot.
                no = get_available_node_number()
                Dim from_node, to_node As Integer
                Dim kp_index
                kp_index = get_kp_element(i)
                If kp_index Then
                    from_node = General.ModFile.element(kp_index).ixf
                    to_node = General.ModFile.element(kp_index).ixn
                End If
                Dim point1 As xyz
                Dim point2 As xyz
                point1.x = General.ModFile.node(from_node).x
                point1.y = General.ModFile.node(from_node).y
                point1.z = General.ModFile.node(from_node).z

                point2.x = General.ModFile.node(to_node).x
                point2.y = General.ModFile.node(to_node).y
                point2.z = General.ModFile.node(to_node).z

                compute = compute_direction_cosine(point1, point2)
                If Not General.Vertical And Math.Abs(compute.x) < 0.001 And Math.Abs(compute.y) >= 0.999 And Math.Abs(compute.z) < 0.001 Then
                    allot_restraint(i, "GUI", no)
                ElseIf General.Vertical And Math.Abs(compute.x) < 0.001 And Math.Abs(compute.y) < 0.001 And Math.Abs(compute.z) >= 0.999 Then
                    allot_restraint(i, "GUI", no)
                Else
                    If General.Vertical = True Then
                        point2.x = 0.0
                        point2.y = 0.0
                        point2.z = 1.0
                    Else
                        point2.x = 0.0
                        point2.y = 1.0
                        point2.z = 0.0
                    End If

                    Dim direction3 As xyz
                    direction3 = compute_guide_restraint_direction(compute, point2)
                    Dim c As String
                    c = direction3.x & "," & direction3.y & "," & direction3.z
                    allot_restraint(i, c, no)
                    direction3 = compute_guide_restraint_direction(compute, direction3)
                    c = direction3.x & "," & direction3.y & "," & direction3.z
                    allot_restraint(i, c, no)
                End If

            Case KPMod.DTYPE_LIMIT_STOP
                Dim cii_limit As KPMod.limit_stops
                cii_limit = General.ModFile.element(i).limit_stop
                ' Either limit beyond 1.0E+29, or equal magnitudes, gives one "" slot. Two nonzero
                ' bounds of the same sign also give one "" slot, which assign writes as type 2 and
                ' logs. Upper ≥ 0 with lower ≤ 0 otherwise gives a "+" and a "-" slot. Example:
                ' upper 5, lower -3 → "+" with gap 3 and "-" with gap 5. Remaining combinations,
                ' such as upper < 0 with lower 0, are logged and skipped.
                If cii_limit.upper_limit > 1.0E+29 Or Math.Abs(cii_limit.lower_limit) > 1.0E+29 Then
                    allot_restraint(i, "", 0)
                ElseIf cii_limit.upper_limit = Math.Abs(cii_limit.lower_limit) Then
                    allot_restraint(i, "", 0)
                ElseIf cii_limit.upper_limit > 0.0 And cii_limit.lower_limit < 0.0 Then
                    allot_restraint(i, "+", 0)
                    allot_restraint(i, "-", 0)
                ElseIf cii_limit.upper_limit > 0.0 And cii_limit.lower_limit > 0.0 Then
                    allot_restraint(i, "", 0)
                ElseIf cii_limit.upper_limit < 0.0 And cii_limit.lower_limit < 0.0 Then
                    allot_restraint(i, "", 0)
                ElseIf cii_limit.upper_limit = 0.0 And cii_limit.lower_limit < 0.0 Then
                    allot_restraint(i, "+", 0)
                    allot_restraint(i, "-", 0)
                ElseIf cii_limit.upper_limit > 0.0 And cii_limit.lower_limit = 0.0 Then
                    allot_restraint(i, "+", 0)
                    allot_restraint(i, "-", 0)
                ElseIf cii_limit.upper_limit = 0.0 And cii_limit.lower_limit = 0.0 Then
                    allot_restraint(i, "+", 0)
                    allot_restraint(i, "-", 0)
                Else
                    Dim msg As String
                    msg = "Limit stop at node " & General.ModFile.element(i).node_number & " is not written to CII"
                    write_log(msg)
                End If

            ' Anchors: a specified displacement reserves a new node number, displ_rows, which
            ' every slot passes on so that restraint_data.assign can create the displacement
            ' record. Only the nine thermal displacement cases are carried; each other case is
            ' logged. Six directional slots exceed one four-slot block, so the fifth and sixth go
            ' to the next record with room.
            Case KPMod.DTYPE_ANCHOR
                Dim displ_rows As Integer
                displ_rows = 0
                If General.ModFile.element(i).anchor.local_anchor Then
                    Dim msg As String
                    msg = "ANCHOR at node " & General.ModFile.element(i).node_number & " is defined in Local coordinate system in CAEPIPE. Whereas in CAESAR II the same is transferred in Global Coordinate System"
                    General.ciifile.write_log(msg)
                End If

                If General.ModFile.element(i).anchor.specified_displacement() Then
                    displ_rows = get_available_node_number()
                    If General.ModFile.element(i).anchor.local_disp Then
                        Dim msg As String
                        msg = "Anchor Displacement(s) at node " & General.ModFile.element(i).node_number & " is defined in Local coordinate system in CAEPIPE. Whereas in CAESAR II the same is transferred in Global Coordinate System"
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_t10 Then
                        Dim msg As String
                        msg = "T10 Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII."
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_seismic Then
                        Dim msg As String
                        msg = "Seismic Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII."
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_seismic2 Then
                        Dim msg As String
                        msg = "Seismic 2 Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII."
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_seismic3 Then
                        Dim msg As String
                        msg = "Seismic 3 Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII."
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_dgn Then
                        Dim msg As String
                        msg = "Design Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII."
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_wind1 Then
                        Dim msg As String
                        msg = "Wind 1 Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII."
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_wind2 Then
                        Dim msg As String
                        msg = "Wind 2 Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII."
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_wind3 Then
                        Dim msg As String
                        msg = "Wind 3 Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII."
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_wind4 Then
                        Dim msg As String
                        msg = "Wind 4 Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII."
                        General.ciifile.write_log(msg)
                    End If
                    If General.ModFile.element(i).anchor.displ_settlement Then
                        Dim msg As String
                        msg = "Settlement Displacements of ANCHOR at node " & General.ModFile.element(i).node_number & " are NOT written to CII. "
                        General.ciifile.write_log(msg)
                    End If

                End If
                If check_anchor_stiffness(i) Then
                    allot_restraint(i, "ANC", displ_rows)
                Else
                    allot_restraint(i, "X", displ_rows)
                    allot_restraint(i, "Y", displ_rows)
                    allot_restraint(i, "Z", displ_rows)
                    allot_restraint(i, "RX", displ_rows)
                    allot_restraint(i, "RY", displ_rows)
                    allot_restraint(i, "RZ", displ_rows)
                End If
            Case KPMod.DTYPE_LOADPATH
                Dim msg As String
                msg = "Generic Support at Node " & General.ModFile.element(i).node_number & " along with their Displacements (if defined) are not transferred to CAESAR II"
                General.ciifile.write_log(msg)
            Case KPMod.DTYPE_SKEWRES
                allot_restraint(i, "", 0)
            Case KPMod.DTYPE_SNUBBER
                allot_restraint(i, "SNB", 0)
            Case KPMod.DTYPE_NOZZLE
        End Select
    End Function

    Public Function is_restraint(ByVal x As Integer) As Boolean
        Dim i As Integer
        i = General.ModFile.element(x).dtype

        Return (True)
    End Function
    ''' <summary>
    ''' Appends a displacement record for source element kp_index against connecting_node and points
    ''' element record cii_index at it. A second call for the same record repoints it to the newer
    ''' displacement.
    ''' </summary>
    Public Function assign_displacement(ByVal cii_index As Integer, _
                                        ByVal connecting_node As Integer, _
                                        ByVal kp_index As Integer)
        Me.numdispl = Me.numdispl + 1
        ReDim Preserve Me.cii_displacement(Me.numdispl)
        Me.cii_element(cii_index).displ_pointer = Me.numdispl
        Me.cii_displacement(Me.numdispl).assign( _
                                        kp_index, _
                                        connecting_node)
    End Function
    ''' <summary>
    ''' Runs assign_restraint_details for every non-beam source element. Element records and the
    ''' rigids from assign_data_block must already exist, because allot_restraint attaches slots to
    ''' them.
    ''' </summary>
    Public Function assign_restraint()
        Dim i As Integer
        Dim et As Integer
        For i = 1 To Numelements Step 1
            et = ModFile.element(i).etype
            If et = BEAM Then
                Continue For
            End If
            assign_restraint_details(i)
        Next i
    End Function
    ''' <summary>
    ''' When any acceleration is positive, one UNIFORM record holds the three accelerations and
    ''' element record 1 points at it. write_uniform_load repeats the same test, so the two checks
    ''' must stay the same.
    ''' </summary>
    Public Function assign_seismic()
        If General.Xacc > 0 Or General.Yacc > 0 Or General.Zacc > 0 Then
            Me.numuniform = 1
            ReDim Me.cii_uniform(Me.numuniform)
            ReDim cii_uniform(numuniform).vector(3)
            cii_uniform(numuniform).assign()
            cii_element(1).seismic_pointer = 1
        End If
    End Function
    ''' <summary>
    ''' A nonzero shape factor creates one WIND record, pointed at from element record 1.
    ''' write_wind_load repeats the same test.
    ''' </summary>
    Public Function assign_wind()
        If Not General.Wind_Shape_Factor = 0.0 Then
            ReDim Me.cii_wind(1)
            Me.cii_wind(1).assign()
            Me.cii_element(1).wind_pointer = 1
            Me.numwind = 1
        End If
    End Function

    ''' <summary>
    ''' Looks up the source material description in the Material table through the shared con
    ''' connection, which write_materials opens. Single quotes are doubled so the SQL literal stays
    ''' intact. A nonzero first column is returned; otherwise the method logs and returns
    ''' General.material_type.
    ''' </summary>
    Public Function get_cii_material(ByVal desc As String) As Integer
        Dim cmd_string As String
        cmd_string = "select CAESARmat from Material where CAEPIPEmat='" & Replace(desc, "'", "''") & "'"
        result = New ADODB.Recordset
        result = con.Execute(cmd_string)
        Dim str As String
        If Not (result.BOF) And Not (result.EOF) Then
            If result.Fields(0).Value <> 0 Then
                Return result.Fields(0).Value
            End If
        End If
        str = "Material corresponding to CAEPIPE Material description '" & desc & "' is not available. Hence replaced with Default Material - " & General.s_default.Material.Text
        Me.write_log(str)
        Return General.material_type
    End Function


    ''' <summary>
    ''' One 13-wide material field for element record i. Cut-pipe records get the fixed code 18 when
    ''' cut_short is nonzero and 19 otherwise; all other records use the database lookup.
    ''' </summary>
    Function strcat_material(ByVal i As Integer) As String
        If Me.cii_element(i).element_type = CUT_PIPE Then
            If Not ModFile.element(cii_element(i).kp_element_index).cut_pipe.cut_short = 0 Then
                Return Me.G13_6(18.0)
            Else
                Return Me.G13_6(19.0)
            End If
        Else
            Return General.ciifile.G13_6(Me.get_cii_material(Me.cii_element(i).mat_desc))
        End If
    End Function

    ''' <summary>
    ''' Opens material.mdb from the application directory on con if it is closed, prints one
    ''' material code per element record six to a line, then closes con. first is the leftover
    ''' count. Example: numelt 14 → first 2; the first loop prints two full lines for 1..12, the
    ''' second collects 13 and 14, and the final write prints them.
    ''' </summary>
    Public Function write_materials()
        Dim filename As String
        filename = Microsoft.VisualBasic.Compatibility.VB6.Support.GetPath() & "\" & "material.mdb"
        If con.State = 0 Then
            con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & (filename) & ";Persist Security Info=TRUE")
        End If
        Dim i As Integer
        Dim first As Integer
        Dim res As String
        res = ""
        first = Me.numelt Mod 6

        For i = 1 To Me.numelt - first Step 1
            res = res + strcat_material(i)
            If (i Mod 6) = 0 Then
                General.ciifile.write(res)
                res = ""
            End If
        Next i

        For i = Me.numelt - first + 1 To Me.numelt Step 1
            res = res + strcat_material(i)
        Next i

        If Not res = "" Then
            General.ciifile.write(res)
        End If
        con.Close()
    End Function
    ''' <summary>
    ''' Prints the VERSION block: version numbers, then a PROJECT line, then blank 75-character
    ''' lines, empty CLIENT, ANALYST and NOTES lines, and 53 blank lines. The project text is
    ''' element 1's comment_text from its ninth character on, cut to 63 characters and padded, so
    ''' the line after the 10-character label is 73 characters.
    ''' </summary>
    Public Function write_version_block()
        Dim cii_version As cii_version
        cii_version.GVERSION = 4.0
        cii_version.RVERSION = 4.5
        Dim comment As String
        comment = ModFile.element(1).comment_text
        comment = Left(Mid(comment, 9), 63)
        Dim i As Integer
        write_header("#$ VERSION")
        Me.write(G13_6(cii_version.GVERSION) + G13_6(cii_version.RVERSION))
        Me.write(char_10("PROJECT:") + comment + _
                 empty_string(63 - Len(comment)))
        Me.write(empty_string(75))
        Me.write(char_10("CLIENT :") + empty_string(63))
        Me.write(empty_string(75))
        Me.write(char_10("ANALYST:") + empty_string(63))
        Me.write(empty_string(75))
        Me.write(char_10("NOTES  :") + empty_string(63))
        For i = 1 To 53 Step 1
            Me.write(empty_string(75))
        Next i
    End Function

    ''' <summary>
    ''' Prints the counters in three rows of 5, 6 and 6 values. It has to run after every assign_*
    ''' method, otherwise the counts would not match the blocks written later.
    ''' </summary>
    Public Function write_control_block()
        If General.Vertical Then
            Me.z_vertical = 1
        End If
        write_header("#$ CONTROL")
        Me.write(i13(Me.numelt) + _
                 i13(Me.numnoz) + _
                 i13(Me.nohgrs) + _
                 i13(Me.nonam) + _
                 i13(Me.numred))
        Me.write(i13(Me.numbend) + _
                 i13(Me.numrigid) + _
                 i13(Me.numexpjt) + _
                 i13(Me.numrestraint) + _
                 i13(Me.numdispl) + _
                 i13(Me.numforce))
        Me.write(i13(Me.numuniform) + _
                 i13(Me.numwind) + _
                 i13(Me.numelement_off) + _
                 i13(Me.numallowables) + _
                 i13(Me.numintersection) + _
                 i13(Me.z_vertical))
    End Function

    ''' <summary>
    ''' Nine lines per element record in this fixed order; the last line holds only reducer_pointer.
    ''' Pointers print through i13 and all other values through G13_6.
    ''' </summary>
    Public Function write_element_block()
        write_header("#$ ELEMENTS")
        Dim i As Integer
        Dim x As element_aux
        For i = 1 To Me.numelt Step 1
            x = Me.cii_element(i)
            Me.write(G13_6(x.from_node) + _
                     G13_6(x.to_node) + _
                     G13_6(x.dx) + _
                     G13_6(x.dy) + _
                     G13_6(x.dz) + _
                     G13_6(x.OD))
            Me.write(G13_6(x.wall_thk) + _
                     G13_6(x.ins_thk) + _
                     G13_6(x.ca) + _
                     G13_6(x.t1) + _
                     G13_6(x.t2) + _
                     G13_6(x.t3))
            Me.write(G13_6(x.t4) + _
                     G13_6(x.t5) + _
                     G13_6(x.t6) + _
                     G13_6(x.t7) + _
                     G13_6(x.t8) + _
                     G13_6(x.t9))
            Me.write(G13_6(x.p1) + _
                     G13_6(x.p2) + _
                     G13_6(x.p3) + _
                     G13_6(x.p4) + _
                     G13_6(x.p5) + _
                     G13_6(x.p6))
            Me.write(G13_6(x.p7) + _
                     G13_6(x.p8) + _
                     G13_6(x.p9) + _
                     G13_6(x.elastic_modulus) + _
                     G13_6(x.poisson_ratio) + _
                     G13_6(x.pipe_density))
            Me.write(G13_6(x.ins_den) + _
                     G13_6(x.fluid_density) + _
                     G13_6(x.plus_mill_toll) + _
                     G13_6(x.minus_mill_toll) + _
                     G13_6(x.seam_weld) + _
                     G13_6(x.hydro_pressure))
            Me.write(i13(x.bend_pointer) + _
                     i13(x.Rigid_pointer) + _
                     i13(x.Exp_jt_pointer) + _
                     i13(x.restraint_pointer) + _
                     i13(x.displ_pointer) + _
                     i13(x.for_mom_pointer))
            Me.write(i13(x.seismic_pointer) + _
                     i13(x.wind_pointer) + _
                     i13(x.element_off_pointer) + _
                     i13(x.allowable_pointer) + _
                     i13(x.intersection_pointer) + _
                     i13(x.node_name_pointer))
            Me.write(i13(x.reducer_pointer))
        Next i
    End Function

    ''' <summary>
    ''' Prints only the header; the following block writers supply the auxiliary data.
    ''' </summary>
    Public Function write_Aux_Data_block()
        write_header("#$ AUX_DATA")
    End Function
    Public Function write_bend_block()
        write_header("#$ BEND")
        Dim i As Integer
        For i = 1 To Me.numbend Step 1
            Me.cii_bend(i).write()
        Next i
    End Function
    ''' <summary>
    ''' One weight line per rigid, in the order the rigid_pointer values were handed out.
    ''' </summary>
    Public Function write_rigid_block()
        write_header("#$ RIGID")
        Dim i As Integer
        For i = 1 To Me.numrigid Step 1
            Me.cii_rigid(i).write()
        Next i
    End Function
    ''' <summary>
    ''' One line per expansion joint, indexed by Exp_jt_pointer.
    ''' </summary>
    Public Function write_exp_jt_block()
        write_header("#$ EXPJT")
        Dim i As Integer
        For i = 1 To Me.numexpjt Step 1
            Me.cii_exp_jt(i).write()
        Next i
    End Function
    ''' <summary>
    ''' Each block prints four slots of two lines each, so every restraint block takes eight lines.
    ''' </summary>
    Public Function write_restraint_block()
        write_header("#$ RESTRANT")
        Dim i As Integer
        For i = 1 To Me.numrestraint Step 1
            Me.cii_restraint(i).write()
        Next i
    End Function

    ''' <summary>
    ''' The header is printed even when there are no displacement records.
    ''' </summary>
    Public Function write_displmnt_block()
        write_header("#$ DISPLMNT")
        If Me.numdispl = 0 Then
            Exit Function
        End If
        Dim y As Integer
        For y = 1 To Me.numdispl Step 1
            Me.cii_displacement(y).write()
        Next y
    End Function
    ''' <summary>
    ''' Each force record prints 20 lines: a node line plus nine case lines, for each of its two
    ''' nodes.
    ''' </summary>
    Public Function write_forcmnt_block()
        write_header("#$ FORCMNT")
        Dim i As Integer
        For i = 1 To Me.numforce Step 1
            Me.cii_force_moment(i).write()
        Next i
    End Function

    ''' <summary>
    ''' Prints record 1 only under the same acceleration test as assign_seismic; cii_uniform exists
    ''' only when that test held there.
    ''' </summary>
    Public Function write_uniform_load()
        write_header("#$ UNIFORM")
        If General.Xacc > 0 Or General.Yacc > 0 Or General.Zacc > 0 Then
            Me.cii_uniform(1).write()
        End If
    End Function

    Public Function write_wind_load()
        write_header("#$ WIND")
        If Not General.Wind_Shape_Factor = 0.0 Then
            Me.cii_wind(1).write()
        End If
    End Function

    ''' <summary>
    ''' Header only; no offset records are written.
    ''' </summary>
    Public Function write_offsets_block()
        write_header("#$ OFFSETS")
    End Function
    ''' <summary>
    ''' Header only; no allowable records are written.
    ''' </summary>
    Public Function write_allowabls_block()
        write_header("#$ ALLOWBLS")
    End Function

    ''' <summary>
    ''' Each record prints ten lines: five per intersection entry.
    ''' </summary>
    Public Function write_Sif_Tees_block()
        write_header("#$ SIF&TEES")
        Dim i As Integer
        For i = 1 To Me.numintersection Step 1
            Me.cii_intersection(i).write()
        Next i
    End Function
    ''' <summary>
    ''' One line per reducer record, indexed by reducer_pointer.
    ''' </summary>
    Public Function write_reducer_block()
        write_header("#$ REDUCERS")
        Dim i As Integer
        For i = 1 To Me.numred Step 1
            Me.cii_reducer(i).write()
        Next i
    End Function
    ''' <summary>
    ''' Three lines of run options. Bourdon, liberal-allowable and pressure-stress options come from
    ''' General flags: Bourdon maps to 2, the other two to 1, and each is 0 when unset. The
    ''' remaining values are fixed or left at 0, and the reference temperature is the decoded
    ''' General.Ref_Temp.
    ''' </summary>
    Public Function write_execution_option()
        Dim file_type, code_type, input_type, allowable_stress_base_code As Integer
        Dim cii_user_id As Object
        Dim edit_option, cold_spring_option, travel_option, bourdon_stress_option, liberal_allowable_stress_option, pressure_stress_option As Integer
        Dim maximum_expansion, maximum_number_of_cases As Double
        Dim case_comparison_option As Object
        allowable_stress_base_code = 1
        code_type = 1
        file_type = 1
        edit_option = 1
        input_type = 1
        cold_spring_option = 0
        travel_option = 0
        case_comparison_option = 0
        Dim reference_temperature As Double
        reference_temperature = decode_temp(General.Ref_Temp)
        Dim ambient_temperature As Double
        maximum_number_of_cases = 0.0
        cii_user_id = 1
        If General.Bourdon Then
            bourdon_stress_option = 2
        End If
        If General.Liberal_Allowable Then
            liberal_allowable_stress_option = 1
        End If
        If General.Pressure_Stress_Option Then
            pressure_stress_option = 1
        End If
        Me.write(i13(file_type) + _
                 i13(code_type) + _
                 i13(bourdon_stress_option) + _
                 i13(allowable_stress_base_code) + _
                 G13_6(maximum_expansion) + _
                 i13(liberal_allowable_stress_option))
        Me.write(i13(edit_option) + _
                 i13(pressure_stress_option) + _
                 G13_6(reference_temperature) + _
                 G13_6(ambient_temperature) + _
                 i13(maximum_number_of_cases) + _
                 i13(cii_user_id))
        Dim user_allowable_stress_option As Double
        Dim hanger_stiffness_value As Integer
        Me.write(i13(input_type) + _
                 i13(cold_spring_option) + _
                 i13(travel_option) + _
                 i13(case_comparison_option) + _
                 G13_6(user_allowable_stress_option) + _
                 i13(hanger_stiffness_value))

    End Function
    ''' <summary>
    ''' Writes nothing when there are no hangers. Otherwise: two global option lines; node numbers
    ''' six per line; two detail lines per hanger; one anchor and DOF line per hanger; then hanger
    ''' counts, table numbers, short-spring flags and connected nodes, each six per line. Example: 8
    ''' hangers → remainder 2, so each six-per-line list is one full line and a line of two.
    ''' </summary>
    Public Function write_hanger_block()
        Dim file_ty, end_all_travel_option, all_load_variation_option As Integer
        Dim hanger_weight_changed, global_cold_load, global_hot_load As Integer
        Dim spring_design_option, lower_limit, upper_limit, maximum_hanger_cold_load_double, desired_variable_hanger_stiffness As Double
        Dim i As Integer
        file_ty = 1
        end_all_travel_option = 1
        all_load_variation_option = 0
        hanger_weight_changed = 0
        global_cold_load = 0
        global_hot_load = 0
        spring_design_option = 25.0
        lower_limit = 0.0
        upper_limit = 9999.99
        maximum_hanger_cold_load_double = 0.0
        desired_variable_hanger_stiffness = 1.0
        If Me.nohgrs = 0 Then
            Exit Function
        End If
        General.ciifile.write(General.ciifile.i13(file_ty) + _
                              General.ciifile.G13_6(spring_design_option) + _
                              General.ciifile.G13_6(lower_limit) + _
                              General.ciifile.G13_6(upper_limit) + _
                              General.ciifile.G13_6(maximum_hanger_cold_load_double) + _
                              General.ciifile.G13_6(desired_variable_hanger_stiffness))
        General.ciifile.write(General.ciifile.i13(end_all_travel_option) + _
                              General.ciifile.i13(all_load_variation_option) + _
                              General.ciifile.i13(hanger_weight_changed) + _
                              General.ciifile.i13(global_cold_load) + _
                              General.ciifile.i13(global_hot_load))
        Dim z As String
        Dim y As Integer
        z = ""
        Dim remainder As Integer
        remainder = General.ciifile.nohgrs Mod 6
        For i = 1 To General.ciifile.nohgrs - remainder Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).node_number)
            If i Mod 6 = 0 Then
                General.ciifile.write(z)
                z = ""
            End If
        Next i

        For i = General.ciifile.nohgrs - remainder + 1 To General.ciifile.nohgrs Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).node_number)
        Next i

        If Not z = "" Then
            General.ciifile.write(z)
        End If
        ' Detail lines are written hanger by hanger, two per hanger, unlike the six-per-line lists
        ' around them.
        Dim x As hanger_aux
        For y = 1 To General.ciifile.nohgrs Step 1
            x = General.ciifile.cii_hangers(y)
            General.ciifile.write(General.ciifile.G13_6(x.hanger_stiffness) + _
                                  General.ciifile.G13_6(x.all_load_variation) + _
                                  General.ciifile.G13_6(x.rigid_supp_disp_criteria) + _
                                  General.ciifile.G13_6(x.allowed_space) + _
                                  General.ciifile.G13_6(x.cold_load) + _
                                  General.ciifile.G13_6(x.hot_load))
            General.ciifile.write(General.ciifile.G13_6(x.user_defined_operating_load) + _
                                  General.ciifile.G13_6(x.maxi_all_travel_limit) + _
                                  General.ciifile.G13_6(x.multiple_load_case_design) + _
                                  General.ciifile.G13_6(x.hanger_const_support_load))
        Next y

        For y = 1 To General.ciifile.nohgrs Step 1
            x = General.ciifile.cii_hangers(y)
            General.ciifile.write(General.ciifile.i13(x.anchor_node_1) + _
                                  General.ciifile.i13(x.anchor_node_2) + _
                                  General.ciifile.i13(x.dof_type1) + _
                                  General.ciifile.i13(x.dof_type2))
        Next y
        z = ""
        For i = 1 To General.ciifile.nohgrs - remainder Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).no_hangers)
            If i Mod 6 = 0 Then
                General.ciifile.write(z)
                z = ""
            End If
        Next i

        For i = General.ciifile.nohgrs - remainder + 1 To General.ciifile.nohgrs Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).no_hangers)
        Next i

        If Not z = "" Then
            General.ciifile.write(z)
        End If
        z = ""
        For i = 1 To General.ciifile.nohgrs - remainder Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).hanger_table)
            If i Mod 6 = 0 Then
                General.ciifile.write(z)
                z = ""
            End If
        Next i

        For i = General.ciifile.nohgrs - remainder + 1 To General.ciifile.nohgrs Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).hanger_table)
        Next i

        If Not z = "" Then
            General.ciifile.write(z)
        End If
        z = ""

        For i = 1 To General.ciifile.nohgrs - remainder Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).short_spring)
            If i Mod 6 = 0 Then
                General.ciifile.write(z)
                z = ""
            End If
        Next i

        For i = General.ciifile.nohgrs - remainder + 1 To General.ciifile.nohgrs Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).short_spring)
        Next i

        If Not z = "" Then
            General.ciifile.write(z)
        End If
        z = ""

        For i = 1 To General.ciifile.nohgrs - remainder Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).connected_to)
            If i Mod 6 = 0 Then
                General.ciifile.write(z)
                z = ""
            End If
        Next i

        For i = General.ciifile.nohgrs - remainder + 1 To General.ciifile.nohgrs Step 1
            z = z + General.ciifile.i13(General.ciifile.cii_hangers(i).connected_to)
        Next i

        If Not z = "" Then
            General.ciifile.write(z)
        End If
    End Function
    ''' <summary>
    ''' Fixed order inside MISCEL_1: materials, nozzles, hanger data, execution options. The
    ''' execution options are always printed.
    ''' </summary>
    Public Function write_miscel_block()
        write_header("#$ MISCEL_1")
        Me.write_materials()
        Dim i As Integer
        For i = 1 To Me.numnoz Step 1
            Me.cii_nozzle(i).write()
        Next i
        Me.write_hanger_block()
        write_execution_option()
    End Function

    ''' <summary>
    ''' Prints 22 conversion factors in lines of 6, 6, 6 and 4. After "ENGLISH" and "ON" it prints
    ''' one label per factor in the same order, each ending in ".". The temperature offset slot gets
    ''' a blank label and the 1.0 factor gets "g's.". Units(n) gives the source unit for each
    ''' quantity, so a new factor needs its label at the matching position.
    ''' </summary>
    Public Function write_unit_conversion_data()
        write_header("#$ UNITS")
        Me.write(G13_6(LengthConv(Units(1))) + _
                G13_6(ForceConv(Units(5))) + _
                G13_6(WeightConv(Units(8))) + _
                G13_6(MomentConv(Units(6))) + _
                G13_6(MomentConv(Units(6))) + _
                G13_6(StressConv(Units(14))))
        Me.write(G13_6(TemperatureConv(Units(11))) + _
                G13_6(TemperatureConv_factor(Units(11))) + _
                G13_6(PressureConv(Units(13))) + _
                G13_6(ModulusConv(Units(15))) + _
                G13_6(DensityConv(Units(9))) + _
                G13_6(InsDensityConv(Units(10))))
        Me.write(G13_6(DensityConv(Units(9))) + _
                G13_6(StiffnessConv(Units(16))) + _
                G13_6(cii_rotstiffConv(Units(17))) + _
                G13_6(UniformLoadConv(Units(7))) + _
                G13_6(1.0) + _
                G13_6(PressureConv(Units(13))))
        Me.write(G13_6(DimensionConv(Units(2))) + _
                G13_6(LengthConv(Units(1))) + _
                G13_6(DimensionConv(Units(2))) + _
                G13_6(DimensionConv(Units(2))))

        Me.write("ENGLISH")
        Me.write("ON")
        Me.write(Length_desc(Units(1)) + ".")
        Me.write(Force_desc(Units(5)) + ".")
        Me.write(Weight_desc(Units(8)) + ".")
        Me.write(Moment_Desc(Units(6)) + ".")
        Me.write(Moment_Desc(Units(6)) + ".")
        Me.write(Stress_desc(Units(14)) + ".")
        Me.write(Temperature_desc(Units(11)) + ".")
        Me.write(" ")
        Me.write(Pressure_desc(Units(13)) + ".")
        Me.write(Modulus_desc(Units(15)) + ".")
        Me.write(Density_desc(Units(9)) + ".")
        Me.write(Insulationdensity_desc(Units(10)) + ".")
        Me.write(Density_desc(Units(9)) + ".")
        Me.write(Stiffness_desc(Units(16)) + ".")
        Me.write(Rotstiffness_desc(Units(17)) + ".")
        Me.write(uniformload_desc(Units(7)) + ".")
        Me.write("g's.")
        Me.write(Pressure_desc(Units(13)) + ".")
        Me.write(Dimension_desc(Units(2)) + ".")
        Me.write(Length_desc(Units(1)) + ".")
        Me.write(Dimension_desc(Units(2)) + ".")
        Me.write(Dimension_desc(Units(2)) + ".")
    End Function
    ''' <summary>
    ''' Prints the number of FROM elements, then the node number and decoded coordinates of each
    ''' FROM element's to-node (ixn). n first counts, then is reused as the node index.
    ''' </summary>
    Public Function write_node_details()
        Dim i As Integer
        Dim n As Integer = 0
        write_header("#$ COORDS")
        For i = 1 To Numelements Step 1
            If ModFile.element(i).etype = FROM Then n = n + 1
        Next
        Me.write(i13(n))
        For i = 1 To Numelements Step 1
            If ModFile.element(i).etype = FROM Then
                n = ModFile.element(i).ixn
                Me.write(i13(ModFile.node(n).number) + _
                         f13_4(decode_length(ModFile.node(n).x)) + _
                         f13_4(decode_length(ModFile.node(n).y)) + _
                         f13_4(decode_length(ModFile.node(n).z)))
            End If
        Next i
    End Function
    ''' <summary>
    ''' Appends msg only if the identical text is not already stored, so repeated warnings appear
    ''' once.
    ''' </summary>
    Public Function write_log(ByVal msg As String)
        If Array.IndexOf(log_report, msg) = -1 Then
            Dim c As Integer
            c = UBound(log_report) + 1
            ReDim Preserve log_report(c)
            log_report(c) = msg
        End If
    End Function

    ''' <summary>
    ''' Writes the collected messages to a file named after the output, with ".cii" replaced by
    ''' ".log" (case-insensitive, every occurrence), and stores that name in General.log_file.
    ''' OpenMode.Output overwrites an existing file, and index 0 is skipped.
    ''' </summary>
    Public Function write_error_log(ByVal cii_fname As String)
        Dim i As Integer
        General.log_file = Replace(cii_fname, ".cii", ".log", 1, -1, CompareMethod.Text)
        Dim f_no As Integer = FreeFile()
        FileOpen(f_no, General.log_file, OpenMode.Output, OpenAccess.Write)
        For i = 1 To UBound(Me.log_report) Step 1
            PrintLine(f_no, log_report(i))
        Next i
        FileClose(f_no)
    End Function
End Class
