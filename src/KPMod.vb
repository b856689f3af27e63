Option Compare Text

''' <summary>
''' Holds one model read from a binary stream: flat tables (materials, sections, loads, spectra,
''' equipment, elements, nodes) plus nested structures for each element and support kind. Every
''' reader pulls its fields from fread strictly in stream order and branches on Version, which
''' KpVersion sets, so KpVersion has to run before the other readers. Each method must read exactly
''' the fields its version holds, because one read too many or too few shifts every field after it.
''' Most tables are 1-based, and slot 0 keeps its default values.
''' </summary>
Public Class KPMod
    ' Element codes (etype) and support codes (dtype) as read_elements reads them, and the hanger
    ' types of a hanger support. A name with no code of its own in the file gets -1 or -2, which no
    ' element carries.
    Public Const ETYPE_BEND As Integer = 4
    Public Const ETYPE_MITER As Integer = 5
    Public Const ETYPE_JOINT_W_FLANGE As Integer = 7
    Public Const ETYPE_VALVE As Integer = 8
    Public Const ETYPE_REDUCER As Integer = 9
    Public Const ETYPE_BELLOW As Integer = 10
    Public Const ETYPE_HINGE As Integer = 12
    Public Const ETYPE_BALL_JOINT As Integer = 13
    Public Const ETYPE_RIGID As Integer = 14
    Public Const ETYPE_ELASTIC_JOINT As Integer = 15
    Public Const ETYPE_CVESSEL As Integer = -1
    Public Const DTYPE_ANCHOR As Integer = 1
    Public Const DTYPE_SKEWRES As Integer = 3
    Public Const DTYPE_HANGER As Integer = 4
    Public Const DTYPE_GUIDE As Integer = 5
    Public Const DTYPE_LIMIT_STOP As Integer = 6
    Public Const DTYPE_NOZZLE As Integer = 7
    Public Const DTYPE_SNUBBER As Integer = 8
    Public Const DTYPE_END_FORCE As Integer = 10
    Public Const DTYPE_FLANGE As Integer = 11
    Public Const DTYPE_BRANCH_SIF As Integer = 12
    Public Const DTYPE_USER_SIF As Integer = 13
    Public Const DTYPE_WELD_DET As Integer = 14
    Public Const DTYPE_CMASS As Integer = 17
    Public Const DTYPE_HARMONIC_LOAD As Integer = 19
    Public Const DTYPE_FORCE_SPECTRUM As Integer = 20
    Public Const DTYPE_LOADPATH As Integer = 21
    Public Const DTYPE_DOFREECON As Integer = -1
    Public Const DTYPE_SUSTAIN_LOAD As Integer = -2
    ''' <summary>
    ''' Hanger type codes start at 101, which is above every etype and dtype value listed here.
    ''' </summary>
    Public Const HGR_SPRING As Integer = 101
    Public Const HGR_RIGID As Integer = 102
    Public Const HGR_VARIABLE As Integer = 103
    ''' <summary>
    ''' One point of a tabulated curve. Spectra, force spectra, time functions and the wind tables
    ''' all hold their points as arrays of XY, and the readers fill X and then Y for each point.
    ''' </summary>
    Structure XY
        Dim X As Double
        Dim Y As Double
    End Structure

    ''' <summary>
    ''' One node record. The fields arrive in declaration order, and read fills them one after
    ''' another from fread.
    ''' </summary>
    Structure nodes
        Dim number As Integer
        Dim type As Integer
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim ixe As Integer

        ''' <summary>
        ''' read_nodes calls this for each slot from 1 to numnodes. It reads the number, the type,
        ''' three coordinates and ixe with no version check, so the node layout is the same in every
        ''' version this code handles.
        ''' </summary>
        Sub [read]()
            fread.Read(number)
            fread.Read(type)
            fread.Read(x)
            fread.Read(y)
            fread.Read(z)
            fread.Read(ixe)

        End Sub
    End Structure

    ''' <summary>
    ''' User-given stress intensification factors for one element. Which of them a file holds
    ''' depends on Version; fields the file lacks stay 0 from the ReDim in read_elements.
    ''' </summary>
    Structure user_sifs
        Dim inplane As Double
        Dim outplane As Double

        Dim axialSIF As Double
        Dim TorsionSIF As Double

        '//additional user specific sifs
        Dim ips As Double
        Dim ibs As Double
        Dim iqs As Double
        Dim its As Double
        Dim iss As Double

        Dim ipc As Double
        Dim ibc As Double
        Dim iqc As Double
        Dim itc As Double
        Dim isc As Double


        Sub [read]()
            fread.Read(inplane)
            fread.Read(outplane)
            ' The axial and torsion factors follow the in-plane and out-of-plane pair only in
            ' files newer than 780.
            If Version > 780 Then
                fread.Read(axialSIF)
                fread.Read(TorsionSIF)
            End If

            ' Above 1000, ten more values follow in two groups of five. Within each group the
            ' stream order is p, b, t, q, s, so its is read before iqs and itc before iqc. This
            ' differs from the order of the declarations, and the reads have to keep the stream
            ' order.
            If Version > 1000 Then

                fread.Read(ips)
                fread.Read(ibs)
                fread.Read(its)
                fread.Read(iqs)
                fread.Read(iss)

                fread.Read(ipc)
                fread.Read(ibc)
                fread.Read(itc)
                fread.Read(iqc)
                fread.Read(isc)

            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Branch SIF record: a type code, two values and, in files newer than 780 only, the integer
    ''' flng. Older files leave flng at 0.
    ''' </summary>
    Structure branch_sifs
        Dim type As Integer
        Dim value1 As Double
        Dim value2 As Double
        Dim flng As Integer

        Sub [read]()
            fread.Read(type)
            fread.Read(value1)
            fread.Read(value2)
            If Version > 780 Then fread.Read(flng)
        End Sub
    End Structure

    ''' <summary>
    ''' Flange record. bolt_circle_dia exists only in files newer than 1100 and stays 0 in older
    ''' files.
    ''' </summary>
    Structure flanges
        Dim type As Integer
        Dim weight As Double
        Dim gasket_diameter As Double
        Dim allowable_pressure As Double
        Dim bolt_circle_dia As Double
        Sub [read]()
            fread.Read(type)
            fread.Read(weight)
            fread.Read(gasket_diameter)
            fread.Read(allowable_pressure)
            If Version > 1100 Then fread.Read(bolt_circle_dia)
        End Sub
    End Structure

    ''' <summary>
    ''' Weld record: a type code and then delta, with no version check.
    ''' </summary>
    Structure welds
        Dim type As Integer
        Dim delta As Double
        Sub [read]()
            fread.Read(type)
            fread.Read(delta)
        End Sub
    End Structure
    ''' <summary>
    ''' Point force and moment record: three force components, three moment components and the load
    ''' case they belong to.
    ''' </summary>
    Structure forces
        Dim fx As Double
        Dim fy As Double
        Dim fz As Double
        Dim mx As Double
        Dim my As Double
        Dim mz As Double
        Dim loadcase_id As Integer
        Sub [read]()
            fread.Read(fx)
            fread.Read(fy)
            fread.Read(fz)
            fread.Read(mx)
            fread.Read(my)
            fread.Read(mz)
            ' Files at version 640 or below carry no load case id, so their forces go to load case
            ' 1. As a result, every force holds a case id once read returns.
            If Version > 640 Then
                fread.Read(loadcase_id)
            Else
                loadcase_id = 1
            End If

        End Sub
    End Structure
    ''' <summary>
    ''' Concentrated mass record: a weight and three offsets, with no version check.
    ''' </summary>
    Structure cmasses

        Dim weight As Double
        Dim dx As Double
        Dim dy As Double
        Dim dz As Double

        Sub [read]()
            fread.Read(weight)
            fread.Read(dx)
            fread.Read(dy)
            fread.Read(dz)
        End Sub
    End Structure

    ''' <summary>
    ''' Bend record, which is also the first part of a jbends record. Which of the optional fields
    ''' are present depends on Version. The fields from node1 to ix3 are read in every version.
    ''' </summary>
    Structure Bends
        Dim radius As Double
        Dim thickness As Double
        Dim material As String
        Dim flexibility_factor As Double
        Dim inplaneSIF As Double
        Dim outplaneSIF As Double

        Dim axialsif As Double
        Dim torsionsif As Double

        Dim flexibility_factor_outplane As Double

        Dim node1 As Integer
        Dim node2 As Integer

        Dim angle1 As Double
        Dim angle2 As Double


        Dim radius_type As Byte
        Dim flanges As Byte
        Dim ok As Boolean

        Dim angle As Double
        Dim xc As Double
        Dim yc As Double
        Dim zc As Double
        Dim ix3 As Integer

        Dim type As Integer
        ''' <summary>
        ''' Unlike miter_bends.read, this reads no trailing type integer, so type stays 0 in a bend
        ''' record.
        ''' </summary>
        Sub [read]()
            fread.Read(radius)
            fread.Read(thickness)
            ' material and flexibility_factor exist only in files above 500. The material name is
            ' 4 characters wide before 681 and 6 wide from 681 on. The out-of-plane flexibility
            ' factor is present only above 780.
            If Version > 500 Then
                If Version < 681 Then fread.Read(material, 4) Else fread.Read(material, 6)
                fread.Read(flexibility_factor)
                If Version > 780 Then fread.Read(flexibility_factor_outplane)
            End If
            ' The two plane SIFs start two versions later than the material. A file at version 501
            ' or 502 therefore has a material and a flexibility factor but no SIF pair, and the
            ' SIFs stay 0.
            If Version > 502 Then
                fread.Read(inplaneSIF)
                fread.Read(outplaneSIF)

            End If

            ' Axial and torsion SIFs are present only in files newer than 780; older bends keep 0.
            If Version > 780 Then
                fread.Read(axialsif)
                fread.Read(torsionsif)
            End If

            ' From here on the layout is the same in every version: two node numbers, two angles,
            ' radius_type and flanges read into Byte fields, the ok flag, angle, the centre
            ' coordinates xc, yc and zc, and ix3.
            fread.Read(node1)
            fread.Read(node2)
            fread.Read(angle1)
            fread.Read(angle2)

            fread.Read(radius_type)
            fread.Read(flanges)
            fread.Read(ok)

            fread.Read(angle)
            fread.Read(xc)
            fread.Read(yc)
            fread.Read(zc)

            fread.Read(ix3)
        End Sub
    End Structure

    ''' <summary>
    ''' Same layout and version rules as Bends, plus one more integer, type, read at the very end.
    ''' </summary>
    Structure miter_bends
        Dim radius As Double
        Dim thickness As Double
        Dim material As String
        Dim flexibility_factor As Double
        Dim inplaneSIF As Double
        Dim outplaneSIF As Double

        Dim axialsif As Double
        Dim torsionsif As Double

        Dim flexibility_factor_outplane As Double

        Dim node1 As Integer
        Dim node2 As Integer

        Dim angle1 As Double
        Dim angle2 As Double


        Dim radius_type As Byte
        Dim flanges As Byte
        Dim ok As Boolean

        Dim angle As Double
        Dim xc As Double
        Dim yc As Double
        Dim zc As Double
        Dim ix3 As Integer

        Dim type As Integer
        Sub [read]()
            fread.Read(radius)
            fread.Read(thickness)
            If Version > 500 Then
                If Version < 681 Then fread.Read(material, 4) Else fread.Read(material, 6)
                fread.Read(flexibility_factor)
                If Version > 780 Then fread.Read(flexibility_factor_outplane)
            End If
            If Version > 502 Then
                fread.Read(inplaneSIF)
                fread.Read(outplaneSIF)
            End If

            If Version > 780 Then
                fread.Read(axialsif)
                fread.Read(torsionsif)
            End If


            fread.Read(node1)
            fread.Read(node2)

            fread.Read(angle1)
            fread.Read(angle2)

            fread.Read(radius_type)
            fread.Read(flanges)
            fread.Read(ok)

            fread.Read(angle)
            fread.Read(xc)
            fread.Read(yc)
            fread.Read(zc)

            fread.Read(ix3)

            ' This trailing type is the only field that sets the miter layout apart from the bend
            ' layout. Dropping it would misalign the next element's header.
            fread.Read(type)
        End Sub
    End Structure

    ''' <summary>
    ''' Record with three names and two integers. Its name widths follow the same version switch as
    ''' a bend's material.
    ''' </summary>
    Structure jpipes
        Dim jmaterial As String
        Dim jsection As String
        Dim jload As String
        Dim jx1 As Integer
        Dim jx2 As Integer
        Sub [read]()
            ' Each name is 4 characters wide before 681 and 6 wide from 681 on, and all three use
            ' the same width.
            If Version < 681 Then
                fread.Read(jmaterial, 4)
                fread.Read(jsection, 4)
                fread.Read(jload, 4)
            Else
                fread.Read(jmaterial, 6)
                fread.Read(jsection, 6)
                fread.Read(jload, 6)
            End If
            fread.Read(jx1)
            fread.Read(jx2)

        End Sub
    End Structure

    ''' <summary>
    ''' A full bend record followed by a second block of j-prefixed fields. read fills the bend part
    ''' under the same version rules as Bends.read, then reads the j-block.
    ''' </summary>
    Structure jbends
        Dim radius As Double
        Dim thickness As Double
        Dim material As String
        Dim flexibility_factor As Double
        Dim inplaneSIF As Double
        Dim outplaneSIF As Double

        Dim axialsif As Double
        Dim torsionsif As Double

        Dim flexibility_factor_outplane As Double

        Dim node1 As Integer
        Dim node2 As Integer

        Dim angle1 As Double
        Dim angle2 As Double


        Dim radius_type As Byte
        Dim flanges As Byte
        Dim ok As Boolean

        Dim angle As Double
        Dim xc As Double
        Dim yc As Double
        Dim zc As Double
        Dim ix3 As Integer

        Dim jmaterial As String
        Dim jsection As String
        Dim jload As String
        Dim jx1 As Integer
        Dim jx2 As Integer

        Dim jradius As Double
        Dim jthk As Double
        Dim jradius_type As Byte
        Dim jflanges As Byte

        Dim jxc As Double
        Dim jyc As Double
        Dim jzc As Double
        Dim jx3 As Integer
        Sub [read]()
            fread.Read(radius)
            fread.Read(thickness)
            If Version > 500 Then
                If Version < 681 Then fread.Read(material, 4) Else fread.Read(material, 6)
                fread.Read(flexibility_factor)
                If Version > 780 Then fread.Read(flexibility_factor_outplane)
            End If
            If Version > 502 Then
                fread.Read(inplaneSIF)
                fread.Read(outplaneSIF)
            End If

            If Version > 780 Then
                fread.Read(axialsif)
                fread.Read(torsionsif)
            End If

            fread.Read(node1)
            fread.Read(node2)

            fread.Read(angle1)
            fread.Read(angle2)

            fread.Read(radius_type)
            fread.Read(flanges)
            fread.Read(ok)

            fread.Read(angle)
            fread.Read(xc)
            fread.Read(yc)
            fread.Read(zc)

            fread.Read(ix3)

            ' The j-block has three names with the same 4/6 width switch as jpipes.read. Then come
            ' jx1, jx2, jradius, jthk, the two Byte fields, three centre coordinates and jx3, with
            ' no further version checks.
            If Version < 681 Then
                fread.Read(jmaterial, 4)
                fread.Read(jsection, 4)
                fread.Read(jload, 4)
            Else
                fread.Read(jmaterial, 6)
                fread.Read(jsection, 6)
                fread.Read(jload, 6)
            End If
            fread.Read(jx1)
            fread.Read(jx2)
            fread.Read(jradius)
            fread.Read(jthk)
            fread.Read(jradius_type)
            fread.Read(jflanges)
            fread.Read(jxc)
            fread.Read(jyc)
            fread.Read(jzc)
            fread.Read(jx3)

        End Sub
    End Structure

    ''' <summary>
    ''' Valve record: weight, length, two further doubles, an added weight, three offsets and a type
    ''' code.
    ''' </summary>
    Structure valves
        Dim weight As Double
        Dim length As Double
        Dim thkx As Double
        Dim ins_weightx As Double
        Dim add_weight As Double
        Dim dx As Double
        Dim dy As Double
        Dim dz As Double
        Dim vtype As Integer
        Sub [read]()
            fread.Read(weight)
            fread.Read(length)
            fread.Read(thkx)
            fread.Read(ins_weightx)
            fread.Read(add_weight)

            fread.Read(dx)
            fread.Read(dy)
            fread.Read(dz)
            ' Files at version 510 or below hold no vtype, so it is set to 0. Newer files read it
            ' as the last field of the record.
            If Version <= 510 Then
                vtype = 0
            Else
                fread.Read(vtype)
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Reducer record: both end diameters and thicknesses, the cone angle, a knuckles flag and
    ''' delta.
    ''' </summary>
    Structure reducers
        Dim od1 As Double
        Dim thk1 As Double
        Dim od2 As Double
        Dim thk2 As Double
        Dim cone_angle As Double
        Dim delta As Double
        Dim knuckles As Boolean

        Sub read()
            fread.Read(od1)
            fread.Read(thk1)
            fread.Read(od2)
            fread.Read(thk2)
            fread.Read(cone_angle)
            ' knuckles is read before delta, which is the reverse of the declaration order. The
            ' stream order is the one that matters.
            fread.Read(knuckles)
            fread.Read(delta)

        End Sub
    End Structure

    ''' <summary>
    ''' Bellows record: four stiffnesses, a thrust area, a weight and, in newer files only, a mean
    ''' diameter.
    ''' </summary>
    Structure bellowss
        Dim axial_stiffness As Double
        Dim bending_stiffness As Double
        Dim torsional_stiffness As Double
        Dim lateral_stiffness As Double
        Dim thrust_area As Double
        Dim weight As Double
        Dim mean_dia As Double
        Sub [read]()
            fread.Read(axial_stiffness)
            fread.Read(bending_stiffness)
            fread.Read(torsional_stiffness)
            fread.Read(lateral_stiffness)
            fread.Read(thrust_area)
            fread.Read(weight)
            ' mean_dia is present only in files newer than 700; otherwise it stays 0.
            If (Version > 700) Then fread.Read(mean_dia)
        End Sub
    End Structure

    ''' <summary>
    ''' Slip joint record: two friction values, a thrust area and a weight, with no version check.
    ''' </summary>
    Structure slips
        Dim friction_force As Double
        Dim friction_torque As Double
        Dim thrust_area As Double
        Dim weight As Double
        Sub [read]()
            fread.Read(friction_force)
            fread.Read(friction_torque)
            fread.Read(thrust_area)
            fread.Read(weight)

        End Sub
    End Structure

    ''' <summary>
    ''' Hinge record: stiffness, limit, friction torque, weight and a direction vector.
    ''' </summary>
    Structure hinges
        Dim stiffness As Double
        Dim limit As Double
        Dim friction_torque As Double
        Dim weight As Double


        Dim xcomp As Double
        Dim ycomp As Double
        Dim zcomp As Double
        Sub [read]()
            fread.Read(stiffness)
            ' Files at version 502 or below have no limit field, so limit is set to the Double
            ' 1E30 instead of being read.
            If Version > 502 Then fread.Read(limit) Else limit = 10 ^ 30
            fread.Read(friction_torque)
            fread.Read(weight)

            fread.Read(xcomp)
            fread.Read(ycomp)
            fread.Read(zcomp)
        End Sub
    End Structure

    ''' <summary>
    ''' Ball joint record: bending and torsional stiffness, their limits, their friction torques and
    ''' a weight.
    ''' </summary>
    Structure balls
        Dim bending_stiffness As Double
        Dim torsional_stiffness As Double
        Dim bending_limit As Double
        Dim torsional_limit As Double
        Dim bending_friction_torque As Double
        Dim torsional_friction_torque As Double
        Dim weight As Double
        Sub [read]()
            fread.Read(bending_stiffness)
            fread.Read(torsional_stiffness)
            ' Both limits are read only above 502. Older files get 1E30 for each, just as
            ' hinges.read does for its single limit.
            If Version > 502 Then
                fread.Read(bending_limit)
                fread.Read(torsional_limit)
            Else
                bending_limit = 10 ^ 30
                torsional_limit = 10 ^ 30
            End If
            fread.Read(bending_friction_torque)
            fread.Read(torsional_friction_torque)
            fread.Read(weight)
        End Sub

    End Structure

    ''' <summary>
    ''' Rigid element record. weight is the only field filled straight from the file. read computes
    ''' con_weight and ins_weight from the element's length and from its section and load tables.
    ''' </summary>
    Structure rigids
        Dim weight As Double
        Dim con_weight As Double
        Dim ins_weight As Double

        ''' <summary>
        ''' Returns the length of element i as the distance from the origin to (dx, dy, dz), reached
        ''' through ModFile.element. The function has no declared return type, so the Double comes
        ''' back as Object and is converted at the use site. For example, dx = 3, dy = 4 and dz = 0
        ''' give 5.
        ''' </summary>
        Function dist(i As Integer)
            Dim a As nodes
            a.x = 0
            a.y = 0
            a.z = 0
            Dim b As nodes
            b.x = ModFile.element(i).dx
            b.y = ModFile.element(i).dy
            b.z = ModFile.element(i).dz

            Return Math.Sqrt((b.x - a.x) ^ 2 + (b.y - a.y) ^ 2 + (b.z - a.z) ^ 2)
        End Function

        ''' <summary>
        ''' Searches ModFile.section from 1 to Numsections for a matching name, and the first match
        ''' wins. Option Compare Text makes the comparison case-insensitive. With no match the
        ''' function returns its default value, Nothing, which read converts to index 0.
        ''' </summary>
        Function section_index(name As String)
            Dim i As Integer
            For i = 1 To Numsections
                If ModFile.section(i).name = name Then
                    section_index = i
                    Exit For
                End If
            Next i

        End Function

        ''' <summary>
        ''' Same search as section_index, run over ModFile.load from 1 to Numloads.
        ''' </summary>
        Function load_index(name As String)
            Dim i As Integer
            For i = 1 To Numloads
                If ModFile.load(i).name = name Then
                    load_index = i
                    Exit For
                End If
            Next i

        End Function

        ''' <summary>
        ''' The section and load tables must be loaded before this runs, because the element's
        ''' section and load names are looked up in them. A name with no match gives index 0, the
        ''' slot the table readers never fill, so od, thk and specific_gravity all come out as 0.
        ''' </summary>
        Sub [read](ByVal i_elem As Integer)
            Dim sect_ind As Integer = section_index(ModFile.element(i_elem).section)
            Dim load_ind As Integer = load_index(ModFile.element(i_elem).load)

            Dim ext_diameter As Double
            Dim int_diameter As Double
            Dim ins_diameter As Double
            Dim ins_density As Double


            ' Three diameters come from the section: the outside diameter od, the bore od - 2*thk,
            ' and the insulation outside diameter od + 2*insulation_thk. For example, od 10, thk
            ' 0.5 and insulation_thk 2 give 10, 9 and 14.
            ext_diameter = ModFile.section(sect_ind).od
            int_diameter = ModFile.section(sect_ind).od - 2 * ModFile.section(sect_ind).thk
            ins_diameter = ModFile.section(sect_ind).od + 2 * ModFile.section(sect_ind).insulation_thk
            ins_density = ModFile.section(sect_ind).insulation_density
            fread.Read(weight)
            Dim exclude_insulation As Boolean
            ' The exclude_insulation flag exists only in files newer than 780. In older files it
            ' stays False and both weights are kept.
            If Version > 780 Then fread.Read(exclude_insulation)

            ' The insulation volume is the annulus between the insulation and pipe outside
            ' diameters, multiplied by the element length. With the example diameters the area is
            ' pi/4*(196 - 100), about 75.40, and a length of 5 gives about 377.0.
            Dim area As Double = Math.PI / 4 * (ins_diameter ^ 2 - ext_diameter ^ 2)
            Dim length As Double = dist(i_elem)
            Dim ins_volume As Double = area * length
            ' con_weight multiplies the bore area by the length, the constant 0.03613 and the
            ' load's specific gravity. With bore 9, length 5 and specific gravity 1 it is
            ' pi/4*81*5*0.03613, about 11.49. ins_weight multiplies the volume by the section's
            ' insulation density and by 1.75.
            con_weight = Math.PI / 4 * (int_diameter ^ 2) * length * 0.03613 * ModFile.load(load_ind).specific_gravity
            ins_weight = ins_volume * ins_density * 1.75
            ' Both assignments after the colon belong to the single-line If, so a set flag zeroes
            ' con_weight as well as ins_weight.
            If exclude_insulation Then con_weight = 0 : ins_weight = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Elastic element record: three k values with single-letter suffixes, three with doubled
    ''' letters, then the components of two vectors, prefixed x and y. All twelve are read in
    ''' declaration order with no version check.
    ''' </summary>
    Structure elastics
        Dim kx As Double
        Dim ky As Double
        Dim kz As Double

        Dim kxx As Double
        Dim kyy As Double
        Dim kzz As Double

        Dim xXcomp As Double
        Dim xYcomp As Double
        Dim xZcomp As Double

        Dim yXcomp As Double
        Dim yYcomp As Double
        Dim yZcomp As Double

        Sub [read]()
            fread.Read(kx)
            fread.Read(ky)
            fread.Read(kz)

            fread.Read(kxx)
            fread.Read(kyy)
            fread.Read(kzz)

            fread.Read(xXcomp)
            fread.Read(xYcomp)
            fread.Read(xZcomp)


            fread.Read(yXcomp)
            fread.Read(yYcomp)
            fread.Read(yZcomp)
        End Sub
    End Structure
    ''' <summary>
    ''' Cut pipe record holding a single value, cut_short.
    ''' </summary>
    Structure cut_pipes

        Dim cut_short As Double

        Sub [read]()
            fread.Read(cut_short)

        End Sub
    End Structure

    'beams:
    Structure beams
        ''' <summary>
        ''' beta comes first. Then six release flags carry the suffix _1, and the same six flags
        ''' follow with the suffix _2, all with no version check.
        ''' </summary>
        Dim beta As Double

        Dim release_axial_1 As Boolean
        Dim release_major_bending_1 As Boolean
        Dim release_minor_bending_1 As Boolean
        Dim release_torsion_1 As Boolean
        Dim release_major_shear_1 As Boolean
        Dim release_minor_shear_1 As Boolean

        Dim release_axial_2 As Boolean
        Dim release_major_bending_2 As Boolean
        Dim release_minor_bending_2 As Boolean
        Dim release_torsion_2 As Boolean
        Dim release_major_shear_2 As Boolean
        Dim release_minor_shear_2 As Boolean
        Sub [read]()
            fread.Read(beta)

            fread.Read(release_axial_1)
            fread.Read(release_major_bending_1)
            fread.Read(release_minor_bending_1)
            fread.Read(release_torsion_1)
            fread.Read(release_major_shear_1)
            fread.Read(release_minor_shear_1)

            fread.Read(release_axial_2)
            fread.Read(release_major_bending_2)
            fread.Read(release_minor_bending_2)
            fread.Read(release_torsion_2)
            fread.Read(release_major_shear_2)
            fread.Read(release_minor_shear_2)


        End Sub

    End Structure

    ''' <summary>
    ''' Tie rod record: tension and compression stiffnesses, then the two gaps, in that order.
    ''' </summary>
    Structure tie_rods
        Dim tension_stiffness As Double
        Dim compression_stiffness As Double
        Dim tension_gap As Double
        Dim compression_gap As Double
        Sub [read]()
            fread.Read(tension_stiffness)
            fread.Read(compression_stiffness)
            fread.Read(tension_gap)
            fread.Read(compression_gap)

        End Sub
    End Structure

    ''' <summary>
    ''' Hydrotest load record: specific gravity, pressure and an exclude_insulation flag, with no
    ''' version check.
    ''' </summary>
    Structure hydrotest_loads
        Dim specific_gravity As Double
        Dim pressure As Double
        Dim exclude_insulation As Boolean

        Sub [read]()
            fread.Read(specific_gravity)
            fread.Read(pressure)
            fread.Read(exclude_insulation)
        End Sub
    End Structure

    ''' <summary>
    ''' Anchor support record. It holds six stiffnesses, six release flags, a set of displacement
    ''' flags and, when any of those flags is set, the displacement values in displ.
    ''' </summary>
    Structure Anchors
        Dim tag As String
        Dim ltag As String


        Dim kx As Double
        Dim ky As Double
        Dim kz As Double

        Dim kxx As Double
        Dim kyy As Double
        Dim kzz As Double

        Dim release_x As Boolean
        Dim release_y As Boolean
        Dim release_z As Boolean
        Dim release_xx As Boolean
        Dim release_yy As Boolean
        Dim release_zz As Boolean

        Dim displ_t1 As Boolean
        Dim displ_t2 As Boolean
        Dim displ_t3 As Boolean

        Dim displ_t4 As Boolean
        Dim displ_t5 As Boolean
        Dim displ_t6 As Boolean
        Dim displ_t7 As Boolean
        Dim displ_t8 As Boolean
        Dim displ_t9 As Boolean
        Dim displ_t10 As Boolean

        Dim displ_seismic As Boolean
        Dim displ_settlement As Boolean
        Dim local_anchor As Boolean
        Dim local_disp As Boolean

        Dim displ_dgn As Boolean
        Dim displ_seismic2 As Boolean
        Dim displ_seismic3 As Boolean
        Dim displ_wind1 As Boolean
        Dim displ_wind2 As Boolean
        Dim displ_wind3 As Boolean
        Dim displ_wind4 As Boolean

        Dim displ() As Double 'dimension=116

        ''' <summary>
        ''' Returns True when any of the 19 displacement flags is set; local_anchor and local_disp
        ''' are not part of the test. read allocates displ only when this returns True, otherwise
        ''' displ stays Nothing. Callers therefore have to check this before they index displ.
        ''' </summary>
        Function specified_displacement() As Boolean
            Return displ_t1 Or displ_t2 Or displ_t3 Or displ_t4 Or displ_t5 Or displ_t6 Or displ_t7 Or displ_t8 Or displ_t9 Or displ_t10 Or displ_seismic Or displ_settlement Or displ_dgn Or displ_seismic2 Or displ_seismic3 Or displ_wind1 Or displ_wind2 Or displ_wind3 Or displ_wind4
        End Function

        Sub [read]()
            ' The tag width depends on the version: 15 characters above 900, 12 from 721 to 900,
            ' and no tag field at 720 or below, where tag stays Nothing. From 1050 on, an
            ' 8-character ltag follows. Every support record below opens the same way.
            If Version > 900 Then
                fread.Read(tag, 15)
            ElseIf Version > 720 Then
                fread.Read(tag, 12)
            End If
            If Version >= 1050 Then fread.Read(ltag, 8)
            fread.Read(kx)
            fread.Read(ky)
            fread.Read(kz)
            fread.Read(kxx)
            fread.Read(kyy)
            fread.Read(kzz)
            fread.Read(release_x)
            fread.Read(release_y)
            fread.Read(release_z)
            fread.Read(release_xx)
            fread.Read(release_yy)
            fread.Read(release_zz)

            fread.Read(displ_t1)
            fread.Read(displ_t2)
            fread.Read(displ_t3)

            ' displ_t4 to displ_t10 exist only in files newer than 690. Older files leave them
            ' False, so only t1 to t3 can trigger displacement data.
            If Version > 690 Then
                fread.Read(displ_t4)
                fread.Read(displ_t5)
                fread.Read(displ_t6)
                fread.Read(displ_t7)
                fread.Read(displ_t8)
                fread.Read(displ_t9)
                fread.Read(displ_t10)
            End If


            fread.Read(displ_seismic)
            fread.Read(displ_settlement)

            ' The two local flags are read from version 670 on; older files set both to False.
            If Version >= 670 Then
                fread.Read(local_anchor)
                fread.Read(local_disp)
            Else
                local_anchor = False
                local_disp = False
            End If
            ' Seven more displacement flags follow the local flags only in files newer than 1100.
            If Version > 1100 Then
                fread.Read(displ_dgn)
                fread.Read(displ_seismic2)
                fread.Read(displ_seismic3)
                fread.Read(displ_wind1)
                fread.Read(displ_wind2)
                fread.Read(displ_wind3)
                fread.Read(displ_wind4)
            End If

            ' ReDim displ(115) gives indices 0 to 115, which is 116 slots. How many values are
            ' read depends on the version: 114 into 1..114 above 1100, 72 into 1..72 above 690,
            ' and 30 into 1..30 otherwise.
            If specified_displacement() Then
                ReDim displ(115)
                Dim i As Integer
                If Version > 1100 Then
                    For i = 1 To 114
                        fread.Read(displ(i))
                    Next i
                ElseIf Version > 690 Then
                    For i = 1 To 72
                        fread.Read(displ(i))
                    Next i
                Else
                    ' The old layout is remapped after its 30 values are read. The loop moves
                    ' displ(19..30) to displ(61..72) and zeroes each source slot. At i = 61,
                    ' old2new is 19, so displ(61) takes displ(19); at i = 72, old2new is 30. Slots
                    ' 19 to 60 end at 0.
                    Dim old2new As Integer = 19
                    For i = 1 To 30
                        fread.Read(displ(i))
                    Next i
                    For i = 61 To 72
                        displ(i) = displ(old2new)
                        displ(old2new) = 0.0
                        old2new = old2new + 1

                    Next i
                End If
            End If

        End Sub
    End Structure

    ''' <summary>
    ''' Generic support record: a tag as in the other supports, a units integer and 21 stiffness
    ''' values in K. Displacement data is present only in files newer than 1100.
    ''' </summary>
    Structure GenericSupports
        Dim tag As String
        Dim ltag As String
        Dim K() As Double
        Dim force_rotation_stiff_units As Integer

        Dim displ_t1 As Boolean
        Dim displ_t2 As Boolean
        Dim displ_t3 As Boolean
        Dim displ_t4 As Boolean
        Dim displ_t5 As Boolean
        Dim displ_t6 As Boolean
        Dim displ_t7 As Boolean
        Dim displ_t8 As Boolean
        Dim displ_t9 As Boolean
        Dim displ_t10 As Boolean
        Dim displ_seismic As Boolean
        Dim displ_settlement As Boolean
        Dim local_anchor As Boolean
        Dim local_disp As Boolean

        Dim displ_dgn As Boolean
        Dim displ_seismic2 As Boolean
        Dim displ_seismic3 As Boolean
        Dim displ_wind1 As Boolean
        Dim displ_wind2 As Boolean
        Dim displ_wind3 As Boolean
        Dim displ_wind4 As Boolean
        Dim displ() As Double 'dimension=116

        Function specified_displacement() As Boolean

            Return displ_t1 Or displ_t2 Or displ_t3 Or displ_t4 Or displ_t5 Or displ_t6 Or displ_t7 Or displ_t8 Or displ_t9 Or displ_t10 Or displ_seismic Or displ_settlement Or displ_dgn Or displ_seismic2 Or displ_seismic3 Or displ_wind1 Or displ_wind2 Or displ_wind3 Or displ_wind4
        End Function
        Sub [read]()
            ' ReDim Preserve K(22) gives slots 0 to 22, but only 1 to 21 are read.
            ReDim Preserve K(22)
            If Version > 900 Then
                fread.Read(tag, 15)
            ElseIf Version > 720 Then
                fread.Read(tag, 12)
            End If
            If Version >= 1050 Then fread.Read(ltag, 8)
            ' force_rotation_stiff_units comes before the stiffness values in every version.
            fread.Read(force_rotation_stiff_units)
            Dim i As Integer

            For i = 1 To 21 Step 1
                fread.Read(K(i))

            Next i

            ' At version 1100 or below no displacement flags are read, so specified_displacement
            ' returns False and displ stays unallocated. Unlike Anchors.read, this method never
            ' reads local_anchor, and local_disp sits between displ_settlement and displ_dgn.
            If Version > 1100 Then
                fread.Read(displ_t1)
                fread.Read(displ_t2)
                fread.Read(displ_t3)
                fread.Read(displ_t4)
                fread.Read(displ_t5)
                fread.Read(displ_t6)
                fread.Read(displ_t7)
                fread.Read(displ_t8)
                fread.Read(displ_t9)
                fread.Read(displ_t10)
                fread.Read(displ_seismic)
                fread.Read(displ_settlement)
                fread.Read(local_disp)

                fread.Read(displ_dgn)
                fread.Read(displ_seismic2)
                fread.Read(displ_seismic3)
                fread.Read(displ_wind1)
                fread.Read(displ_wind2)
                fread.Read(displ_wind3)
                fread.Read(displ_wind4)
                ' When any flag is set, 114 values fill displ(1..114) of the 116-slot array.
                If specified_displacement() Then
                    ReDim displ(115)
                    If Version > 1100 Then
                        For i = 1 To 114
                            fread.Read(displ(i))
                        Next i
                    End If
                End If
            End If

        End Sub
    End Structure

    ''' <summary>
    ''' Restraint record: a tag, then one flag for each of x, y and z.
    ''' </summary>
    Structure restraints
        Dim x As Boolean
        Dim y As Boolean
        Dim z As Boolean
        Dim tag As String
        Dim ltag As String

        Sub [read]()
            If Version > 900 Then
                fread.Read(tag, 15)
            ElseIf Version > 720 Then
                fread.Read(tag, 12)
            End If
            If Version >= 1050 Then fread.Read(ltag, 8)
            fread.Read(x)
            fread.Read(y)
            fread.Read(z)
        End Sub
    End Structure

    ''' <summary>
    ''' Skewed restraint record: a tag, then a rotational flag, a stiffness, a direction vector and
    ''' a connected node, in that order.
    ''' </summary>
    Structure skewed_restraints
        Dim rotational As Boolean
        Dim stiffness As Double
        Dim xcomp As Double
        Dim ycomp As Double
        Dim zcomp As Double
        Dim connected_node As Integer
        Dim tag As String
        Dim ltag As String

        Sub [read]()
            If Version > 900 Then
                fread.Read(tag, 15)
            ElseIf Version > 720 Then
                fread.Read(tag, 12)
            End If
            If Version >= 1050 Then fread.Read(ltag, 8)
            fread.Read(rotational)
            fread.Read(stiffness)
            fread.Read(xcomp)
            fread.Read(ycomp)
            fread.Read(zcomp)
            fread.Read(connected_node)

        End Sub
    End Structure

    ''' <summary>
    ''' Limit stop record: a tag, then the lower and upper limits, a direction vector, mu, a
    ''' stiffness and a connected node, in that order.
    ''' </summary>
    Structure limit_stops
        Dim lower_limit As Double
        Dim upper_limit As Double
        Dim xcomp As Double
        Dim ycomp As Double
        Dim zcomp As Double
        Dim mu As Double
        Dim stiffness As Double
        Dim connected_node As Integer
        Dim tag As String
        Dim ltag As String

        Sub [read]()
            If Version > 900 Then
                fread.Read(tag, 15)
            ElseIf Version > 720 Then
                fread.Read(tag, 12)
            End If
            If Version >= 1050 Then fread.Read(ltag, 8)
            fread.Read(lower_limit)
            fread.Read(upper_limit)

            fread.Read(xcomp)
            fread.Read(ycomp)
            fread.Read(zcomp)

            fread.Read(mu)
            fread.Read(stiffness)
            fread.Read(connected_node)
        End Sub
    End Structure

    ''' <summary>
    ''' Hanger record: a tag, then the type, count and variation values, two flags, a connected
    ''' node, a load type, the spring rate and the load.
    ''' </summary>
    Structure hangers
        Dim type As Integer
        Dim number_of As Integer
        Dim load_variation As Integer


        Dim short_range As Boolean
        Dim hanger_vertical As Boolean
        Dim connected_node As Integer

        Dim load_type As Integer
        Dim spring_rate As Double
        Dim load As Double
        Dim tag As String
        Dim ltag As String
        Sub [read]()
            If Version > 900 Then
                fread.Read(tag, 15)
            ElseIf Version > 720 Then
                fread.Read(tag, 12)
            End If
            If Version >= 1050 Then fread.Read(ltag, 8)
            fread.Read(type)
            fread.Read(number_of)
            fread.Read(load_variation)
            fread.Read(short_range)
            ' Files at version 520 or below hold no hanger_vertical field, so it is set to True.
            If Version > 520 Then fread.Read(hanger_vertical) Else hanger_vertical = True
            fread.Read(connected_node)

            fread.Read(load_type)
            fread.Read(spring_rate)
            fread.Read(load)

        End Sub
    End Structure
    ''' <summary>
    ''' Guide record: a tag, mu, a stiffness and, in newer files, a gap and a connected node.
    ''' </summary>
    Structure guides
        Dim mu As Double
        Dim stiffness As Double
        Dim gap As Double
        Dim connected_node As Integer
        Dim tag As String
        Dim ltag As String

        Sub [read]()
            If Version > 900 Then
                fread.Read(tag, 15)
            ElseIf Version > 720 Then
                fread.Read(tag, 12)
            End If
            If Version >= 1050 Then fread.Read(ltag, 8)
            fread.Read(mu)
            fread.Read(stiffness)
            ' gap and connected_node are present only above 502. Older files set both to 0.
            If Version > 502 Then
                fread.Read(gap)
                fread.Read(connected_node)
            Else
                gap = 0
                connected_node = 0
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Nozzle record. The nozzle and vessel geometry, a direction vector and three stiffnesses come
    ''' first, followed by displacement flags and values handled as in Anchors.
    ''' </summary>
    Structure nozzles
        Dim flat_bottom As Boolean
        Dim reinforcing_pad As Boolean
        Dim nozzle_od As Double
        Dim nozzle_thk As Double
        Dim vessel_od As Double
        Dim vessel_thk As Double
        Dim l1 As Double
        Dim l2 As Double
        Dim e As Double
        Dim vXcomp As Double
        Dim vYcomp As Double
        Dim vZcomp As Double

        Dim kx As Double
        Dim kyy As Double
        Dim kzz As Double

        Dim displ_t1 As Boolean
        Dim displ_t2 As Boolean
        Dim displ_t3 As Boolean
        Dim displ_t4 As Boolean
        Dim displ_t5 As Boolean
        Dim displ_t6 As Boolean
        Dim displ_t7 As Boolean
        Dim displ_t8 As Boolean
        Dim displ_t9 As Boolean
        Dim displ_t10 As Boolean
        Dim displ_seismic As Boolean
        Dim displ_settlement As Boolean
        Dim local_anchor As Boolean
        Dim local_disp As Boolean
        Dim displ_dgn As Boolean
        Dim displ_seismic2 As Boolean
        Dim displ_seismic3 As Boolean
        Dim displ_wind1 As Boolean
        Dim displ_wind2 As Boolean
        Dim displ_wind3 As Boolean
        Dim displ_wind4 As Boolean
        Dim displ() As Double 'dimension=116
        Dim spherical As Boolean
        Dim tag As String
        Dim ltag As String

        Function specified_displacement() As Boolean
            Return displ_t1 Or displ_t2 Or displ_t3 Or displ_t4 Or displ_t5 Or displ_t6 Or displ_t7 Or displ_t8 Or displ_t9 Or displ_t10 Or displ_seismic Or displ_settlement Or displ_dgn Or displ_seismic2 Or displ_seismic3 Or displ_wind1 Or displ_wind2 Or displ_wind3 Or displ_wind4

        End Function

        ''' <summary>
        ''' Uses the same tag scheme as the other supports. local_anchor and local_disp are never
        ''' read here, so they stay False. spherical sits between displ_settlement and the flags
        ''' that exist only above 1100.
        ''' </summary>
        Sub [read]()
            If Version > 900 Then
                fread.Read(tag, 15)
            ElseIf Version > 720 Then
                fread.Read(tag, 12)
            End If
            If Version >= 1050 Then fread.Read(ltag, 8)
            fread.Read(flat_bottom)
            fread.Read(reinforcing_pad)
            fread.Read(nozzle_od)
            fread.Read(nozzle_thk)
            fread.Read(vessel_od)
            fread.Read(vessel_thk)
            fread.Read(l1)
            fread.Read(l2)
            fread.Read(e)
            fread.Read(vXcomp)
            fread.Read(vYcomp)
            fread.Read(vZcomp)

            fread.Read(kx)
            fread.Read(kyy)
            fread.Read(kzz)

            fread.Read(displ_t1)
            fread.Read(displ_t2)
            fread.Read(displ_t3)
            ' The seven extra flags, t4 to t10, exist only above 690, as in Anchors.read.
            If Version > 690 Then
                fread.Read(displ_t4)
                fread.Read(displ_t5)
                fread.Read(displ_t6)
                fread.Read(displ_t7)
                fread.Read(displ_t8)
                fread.Read(displ_t9)
                fread.Read(displ_t10)
            End If
            fread.Read(displ_seismic)
            fread.Read(displ_settlement)

            ' spherical is read only in files newer than 700.
            If Version > 700 Then fread.Read(spherical)
            If Version > 1100 Then
                fread.Read(displ_dgn)
                fread.Read(displ_seismic2)
                fread.Read(displ_seismic3)
                fread.Read(displ_wind1)
                fread.Read(displ_wind2)
                fread.Read(displ_wind3)
                fread.Read(displ_wind4)
            End If

            ' Allocation and reading follow Anchors.read: 114, 72 or 30 values depending on the
            ' version. At 690 or below, displ(19..30) is moved to displ(61..72) and the source
            ' slots are zeroed.
            If specified_displacement() Then
                ReDim displ(115)
                Dim i As Integer
                If Version > 1100 Then
                    For i = 1 To 114
                        fread.Read(displ(i))
                    Next i
                ElseIf Version > 690 Then
                    For i = 1 To 72
                        fread.Read(displ(i))
                    Next i
                Else

                    Dim old2new As Integer = 19
                    For i = 1 To 30
                        fread.Read(displ(i))
                    Next i
                    For i = 61 To 72
                        displ(i) = displ(old2new)
                        displ(old2new) = 0.0
                        old2new = old2new + 1

                    Next i
                End If

            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Snubber record: a tag, a stiffness, a direction vector and, in newer files, a connected
    ''' node.
    ''' </summary>
    Structure snubbers
        Dim stiffness As Double
        Dim xcomp As Double
        Dim ycomp As Double
        Dim zcomp As Double
        Dim tag As String
        Dim ltag As String
        Dim connected_node As Integer

        Sub [read]()
            If Version > 900 Then
                fread.Read(tag, 15)
            ElseIf Version > 720 Then
                fread.Read(tag, 12)
            End If
            If Version >= 1050 Then fread.Read(ltag, 8)
            fread.Read(stiffness)
            fread.Read(xcomp)
            fread.Read(ycomp)
            fread.Read(zcomp)
            ' connected_node is present only above 1030; otherwise it stays 0.
            If Version > 1030 Then fread.Read(connected_node)

        End Sub
    End Structure

    ''' <summary>
    ''' Time-varying load record: a direction, a units code, a time function name and two factors.
    ''' </summary>
    Structure time_varying_loads
        Dim direction As Integer
        Dim load_units As Integer
        Dim time_function_name As String
        Dim scale_factor As Double
        Dim conversion_factor As Double

        Sub [read]()
            fread.Read(direction)
            fread.Read(load_units)
            ' The time function name is 16 characters wide at version 502 or below and 32 wide
            ' after that.
            If Version <= 502 Then fread.Read(time_function_name, 16) Else fread.Read(time_function_name, 32)
            fread.Read(scale_factor)
            fread.Read(conversion_factor)
        End Sub
    End Structure

    ''' <summary>
    ''' Harmonic load record: frequency, phase and three force components, with no version check.
    ''' </summary>
    Structure harmonic_loads
        Dim frequency As Double
        Dim phase As Double

        Dim fx As Double
        Dim fy As Double
        Dim fz As Double
        Sub [read]()
            fread.Read(frequency)
            fread.Read(phase)
            fread.Read(fx)
            fread.Read(fy)
            fread.Read(fz)
        End Sub
    End Structure

    ''' <summary>
    ''' Force spectrum load record. It has the same layout as time_varying_loads, except that the
    ''' name is always 32 characters wide.
    ''' </summary>
    Structure force_spectrum_loads
        Dim direction As Integer
        Dim load_units As Integer
        Dim force_spectrum_name As String
        Dim scale_factor As Double
        Dim conversion_factor As Double
        Sub [read]()
            fread.Read(direction)
            fread.Read(load_units)
            fread.Read(force_spectrum_name, 32)
            fread.Read(scale_factor)
            fread.Read(conversion_factor)
        End Sub
    End Structure

    ''' <summary>
    ''' Every element carries one of each sub-record. read_elements fills at most one of them chosen
    ''' by etype and at most one chosen by dtype, and the rest keep their defaults. IsBranch, TE and
    ''' node are not filled by read_elements.
    ''' </summary>
    Structure Elements
        Dim node_number As Integer
        Dim at As Boolean
        Dim etype As Integer
        Dim dtype As Integer

        Dim ixf As Integer
        Dim ixn As Integer
        Dim ix1 As Integer
        Dim ix2 As Integer

        Dim dx As Double
        Dim dy As Double
        Dim dz As Double

        ''' <summary>
        ''' Names of the element's material, section and load. rigids.read looks up the section and
        ''' the load by these names in the section and load tables.
        ''' </summary>
        Dim material As String
        Dim section As String
        Dim load As String
        Dim IsBranch As Boolean
        Dim TE As String 'Array of characters appened to branch type string
        Dim comment_text As String

        Dim bend As Bends
        Dim miter_bend As miter_bends
        Dim jpipe As jpipes
        Dim jbend As jbends
        Dim valve As valves
        Dim reducer As reducers
        Dim bellow As bellowss
        Dim slip As slips
        Dim hinge As hinges
        Dim ball As balls
        Dim rigid As rigids
        Dim elastic As elastics
        Dim cut_pipe As cut_pipes
        Dim beam As beams
        Dim tie_rod As tie_rods
        Dim hydrotest_load As hydrotest_loads
        Dim anchor As Anchors
        Dim generic_support As GenericSupports
        Dim restraint As restraints
        Dim skewed_restraint As skewed_restraints
        Dim limit_stop As limit_stops
        Dim hanger As hangers
        Dim guide As guides
        Dim Nozzle As nozzles
        Dim snubber As snubbers
        Dim force As forces
        Dim cmass As cmasses
        Dim flange As flanges
        Dim weld As welds
        Dim branch_sif As branch_sifs
        Dim user_sif As user_sifs
        Dim time_varying_load As time_varying_loads
        Dim harmonic_load As harmonic_loads
        Dim force_spectrum_load As force_spectrum_loads
        Dim node As nodes
    End Structure

    ''' <summary>
    ''' Compressor record as read_compressors fills it: a 16-character description, four integers
    ''' and a direction vector.
    ''' </summary>
    Structure Compressors
        Dim desc As String
        Dim inlet As Integer
        Dim exhaust As Integer
        Dim extraction1 As Integer
        Dim extraction2 As Integer
        Dim xcomp As Double
        Dim ycomp As Double
        Dim zcomp As Double

    End Structure

    ''' <summary>
    ''' Same layout as Compressors. read_turbines reads it in the same order.
    ''' </summary>
    Structure Turbines
        Dim desc As String
        Dim inlet As Integer
        Dim exhaust As Integer
        Dim extraction1 As Integer
        Dim extraction2 As Integer
        Dim xcomp As Double
        Dim ycomp As Double
        Dim zcomp As Double
    End Structure

    ''' <summary>
    ''' Pump record as read_pumps fills it. The six fields from pump_category to pump_temp exist
    ''' only in newer files.
    ''' </summary>
    Structure Pumps
        Dim desc As String
        Dim suction_node As Integer
        Dim Suction_location As Integer
        Dim discharge_node As Integer
        Dim discharge_location As Integer

        Dim xcomp As Double
        Dim ycomp As Double
        Dim zcomp As Double

        Dim xc As Double
        Dim yc As Double
        Dim zc As Double
        Dim vertical_inline As Boolean

        Dim pump_category As Integer
        Dim pump_type As Integer
        Dim pump_size As Integer
        Dim bolt_size As Integer
        Dim pump_mat As Integer
        Dim pump_temp As Double


    End Structure

    ''' <summary>
    ''' A response spectrum table. Its xy array holds vector points at indices 0 to vector - 1.
    ''' </summary>
    Structure Spectrums
        Dim name As String
        Dim log_1 As Boolean
        Dim log_2 As Boolean
        Dim period As Boolean
        Dim type As Integer
        Dim xy() As XY
        Dim vector As Integer
    End Structure

    ''' <summary>
    ''' Per-level spectrum settings: a tag, three names with their factors, and three flags.
    ''' </summary>
    Structure Spectrum_Levels
        Dim ltag As String
        Dim lx_name As String
        Dim ly_name As String
        Dim lz_name As String

        Dim lx_factor As Double
        Dim ly_factor As Double
        Dim lz_factor As Double

        Dim mode_sum_defined As Boolean
        Dim direction_sum_defined As Boolean
        Dim group_sum_defined As Boolean

    End Structure

    ''' <summary>
    ''' Named force spectrum table, with vector points in xy starting at index 0.
    ''' </summary>
    Structure Force_spectrums
        Dim name As String
        Dim vector As Integer
        Dim xy() As XY
    End Structure

    ''' <summary>
    ''' Named time function table, with vector points in xy starting at index 0.
    ''' </summary>
    Structure Time_Functions
        Dim name As String
        Dim vector As Integer
        Dim xy() As XY
    End Structure

    ''' <summary>
    ''' Pipe section properties. rigids.read uses od, thk, insulation_thk and insulation_density
    ''' from the section the element names.
    ''' </summary>
    Structure sections
        Dim name As String
        Dim nominal_diameter As String
        Dim schedule As String
        Dim soil_name As String
        Dim od As Double
        Dim thk As Double
        Dim corrosion_allowance As Double
        Dim mill_tolerance As Double
        Dim insulation_density As Double

        Dim insulation_thk As Double
        Dim lining_density As Double

        Dim lining_thk As Double
        Dim type As Integer
    End Structure

    ''' <summary>
    ''' Soil properties. Which fields a file holds depends on Version; see read_soils.
    ''' </summary>
    Structure soils
        Dim name As String
        Dim cohesive As Boolean
        Dim density As Double
        Dim strength As Double
        Dim delta As Double
        Dim ks As Double
        Dim ground_level As Double
        Dim include_ins_thk As Boolean
        Dim is_depth_def As Boolean

        Dim water_level As Double
        Dim cu_thk As Double
        Dim phid As Double
        Dim cu_modulus As Double
        Dim ssdensity As Double
        Dim cohesion_factor As Double
        Dim oval_stress As Double
        Dim open_excavation As Boolean
        Dim loose_sand As Boolean

        Dim wheel_load As Double
        Dim tyre_width As Double
        Dim tyre_length As Double
        Dim trench_width As Double
        Dim stiffness_category As Integer
        Dim std_proctor_density As Integer
        Dim emb_mat_comp As Integer
    End Structure

    ''' <summary>
    ''' Allowable forces and moments at one node number.
    ''' </summary>
    Structure Allowables
        Dim Node As Integer
        Dim fx As Double
        Dim fy As Double
        Dim fz As Double
        Dim mx As Double
        Dim my As Double
        Dim mz As Double
    End Structure

    ''' <summary>
    ''' Load record. pmax is not stored in the file: Read_load_data sets it to the largest of the
    ''' pressures it reads.
    ''' </summary>
    Structure Loads
        Dim name As String
        Dim t1 As Double
        Dim p1 As Double
        Dim t2 As Double
        Dim p2 As Double
        Dim t3 As Double
        Dim p3 As Double
        Dim specific_gravity As Double
        Dim add_weight As Double
        Dim t4 As Double
        Dim t5 As Double
        Dim t6 As Double
        Dim t7 As Double
        Dim t8 As Double
        Dim t9 As Double
        Dim t10 As Double
        Dim p4 As Double
        Dim p5 As Double
        Dim p6 As Double
        Dim p7 As Double
        Dim p8 As Double
        Dim p9 As Double
        Dim p10 As Double
        Dim dt As Double
        Dim dp As Double


        Dim wind_load As Boolean
        Dim wind_load2 As Boolean
        Dim wind_load3 As Boolean
        Dim wind_load4 As Boolean
        Dim pmax As Double

    End Structure

    ''' <summary>
    ''' Beam material record: name, description, modulus, Poisson ratio, density and expansion
    ''' coefficient.
    ''' </summary>
    Structure Beam_Materials
        Dim name As String
        Dim desc As String
        Dim E As Double
        Dim nu As Double
        Dim density As Double
        Dim alpha As Double
    End Structure

    Structure Beam_Sections
        Dim name As String
        Dim desc As String
        Dim area As Double
        Dim major_momi As Double
        Dim minor_momi As Double
        Dim major_shear As Double
        Dim torsional_inertia As Double
        Dim minor_shear As Double
        Dim depth As Double
        Dim width As Double
    End Structure

    Structure Beam_loads
        Dim name As String
        Dim t1 As Double
        Dim t2 As Double
        Dim t3 As Double
        Dim add_weight As Double
        Dim t4 As Double
        Dim t5 As Double
        Dim t6 As Double
        Dim t7 As Double
        Dim t8 As Double
        Dim t9 As Double
        Dim t10 As Double

        Dim wind_load As Boolean
        Dim wind_load2 As Boolean
        Dim wind_load3 As Boolean
        Dim wind_load4 As Boolean
    End Structure

    ''' <summary>
    ''' One row of temperature-dependent properties. Material.mprop holds one row per temperature.
    ''' </summary>
    Structure MProps
        Dim Temp As Double
        Dim E As Double
        Dim Alpha As Double
        Dim Allowable_Stress As Double
        Dim Yield_Stress As Double
        Dim Rupture_Stress As Double
        Dim Hoop_Modulus As Double
        Dim Shear_Modulus As Double
    End Structure

    ''' <summary>
    ''' Material record. mprop has NumTemps rows at indices 1 to NumTemps.
    ''' </summary>
    Structure Material
        Dim Name As String
        Dim Type As String
        Dim Frp As Boolean
        Dim Desc As String
        Dim Nu As Double
        Dim Density As Double
        Dim Long_Joint_Factor As Double
        Dim Circ_Joint_Factor As Double
        Dim Tensile_Strength As Double
        Dim Yield_Strength As Double
        Dim NumTemps As Integer
        Dim mprop() As MProps
    End Structure

'----------------------------------------------------------
    Sub KpVersion(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        ' Reads the 16-character version string. If it starts with the 11-character marker
        ' (compared case-insensitively under Option Compare Text), the last 4 characters are kept,
        ' otherwise the last 5. The 50-character title is read next. Version is set to that number
        ' divided by 10 only when its first character is a digit; a tail of "7200" gives 720.
        ' Otherwise Version keeps its earlier value.
        Dim temp As String
        fread.Read(S_version, 16)
        If Left(S_version, 11) = "CAEPIPEWMOD" Then          '6.X ONWARDS
            temp = Right(S_version, 4)
        Else                                                 '5.1
            temp = Right(S_version, 5)
        End If

        fread.Read(Title, 50)

        If IsNumeric(Left(temp, 1)) Then Version = Convert.ToInt32(temp) / 10
    End Sub
    '----------------------------------------------------------
    Sub Qa_Block(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        ' Six fixed-width text fields, four of 42 characters and two of 26, with no version check.
        fread.Read(Client, 42)
        fread.Read(Project, 42)
        fread.Read(Filenumber, 42)
        fread.Read(Reportnumber, 42)
        fread.Read(Prepared_by, 26)
        fread.Read(Checked_by, 26)
    End Sub
    '----------------------------------------------------------
    Structure RevCtrl
        ''' <summary>
        ''' One revision entry. Its fields are fixed-width strings of 4, 20 and 60 characters, read
        ''' in that order.
        ''' </summary>
        Dim rev As String
        Dim dt As String
        Dim remarks As String

        Sub read()
            fread.Read(rev, 4)
            fread.Read(dt, 20)
            fread.Read(remarks, 60)


        End Sub
    End Structure

    ''' <summary>
    ''' Revision entries live at indices 1 to the count read_revctrl reads; slot 0 is never filled.
    ''' </summary>
    Public RevRec() As RevCtrl
    Sub read_revctrl(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        Dim j, NumRevs As Integer
        ' The array gets an upper bound of MAXREVS + 5, which is 165, and the check compares the
        ' count against that bound, not against 160.
        Dim MAXREVS As Integer = 160

        fread.Read(NumRevs)
        ReDim RevRec(MAXREVS + 5)
        ' A count above 165 throws InvalidDataException before any entry is read, and by then
        ' RevRec has already been reallocated empty. A count of 0 or less reads no entries.
        If NumRevs > UBound(RevRec) Then
            Throw New System.IO.InvalidDataException("Revision count " & NumRevs & " exceeds the maximum of " & UBound(RevRec) & ".")
        End If

        For j = 1 To NumRevs
            RevRec(j).read()


        Next

    End Sub


    Sub Option_File(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)

        ' Two remaps of Piping_Code run in order. At version 502 or below, 18 becomes 9 and codes
        ' 9 to 17 go up by one. Then, below 780, any code of 11 or more goes up by one again. So
        ' 12 in a 500 file becomes 13 and then 14, 18 in a 500 file becomes 9 and stays 9, and 11
        ' in a 700 file becomes 12.
        fread.Read(Piping_Code)
        If Version <= 502 Then
            If Piping_Code = 18 Then
                Piping_Code = 9
            ElseIf Piping_Code >= 9 And Piping_Code <= 17 Then
                Piping_Code = Piping_Code + 1 'Important!!!
            End If
        End If
        If Version < 780 Then If Piping_Code >= 11 Then Piping_Code = Piping_Code + 1 'Important!!!
        fread.Read(Service_Level)
        fread.Read(B318_Desgin_Factor)
        fread.Read(Z183_Location_Factor)
        fread.Read(Z184_Class_Location)
        fread.Read(Z184_Sour_Service)
        fread.Read(Liberal_Allowable)
        ' For Z662 files before 1050 with sour service set, the flag is cleared and 96 is added to
        ' Z184_Class_Location. A class location of 2, for example, becomes 98. This check runs
        ' after the remap above, so it sees the remapped code.
        If Piping_Code = Z662 And Z184_Sour_Service = True And Version < 1050 Then           'Old canadian file sour
            Z184_Sour_Service = False
            Z184_Class_Location = Z184_Class_Location + 96
        End If
        ' En_Seismic_K is stored from version 670 on; older files get 1.2.
        If Version >= 670 Then
            fread.Read(En_Seismic_K)
        Else
            En_Seismic_K = 1.2

        End If
        fread.Read(Include_Axial_Force)


        ' B31J is present only above 780 and Max_Det only above 1100. Both come before Ref_Temp.
        If Version > 780 Then fread.Read(B31J)
        If Version > 1100 Then fread.Read(Max_Det)
        fread.Read(Ref_Temp)
        fread.Read(Temp_Cycles)
        fread.Read(Numtloads)
        ' Solve_Thermal_Case is read only above 502; older files get True.
        If Version > 502 Then
            fread.Read(Solve_Thermal_Case)
        Else
            Solve_Thermal_Case = True
        End If
        fread.Read(Use_Cold_Modulus)
        fread.Read(Include_Hanger_Stiffness)
        fread.Read(Bourdon)
        fread.Read(Pressure_Correction)
        fread.Read(Pressure_Stress_Option)
        fread.Read(Peak_Pressure_Factor)
        ' Files at version 520 or below hold no yield_displacement_factor, so it is set to 0.04.
        If Version <= 520 Then
            yield_displacement_factor = 0.04
        Else
            fread.Read(yield_displacement_factor)
        End If
        fread.Read(Cuttoff_Frequency)
        fread.Read(Nummodes)
        fread.Read(Include_Missing_Mass)
        fread.Read(Friction_In_Dynamics)
        fread.Read(Xacc)
        fread.Read(Yacc)
        fread.Read(Zacc)
        fread.Read(Seismic_Combination)

        ' The second and third sets of accelerations, each with its own combination method, exist
        ' only above 1100.
        If Version > 1100 Then
            fread.Read(Xacc2)
            fread.Read(Yacc2)
            fread.Read(Zacc2)
            fread.Read(Seismic_Combination_2)
            fread.Read(Xacc3)
            fread.Read(Yacc3)
            fread.Read(Zacc3)
            fread.Read(Seismic_Combination_3)
        End If
        ' Above 900, the seismic parameter sets come first: three sets into indices 0 to 2 above
        ' 1100, and one set into index 0 from 901 to 1100. Each set has ten fields. One block of
        ' wind parameters follows.
        If Version > 900 Then
            Dim i, max As Integer
            max = 3
            If Version <= 1100 Then max = 1
            For i = 0 To max - 1
                fread.Read(use_asce(i))
                fread.Read(occupancy_category(i))
                fread.Read(site_class(i))
                fread.Read(mce_sp_acc(i))
                fread.Read(comp_ht(i))
                fread.Read(struct_ht(i))
                fread.Read(ap(i))
                fread.Read(rp(i))
                fread.Read(ip(i))
                fread.Read(ads_a(i))
            Next

            fread.Read(w_occupancy_category)
            fread.Read(basic_wind_speed)
            fread.Read(directionality_factor)
            fread.Read(exposure_category)
            fread.Read(hill_type)
            fread.Read(hill_height)
            fread.Read(crest_dist)
            fread.Read(ht_ab_gl)
            fread.Read(dist_crest_site)
            fread.Read(surface_type)
            fread.Read(gust_factor)
            fread.Read(asce_wind_defined)
        End If

        ' The second block of wind parameters is present only above 1020.
        If Version > 1020 Then
            fread.Read(en_basic_wind_speed)
            fread.Read(air_density)
            fread.Read(terrain_category)
            fread.Read(direction_factor)
            fread.Read(season_factor)
            fread.Read(terrain_orography)
            fread.Read(turbulence_factor)
            fread.Read(en_wind_defined)
        End If

    End Sub

    '-----------------------------------------------------------
    Public Wind_Velocity_T() As XY
    ''' <summary>
    ''' Each wind case has a velocity table and a pressure table, and Read_Wind_Velocity_Pressure
    ''' fills only one of the two for each case.
    ''' </summary>
    Public Wind_Pressure_T() As XY

    Public Wind2_Velocity_T() As XY
    Public Wind2_Pressure_T() As XY

    Public Wind3_Velocity_T() As XY
    Public Wind3_Pressure_T() As XY

    Public Wind4_Velocity_T() As XY
    Public Wind4_Pressure_T() As XY

    ''' <summary>
    ''' Reads a count into the shared Number_Of_Entry and then that many X,Y pairs into a 0-based
    ''' array. The array goes into the velocity table when Velocity_Vs_Elevation is True and into
    ''' the pressure table otherwise; the other argument is left unchanged. ByRef lets the new array
    ''' replace the caller's field. A count of 0 gives an empty array.
    ''' </summary>
    Sub Read_Wind_Velocity_Pressure(ByRef Wind_Data_T() As XY, ByRef Wind_Data_P() As XY)
        Dim i As Integer
        fread.Read(Number_Of_Entry)

        Dim Wind_Data(Number_Of_Entry - 1) As XY
        For i = 0 To Number_Of_Entry - 1 Step 1
            fread.Read(Wind_Data(i).X)
            fread.Read(Wind_Data(i).Y)
        Next i
        If Velocity_Vs_Elevation = True Then
            Wind_Data_T = Wind_Data
        Else
            Wind_Data_P = Wind_Data
        End If
    End Sub

    Sub Wind_Load(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        ' The single wind velocity value exists only at version 502 or below. The shape factor and
        ' direction vector follow in every version.
        If Version <= 502 Then
            fread.Read(Wind_Velocity)
        End If
        fread.Read(Wind_Shape_Factor)
        fread.Read(Wind_XComp)
        fread.Read(Wind_YComp)
        fread.Read(Wind_ZComp)

        ' Shape factors and direction vectors for wind cases 2, 3 and 4 are present only above
        ' 690.
        If Version > 690 Then           '---------------------------Version 1018
            fread.Read(Wind2_Shape_Factor)
            fread.Read(Wind2_XComp)
            fread.Read(Wind2_YComp)
            fread.Read(Wind2_ZComp)

            fread.Read(Wind3_Shape_Factor)
            fread.Read(Wind3_XComp)
            fread.Read(Wind3_YComp)
            fread.Read(Wind3_ZComp)

            fread.Read(Wind4_Shape_Factor)
            fread.Read(Wind4_XComp)
            fread.Read(Wind4_YComp)
            fread.Read(Wind4_ZComp)
        End If

        ' Velocity_Vs_Elevation is read before the first table, as Read_Wind_Velocity_Pressure
        ' requires. The same flag decides the table kind for all four wind cases.
        If Version > 502 Then
            fread.Read(Elevation_Units)
            fread.Read(Pressure_Units)
            fread.Read(Velocity_Units)
            fread.Read(Velocity_Vs_Elevation)
            Read_Wind_Velocity_Pressure(Wind_Velocity_T, Wind_Pressure_T)

            If Version > 690 Then           '---------------------------Version 1018
                Read_Wind_Velocity_Pressure(Wind2_Velocity_T, Wind2_Pressure_T)
                Read_Wind_Velocity_Pressure(Wind3_Velocity_T, Wind3_Pressure_T)
                Read_Wind_Velocity_Pressure(Wind4_Velocity_T, Wind4_Pressure_T)
            End If
        End If

        ' Above 1020, four integer wind codes are read. From 901 to 1020, four flags are read
        ' instead: a True sets the matching code to 1, and a False leaves the code as it was.
        If Version > 900 Then
            If Version > 1020 Then
                fread.Read(wind_code1)
                fread.Read(wind_code2)
                fread.Read(wind_code3)
                fread.Read(wind_code4)
            Else
                fread.Read(use_asce_wind1)
                fread.Read(use_asce_wind2)
                fread.Read(use_asce_wind3)
                fread.Read(use_asce_wind4)

                If use_asce_wind1 Then wind_code1 = 1
                If use_asce_wind2 Then wind_code2 = 1
                If use_asce_wind3 Then wind_code3 = 1
                If use_asce_wind4 Then wind_code4 = 1
            End If
        End If

    End Sub
    '-----------------------------------------------------------
    Sub read_spectrum(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        ' Reads the spectrum summation settings. The group sum exists only above 1040.
        fread.Read(Spectrum_Mode_Sum)
        fread.Read(Spectrum_Direction_Sum)
        If Version > 1040 Then fread.Read(Spectrum_Group_Sum)
    End Sub
    '----------------------------------------------------------
    Sub read_time_History(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        ' Time history settings: step, step count, output interval, save flag and damping, with no
        ' version check.
        fread.Read(Time_Step)
        fread.Read(Numtimesteps)
        fread.Read(Output_Interval)
        fread.Read(Save_Time_History_Results)
        fread.Read(Damping)

    End Sub
    ''' <summary>
    ''' Reads the harmonic combination and harmonic damping settings, with no version check.
    ''' </summary>
    Sub read_harmonic(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        fread.Read(Harmonic_Combination)
        fread.Read(Harmonic_Damping)
    End Sub
    '----------------------------------------------------------
    Sub Z_Vertical(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        ' Reads the vertical axis setting.
        fread.Read(Vertical)
    End Sub
    '----------------------------------------------------------
    Sub Node_Increment(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        ' Increment is read from version 503 on; older files get 10. The three ISO values are
        ' present only above 1100.
        If Version > 502 Then
            fread.Read(Increment)
        Else
            Increment = 10
        End If

        If Version > 1100 Then
            fread.Read(ISO_A0)
            fread.Read(ISO_A2)
            fread.Read(ISO_A3)
        End If
    End Sub
    '----------------------------------------------------------
    Function ReturnString(ByVal chars() As Char) As String
        ' Builds a string from chars up to, but not including, the first ChrW(0). The loop has no
        ' bound check, so chars must contain a ChrW(0). For example, 'A', 'B', ChrW(0), 'C' gives
        ' "AB".
        Dim i As Integer
        Dim S As String
        Dim szString As String
        i = 0
        While chars(i) <> ChrW(0)
            S = chars(i)
            szString = szString + S
            i = i + 1
        End While
        ReturnString = szString
    End Function

    Sub Read_Units(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)


        ' Reads Units(1) to Units(UBound(Units) - 1); slot 0 and the last slot are not read. Each
        ' unit code is then used as an index into its description table to set the matching unit
        ' text.
        Dim counter As Integer = 0
        For counter = 1 To UBound(Units) - 1
            fread.Read(Units(counter))
        Next

        ' In a file of exactly version 501, a Units(7) above 1 is clamped to 1 before its lookup.
        If Version = 501 And Units(7) > 1 Then Units(7) = 1
        Lengthunit = Length_desc(Units(1))
        Dimensionunit = Dimension_desc(Units(2))
        Displacementunit = Displacement_desc(Units(3))
        ' Units(4) is forced to 0 after reading, so Angleunit always takes Angle_desc(0), whatever
        ' the file holds.
        Units(4) = 0

        Angleunit = Angle_desc(Units(4))
        Forceunit = Force_desc(Units(5))
        Momentunit = Moment_Desc(Units(6))
        uniformloadunit = uniformload_desc(Units(7))
        Weightunit = Weight_desc(Units(8))
        Densityunit = Density_desc(Units(9))
        Insulationdensityunit = Insulationdensity_desc(Units(10))
        Temperatureunit = Temperature_desc(Units(11))
        Thermalexpansionunit = Thermalexpansion_desc(Units(12))
        Pressureunit = Pressure_desc(Units(13))
        Stressunit = Stress_desc(Units(14))
        Modulusunit = Modulus_desc(Units(15))
        Stiffnessunit = Stiffness_desc(Units(16))
        Rotstiffnessunit = Rotstiffness_desc(Units(17))
        Areaunit = Area_desc(Units(18))
        Momentofinertiaunit = Momentofinertia_desc(Units(19))
        Velocityunit = Velocity_desc(Units(20))
    End Sub

    Sub Read_Load_Cases(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)

        ' Reads Numloadcases codes, keeps them in p(1..Numloadcases), and sets the Analyse_ flag
        ' that matches each code.
        Dim m As Integer = 1
        Dim code As Integer = 1
        fread.Read(Numloadcases)
        Dim p(Numloadcases) As Integer  'Max load case

        For m = 1 To Numloadcases
            fread.Read(code)
            p(m) = code
            ' This only ever sets flags to True and never clears one, so a flag set before the
            ' call stays set. A code that matches no Case is skipped, and a repeated code just
            ' sets the same flag again.
            Select Case code
                Case SUSTAINED
                    Analyse_Sustained = True
                Case SUSTAINED1
                    Analyse_Sustained1 = True
                Case SUSTAINED2
                    Analyse_Sustained2 = True
                Case SUSTAINED3
                    Analyse_Sustained3 = True
                Case SUSTAINED4
                    Analyse_Sustained4 = True
                Case SUSTAINED5
                    Analyse_Sustained5 = True
                Case SUSTAINED6
                    Analyse_Sustained6 = True
                Case SUSTAINED7
                    Analyse_Sustained7 = True
                Case SUSTAINED8
                    Analyse_Sustained8 = True
                Case SUSTAINED9
                    Analyse_Sustained9 = True
                Case SUSTAINED10
                    Analyse_Sustained10 = True
                Case EXPANSION1
                    Analyse_Expansion1 = True
                Case EXPANSION2
                    Analyse_Expansion2 = True
                Case EXPANSION3
                    Analyse_Expansion3 = True
                Case EXPANSION4
                    Analyse_Expansion4 = True
                Case EXPANSION5
                    Analyse_Expansion5 = True
                Case EXPANSION6
                    Analyse_Expansion6 = True
                Case EXPANSION7
                    Analyse_Expansion7 = True
                Case EXPANSION8
                    Analyse_Expansion8 = True
                Case EXPANSION9
                    Analyse_Expansion9 = True
                Case EXPANSION10
                    Analyse_Expansion10 = True

                Case EXPANSION12
                    Analyse_Expansion12 = True
                Case EXPANSION13
                    Analyse_Expansion13 = True
                Case EXPANSION14
                    Analyse_Expansion14 = True
                Case EXPANSION15
                    Analyse_Expansion15 = True
                Case EXPANSION16
                    Analyse_Expansion16 = True
                Case EXPANSION17
                    Analyse_Expansion17 = True
                Case EXPANSION18
                    Analyse_Expansion18 = True
                Case EXPANSION19
                    Analyse_Expansion19 = True
                Case EXPANSION110
                    Analyse_Expansion110 = True

                Case EXPANSION23
                    Analyse_Expansion23 = True
                Case EXPANSION24
                    Analyse_Expansion24 = True
                Case EXPANSION25
                    Analyse_Expansion25 = True
                Case EXPANSION26
                    Analyse_Expansion26 = True
                Case EXPANSION27
                    Analyse_Expansion27 = True
                Case EXPANSION28
                    Analyse_Expansion28 = True
                Case EXPANSION29
                    Analyse_Expansion29 = True
                Case EXPANSION210
                    Analyse_Expansion210 = True

                Case EXPANSION34
                    Analyse_Expansion34 = True
                Case EXPANSION35
                    Analyse_Expansion35 = True
                Case EXPANSION36
                    Analyse_Expansion36 = True
                Case EXPANSION37
                    Analyse_Expansion37 = True
                Case EXPANSION38
                    Analyse_Expansion38 = True
                Case EXPANSION39
                    Analyse_Expansion39 = True
                Case EXPANSION310
                    Analyse_Expansion310 = True

                Case EXPANSION45
                    Analyse_Expansion45 = True
                Case EXPANSION46
                    Analyse_Expansion46 = True
                Case EXPANSION47
                    Analyse_Expansion47 = True
                Case EXPANSION48
                    Analyse_Expansion48 = True
                Case EXPANSION49
                    Analyse_Expansion49 = True
                Case EXPANSION410
                    Analyse_Expansion410 = True
                Case EXPANSION56
                    Analyse_Expansion56 = True
                Case EXPANSION57
                    Analyse_Expansion57 = True
                Case EXPANSION58
                    Analyse_Expansion58 = True
                Case EXPANSION59
                    Analyse_Expansion59 = True
                Case EXPANSION510
                    Analyse_Expansion510 = True

                Case EXPANSION67
                    Analyse_Expansion67 = True
                Case EXPANSION68
                    Analyse_Expansion68 = True
                Case EXPANSION69
                    Analyse_Expansion69 = True
                Case EXPANSION610
                    Analyse_Expansion610 = True

                Case EXPANSION78
                    Analyse_Expansion78 = True
                Case EXPANSION79
                    Analyse_Expansion79 = True

                Case EXPANSION710
                    Analyse_Expansion710 = True

                Case EXPANSION89
                    Analyse_Expansion89 = True
                Case EXPANSION810
                    Analyse_Expansion810 = True

                Case EXPANSION910
                    Analyse_Expansion910 = True

                Case OPERATING1
                    Analyse_Operating1 = True
                Case OPERATING2
                    Analyse_operating2 = True
                Case OPERATING3
                    Analyse_operating3 = True
                Case OPERATING4
                    Analyse_operating4 = True
                Case OPERATING5
                    Analyse_operating5 = True
                Case OPERATING6
                    Analyse_operating6 = True
                Case OPERATING7
                    Analyse_operating7 = True
                Case OPERATING8
                    Analyse_operating8 = True
                Case OPERATING9
                    Analyse_operating9 = True
                Case OPERATING10
                    Analyse_operating10 = True


                Case COLDSPRING0
                    Analyse_Coldspring0 = True
                Case COLDSPRING1
                    Analyse_Coldspring1 = True
                Case COLDSPRING2
                    Analyse_Coldspring2 = True
                Case COLDSPRING3
                    Analyse_Coldspring3 = True

                Case COLDSPRING4
                    Analyse_Coldspring4 = True
                Case COLDSPRING5
                    Analyse_Coldspring5 = True
                Case COLDSPRING6
                    Analyse_Coldspring6 = True
                Case COLDSPRING7
                    Analyse_Coldspring7 = True
                Case COLDSPRING8
                    Analyse_Coldspring8 = True
                Case COLDSPRING9
                    Analyse_Coldspring9 = True
                Case COLDSPRING10
                    Analyse_Coldspring10 = True

                Case SETTLEMENT
                    Analyse_Settlement = True
                Case HYDROTEST
                    Analyse_Hydrotest = True
                Case SEISMIC
                    Analyse_Seismic = True
                Case WIND
                    Analyse_Wind = True
                Case WIND2
                    Analyse_Wind2 = True
                Case WIND3
                    Analyse_Wind3 = True
                Case WIND4
                    Analyse_Wind4 = True


                Case MODAL
                    Analyse_modal = True
                Case RESPONSE
                    Analyse_Response = True
                Case FORCE_SPECTRUM
                    Analyse_Force_Spectrum = True
                Case TIME_HISTORY_ANALYSIS
                    Analyse_Time_History = True
                Case HARMONIC_ANALYSIS
                    Analyse_Harmonic = True
                Case STATIC_ANALYSIS
                    Analyse_Static = True


            End Select
        Next m
    End Sub
    ''' <summary>
    ''' Reads a block of display settings into local variables only, so its effect is to move the
    ''' reader past that block. The reads still have to match the layout exactly. Unlike the other
    ''' readers, it takes no reader arguments.
    ''' </summary>
    Sub Read_Graphics_data()
        Dim a, b, c, WORK As Double
        Dim zoom_default, x0, y0, uniformload, uniformload_dir, vertical_axis, node_incr, old_uniformload_dir As Double
        Dim lines As Integer
        fread.Read(a)
        fread.Read(b)
        fread.Read(c)
        fread.Read(WORK)
        fread.Read(zoom_default)
        ' Above 501 this position holds two doubles, x0 and y0. At 501 or below it holds one
        ' double instead.
        If Version > 501 Then
            fread.Read(x0)
            fread.Read(y0)
        Else
            fread.Read(old_uniformload_dir)
        End If

        ' Four more doubles are present only at version 502 or below.
        If Version <= 502 Then
            fread.Read(uniformload)
            fread.Read(uniformload_dir)

            fread.Read(vertical_axis)

            fread.Read(node_incr)
        End If


        Dim icon_display, animate_selection, apply_rot, apply_orth, dyn_deform, write_load As Boolean
        Dim show_mesh, animate_undeformed, hyb, parts_displ As Boolean
        Dim watch_out As Boolean
        Dim color_output As Boolean
        Dim pipe_supp As Boolean
        Dim vert_disp As Boolean
        Dim bigdisp As Boolean
        Dim hide_disp As Boolean
        Dim isodir As Boolean
        Dim SIFs0 As Boolean
        Dim bonds0 As Boolean

        ' An integer comes first, then 19 flags in this fixed order, for every version.
        fread.Read(lines)
        fread.Read(icon_display)
        fread.Read(animate_selection)
        fread.Read(apply_rot)
        fread.Read(apply_orth)
        fread.Read(dyn_deform)
        fread.Read(write_load)
        fread.Read(show_mesh)
        fread.Read(animate_undeformed)
        fread.Read(hyb)
        fread.Read(parts_displ)
        fread.Read(watch_out)
        fread.Read(color_output)
        fread.Read(pipe_supp)
        fread.Read(vert_disp)
        fread.Read(bigdisp)
        fread.Read(hide_disp)
        fread.Read(isodir)
        fread.Read(SIFs0)
        fread.Read(bonds0)

        ' One more flag is present only above 640 and is read only to move past it.
        If Version > 640 Then
            Dim zero_c As Boolean
            fread.Read(zero_c)
        End If

    End Sub

    ''' <summary>
    ''' Materials live at indices 1 to Nummats, filled by Read_Material_Data.
    ''' </summary>
    Public Mat() As Material

    Sub Read_Material_Data(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        Dim i, m As Integer
        fread.Read(Nummats)
        ReDim Mat(Nummats)

        For i = 1 To Nummats
            ' Material names are 4 characters wide before 680 and 6 wide from 680 on. The type has
            ' 3 characters and the description 32.
            If Version < 680 Then
                fread.Read(Mat(i).Name, 4)
            Else
                fread.Read(Mat(i).Name, 6)
            End If

            fread.Read(Mat(i).Type, 3)
            fread.Read(Mat(i).Frp)
            fread.Read(Mat(i).Desc, 32)
            fread.Read(Mat(i).Nu)
            fread.Read(Mat(i).Density)
            fread.Read(Mat(i).Long_Joint_Factor)
            fread.Read(Mat(i).Circ_Joint_Factor)
            fread.Read(Mat(i).Tensile_Strength)
            ' Files at version 1060 or below hold no yield field. For the piping codes tested, the
            ' value read as tensile strength moves to Yield_Strength and Tensile_Strength becomes
            ' 0; for other codes Yield_Strength stays 0. Because this depends on Piping_Code,
            ' Option_File must run before this method.
            If Version <= 1060 Then
                If Piping_Code = B31_3 Or Piping_Code = B31_12 Or Piping_Code = Z183 Or Piping_Code = Z184 Or Piping_Code = Z662 Or (Piping_Code = B31_1 Or Piping_Code = B31_9 And Mat(i).Tensile_Strength > 0.0) Then
                    Mat(i).Yield_Strength = Mat(i).Tensile_Strength

                    Mat(i).Tensile_Strength = 0.0
                End If
            Else
                fread.Read(Mat(i).Yield_Strength)
            End If
            fread.Read(Mat(i).NumTemps)
            ' mprop gets slots 0 to NumTemps, and rows 1 to NumTemps are filled. A NumTemps of 0
            ' reads no rows.
            ReDim Mat(i).mprop(Mat(i).NumTemps)

            For m = 1 To Mat(i).NumTemps
                fread.Read(Mat(i).mprop(m).Temp)
                fread.Read(Mat(i).mprop(m).E)
                fread.Read(Mat(i).mprop(m).Alpha)

                fread.Read(Mat(i).mprop(m).Allowable_Stress)
                fread.Read(Mat(i).mprop(m).Yield_Stress)
                fread.Read(Mat(i).mprop(m).Rupture_Stress)
                fread.Read(Mat(i).mprop(m).Hoop_Modulus)
                fread.Read(Mat(i).mprop(m).Shear_Modulus)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sections live at indices 1 to Numsections. rigids.read looks them up by name, so
    ''' Read_Section_Data must run before read_elements.
    ''' </summary>
    Public section() As sections
    Sub Read_Section_Data(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        Dim i As Integer
        fread.Read(Numsections)
        ReDim section(Numsections)
        For i = 1 To Numsections
            If Version < 680 Then
                fread.Read(section(i).name, 4)
            Else
                fread.Read(section(i).name, 6)
            End If

            ' type is read between the name and the nominal diameter, which is not the declaration
            ' order.
            fread.Read(section(i).type)

            fread.Read(section(i).nominal_diameter, 8)
            fread.Read(section(i).schedule, 4)

            fread.Read(section(i).od)
            fread.Read(section(i).thk)
            fread.Read(section(i).corrosion_allowance)
            fread.Read(section(i).mill_tolerance)
            fread.Read(section(i).insulation_density)
            fread.Read(section(i).insulation_thk)
            fread.Read(section(i).lining_density)
            fread.Read(section(i).lining_thk)
            ' The soil name, 4 characters wide, is present from version 502 on; older files get an
            ' empty string.
            If Version > 501 Then fread.Read(section(i).soil_name, 4) Else section(i).soil_name = ""
        Next i

    End Sub

    ''' <summary>
    ''' Loads live at indices 1 to Numloads. rigids.read looks them up by name, so this method also
    ''' must run before read_elements.
    ''' </summary>
    Public load() As Loads
    Sub Read_load_data(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        Dim i As Integer
        fread.Read(Numloads)
        ReDim load(Numloads)
        For i = 1 To Numloads
            If Version < 680 Then
                fread.Read(load(i).name, 4)
            Else
                fread.Read(load(i).name, 6)
            End If

            ' pmax keeps a running maximum of the pressures as they are read. For p1 = 10, p2 = 25
            ' and p3 = 5 it ends at 25. dp does not take part.
            fread.Read(load(i).t1)
            fread.Read(load(i).p1)
            load(i).pmax = load(i).p1
            fread.Read(load(i).t2)
            fread.Read(load(i).p2)
            If load(i).p2 > load(i).pmax Then load(i).pmax = load(i).p2
            fread.Read(load(i).t3)
            fread.Read(load(i).p3)
            If load(i).p3 > load(i).pmax Then load(i).pmax = load(i).p3

            ' Pairs t4/p4 to t10/p10 exist only above 690 and join the pmax maximum. Older files
            ' keep them at 0.
            If Version > 690 Then           '---------------------------Version 1072
                fread.Read(load(i).t4)
                fread.Read(load(i).p4)
                If load(i).p4 > load(i).pmax Then load(i).pmax = load(i).p4
                fread.Read(load(i).t5)
                fread.Read(load(i).p5)
                If load(i).p5 > load(i).pmax Then load(i).pmax = load(i).p5
                fread.Read(load(i).t6)
                fread.Read(load(i).p6)
                If load(i).p6 > load(i).pmax Then load(i).pmax = load(i).p6
                fread.Read(load(i).t7)
                fread.Read(load(i).p7)
                If load(i).p7 > load(i).pmax Then load(i).pmax = load(i).p7
                fread.Read(load(i).t8)
                fread.Read(load(i).p8)
                If load(i).p8 > load(i).pmax Then load(i).pmax = load(i).p8
                fread.Read(load(i).t9)
                fread.Read(load(i).p9)
                If load(i).p9 > load(i).pmax Then load(i).pmax = load(i).p9
                fread.Read(load(i).t10)
                fread.Read(load(i).p10)
                If load(i).p10 > load(i).pmax Then load(i).pmax = load(i).p10
            End If
            ' dt and dp are present only above 780.
            If Version > 780 Then
                fread.Read(load(i).dt)
                fread.Read(load(i).dp)
            End If
            fread.Read(load(i).specific_gravity)
            fread.Read(load(i).add_weight)
            fread.Read(load(i).wind_load)

            ' Flags for wind cases 2 to 4 are present only above 1030; older loads leave them
            ' False.
            If Version > 1030 Then
                fread.Read(load(i).wind_load2)
                fread.Read(load(i).wind_load3)
                fread.Read(load(i).wind_load4)
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Beam materials live at indices 1 to Numbmats.
    ''' </summary>
    Public beam_mat() As Beam_Materials
    Sub read_beam_materials(ByVal BiRead As System.IO.BinaryReader, ByVal BytEnc As Text.Encoding)
        Dim i As Integer
        fread.Read(Numbmats)
        ReDim beam_mat(Numbmats)

        For i = 1 To Numbmats
            If Version < 680 Then
                fread.Read(beam_mat(i).name, 4)
            Else
                fread.Read(beam_mat(i).name, 6)
            End If

            ' The description is 28 characters wide, and the four doubles follow with no version
            ' check.
            fread.Read(beam_mat(i).desc, 28)
            fread.Read(beam_mat(i).E)
            fread.Read(beam_mat(i).nu)
            fread.Read(beam_mat(i).density)
            fread.Read(beam_mat(i).alpha)


        Next i
    End Sub

    ''' <summary>
    ''' Beam sections live at indices 1 to numbsections.
    ''' </summary>
    Public beam_section() As Beam_Sections
    Sub read_beam_sections(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer
        fread.Read(numbsections)
        ReDim beam_section(numbsections)

        For i = 1 To numbsections
            If Version < 680 Then
                fread.Read(beam_section(i).name, 4)
            Else
                fread.Read(beam_section(i).name, 6)
            End If

            fread.Read(beam_section(i).desc, 16)
            fread.Read(beam_section(i).area)

            fread.Read(beam_section(i).major_momi)
            fread.Read(beam_section(i).minor_momi)
            ' torsional_inertia is read before the two shear values, which is not the declaration
            ' order.
            fread.Read(beam_section(i).torsional_inertia)

            fread.Read(beam_section(i).major_shear)
            fread.Read(beam_section(i).minor_shear)

            fread.Read(beam_section(i).depth)
            fread.Read(beam_section(i).width)
        Next i
    End Sub
    ''' <summary>
    ''' Beam loads live at indices 1 to numbloads.
    ''' </summary>
    Public beam_load() As Beam_loads
    Sub read_beam_loads(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer
        fread.Read(numbloads)
        ReDim beam_load(numbloads)

        For i = 1 To numbloads
            If Version < 680 Then
                fread.Read(beam_load(i).name, 4)
            Else
                fread.Read(beam_load(i).name, 6)
            End If

            fread.Read(beam_load(i).t1)
            fread.Read(beam_load(i).t2)
            fread.Read(beam_load(i).t3)
            ' Temperatures t4 to t10 exist only above 690, and the flags for wind cases 2 to 4
            ' only above 1030.
            If Version > 690 Then
                fread.Read(beam_load(i).t4)
                fread.Read(beam_load(i).t5)
                fread.Read(beam_load(i).t6)
                fread.Read(beam_load(i).t7)
                fread.Read(beam_load(i).t8)
                fread.Read(beam_load(i).t9)
                fread.Read(beam_load(i).t10)
            End If
            fread.Read(beam_load(i).add_weight)
            fread.Read(beam_load(i).wind_load)
            If Version > 1030 Then               '--------------------------------Version 1072
                fread.Read(beam_load(i).wind_load2)
                fread.Read(beam_load(i).wind_load3)
                fread.Read(beam_load(i).wind_load4)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Pumps live at indices 1 to numpumps.
    ''' </summary>
    Public pump() As Pumps
    Sub read_pumps(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer

        fread.Read(numpumps)
        ReDim pump(numpumps)
        For i = 1 To numpumps
            fread.Read(pump(i).desc, 16)
            fread.Read(pump(i).suction_node)
            fread.Read(pump(i).Suction_location)
            fread.Read(pump(i).discharge_node)
            fread.Read(pump(i).discharge_location)

            fread.Read(pump(i).xcomp)
            fread.Read(pump(i).ycomp)
            fread.Read(pump(i).zcomp)
            fread.Read(pump(i).xc)
            fread.Read(pump(i).yc)
            fread.Read(pump(i).zc)
            fread.Read(pump(i).vertical_inline)
            ' Six more fields are present only above 700. In the stream, pump_mat comes before
            ' bolt_size.
            If Version > 700 Then
                fread.Read(pump(i).pump_category)
                fread.Read(pump(i).pump_type)
                fread.Read(pump(i).pump_size)
                fread.Read(pump(i).pump_mat)
                fread.Read(pump(i).bolt_size)
                fread.Read(pump(i).pump_temp)
            End If

        Next i
    End Sub

    ''' <summary>
    ''' Compressors live at indices 1 to numcompressors, and each record is read with no version
    ''' check.
    ''' </summary>
    Public compressor() As Compressors
    Sub read_compressors(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer
        fread.Read(numcompressors)
        ReDim compressor(numcompressors)
        For i = 1 To numcompressors
            fread.Read(compressor(i).desc, 16)
            fread.Read(compressor(i).inlet)
            fread.Read(compressor(i).exhaust)
            fread.Read(compressor(i).extraction1)
            fread.Read(compressor(i).extraction2)

            fread.Read(compressor(i).xcomp)
            fread.Read(compressor(i).ycomp)
            fread.Read(compressor(i).zcomp)


        Next i
    End Sub

    ''' <summary>
    ''' Turbines live at indices 1 to numturbines, in the same layout as compressors.
    ''' </summary>
    Public turbine() As Turbines
    Sub read_turbines(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer
        fread.Read(numturbines)
        ReDim turbine(numturbines)
        For i = 1 To numturbines
            fread.Read(turbine(i).desc, 16)
            fread.Read(turbine(i).inlet)
            fread.Read(turbine(i).exhaust)
            fread.Read(turbine(i).extraction1)
            fread.Read(turbine(i).extraction2)

            fread.Read(turbine(i).xcomp)
            fread.Read(turbine(i).ycomp)
            fread.Read(turbine(i).zcomp)
        Next i

    End Sub

    ''' <summary>
    ''' The array gets slots 0 to Numspectrums, but spectra are read into 0 to Numspectrums - 1,
    ''' unlike the other tables, so the last slot keeps its defaults. Each xy array gets vector + 1
    ''' slots, and its points fill 0 to vector - 1.
    ''' </summary>
    Public spectrum() As Spectrums
    Sub read_spectrums(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i, m As Integer
        fread.Read(Numspectrums)
        ReDim spectrum(Numspectrums)

        For i = 0 To Numspectrums - 1
            If Version <= 502 Then
                fread.Read(spectrum(i).name, 16)
            Else
                fread.Read(spectrum(i).name, 32)
            End If
            fread.Read(spectrum(i).log_1)
            fread.Read(spectrum(i).log_2)
            fread.Read(spectrum(i).period)
            fread.Read(spectrum(i).type)
            fread.Read(spectrum(i).vector)
            ReDim spectrum(i).xy(spectrum(i).vector)
            For m = 0 To spectrum(i).vector - 1
                fread.Read(spectrum(i).xy(m).X)
                fread.Read(spectrum(i).xy(m).Y)
            Next m

        Next
        ' Three direction names with their factors follow the spectra. At 502 or below they are
        ' always read, with 16-character names. From 503 to 1049 they are read, with 32-character
        ' names, only when at least one spectrum exists. From 1050 on they are not read here.
        If Version <= 502 Then
            fread.Read(x_name, 16)
            fread.Read(x_factor)
            fread.Read(y_name, 16)
            fread.Read(y_factor)
            fread.Read(z_name, 16)
            fread.Read(z_factor)
        Else
            If Numspectrums <> 0 And Version < 1050 Then
                fread.Read(x_name, 32)
                fread.Read(x_factor)
                fread.Read(y_name, 32)
                fread.Read(y_factor)
                fread.Read(z_name, 32)
                fread.Read(z_factor)
            End If
        End If
    End Sub

    Public spectrum_lvls() As Spectrum_Levels
    Sub read_spectrum_levels(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer

        ' Spectrum levels live at indices 1 to Numlevels, in a fixed layout with no version check.
        fread.Read(Numlevels)
        ReDim spectrum_lvls(Numlevels)
        For i = 1 To Numlevels
            fread.Read(spectrum_lvls(i).ltag, 8)
            fread.Read(spectrum_lvls(i).lx_name, 32)
            fread.Read(spectrum_lvls(i).ly_name, 32)
            fread.Read(spectrum_lvls(i).lz_name, 32)
            fread.Read(spectrum_lvls(i).lx_factor)
            fread.Read(spectrum_lvls(i).ly_factor)
            fread.Read(spectrum_lvls(i).lz_factor)
            fread.Read(spectrum_lvls(i).mode_sum_defined)
            fread.Read(spectrum_lvls(i).direction_sum_defined)
            fread.Read(spectrum_lvls(i).group_sum_defined)
        Next i

    End Sub
    Public force_spect() As Force_spectrums
    Sub read_force_spectrums(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i, m As Integer
        ' At version 502 or below the method returns before reading any count, so
        ' Numforce_spectrums and force_spect keep their earlier values.
        If Version <= 502 Then Exit Sub
        fread.Read(Numforce_spectrums)
        ReDim force_spect(Numforce_spectrums)
        ' Records fill 1 to Numforce_spectrums. Each xy array gets vector + 1 slots, and its
        ' points fill 0 to vector - 1.
        For i = 1 To Numforce_spectrums
            fread.Read(force_spect(i).name, 32)
            fread.Read(force_spect(i).vector)
            ReDim force_spect(i).xy(force_spect(i).vector)
            For m = 0 To force_spect(i).vector - 1
                fread.Read(force_spect(i).xy(m).X)
                fread.Read(force_spect(i).xy(m).Y)
            Next m

        Next i

    End Sub

    Public time_function() As Time_Functions
    Sub read_time_functions(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i, m As Integer
        fread.Read(Numtime_functions)
        ReDim time_function(Numtime_functions)
        For i = 1 To Numtime_functions
            ' Time function names are 16 characters wide at 502 or below and 32 wide after that.
            ' Records start at index 1 and points at index 0.
            If Version <= 502 Then
                fread.Read(time_function(i).name, 16)
            Else
                fread.Read(time_function(i).name, 32)
            End If

            fread.Read(time_function(i).vector)
            ReDim time_function(i).xy(time_function(i).vector)
            For m = 0 To time_function(i).vector - 1
                fread.Read(time_function(i).xy(m).X)
                fread.Read(time_function(i).xy(m).Y)
            Next m

        Next i

    End Sub

    Public soil() As soils
    Sub read_soils(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer
        ' Files at version 501 or below have no soil table, so nothing is read.
        If Version <= 501 Then
            Exit Sub
        End If
        fread.Read(Numsoils)
        ReDim soil(Numsoils)
        For i = 1 To Numsoils
            fread.Read(soil(i).name, 4)
            fread.Read(soil(i).cohesive)
            fread.Read(soil(i).density)
            fread.Read(soil(i).strength)
            fread.Read(soil(i).delta)
            fread.Read(soil(i).ks)
            fread.Read(soil(i).ground_level)
            ' Each soil's extra fields depend on the version: include_ins_thk above 900,
            ' is_depth_def above 1030, nine more fields above 1051, and seven more above 1100.
            If Version > 900 Then fread.Read(soil(i).include_ins_thk)
            If Version > 1030 Then fread.Read(soil(i).is_depth_def)

            If Version > 1051 Then
                fread.Read(soil(i).cu_thk)
                fread.Read(soil(i).phid)
                fread.Read(soil(i).cu_modulus)
                fread.Read(soil(i).ssdensity)
                fread.Read(soil(i).water_level)
                fread.Read(soil(i).cohesion_factor)
                fread.Read(soil(i).open_excavation)
                fread.Read(soil(i).oval_stress)
                fread.Read(soil(i).loose_sand)
            End If

            If Version > 1100 Then
                fread.Read(soil(i).stiffness_category)
                fread.Read(soil(i).std_proctor_density)
                fread.Read(soil(i).wheel_load)
                fread.Read(soil(i).tyre_width)
                fread.Read(soil(i).tyre_length)
                fread.Read(soil(i).trench_width)
                fread.Read(soil(i).emb_mat_comp)
            End If
        Next i
    End Sub
    Public allowable() As Allowables
    Sub read_allowables(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer
        ' Allowables live at indices 1 to NumAllowables, seven values each, with no version check.
        fread.Read(NumAllowables)
        ReDim allowable(NumAllowables)
        For i = 1 To NumAllowables
            fread.Read(allowable(i).Node)
            fread.Read(allowable(i).fx)
            fread.Read(allowable(i).fy)
            fread.Read(allowable(i).fz)
            fread.Read(allowable(i).mx)
            fread.Read(allowable(i).my)
            fread.Read(allowable(i).mz)
        Next
    End Sub
    Public element() As Elements


    ''' <summary>
    ''' For each element, reads a fixed header, then at most one etype record and at most one dtype
    ''' record. The section and load tables must be read first, because rigids.read looks them up by
    ''' name.
    ''' </summary>
    Sub read_elements(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer
        fread.Read(Numelements)
        ReDim element(Numelements)
        For i = 1 To Numelements
            '--------------------------------------------------'common values
            fread.Read(element(i).node_number)
            fread.Read(element(i).at)
            fread.Read(element(i).etype)
            fread.Read(element(i).dtype)
            fread.Read(element(i).dx)
            fread.Read(element(i).dy)
            fread.Read(element(i).dz)

            ' The three header names are 4 characters wide before 680 and 6 wide from 680 on.
            If Version < 680 Then
                fread.Read(element(i).material, 4)
                fread.Read(element(i).section, 4)
                fread.Read(element(i).load, 4)
            Else
                fread.Read(element(i).material, 6)
                fread.Read(element(i).section, 6)
                fread.Read(element(i).load, 6)
            End If

            fread.Read(element(i).ixf)
            fread.Read(element(i).ixn)
            fread.Read(element(i).ix1)
            fread.Read(element(i).ix2)

            '--------------------------------------------------'common values

            '--------------------------------------------------'ends of the branch.................................................................
            Select Case element(i).etype
                ' A comment element carries 80 characters of text after the header.
                Case COMMENT                            'ELEMENT_NOTE
                    fread.Read(element(i).comment_text, 80)

                ' The LOC, FROM and PIPE cases read nothing past the header.
                Case LOC                                'ELEMENT_END1
                Case FROM                               'ELEMENT_END2
                Case PIPE
                    'centre
                Case BEND
                    element(i).bend.read()
                Case MITER_BEND
                    element(i).miter_bend.read()
                Case JPIPE
                    element(i).jpipe.read()
                Case JBEND
                    element(i).jbend.read()
                Case VALVE
                    element(i).valve.read()
                Case REDUCER
                    element(i).reducer.read()
                Case BELLOWS
                    element(i).bellow.read()
                Case SLIP
                    element(i).slip.read()
                Case HINGE
                    element(i).hinge.read()
                Case BALL
                    element(i).ball.read()
                Case RIGID '//rigid (dist,section,load)
                    ' Rigid records need the element index. rigids.read takes dx, dy, dz, section
                    ' and load of element i through ModFile, so it sees the values just read only
                    ' when ModFile is the object running this loop.
                    element(i).rigid.read(i)
                Case ELASTIC
                    element(i).elastic.read()
                Case CUT_PIPE
                    element(i).cut_pipe.read()
                Case BEAM
                    element(i).beam.read()
                Case TIE_ROD
                    element(i).tie_rod.read()
                Case HYDROTEST_LOAD
                    element(i).hydrotest_load.read()
            End Select                              'element[i].type..

            ' The dtype match runs after the etype match, so one element can carry both records,
            ' in this stream order. A dtype that matches no Case reads nothing more.
            Select Case element(i).dtype
                Case ANCHOR
                    element(i).anchor.read()

                Case GENERIC_SUPPORT
                    element(i).generic_support.read()

                Case RESTRAINT
                    element(i).restraint.read()
                Case SKEWED_RESTRAINT
                    element(i).skewed_restraint.read()
                Case LIMIT_STOP
                    element(i).limit_stop.read()
                Case HANGER
                    element(i).hanger.read()
                Case GUIDE
                    element(i).guide.read()
                Case NOZZLE
                    element(i).Nozzle.read()
                Case SNUBBER
                    element(i).snubber.read()
                Case FORCE
                    element(i).force.read()
                Case CMASS
                    element(i).cmass.read()
                Case FLANGE
                    element(i).flange.read()
                Case WELD
                    element(i).weld.read()
                Case BRANCH_SIF
                    element(i).branch_sif.read()
                Case USER_SIF
                    element(i).user_sif.read()
                ' THREADED_JOINT and END_CAP read nothing past the header.
                Case THREADED_JOINT
                Case END_CAP
                    '//not used in version 5, this space was age from valve...
                Case TIME_VARYING_LOAD
                    element(i).time_varying_load.read()
                Case HARMONIC_LOAD
                    element(i).harmonic_load.read()
                Case FORCE_SPECTRUM_LOAD
                    element(i).force_spectrum_load.read()
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Nodes live at indices 1 to numnodes. read_nodes fills each slot through nodes.read.
    ''' </summary>
    Public node() As nodes
    Sub read_nodes(ByVal biread As System.IO.BinaryReader, ByVal bytenc As Text.Encoding)
        Dim i As Integer

        fread.Read(numnodes)
        ReDim node(numnodes)
        For i = 1 To numnodes
            node(i).read()

        Next
    End Sub

End Class
