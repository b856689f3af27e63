' Lets the user pick a hanger type and a material from two combo boxes whose entries come from two
' Jet databases. load_defaults fills both lists from the Description column. Each selection change
' looks up the chosen description's ID and stores it in hanger_type or material_type. Each routine
' opens its own connection and closes it before returning.
Option Compare Text
Imports ADODB.ObjectStateEnum
Imports Microsoft.VisualBasic.Compatibility.VB6
Public Class _s_default
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

    End Sub

    Private Sub Hanger_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hanger.SelectedIndexChanged
        Dim DBCon As New ADODB.Connection
        Dim DBRec As New ADODB.Recordset
        Dim dbpath As String

        dbpath = GetPath() & "\hanger_types.mdb"

        ' Open the connection
        If DBCon.State = adStateClosed Then
            DBCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath & ";Persist Security Info=TRUE")
        End If

        Dim SQL As String = "select ID from CII_hangers where Description = ?"

        Dim DBCmd As New ADODB.Command
        DBCmd.ActiveConnection = DBCon
        DBCmd.CommandText = SQL
        ' Variable-length ADO parameters need a positive size, so an empty selection with length 0
        ' is sent with size 1 instead.
        DBCmd.Parameters.Append(DBCmd.CreateParameter("Description", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Hanger.Text)), Hanger.Text))
        DBRec = DBCmd.Execute()

        ' With no matching row, hanger_type keeps its earlier value; with several rows, the first
        ' row's ID wins.
        If Not DBRec.EOF And Not DBRec.BOF Then
            hanger_type = DBRec.Fields(0).Value
        End If
        DBCon.Close()
    End Sub

    Private Sub Material_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Material.SelectedIndexChanged
        Dim DBCon As New ADODB.Connection
        Dim DBRec As New ADODB.Recordset
        Dim dbpath As String

        dbpath = GetPath() & "\material.mdb"

        ' Open the connection
        If DBCon.State = adStateClosed Then
            DBCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath & ";Persist Security Info=TRUE")
        End If

        Dim SQL As String = "select ID from CII_material where Description = ?"

        Dim DBCmd As New ADODB.Command
        DBCmd.ActiveConnection = DBCon
        DBCmd.CommandText = SQL
        DBCmd.Parameters.Append(DBCmd.CreateParameter("Description", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Material.Text)), Material.Text))
        DBRec = DBCmd.Execute()

        ' As with hangers, no match leaves material_type unchanged and duplicate descriptions
        ' resolve to the first row.
        If Not DBRec.EOF And Not DBRec.BOF Then
            material_type = DBRec.Fields(0).Value
        End If
        DBCon.Close()

    End Sub

    ''' <summary>
    ''' Fills the Hanger list and then the Material list, in that order, from the same connection
    ''' object. Any error along the way jumps to Err_handler.
    ''' </summary>
    Function load_defaults()
        On Error GoTo Err_handler
        Dim DBCon As New ADODB.Connection
        Dim DBRec As New ADODB.Recordset
        Dim dbpath As String

        dbpath = GetPath() & "\hanger_types.mdb"

        ' Open the connection
        If DBCon.State = adStateClosed Then
            DBCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath & ";Persist Security Info=TRUE")
        End If

        Dim SQL As String = "select * from CII_hangers"

        DBRec = DBCon.Execute(SQL)

        ' An empty table yields a recordset with BOF and EOF both true, so the loop adds nothing.
        Do While Not DBRec.EOF And Not DBRec.BOF
            ' Takes the second column of select *, so the display text depends on each table's
            ' column order.
            Hanger.Items.Add(DBRec.Fields(1).Value)
            DBRec.MoveNext()
        Loop
        DBCon.Close()

        If Hanger.Items.Count > 0 And Hanger.Text = "" Then
            Hanger.Text = Hanger.Items(0)
        End If

        dbpath = GetPath() & "\material.mdb"

        ' Open the connection
        If DBCon.State = adStateClosed Then
            DBCon.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath & ";Persist Security Info=TRUE")
        End If

        SQL = "select * from CII_material"

        DBRec = DBCon.Execute(SQL)

        Do While Not DBRec.BOF And Not DBRec.EOF
            Material.Items.Add(DBRec.Fields(1).Value)
            DBRec.MoveNext()
        Loop
        DBCon.Close()

        If Material.Items.Count > 0 And Material.Text = "" Then
            Material.Text = Material.Items(0)
        End If

        Exit Function
' Shows the error and calls ReleaseLicense, then End halts the whole application rather than
' returning to the caller.
Err_handler:
        ShowError(Err.Description)
        ReleaseLicense()
        End
    End Function

End Class
