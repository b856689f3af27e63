Option Compare Text
Imports PelteLin.General
Public Class _License
    ''' <summary>
    ''' Request codes sent as the first comma-separated field of every request to the license
    ''' service; TERM is -1 and each following code adds 10, so RELEASE_LICENSE is 0,
    ''' CHECK_CONNECTION 10, and so on up to RENEW_LICENSE at 70.
    ''' </summary>
    Public Const TERM As Integer = -1
    Public Const RELEASE_LICENSE = (TERM + 1)
    Public Const CHECK_CONNECTION = (RELEASE_LICENSE + 10)
    Public Const CHECK_PRODUCT = (CHECK_CONNECTION + 10)
    Public Const GENERATE_PRODUCTKEY = CHECK_PRODUCT + 10
    Public Const INSTALL_LICENSE = GENERATE_PRODUCTKEY + 10
    Public Const CHECK_LICENSE = INSTALL_LICENSE + 10
    Public Const GETLICENSE_INFO = CHECK_LICENSE + 10
    Public Const RENEW_LICENSE = GETLICENSE_INFO + 10

    ''' <summary>
    ''' Borrow-related codes use a separate range in steps of 1000 (1000 to 4000), so they cannot
    ''' collide with the codes above.
    ''' </summary>
    Public Const CHECK_BORROWED = 1000
    Public Const BORROW_LICENSE = CHECK_BORROWED + 1000
    Public Const REGISTER_BORROW = BORROW_LICENSE + 1000
    Public Const RETURN_BORROW = REGISTER_BORROW + 1000

    ''' <summary>
    ''' Runs a fixed sequence of requests: connection test, product check, optional key install,
    ''' optional renewal, then the license check itself; any response containing "Error" stops the
    ''' sequence and is returned as the result.
    ''' </summary>
    Function CheckLicense(ByVal ProductName As String, ByVal ProductCode As Integer) As String
        Dim cnt As Integer
        Dim Result As String
        Dim Request As String
        Dim Response As String
        Try
            ' With no server configured, no request is sent at all.
            If LicenseServer = "" Then Return "Error, Environmental variable SSTLM not defined"
            Request = CHECK_CONNECTION.ToString
            Response = StartClient(LicenseServer, Request, 0)
            If Response.IndexOf("Error") <> -1 Then Return Response
            Request = CHECK_PRODUCT & "," & ProductName
            Response = StartClient(LicenseServer, Request, 0)

            If Response.IndexOf("Error") <> -1 Then Return Response
            ' The product check's reply is run through Decode; only a decoded value of 22 opens
            ' the key install dialog.
            cnt = Decode(Response)
            If cnt = 22 Then
                Request = GENERATE_PRODUCTKEY & "," & ProductName & "," & ProductCode
                Response = StartClient(LicenseServer, Request, 0)
                If Response.IndexOf("Error") <> -1 Then Return Response
                Install.PrKey.Text = Response
                ' ShowMessage is turned off only while the dialog is shown modally, and is set
                ' back to True once it closes.
                Install.ShowMessage = False
                Install.ShowDialog()
                Install.ShowMessage = True
            End If

            Request = RENEW_LICENSE & "," & ProductName
            Response = StartClient(LicenseServer, Request, 0)
            ' Renewal is offered only for a reply that has no "Error" and is not "Nil"; that reply
            ' is then shown as the product key.
            If Response.IndexOf("Error") = -1 And Response <> "Nil" Then
                If MsgBox("License expired. Would you like to renew?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, General.Description) = MsgBoxResult.Yes Then
                    Install.PrKey.Text = Response
                    Install.ShowMessage = False
                    Install.ShowDialog()
                    Install.ShowMessage = True
                End If
            End If

            ' The current Windows user name is sent, so the server can tie the check to this user;
            ' ReleaseLicense sends the same name.
            Request = CHECK_LICENSE & "," & ProductName & "," & ProductCode & "," & Environ("UserName")

            Response = StartClient(LicenseServer, Request, 0)
            If Response.IndexOf("Error") <> -1 Then
                Return Response
            Else
                Result = Response
            End If
        Catch ex As Exception
            Return ex.Message.ToString()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Opens a new TCP connection for each request, sends the request text, waits for the first
    ''' reply and returns it up to its first zero byte; a failed connect returns an "Error,..."
    ''' message instead of throwing.
    ''' </summary>
    Function StartClient(ByVal Server As String, ByVal Request As String, ByVal ContactLicServer As Boolean) As String
        Dim th As Threading.Thread = Threading.Thread.CurrentThread
        Dim thName As String = th.Name
        Dim Client As New System.Net.Sockets.TcpClient
        Dim SendBuff As Byte()
        Dim RecBuff(1024) As Byte
        Dim Resp As String
        Dim PtrRead As Integer = 1
        Dim ReadChar As String = ""
        Try
            ' Port comes from USEPORT when it is set and numeric; otherwise 12000 is used.
            If Environ("USEPORT") = "" Then
                Port = 12000
            Else
                Port = Convert.ToInt32(Environ("USEPORT"))
            End If
        Catch ex As Exception
            Port = 12000
        End Try
        Dim ErrMsg As String = "Error,Not able to contact remote machine " & Server & "@Port:" & Port & ". Possible causes are " & vbCrLf & "1. SSTLM service is not running in server " & Server & "@Port:" & Port & " or" & vbCrLf & "2. You might be running an old version of SSTLM in the Server " & Server
        ' Callers here pass 0, which converts to False, so the SSTLM wording of the message is
        ' used.
        If ContactLicServer Then ErrMsg = "Error,Not able to contact remote machine " & Server & "@Port:" & Port & ". Possible causes are " & vbCrLf & "1. License Server is not running in server " & Server & "@Port:" & Port & " or" & vbCrLf & "2. You may not have internet access in this machine"
        Try
            Client.Connect(Server, Port)
        Catch ex As Exception
            SyncLock (th)
                Return ErrMsg
            End SyncLock
        End Try
        ' ",<EOF>" is appended so the server can tell where the request ends.
        Request = Request & ",<EOF>"
        SendBuff = Text.Encoding.Default.GetBytes(Request.ToCharArray)
        Client.GetStream().Write(SendBuff, 0, SendBuff.Length)
        ' Pumps window messages while waiting, so the user interface keeps redrawing during the
        ' wait.
        While Not Client.GetStream.DataAvailable
            Application.DoEvents()
        End While

        If Client.GetStream.DataAvailable Then
            Client.GetStream().Read(RecBuff, 0, RecBuff.Length)
            Resp = Text.Encoding.Default.GetString(RecBuff)
            ' The 1025-byte buffer starts zeroed, so the first zero byte marks the end of the
            ' reply; for example, reply "OK" gives "OK".
            While Asc(Mid(Resp, PtrRead, 1)) <> 0
                ReadChar = ReadChar & Mid(Resp, PtrRead, 1)
                PtrRead = PtrRead + 1
            End While
            SyncLock (th)
            End SyncLock
        End If
        Client.Close()
        Return ReadChar
    End Function

    ''' <summary>
    ''' Tells the server to free this user's license for the product; errors are shown to the user
    ''' without the "Error, " prefix rather than returned.
    ''' </summary>
    Function ReleaseLicense(ByVal ProductName As String)
        If LicenseServer = "" Then Exit Function

        Dim Response As String
        Dim Request As String = RELEASE_LICENSE & "," & ProductName & "," & Environ("UserName")
        Response = StartClient(LicenseServer, Request, 0)
        If Response.IndexOf("Error") <> -1 Then
            MsgBox(Response.Replace("Error, ", ""), MsgBoxStyle.Critical, General.Description)
        End If
    End Function
    ''' <summary>
    ''' The last character gives how many leading characters hold a hex number, and 23 is subtracted
    ''' from it; for example, "2D2" takes "2D", 45 - 23 = 22.
    ''' </summary>
    Function Decode(ByVal x As String) As Integer
        Dim Sum As Integer
        Dim Cnt As Integer
        Cnt = Right(x, 1) ' the first Cnt characters hold the encoding
        Sum = CLng("&H" & Mid(x, 1, Cnt)) - 23
        Return Sum
    End Function
    ''' <summary>
    ''' The last three characters must be digits, and only the third is used, as the length of a
    ''' leading hex number; that number minus 132 must equal pcode; for example, "FA002" gives 250 -
    ''' 132 = 118.
    ''' </summary>
    Function DecodeRetVal(ByVal Ecode As String) As Boolean
        Dim x(4) As Short
        Dim y As Object
        Dim sm As Object
        sm = Right(Ecode, 3)
        Dim i As Object
        Try
            For i = 1 To 3
                x(i) = CShort(Mid(sm, i, 1))
            Next
            y = CInt("&H" & Mid(Ecode, 1, x(3))) - 200 + 68
            If y = pcode Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, General.Description)
            Return False
        End Try

    End Function

End Class
