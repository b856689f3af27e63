''' <summary>
''' Shows a splash image and product details, then after three seconds hides itself and opens
''' kp_cii_main as a modal dialog.
''' </summary>
Public Class _Splash
    Inherits System.Windows.Forms.Form

    Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Timer1.Interval = 3000 '3 seconds - quickstart before running main form.
        Timer1.Enabled = True
        PictureBox2.Image = Image.FromFile(IO.Path.Combine(app, "splash.jpg"))
        Description.Text = ProductDesc
        TypeVer.Text = ProductType + " " + ProductVer
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' Stopped first because a modal dialog keeps pumping messages, so a running timer would
        ' tick again and reopen the main form.
        Timer1.Stop()
        Me.Hide()
        kp_cii_main.ShowDialog()
    End Sub

End Class
