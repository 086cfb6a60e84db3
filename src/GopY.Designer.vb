<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GopY
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GopY))
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtEmailGui = New System.Windows.Forms.TextBox()
        Me.txtNoiDung = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_dang_ky = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(112, 53)
        Me.txtPhone.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(222, 20)
        Me.txtPhone.TabIndex = 9
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(112, 21)
        Me.txtName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(222, 20)
        Me.txtName.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(11, 55)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Điện thoại / Zalo:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(11, 23)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Họ và tên:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(11, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Email của bạn:"
        '
        'txtEmailGui
        '
        Me.txtEmailGui.Location = New System.Drawing.Point(112, 85)
        Me.txtEmailGui.Margin = New System.Windows.Forms.Padding(2)
        Me.txtEmailGui.Name = "txtEmailGui"
        Me.txtEmailGui.Size = New System.Drawing.Size(222, 20)
        Me.txtEmailGui.TabIndex = 6
        '
        'txtNoiDung
        '
        Me.txtNoiDung.Location = New System.Drawing.Point(112, 119)
        Me.txtNoiDung.Margin = New System.Windows.Forms.Padding(2)
        Me.txtNoiDung.Multiline = True
        Me.txtNoiDung.Name = "txtNoiDung"
        Me.txtNoiDung.Size = New System.Drawing.Size(401, 409)
        Me.txtNoiDung.TabIndex = 13
        Me.txtNoiDung.Text = "Tôi muốn góp ý: .."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(11, 119)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 110
        Me.Label2.Text = "Nội dung góp ý:"
        '
        'btn_dang_ky
        '
        Me.btn_dang_ky.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn_dang_ky.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_dang_ky.ForeColor = System.Drawing.Color.White
        Me.btn_dang_ky.Image = My.Resources.Resources.gmail
        Me.btn_dang_ky.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_dang_ky.Location = New System.Drawing.Point(385, 39)
        Me.btn_dang_ky.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_dang_ky.Name = "btn_dang_ky"
        Me.btn_dang_ky.Size = New System.Drawing.Size(104, 46)
        Me.btn_dang_ky.TabIndex = 108
        Me.btn_dang_ky.Text = "Gửi góp ý"
        Me.btn_dang_ky.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_dang_ky.UseVisualStyleBackColor = False
        '
        'GopY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(524, 539)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btn_dang_ky)
        Me.Controls.Add(Me.txtNoiDung)
        Me.Controls.Add(Me.txtPhone)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtEmailGui)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GopY"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ESPro - Góp ý  | www.vendor.example"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEmailGui As System.Windows.Forms.TextBox
    Friend WithEvents txtNoiDung As System.Windows.Forms.TextBox
    Friend WithEvents btn_dang_ky As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
