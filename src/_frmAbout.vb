''' <summary>
''' About box: the product's details that ReadProductIni takes from product.ini.
''' </summary>
Public Class _frmAbout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        lb_desc.Text = ProductDesc
        lb_typever.Text = ProductType + " " + ProductVer
        lb_vendor.Text = ProductVendor
        lb_serial.Text = "Serial No: " & SerialNo
        lb_readme.Text = ReadMe
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        Close()
    End Sub
End Class
