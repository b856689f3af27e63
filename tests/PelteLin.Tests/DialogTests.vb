''' <summary>
''' The boxes of the single-file dialog, as the user fills them.
''' </summary>
Public Class DialogTests

    Private Shared Sub Raise(ByVal form As Form, ByVal handler As String)
        form.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {Nothing, Nothing})
    End Sub

    <Fact>
    Public Sub ClickingTheEmptyOutputBoxPutsTheCiiBesideTheMod()
        KP2CSAR.tx_kp.Text = "/data/Plant A/Line1.MOD"
        KP2CSAR.tx_csar.Text = ""
        Raise(KP2CSAR, "tx_csar_MouseUp")
        Assert.Equal("/data/Plant A/Line1.cii", KP2CSAR.tx_csar.Text)

        KP2CSAR.tx_kp.Text = "/data/other.mod"
        Raise(KP2CSAR, "tx_csar_MouseUp")
        Assert.Equal("/data/Plant A/Line1.cii", KP2CSAR.tx_csar.Text)
    End Sub

    <Fact>
    Public Sub LeavingABoxAddsTheMissingExtension()
        KP2CSAR.tx_kp.Text = "/data/Line1"
        KP2CSAR.tx_csar.Text = "/data/Line1.cii"
        Raise(KP2CSAR, "tx_kp_Leave")
        Raise(KP2CSAR, "tx_csar_Leave")
        Assert.Equal("/data/Line1.mod", KP2CSAR.tx_kp.Text)
        Assert.Equal("/data/Line1.cii", KP2CSAR.tx_csar.Text)

        KP2CSAR.tx_csar.Text = "/data/Out"
        Raise(KP2CSAR, "tx_csar_Leave")
        Assert.Equal("/data/Out.cii", KP2CSAR.tx_csar.Text)

        ' A name chosen in the file dialog may carry its extension in capitals.
        KP2CSAR.tx_kp.Text = "/data/Line1.MOD"
        KP2CSAR.tx_csar.Text = "/data/Line1.CII"
        Raise(KP2CSAR, "tx_kp_Leave")
        Raise(KP2CSAR, "tx_csar_Leave")
        Assert.Equal("/data/Line1.MOD", KP2CSAR.tx_kp.Text)
        Assert.Equal("/data/Line1.CII", KP2CSAR.tx_csar.Text)
    End Sub
End Class
