''' <summary>
''' Declares MsgForm as a form class with no members in its body.
''' </summary>
Public Class MsgForm

End Class
