''' <summary>
''' Help > About shows the details that ReadProductIni takes from product.ini.
''' </summary>
Public Class HelpTests

    <Fact>
    Public Sub AboutShowsTheProductDetails()
        Dim ini = Path.Combine(app, "product.ini")
        Dim shipped = IO.File.ReadAllText(ini)
        IO.File.WriteAllLines(ini, {"[KP2CII]", "Desc = Test interface", "Product Type = Standalone",
                                    "Version = 2.5", "Vendor = Test Works", "ReadMe = Read me first.", "Serial = 4711"})
        Try
            ReadProductIni()
        Finally
            IO.File.WriteAllText(ini, shipped)
        End Try
        frmAbout.Show()
        Try
            Assert.Equal({"Test interface", "Standalone 2.5", "(for Test Works )", "Serial No: 4711", "Read me first."},
                         {frmAbout.lb_desc.Text, frmAbout.lb_typever.Text, frmAbout.lb_vendor.Text, frmAbout.lb_serial.Text, frmAbout.lb_readme.Text})
        Finally
            frmAbout.Hide()
        End Try
    End Sub
End Class
