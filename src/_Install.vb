' Drives a license-activation dialog that talks to a license server through
' General.License.StartClient, sending comma-separated requests whose first field is a request
' code and reading comma-separated replies. initform clears the form, restores contact details
' from UserInfo.txt, runs license, analysis and product-key queries, and shows the dialog modally
' only when all of them succeed. The Load handler then reads the master server name from Info.txt.
' The activation button either installs a typed key, or saves contact details and asks the master
' server for a key that is then installed straight away. Two other buttons package the same
' contact and machine details as a text file or a mailto message.
Option Compare Text
Imports System.IO.File
Partial Public Class _Install
    ''' <summary>
    ''' Caption of the message box shown when the license check in initform fails.
    ''' </summary>
    Public Description As String = "Install License"

    ''' <summary>
    ''' Request codes that form the first comma-separated field of a message to the license server,
    ''' as in "90,&lt;product&gt;".
    ''' </summary>
    Public Const TERM = -1
    Public Const RELEASE_LICENSE = 0
    Public Const CHECK_CONNECTION = 10
    Public Const CHECK_PRODUCT = 20
    Public Const GENERATE_PRODUCTKEY = 30
    Public Const INSTALL_LICENSE = 40
    Public Const CHECK_LICENSE = 50
    Public Const GETLICENSE_INFO = 60
    Public Const RENEW_LICENSE = 70
    Public Const GETPRODUCTKEY = 80
    Public Const ANALYZELICENSE = 90
    Public Const CHECK_BORROWED = 1000
    Public Const BORROW_LICENSE = 2000
    Public Const REGISTER_BORROW = 3000
    Public Const RETURN_BORROW = 4000
    'Borrow
    Public Const GET_ANALYSIS_RESULTS = 5000
    ''' <summary>
    ''' When False, ShowDetails still fills in the expiry date and user count but does not warn
    ''' about an expired license.
    ''' </summary>
    Public ShowMessage As Boolean = True
    Public DialogDesc As String = "License Activation"
    ''' <summary>
    ''' Set by the Load handler from the line after the [licenseserver] marker in Info.txt, and used
    ''' as the target of the activation-key request.
    ''' </summary>
    Public MasterServer As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    '###################################################

    Private Function ShowDetails()
        ' Asks the license server for an analysis of the product. Field 2 of the reply is read as
        ' the expiry date and field 6 as the user count, so the reply needs at least seven fields;
        ' a shorter one throws, and the Catch reports it.
        Try
            Dim res As String
            Dim details(9) As String
            res = ANALYZELICENSE & "," + General.Product
            res = General.License.StartClient(General.LicenseServer, res, False)
            details = res.Split(",")
            ' Option Compare Text makes this test case-insensitive, so "ERROR" in the first field
            ' also stops here.
            If details(0) = "Error" Then Exit Function
            Dim days As Integer
            ' Day count from today to the expiry date, negative once it has passed; an expiry
            ' three days ago gives -3 and the message "expired 3 day(s) ago".
            days = DateDiff(DateInterval.Day, Today, CDate(details(2)))
            If ShowMessage Then
                If days < 0 Then MsgBox("License has expired " & Math.Abs(days) & " day(s) ago.", MsgBoxStyle.Critical, DialogDesc)
            End If
            ExpDate.Text = CDate(details(2)).ToShortDateString
            Me.Nusers.Text = details(6)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, DialogDesc)
        End Try
    End Function

    ''' <summary>
    ''' Entry point for showing the form. Each server query below can abort with a message, and in
    ''' that case ShowDialog is never reached.
    ''' </summary>
    Public Sub initform()
        Dim mProduct As String = General.Product.Replace("SOFTWARE\", "")
        Try
            Dim res As String
            Dim arrContents() As String

            AcKey.Text = ""
            ExpDate.Text = ""
            Me.Text = mProduct & " License Activation"
            PrKey.Text = ""
            Nusers.Text = ""

            ClientName.Text = ""
            Company.Text = ""
            Email.Text = ""
            phone.Text = ""
            ' UserInfo.txt holds name, company, email and phone on four lines, in the order
            ' SaveUserInfo writes them. They are stored from index 1 so that line n lands in
            ' arrContents(n).
            If Exists(General.app & "\UserInfo.txt") = True Then
                Dim i As Short = 1
                FileOpen(1, General.app & "\UserInfo.txt", OpenMode.Input)
                While Not EOF(1)
                    ReDim Preserve arrContents(i)
                    arrContents(i) = LineInput(1)
                    i = i + 1
                End While
                FileClose(1)

                ' A file with fewer than four lines makes this indexing throw, and the Catch ends
                ' initialization before the dialog is shown.
                ClientName.Text = arrContents(1)
                Company.Text = arrContents(2)
                Email.Text = arrContents(3)
                phone.Text = arrContents(4)
            End If

            res = General.License.CheckLicense(General.Product, General.pcode)
            ' IndexOf is ordinal and case-sensitive, so any reply containing "Error" anywhere is
            ' treated as a failure.
            If res.IndexOf("Error") <> -1 Then
                MsgBox(res.Replace("Error, ", ""), MsgBoxStyle.Critical, Description)
                Exit Sub
            End If

            res = GET_ANALYSIS_RESULTS & "," & General.Product
            ' Only an error in this reply is acted on; its content is not used further.
            res = General.License.StartClient(General.LicenseServer, res, False)
            If res.IndexOf("Error") <> -1 Then
                MsgBox("Details of Borrowed License cannot be displayed. Use Manage License > Tools > Analyse Tool > Borrowed Info.", MsgBoxStyle.Critical, DialogDesc)
                Exit Sub
            End If

            'We got to display the product key.
            res = GETPRODUCTKEY & "," & General.Product & "," & General.pcode
            res = General.License.StartClient(General.LicenseServer, res, False)

            If res.IndexOf("Error") <> -1 Or res.IndexOf("Unknown") <> -1 Then
                MsgBox(res.Replace("Error,", ""), MsgBoxStyle.Critical, DialogDesc)
                Exit Sub
            End If

            ' Set before ShowDialog so the key is visible, and so GetActivationKey, ShowDtlBtn and
            ' SendMailBtn can include it in what they send.
            PrKey.Text = res
            ShowDetails()
            Me.ShowDialog()

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, DialogDesc)
        End Try
    End Sub

    ''' <summary>
    ''' Stops at the first empty field, in the order name, company, email, phone, and reports only
    ''' that one.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        If ClientName.Text = "" Then
            MsgBox("Client Name cannot be blank", MsgBoxStyle.Critical, DialogDesc)
            Return False
        End If
        If Company.Text = "" Then
            MsgBox("Company Name cannot be blank", MsgBoxStyle.Critical, DialogDesc)
            Return False
        End If
        If Email.Text = "" Then
            MsgBox("Email cannot be blank", MsgBoxStyle.Critical, DialogDesc)
            Return False
        End If
        If phone.Text = "" Then
            MsgBox("Phone number cannot be blank", MsgBoxStyle.Critical, DialogDesc)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sends the typed activation key to the license server. Success is recognised only when Decode
    ''' of the reply equals 41; any other reply that has no error text shows nothing.
    ''' </summary>
    Private Function ManualActivation()
        Dim res As String
        Dim request As String
        Try
            If AcKey.Text = "" Then
                MsgBox("Enter Activation key and Proceed...", MsgBoxStyle.Critical, DialogDesc)
                Exit Function
            Else
                request = INSTALL_LICENSE & "," & General.Product & "," & AcKey.Text
                res = General.License.StartClient(General.LicenseServer, request, False)
                If res.IndexOf("Error") <> -1 Then
                    MsgBox(res.Replace("Error,", ""), MsgBoxStyle.Critical, DialogDesc)
                    Exit Function
                Else
                    If Decode(res) = 41 Then
                        MsgBox("Activation Key installed Successfully", MsgBoxStyle.OkOnly)
                        ' Clearing the key fires AcKey_TextChanged, which resets the activation
                        ' button to its no-key state.
                        AcKey.Text = ""
                        ShowDetails()
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, DialogDesc)
        End Try
    End Function

    ''' <summary>
    ''' Builds an activation request from local license info and the contact fields and sends it to
    ''' MasterServer. The first two fields of the reply become the activation key and expiry date,
    ''' and the key is then installed at once.
    ''' </summary>
    Private Function GetActivationKey()
        Dim RequestCode As Short = 10000
        Try
            If ValidateInput() = False Then Exit Function
            Dim ActvReq As String
            Dim res As String
            Dim MachType, EthAdd, TimeCode As String
            Dim SplitString() As String

            ActvReq = GETLICENSE_INFO & "," & General.Product
            'get the physical address and the X of XXX.XXX.XXX.XXX
            res = General.License.StartClient(General.LicenseServer, ActvReq, False)
            If res.IndexOf("Error") <> -1 Then
                MsgBox(res.Replace("Error,", ""), MsgBoxStyle.Critical, DialogDesc)
                Exit Function
            Else
                ' Field 0 of the local reply is used as the machine type and field 1 as the
                ' Ethernet value. The same value fills both the TimeCode and EthAdd slots of the
                ' request.
                SplitString = Split(res, ",")
                MachType = SplitString(0)
                EthAdd = SplitString(1)
                TimeCode = EthAdd
                ' Fields are joined with commas and nothing is escaped, so a comma typed into a
                ' contact field adds an extra field to the request.
                ActvReq = RequestCode & "," & ClientName.Text & "," & Company.Text & "," & phone.Text & "," & Email.Text & "," & TimeCode & "," & EthAdd & "," & MachType & "," & PrKey.Text & "," & General.Product.Replace("SOFTWARE\", "") & "," & General.ProductVer
                Dim F As New MsgForm
                ' Refresh paints the wait form before the blocking call to the master server; the
                ' form is closed on both the error path and the success path.
                F.Show()
                F.Refresh()
                res = General.License.StartClient(MasterServer, ActvReq, True)
                If res.IndexOf("Error") <> -1 Or res.IndexOf("Unknown") <> -1 Then
                    F.Close()
                    MsgBox(res.Replace("Error, ", ""), MsgBoxStyle.Critical, DialogDesc)
                    Exit Function
                End If
                F.Close()

                Dim subReturnValue() As String
                ' The reply is upper-cased before splitting, so the key is stored in capitals;
                ' field 1 must parse as a date or CDate throws into the Catch.
                subReturnValue = Split(UCase(res.ToString), ",")

                AcKey.Text = subReturnValue(0)
                ExpDate.Text = CDate(subReturnValue(1)).ToShortDateString
                Me.Refresh()
                ' Setting AcKey has already switched the button to "Activate Now" through
                ' TextChanged; the key is then installed without a second click.
                If AcKey.Text <> "" Then ManualActivation()
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, DialogDesc)
        End Try
    End Function

    ''' <summary>
    ''' Writes a request text file named after the product in the application folder, then opens it
    ''' with the shell's default handler.
    ''' </summary>
    Private Sub ShowDtlBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowDtlBtn.Click

        Try
            Dim req As String
            Dim res As String
            Dim mProduct As String = General.Product.Replace("SOFTWARE\", "")
            If ValidateInput() = False Then Exit Sub

            'get the physical address and the X of XXX.XXX.XXX.XXX
            req = GETLICENSE_INFO & "," & General.Product
            res = General.License.StartClient(General.LicenseServer, req, False)
            If res.IndexOf("Error") <> -1 Then
                MsgBox(res.Replace("Error,", ""), MsgBoxStyle.Critical, DialogDesc)
                Exit Sub
            End If
            Dim values() As String
            ' The text below uses three fields of the reply, so a reply with fewer than three
            ' fields throws at values(2).
            values = res.Split(",")

            Dim file As String
            Dim line As String

            file = IO.Path.Combine(General.app, mProduct & ".txt")
            If file = "" Then
                Exit Sub
            End If


            ' Channel 2 is opened while channel 1 is still open, so these two numbers must differ.
            ' Lines of Info.txt are copied until the [Email] marker, and lines containing
            ' [Contents] are dropped.
            FileOpen(1, General.app & "\Info.txt", OpenMode.Input, OpenAccess.Read)
            FileOpen(2, file, OpenMode.Output, OpenAccess.Write)

            While Not EOF(1)
                line = LineInput(1)
                If line.IndexOf("[Email]") <> -1 Then
                    Exit While
                ElseIf line.IndexOf("[Contents]") <> -1 Then
                Else
                    PrintLine(2, line)
                End If
            End While
            FileClose(1)


            'Save info inputed by user into the file
            PrintLine(2, "Name: " & ClientName.Text)
            PrintLine(2, "Company: " & Company.Text)
            PrintLine(2, "Telephone: " & phone.Text)
            PrintLine(2, "Location(city, country): ")
            PrintLine(2, "Email: " & Email.Text)
            PrintLine(2, "")

            'Save info generated by .................. 
            PrintLine(2, "DALTATO License Manager")
            PrintLine(2, "Product Name : " & mProduct & " Ver " & General.ProductVer)
            PrintLine(2, "Security System : Server Version 5.1")
            PrintLine(2, "Name of the Machine : " & General.LicenseServer)
            PrintLine(2, "Physical Address of Ethernet Card :" & values(0))
            PrintLine(2, "TCP/IP Address : " & values(1))
            PrintLine(2, "Date of Generation of Product Key :" & values(2))
            PrintLine(2, "Product Key : " & PrKey.Text + vbNewLine & vbNewLine)

            FileClose(2)

            System.Diagnostics.Process.Start(file)

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, DialogDesc)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the last character as a digit count n, takes the first n characters as hex and
    ''' subtracts 23. For example, "1A2" gives n = 2, &amp;H1A = 26, and 26 - 23 = 3. A non-digit
    ''' last character or non-hex prefix throws.
    ''' </summary>
    Function Decode(ByVal x As String) As Integer
        Dim lenn As Integer
        Dim value As Integer
        lenn = CInt(x.Substring(Len(x) - 1, 1))
        value = CLng("&H" & Mid(x, 1, lenn)) - 23
        Return value
    End Function

    ''' <summary>
    ''' Same content as ShowDtlBtn_Click, but built as a mailto URL and opened by the shell. The
    ''' line after [Email] in Info.txt is the recipient, and %0A encodes each line break in the
    ''' body.
    ''' </summary>
    Private Sub SendMailBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendMailBtn.Click
        Dim mProduct As String = General.Product.Replace("SOFTWARE\", "")
        Dim mailto As String
        Dim res As String
        Dim req As String
        Dim subject As String
        Dim body As String
        Dim line As String
        Dim values() As String
        Try
            If ValidateInput() = False Then Exit Sub

            'get the physical address and the X of XXX.XXX.XXX.XXX
            req = GETLICENSE_INFO & "," & General.Product
            res = General.License.StartClient(General.LicenseServer, req, False)
            If res.IndexOf("Error") <> -1 Then
                MsgBox(res.Replace("Error,", ""), MsgBoxStyle.Critical, DialogDesc)
                Exit Sub
            End If
            values = res.Split(",")

            'subject
            subject = mProduct & " Activation Key request"


            'body
            FileOpen(1, General.app & "\Info.txt", OpenMode.Input, OpenAccess.Read)
            While Not EOF(1)
                line = LineInput(1)
                If line.IndexOf("[Email]") <> -1 Then
                    line = LineInput(1)
                    mailto = line
                    Exit While
                ElseIf line.IndexOf("[Contents]") <> -1 Then
                Else
                    ' body starts as Nothing, which VB concatenation treats as an empty string.
                    body = body + line + "%0A"
                End If

            End While
            FileClose(1)

            'Save info inputed by user into the file
            body = body + "Name: " & ClientName.Text + "%0A"
            body = body + "Company: " & Company.Text + "%0A"
            body = body + "Telephone: " & phone.Text + "%0A"
            body = body + "Location(city, country): " + "%0A"
            body = body + "Email: " & Email.Text + "%0A %0A"

            'Save info generated by.................. 
            body = body + "DALTATO License Manager " + "%0A"
            body = body + "Product Name : " & mProduct & " Ver " & General.ProductVer + "%0A"
            body = body + "Security System : Server Version 5.1" + "%0A"
            body = body + "Name of the Machine : " & General.LicenseServer + "%0A"
            body = body + "Physical Address of Ethernet Card :" & values(0) + "%0A"
            body = body + "TCP/IP Address : " & values(1) + "%0A"
            body = body + "Date of Generation of Product Key : " & values(2) + "%0A"
            body = body + "Product Key : " & PrKey.Text + "%0A %0A"

            System.Diagnostics.Process.Start("mailto:" & mailto & "?subject=" & subject & "&body=" & body)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, DialogDesc)
        End Try
    End Sub

    ''' <summary>
    ''' With no key and a usable master server the button offers to fetch a key; otherwise it reads
    ''' "Activate Now" and is enabled only when a key has been typed. With no key and the
    ''' placeholder server it is disabled.
    ''' </summary>
    Private Sub AcKey_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AcKey.TextChanged
        ' MasterServer must have been read by the Load handler first; calling ToLower on Nothing
        ' would throw here.
        If AcKey.Text = "" And MasterServer.ToLower <> "xxx.xxx.xxx.xxx" Then
            ActivateLic.Enabled = True
            ActivateLic.Text = "Get Activation Key"
        Else
            ActivateLic.Text = "Activate Now"
            If AcKey.Text <> "" Then
                ActivateLic.Enabled = True
            Else
                ActivateLic.Enabled = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes the four contact fields in the exact order initform reads them back into indices 1 to
    ''' 4.
    ''' </summary>
    Private Sub SaveUserInfo()
        FileOpen(1, General.app & "\UserInfo.txt", OpenMode.Output)
        PrintLine(1, ClientName.Text)
        PrintLine(1, Company.Text)
        PrintLine(1, Email.Text)
        PrintLine(1, phone.Text)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' A typed key is installed directly. Otherwise the contact details are saved first so they
    ''' survive a failed request, and a key is requested only when MasterServer is not the
    ''' placeholder.
    ''' </summary>
    Private Sub ActivateLic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateLic.Click
        Try
            If AcKey.Text <> "" Then
                ManualActivation()
                Exit Sub
            Else
                SaveUserInfo()
                If MasterServer.ToLower <> "xxx.xxx.xxx.xxx" Then
                    GetActivationKey()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, DialogDesc)
        End Try
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub


    Private Sub MoreBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoreBtn.Click
        ' The comparison ignores case under Option Compare Text. The form toggles between 314 and
        ' 345 pixels high to hide or show the extra panel.
        If MoreBtn.Text = "&More >>" Then
            MoreBtn.Text = "&Less <<"
            Me.Size = New Size(512, 345)
        Else
            MoreBtn.Text = "&More >>"
            Me.Size = New Size(512, 314)
        End If
    End Sub


    Private Sub _Install_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts collapsed, matching the "&More >>" state of the toggle.
        Me.Size = New Size(512, 314)
        FileOpen(1, General.app & "\Info.txt", OpenMode.Input, OpenAccess.Read)
        While Not EOF(1)
            ' Only the line right after a [licenseserver] marker is taken; with several markers
            ' the last one wins.
            If LineInput(1).ToLower.IndexOf("[licenseserver]") <> -1 Then
                MasterServer = LineInput(1)

            End If

        End While
        FileClose(1)
        ' Called by hand so the button state reflects the freshly loaded MasterServer before the
        ' user acts.
        AcKey_TextChanged(sender, e)
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub
End Class
