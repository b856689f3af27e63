Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The licence checks against a listener of the test's own that refuses every request, as the
''' licence server stand-in does.
''' </summary>
Public Class LicenseTests
    Implements IDisposable

    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly requests As New List(Of String)

    Public Sub New()
        listener.Start()
        Environment.SetEnvironmentVariable("USEPORT", CType(listener.LocalEndpoint, IPEndPoint).Port.ToString())
        LicenseServer = "localhost"
        listener.BeginAcceptTcpClient(AddressOf Refuse, Nothing)
    End Sub

    Private Sub Refuse(ByVal result As IAsyncResult)
        Dim client As TcpClient
        Try
            client = listener.EndAcceptTcpClient(result)
        Catch ex As ObjectDisposedException
            Return
        End Try
        Using client
            Dim buffer(1023) As Byte
            Dim count = client.GetStream().Read(buffer, 0, buffer.Length)
            SyncLock requests
                requests.Add(System.Text.Encoding.UTF8.GetString(buffer, 0, count))
            End SyncLock
            Dim reply = System.Text.Encoding.UTF8.GetBytes("Error,Refused by the test")
            client.GetStream().Write(reply, 0, reply.Length)
        End Using
        listener.BeginAcceptTcpClient(AddressOf Refuse, Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
        Environment.SetEnvironmentVariable("USEPORT", Nothing)
        LicenseServer = ""
    End Sub

    <Fact>
    Public Sub CheckStopsAtTheRefusedConnectionCheck()
        Assert.Equal("Error,Refused by the test", License.CheckLicense(Product, pcode))
        Assert.Equal({"10,<EOF>"}, requests)
    End Sub

    <Fact>
    Public Sub WithoutTheVariableNothingIsAsked()
        LicenseServer = ""
        Assert.Equal("Error, Environmental variable SSTLM not defined", License.CheckLicense(Product, pcode))
        Assert.Empty(requests)
    End Sub

    <Fact>
    Public Sub ATransferIsRefusedWithTheServersReason()
        SupressUI = False
        Dim allowed As Boolean = True
        Assert.Equal({"Refused by the test"}, Answered(Sub() allowed = Start_license()))
        Assert.False(allowed)
        SupressUI = True
        Assert.False(Start_license())
    End Sub

    <Fact>
    Public Sub ReleaseSendsTheProductAndShowsARefusal()
        Assert.Equal({"Error,Refused by the test"}, Answered(Sub() ReleaseLicense()))
        Assert.StartsWith("0,SOFTWARE\KP2CII,", requests.Single())
        Assert.EndsWith(",<EOF>", requests.Single())
    End Sub

    <Fact>
    Public Sub UnreachableServerIsNamed()
        listener.Stop()
        Assert.StartsWith("Error,Not able to contact remote machine localhost@Port:", License.StartClient("localhost", "10", False))
    End Sub

    <Fact>
    Public Sub RepliesAreDecodedFromTheirLeadingHexDigits()
        Assert.Equal(41, License.Decode("402"))
        Assert.Equal(41, Install.Decode("402"))
    End Sub

    Private Shared Function Validate() As Boolean
        Return CBool(GetType(_Install).GetMethod("ValidateInput", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Install, Nothing))
    End Function

    <Fact>
    Public Sub BlankContactFieldsAreNamedInOrder()
        Install.ClientName.Text = ""
        Install.Company.Text = ""
        Install.Email.Text = ""
        Install.phone.Text = ""
        Dim valid = True
        Assert.Equal({"Client Name cannot be blank"}, Answered(Sub() valid = Validate()))
        Install.ClientName.Text = "A. User"
        Assert.Equal({"Company Name cannot be blank"}, Answered(Sub() valid = Validate()))
        Install.Company.Text = "Plant Co"
        Assert.Equal({"Email cannot be blank"}, Answered(Sub() valid = Validate()))
        Install.Email.Text = "user@localhost"
        Assert.Equal({"Phone number cannot be blank"}, Answered(Sub() valid = Validate()))
        Assert.False(valid)
        Install.phone.Text = "123"
        Assert.True(Validate())
    End Sub

    <Fact>
    Public Sub ActivationDialogAsksTheServerAndShowsItsRefusal()
        Install.Show()
        Try
            Install.AcKey.Text = ""
            Assert.Equal("Get Activation Key", Install.ActivateLic.Text)
            Install.AcKey.Text = "ABC123"
            Assert.Equal("Activate Now", Install.ActivateLic.Text)
            Assert.Equal({"Refused by the test"}, Answered(Sub() Install.ActivateLic.PerformClick()))
            Assert.StartsWith("40,SOFTWARE\KP2CII,ABC123", requests.Single())

            Install.MoreBtn.PerformClick()
            Assert.Equal(New Drawing.Size(512, 345), Install.Size)
            Install.MoreBtn.PerformClick()
            Assert.Equal(New Drawing.Size(512, 314), Install.Size)
        Finally
            Install.Hide()
        End Try
    End Sub
End Class
