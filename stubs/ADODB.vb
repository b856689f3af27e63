' Stand-in for the ADODB COM library, which cannot be had without COM: the classes and members the
' program calls, handing the SQL on to SQLite through Mono.Data.Sqlite. The Jet connection
' string's Data Source names the SQLite database file.
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace Global.ADODB

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Enum DataTypeEnum
        adVarWChar = 202
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    Public Class Connection
        Friend Database As SqliteConnection

        Public ReadOnly Property State As ObjectStateEnum
            Get
                If Database Is Nothing Then Return ObjectStateEnum.adStateClosed
                Return ObjectStateEnum.adStateOpen
            End Get
        End Property

        ''' <summary>
        ''' Opens the file that Data Source names; like Jet, a missing file is an error.
        ''' </summary>
        Public Sub Open(ByVal connectionString As String)
            Dim source As String = ""
            For Each part As String In connectionString.Split(";"c)
                If part.Trim().StartsWith("Data Source=", StringComparison.OrdinalIgnoreCase) Then
                    source = part.Substring(part.IndexOf("="c) + 1).Trim()
                End If
            Next
            Database = New SqliteConnection("Data Source=" & source.Replace("\"c, IO.Path.DirectorySeparatorChar) & ";FailIfMissing=True")
            Database.Open()
        End Sub

        Public Sub Close()
            Database.Dispose()
            Database = Nothing
        End Sub

        Public Function Execute(ByVal sql As String) As Recordset
            Dim cmd As New Command
            cmd.ActiveConnection = Me
            cmd.CommandText = sql
            Return cmd.Execute()
        End Function
    End Class

    Public Class Parameter
        Public Value As Object
    End Class

    Public Class Parameters
        Friend ReadOnly Items As New List(Of Parameter)

        Public Sub Append(ByVal item As Parameter)
            Items.Add(item)
        End Sub
    End Class

    Public Class Command
        Public ActiveConnection As Connection
        Public CommandText As String
        Public ReadOnly Parameters As New Parameters

        ''' <summary>
        ''' The parameters bind in order to the ? marks of CommandText.
        ''' </summary>
        Public Function CreateParameter(ByVal name As String, ByVal type As DataTypeEnum, ByVal direction As ParameterDirectionEnum, ByVal size As Integer, ByVal value As Object) As Parameter
            Dim item As New Parameter
            item.Value = value
            Return item
        End Function

        Public Function Execute() As Recordset
            Dim rows As New List(Of Object())
            Using cmd As New SqliteCommand(CommandText, ActiveConnection.Database)
                For Each item As Parameter In Parameters.Items
                    cmd.Parameters.Add(New SqliteParameter With {.Value = item.Value})
                Next
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        Dim row(reader.FieldCount - 1) As Object
                        reader.GetValues(row)
                        rows.Add(row)
                    End While
                End Using
            End Using
            Return New Recordset(rows)
        End Function
    End Class

    Public Class Field
        Public Value As Object
    End Class

    ''' <summary>
    ''' The rows of a query, read at once; the cursor only moves forward.
    ''' </summary>
    Public Class Recordset
        Private ReadOnly rows As List(Of Object())
        Private position As Integer

        Public Sub New()
            rows = New List(Of Object())
        End Sub

        Friend Sub New(ByVal result As List(Of Object()))
            rows = result
        End Sub

        Public ReadOnly Property BOF As Boolean
            Get
                Return rows.Count = 0
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return position >= rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields(ByVal index As Integer) As Field
            Get
                Dim item As New Field
                item.Value = rows(position)(index)
                Return item
            End Get
        End Property

        Public Sub MoveNext()
            position += 1
        End Sub
    End Class

End Namespace
