' Stand-in for Microsoft.VisualBasic.Compatibility.VB6, which is not to be had here: only
' Support.GetPath(), the folder of the running program, without a trailing separator.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        Public Function GetPath() As String
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
        End Function

    End Module

End Namespace
