''' <summary>
''' Reads the fields of a .mod file for KPMod. Every call reads from General.BiRead as it is at the
''' time of the call, so a new reader opened for the next file is picked up at once. Numbers are
''' little-endian: Integer 4 bytes, Double 8 bytes, Boolean and Byte 1 byte each.
''' </summary>
Public Class File

    Public Sub Read(ByRef value As Integer)
        value = BiRead.ReadInt32()
    End Sub

    Public Sub Read(ByRef value As Double)
        value = BiRead.ReadDouble()
    End Sub

    Public Sub Read(ByRef value As Boolean)
        value = BiRead.ReadBoolean()
    End Sub

    Public Sub Read(ByRef value As Byte)
        value = BiRead.ReadByte()
    End Sub

    ''' <summary>
    ''' A text field of a fixed length: the bytes are decoded with BytEnc and the text ends at the
    ''' first NUL.
    ''' </summary>
    Public Sub Read(ByRef value As String, ByVal length As Integer)
        value = BytEnc.GetString(BiRead.ReadBytes(length))
        If value.IndexOf(ChrW(0)) <> -1 Then value = value.Substring(0, value.IndexOf(ChrW(0)))
    End Sub

End Class
