<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Mong_Don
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
        Me.gr_mong_don = New System.Windows.Forms.GroupBox()
        Me.txt_a_dai_cc_md = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txt_fi_dai_cc_md = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txt_sl_cc_md = New System.Windows.Forms.ComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txt_fi_cc_md = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txt_a_de_md = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txt_Cy_md = New System.Windows.Forms.TextBox()
        Me.txt_fi_de_md = New System.Windows.Forms.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.txt_Cx_md = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.txt_H2_md = New System.Windows.Forms.TextBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.txt_H1_md = New System.Windows.Forms.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txt_Lx_md = New System.Windows.Forms.TextBox()
        Me.txt_Ly_md = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.txt_H3_md = New System.Windows.Forms.TextBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.txt_slmd = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txt_ten_md = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lib_MD = New System.Windows.Forms.ListBox()
        Me.btn_xoa_md = New System.Windows.Forms.Button()
        Me.btn_them_md = New System.Windows.Forms.Button()
        Me.btn_default = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.gr_mong_don.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gr_mong_don
        '
        Me.gr_mong_don.Controls.Add(Me.txt_a_dai_cc_md)
        Me.gr_mong_don.Controls.Add(Me.Label53)
        Me.gr_mong_don.Controls.Add(Me.txt_fi_dai_cc_md)
        Me.gr_mong_don.Controls.Add(Me.Label54)
        Me.gr_mong_don.Controls.Add(Me.Label55)
        Me.gr_mong_don.Controls.Add(Me.txt_sl_cc_md)
        Me.gr_mong_don.Controls.Add(Me.Label51)
        Me.gr_mong_don.Controls.Add(Me.txt_fi_cc_md)
        Me.gr_mong_don.Controls.Add(Me.Label52)
        Me.gr_mong_don.Controls.Add(Me.txt_a_de_md)
        Me.gr_mong_don.Controls.Add(Me.Label22)
        Me.gr_mong_don.Controls.Add(Me.Label60)
        Me.gr_mong_don.Controls.Add(Me.txt_Cy_md)
        Me.gr_mong_don.Controls.Add(Me.txt_fi_de_md)
        Me.gr_mong_don.Controls.Add(Me.Label61)
        Me.gr_mong_don.Controls.Add(Me.Label43)
        Me.gr_mong_don.Controls.Add(Me.Label62)
        Me.gr_mong_don.Controls.Add(Me.PictureBox3)
        Me.gr_mong_don.Controls.Add(Me.Label82)
        Me.gr_mong_don.Controls.Add(Me.Label83)
        Me.gr_mong_don.Controls.Add(Me.txt_Cx_md)
        Me.gr_mong_don.Controls.Add(Me.Label84)
        Me.gr_mong_don.Controls.Add(Me.Label85)
        Me.gr_mong_don.Controls.Add(Me.txt_H2_md)
        Me.gr_mong_don.Controls.Add(Me.Label86)
        Me.gr_mong_don.Controls.Add(Me.Label87)
        Me.gr_mong_don.Controls.Add(Me.txt_H1_md)
        Me.gr_mong_don.Controls.Add(Me.Label88)
        Me.gr_mong_don.Controls.Add(Me.Label89)
        Me.gr_mong_don.Controls.Add(Me.Label91)
        Me.gr_mong_don.Controls.Add(Me.txt_Lx_md)
        Me.gr_mong_don.Controls.Add(Me.txt_Ly_md)
        Me.gr_mong_don.Controls.Add(Me.Label92)
        Me.gr_mong_don.Controls.Add(Me.txt_H3_md)
        Me.gr_mong_don.Controls.Add(Me.Label93)
        Me.gr_mong_don.Controls.Add(Me.Label95)
        Me.gr_mong_don.Controls.Add(Me.txt_slmd)
        Me.gr_mong_don.Controls.Add(Me.Label57)
        Me.gr_mong_don.ForeColor = System.Drawing.Color.White
        Me.gr_mong_don.Location = New System.Drawing.Point(23, 22)
        Me.gr_mong_don.Name = "gr_mong_don"
        Me.gr_mong_don.Size = New System.Drawing.Size(585, 347)
        Me.gr_mong_don.TabIndex = 1
        Me.gr_mong_don.TabStop = False
        Me.gr_mong_don.Text = "Móng đơn"
        '
        'txt_a_dai_cc_md
        '
        Me.txt_a_dai_cc_md.ForeColor = System.Drawing.Color.Black
        Me.txt_a_dai_cc_md.Location = New System.Drawing.Point(220, 310)
        Me.txt_a_dai_cc_md.Name = "txt_a_dai_cc_md"
        Me.txt_a_dai_cc_md.Size = New System.Drawing.Size(38, 20)
        Me.txt_a_dai_cc_md.TabIndex = 189
        Me.txt_a_dai_cc_md.Text = "200"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(199, 314)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(13, 13)
        Me.Label53.TabIndex = 191
        Me.Label53.Text = "a"
        '
        'txt_fi_dai_cc_md
        '
        Me.txt_fi_dai_cc_md.ForeColor = System.Drawing.Color.Black
        Me.txt_fi_dai_cc_md.FormattingEnabled = True
        Me.txt_fi_dai_cc_md.Items.AddRange(New Object() {"6", "8", "10", "12", "14", "16", "18", "20", "22", "25", "28", "30", "32"})
        Me.txt_fi_dai_cc_md.Location = New System.Drawing.Point(152, 310)
        Me.txt_fi_dai_cc_md.Name = "txt_fi_dai_cc_md"
        Me.txt_fi_dai_cc_md.Size = New System.Drawing.Size(37, 21)
        Me.txt_fi_dai_cc_md.TabIndex = 188
        Me.txt_fi_dai_cc_md.Text = "6"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label54.Location = New System.Drawing.Point(127, 311)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(18, 19)
        Me.Label54.TabIndex = 190
        Me.Label54.Text = "f"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.ForeColor = System.Drawing.Color.White
        Me.Label55.Location = New System.Drawing.Point(24, 315)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(92, 13)
        Me.Label55.TabIndex = 187
        Me.Label55.Text = "- Thép đai cổ cột:"
        '
        'txt_sl_cc_md
        '
        Me.txt_sl_cc_md.BackColor = System.Drawing.Color.White
        Me.txt_sl_cc_md.ForeColor = System.Drawing.Color.Black
        Me.txt_sl_cc_md.FormattingEnabled = True
        Me.txt_sl_cc_md.Items.AddRange(New Object() {"2", "4", "6", "8", "10", "12", "14", "16", "18", "20", "22", "24", "26", "28", "30", "32", "34", "36", "38"})
        Me.txt_sl_cc_md.Location = New System.Drawing.Point(152, 280)
        Me.txt_sl_cc_md.Name = "txt_sl_cc_md"
        Me.txt_sl_cc_md.Size = New System.Drawing.Size(37, 21)
        Me.txt_sl_cc_md.TabIndex = 184
        Me.txt_sl_cc_md.Text = "4"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label51.Location = New System.Drawing.Point(195, 280)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(18, 19)
        Me.Label51.TabIndex = 186
        Me.Label51.Text = "f"
        '
        'txt_fi_cc_md
        '
        Me.txt_fi_cc_md.BackColor = System.Drawing.Color.White
        Me.txt_fi_cc_md.ForeColor = System.Drawing.Color.Black
        Me.txt_fi_cc_md.FormattingEnabled = True
        Me.txt_fi_cc_md.Items.AddRange(New Object() {"6", "8", "10", "12", "14", "16", "18", "20", "22", "25", "28", "30", "32"})
        Me.txt_fi_cc_md.Location = New System.Drawing.Point(219, 280)
        Me.txt_fi_cc_md.Name = "txt_fi_cc_md"
        Me.txt_fi_cc_md.Size = New System.Drawing.Size(39, 21)
        Me.txt_fi_cc_md.TabIndex = 185
        Me.txt_fi_cc_md.Text = "20"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.ForeColor = System.Drawing.Color.White
        Me.Label52.Location = New System.Drawing.Point(24, 284)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(74, 13)
        Me.Label52.TabIndex = 183
        Me.Label52.Text = "- Thép cổ cột:"
        '
        'txt_a_de_md
        '
        Me.txt_a_de_md.ForeColor = System.Drawing.Color.Black
        Me.txt_a_de_md.Location = New System.Drawing.Point(220, 251)
        Me.txt_a_de_md.Name = "txt_a_de_md"
        Me.txt_a_de_md.Size = New System.Drawing.Size(38, 20)
        Me.txt_a_de_md.TabIndex = 155
        Me.txt_a_de_md.Text = "150"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(227, 224)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(29, 13)
        Me.Label22.TabIndex = 182
        Me.Label22.Text = "(mm)"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(199, 255)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(13, 13)
        Me.Label60.TabIndex = 157
        Me.Label60.Text = "a"
        '
        'txt_Cy_md
        '
        Me.txt_Cy_md.Location = New System.Drawing.Point(152, 222)
        Me.txt_Cy_md.Name = "txt_Cy_md"
        Me.txt_Cy_md.Size = New System.Drawing.Size(67, 20)
        Me.txt_Cy_md.TabIndex = 180
        Me.txt_Cy_md.Text = "300"
        '
        'txt_fi_de_md
        '
        Me.txt_fi_de_md.ForeColor = System.Drawing.Color.Black
        Me.txt_fi_de_md.FormattingEnabled = True
        Me.txt_fi_de_md.Items.AddRange(New Object() {"6", "8", "10", "12", "14", "16", "18", "20", "22", "25", "28", "30", "32"})
        Me.txt_fi_de_md.Location = New System.Drawing.Point(152, 251)
        Me.txt_fi_de_md.Name = "txt_fi_de_md"
        Me.txt_fi_de_md.Size = New System.Drawing.Size(37, 21)
        Me.txt_fi_de_md.TabIndex = 154
        Me.txt_fi_de_md.Text = "10"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label61.Location = New System.Drawing.Point(127, 252)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(18, 19)
        Me.Label61.TabIndex = 156
        Me.Label61.Text = "f"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(24, 227)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(104, 13)
        Me.Label43.TabIndex = 181
        Me.Label43.Text = "- Rộng cổ móng(Cy):"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.ForeColor = System.Drawing.Color.White
        Me.Label62.Location = New System.Drawing.Point(24, 256)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(86, 13)
        Me.Label62.TabIndex = 153
        Me.Label62.Text = "- Thép đế móng:"
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox3.Image = My.Resources.Resources.mong_don
        Me.PictureBox3.Location = New System.Drawing.Point(280, 14)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(295, 322)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 179
        Me.PictureBox3.TabStop = False
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(227, 85)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(29, 13)
        Me.Label82.TabIndex = 163
        Me.Label82.Text = "(mm)"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(227, 196)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(29, 13)
        Me.Label83.TabIndex = 170
        Me.Label83.Text = "(mm)"
        '
        'txt_Cx_md
        '
        Me.txt_Cx_md.Location = New System.Drawing.Point(152, 194)
        Me.txt_Cx_md.Name = "txt_Cx_md"
        Me.txt_Cx_md.Size = New System.Drawing.Size(67, 20)
        Me.txt_Cx_md.TabIndex = 162
        Me.txt_Cx_md.Text = "300"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(24, 199)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(104, 13)
        Me.Label84.TabIndex = 169
        Me.Label84.Text = "- Rộng cổ móng(Cx):"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(227, 169)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(29, 13)
        Me.Label85.TabIndex = 168
        Me.Label85.Text = "(mm)"
        '
        'txt_H2_md
        '
        Me.txt_H2_md.Location = New System.Drawing.Point(152, 139)
        Me.txt_H2_md.Name = "txt_H2_md"
        Me.txt_H2_md.Size = New System.Drawing.Size(67, 20)
        Me.txt_H2_md.TabIndex = 161
        Me.txt_H2_md.Text = "250"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(24, 144)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(111, 13)
        Me.Label86.TabIndex = 167
        Me.Label86.Text = "- Cao cánh móng(H2):"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(227, 113)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(29, 13)
        Me.Label87.TabIndex = 166
        Me.Label87.Text = "(mm)"
        '
        'txt_H1_md
        '
        Me.txt_H1_md.Location = New System.Drawing.Point(152, 111)
        Me.txt_H1_md.Name = "txt_H1_md"
        Me.txt_H1_md.Size = New System.Drawing.Size(67, 20)
        Me.txt_H1_md.TabIndex = 160
        Me.txt_H1_md.Text = "300"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(227, 57)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(29, 13)
        Me.Label88.TabIndex = 164
        Me.Label88.Text = "(mm)"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(24, 116)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(103, 13)
        Me.Label89.TabIndex = 165
        Me.Label89.Text = "- Cao đế móng (H1):"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(227, 141)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(29, 13)
        Me.Label91.TabIndex = 177
        Me.Label91.Text = "(mm)"
        '
        'txt_Lx_md
        '
        Me.txt_Lx_md.Location = New System.Drawing.Point(152, 55)
        Me.txt_Lx_md.Name = "txt_Lx_md"
        Me.txt_Lx_md.Size = New System.Drawing.Size(67, 20)
        Me.txt_Lx_md.TabIndex = 158
        Me.txt_Lx_md.Text = "1500"
        '
        'txt_Ly_md
        '
        Me.txt_Ly_md.Location = New System.Drawing.Point(152, 83)
        Me.txt_Ly_md.Name = "txt_Ly_md"
        Me.txt_Ly_md.Size = New System.Drawing.Size(67, 20)
        Me.txt_Ly_md.TabIndex = 159
        Me.txt_Ly_md.Text = "1600"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(24, 172)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(99, 13)
        Me.Label92.TabIndex = 176
        Me.Label92.Text = "- Cao cổ móng(H3):"
        '
        'txt_H3_md
        '
        Me.txt_H3_md.Location = New System.Drawing.Point(152, 167)
        Me.txt_H3_md.Name = "txt_H3_md"
        Me.txt_H3_md.Size = New System.Drawing.Size(67, 20)
        Me.txt_H3_md.TabIndex = 172
        Me.txt_H3_md.Text = "1200"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(24, 88)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(118, 13)
        Me.Label93.TabIndex = 174
        Me.Label93.Text = "- Kích thước móng (Ly):"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(24, 60)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(118, 13)
        Me.Label95.TabIndex = 173
        Me.Label95.Text = "- Kích thước móng (Lx):"
        '
        'txt_slmd
        '
        Me.txt_slmd.ForeColor = System.Drawing.Color.Black
        Me.txt_slmd.Location = New System.Drawing.Point(152, 27)
        Me.txt_slmd.Name = "txt_slmd"
        Me.txt_slmd.Size = New System.Drawing.Size(67, 20)
        Me.txt_slmd.TabIndex = 139
        Me.txt_slmd.Text = "12"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.ForeColor = System.Drawing.Color.White
        Me.Label57.Location = New System.Drawing.Point(24, 32)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(87, 13)
        Me.Label57.TabIndex = 138
        Me.Label57.Text = "- Số lượng móng:"
        '
        'txt_ten_md
        '
        Me.txt_ten_md.ForeColor = System.Drawing.Color.Black
        Me.txt_ten_md.Location = New System.Drawing.Point(762, 19)
        Me.txt_ten_md.Name = "txt_ten_md"
        Me.txt_ten_md.Size = New System.Drawing.Size(67, 20)
        Me.txt_ten_md.TabIndex = 212
        Me.txt_ten_md.Text = "M1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(672, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 213
        Me.Label1.Text = "- Tên móng:"
        '
        'lib_MD
        '
        Me.lib_MD.FormattingEnabled = True
        Me.lib_MD.Location = New System.Drawing.Point(675, 54)
        Me.lib_MD.Name = "lib_MD"
        Me.lib_MD.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lib_MD.Size = New System.Drawing.Size(154, 134)
        Me.lib_MD.TabIndex = 214
        '
        'btn_xoa_md
        '
        Me.btn_xoa_md.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn_xoa_md.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_xoa_md.ForeColor = System.Drawing.Color.White
        Me.btn_xoa_md.Image = My.Resources.Resources.close
        Me.btn_xoa_md.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_xoa_md.Location = New System.Drawing.Point(759, 207)
        Me.btn_xoa_md.Name = "btn_xoa_md"
        Me.btn_xoa_md.Size = New System.Drawing.Size(70, 35)
        Me.btn_xoa_md.TabIndex = 216
        Me.btn_xoa_md.Text = "Xóa"
        Me.btn_xoa_md.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_xoa_md.UseVisualStyleBackColor = False
        '
        'btn_them_md
        '
        Me.btn_them_md.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn_them_md.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_them_md.ForeColor = System.Drawing.Color.White
        Me.btn_them_md.Image = My.Resources.Resources.add_button
        Me.btn_them_md.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_them_md.Location = New System.Drawing.Point(675, 207)
        Me.btn_them_md.Name = "btn_them_md"
        Me.btn_them_md.Size = New System.Drawing.Size(70, 35)
        Me.btn_them_md.TabIndex = 215
        Me.btn_them_md.Text = "Thêm"
        Me.btn_them_md.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_them_md.UseVisualStyleBackColor = False
        '
        'btn_default
        '
        Me.btn_default.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.btn_default.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_default.ForeColor = System.Drawing.Color.White
        Me.btn_default.Image = My.Resources.Resources._default
        Me.btn_default.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_default.Location = New System.Drawing.Point(23, 385)
        Me.btn_default.Name = "btn_default"
        Me.btn_default.Size = New System.Drawing.Size(108, 44)
        Me.btn_default.TabIndex = 211
        Me.btn_default.Text = "Đồng ý"
        Me.btn_default.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_default.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(725, 299)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(67, 20)
        Me.TextBox1.TabIndex = 217
        Me.TextBox1.Text = "300"
        '
        'frm_Mong_Don
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1406, 448)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btn_xoa_md)
        Me.Controls.Add(Me.btn_them_md)
        Me.Controls.Add(Me.lib_MD)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_ten_md)
        Me.Controls.Add(Me.btn_default)
        Me.Controls.Add(Me.gr_mong_don)
        Me.Name = "frm_Mong_Don"
        Me.Text = "vidu"
        Me.gr_mong_don.ResumeLayout(False)
        Me.gr_mong_don.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gr_mong_don As System.Windows.Forms.GroupBox
    Friend WithEvents txt_a_dai_cc_md As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents txt_fi_dai_cc_md As System.Windows.Forms.ComboBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txt_sl_cc_md As System.Windows.Forms.ComboBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents txt_fi_cc_md As System.Windows.Forms.ComboBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents txt_a_de_md As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents txt_Cy_md As System.Windows.Forms.TextBox
    Friend WithEvents txt_fi_de_md As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents txt_Cx_md As System.Windows.Forms.TextBox
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents txt_H2_md As System.Windows.Forms.TextBox
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents txt_H1_md As System.Windows.Forms.TextBox
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents txt_Lx_md As System.Windows.Forms.TextBox
    Friend WithEvents txt_Ly_md As System.Windows.Forms.TextBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents txt_H3_md As System.Windows.Forms.TextBox
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents txt_slmd As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents btn_default As System.Windows.Forms.Button
    Friend WithEvents txt_ten_md As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lib_MD As System.Windows.Forms.ListBox
    Friend WithEvents btn_them_md As System.Windows.Forms.Button
    Friend WithEvents btn_xoa_md As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
