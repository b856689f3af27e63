Partial Public Class _Install
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents PrKey As System.Windows.Forms.TextBox
    Friend WithEvents AcKey As System.Windows.Forms.TextBox
    Friend WithEvents Lfile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents phone As System.Windows.Forms.TextBox
    Friend WithEvents label12 As System.Windows.Forms.Label
    Friend WithEvents Email As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Company As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ClientName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ExpDate As System.Windows.Forms.TextBox
    Friend WithEvents ActivateLic As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Nusers As System.Windows.Forms.TextBox
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents ShowDtlBtn As System.Windows.Forms.Button
    Friend WithEvents SendMailBtn As System.Windows.Forms.Button
    Friend WithEvents MoreBtn As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_Install))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PrKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AcKey = New System.Windows.Forms.TextBox()
        Me.ActivateLic = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.ShowDtlBtn = New System.Windows.Forms.Button()
        Me.Lfile = New System.Windows.Forms.SaveFileDialog()
        Me.SendMailBtn = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Nusers = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ExpDate = New System.Windows.Forms.TextBox()
        Me.MoreBtn = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.phone = New System.Windows.Forms.TextBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Company = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ClientName = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(37, 136)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Product Key"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PrKey
        '
        Me.PrKey.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PrKey.Location = New System.Drawing.Point(120, 136)
        Me.PrKey.Name = "PrKey"
        Me.PrKey.ReadOnly = True
        Me.PrKey.Size = New System.Drawing.Size(368, 20)
        Me.PrKey.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(31, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Activation Key"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AcKey
        '
        Me.AcKey.Location = New System.Drawing.Point(120, 168)
        Me.AcKey.Name = "AcKey"
        Me.AcKey.Size = New System.Drawing.Size(368, 20)
        Me.AcKey.TabIndex = 3
        '
        'ActivateLic
        '
        Me.ActivateLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ActivateLic.Location = New System.Drawing.Point(262, 240)
        Me.ActivateLic.Name = "ActivateLic"
        Me.ActivateLic.Size = New System.Drawing.Size(128, 23)
        Me.ActivateLic.TabIndex = 4
        Me.ActivateLic.Text = "&Get Activation Key"
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(404, 240)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(88, 23)
        Me.CloseBtn.TabIndex = 5
        Me.CloseBtn.Text = "&Close"
        '
        'ShowDtlBtn
        '
        Me.ShowDtlBtn.Location = New System.Drawing.Point(262, 280)
        Me.ShowDtlBtn.Name = "ShowDtlBtn"
        Me.ShowDtlBtn.Size = New System.Drawing.Size(128, 22)
        Me.ShowDtlBtn.TabIndex = 6
        Me.ShowDtlBtn.Text = "&Show details"
        '
        'Lfile
        '
        Me.Lfile.FileName = "doc1"
        '
        'SendMailBtn
        '
        Me.SendMailBtn.Location = New System.Drawing.Point(404, 280)
        Me.SendMailBtn.Name = "SendMailBtn"
        Me.SendMailBtn.Size = New System.Drawing.Size(88, 22)
        Me.SendMailBtn.TabIndex = 7
        Me.SendMailBtn.Text = "S&end email"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(368, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "* fields are required"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Nusers)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.ExpDate)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(488, 152)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(224, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 23)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "No. of Users"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Nusers
        '
        Me.Nusers.Location = New System.Drawing.Point(304, 80)
        Me.Nusers.Name = "Nusers"
        Me.Nusers.ReadOnly = True
        Me.Nusers.Size = New System.Drawing.Size(48, 20)
        Me.Nusers.TabIndex = 42
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 23)
        Me.Label8.TabIndex = 41
        Me.Label8.Text = "Lic. Expiry Date"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ExpDate
        '
        Me.ExpDate.Location = New System.Drawing.Point(112, 80)
        Me.ExpDate.Name = "ExpDate"
        Me.ExpDate.ReadOnly = True
        Me.ExpDate.Size = New System.Drawing.Size(96, 20)
        Me.ExpDate.TabIndex = 40
        '
        'MoreBtn
        '
        Me.MoreBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.MoreBtn.Location = New System.Drawing.Point(167, 240)
        Me.MoreBtn.Name = "MoreBtn"
        Me.MoreBtn.Size = New System.Drawing.Size(80, 23)
        Me.MoreBtn.TabIndex = 44
        Me.MoreBtn.Text = "&More >>"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(296, 88)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 23)
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "Phone*"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'phone
        '
        Me.phone.Location = New System.Drawing.Point(352, 88)
        Me.phone.Name = "phone"
        Me.phone.Size = New System.Drawing.Size(136, 20)
        Me.phone.TabIndex = 42
        '
        'label12
        '
        Me.label12.Location = New System.Drawing.Point(64, 88)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(48, 23)
        Me.label12.TabIndex = 41
        Me.label12.Text = "Email*"
        Me.label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Email
        '
        Me.Email.Location = New System.Drawing.Point(120, 88)
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(168, 20)
        Me.Email.TabIndex = 40
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 23)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Company Name*"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Company
        '
        Me.Company.Location = New System.Drawing.Point(120, 56)
        Me.Company.Name = "Company"
        Me.Company.Size = New System.Drawing.Size(368, 20)
        Me.Company.TabIndex = 32
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 23)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Client Name*"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ClientName
        '
        Me.ClientName.Location = New System.Drawing.Point(120, 16)
        Me.ClientName.Name = "ClientName"
        Me.ClientName.Size = New System.Drawing.Size(368, 20)
        Me.ClientName.TabIndex = 30
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(488, 122)
        Me.GroupBox3.TabIndex = 44
        Me.GroupBox3.TabStop = False
        '
        '_Install
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(492, 302)
        Me.Controls.Add(Me.MoreBtn)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.phone)
        Me.Controls.Add(Me.label12)
        Me.Controls.Add(Me.Email)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Company)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ClientName)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.SendMailBtn)
        Me.Controls.Add(Me.ShowDtlBtn)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ActivateLic)
        Me.Controls.Add(Me.AcKey)
        Me.Controls.Add(Me.PrKey)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "_Install"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Security System"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
