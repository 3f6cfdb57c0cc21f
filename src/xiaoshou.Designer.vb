Partial Public Class xiaoshou
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintDocument4 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Label17 As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    '窗体重写 Dispose 以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bianhao = New System.Windows.Forms.TextBox()
        Me.shuliang = New System.Windows.Forms.TextBox()
        Me.yingshou = New System.Windows.Forms.TextBox()
        Me.danjia = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDocument2 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDocument3 = New System.Drawing.Printing.PrintDocument()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.leibie = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PrintDocument4 = New System.Drawing.Printing.PrintDocument()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(192, 60)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 18)
        Me.Label15.TabIndex = 160
        Me.Label15.Text = "数量"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Blue
        Me.Button1.Location = New System.Drawing.Point(101, 211)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(92, 32)
        Me.Button1.TabIndex = 159
        Me.Button1.TabStop = False
        Me.Button1.Text = "结 账"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Green
        Me.Label22.Location = New System.Drawing.Point(20, 188)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(69, 16)
        Me.Label22.TabIndex = 152
        Me.Label22.Text = "+ 回车"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(1016, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 22)
        Me.Label1.TabIndex = 145
        '
        'bianhao
        '
        Me.bianhao.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.bianhao.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.bianhao.Location = New System.Drawing.Point(95, 167)
        Me.bianhao.Name = "bianhao"
        Me.bianhao.Size = New System.Drawing.Size(116, 27)
        Me.bianhao.TabIndex = 129
        '
        'shuliang
        '
        Me.shuliang.BackColor = System.Drawing.SystemColors.Window
        Me.shuliang.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.shuliang.Location = New System.Drawing.Point(247, 51)
        Me.shuliang.Name = "shuliang"
        Me.shuliang.Size = New System.Drawing.Size(38, 27)
        Me.shuliang.TabIndex = 135
        Me.shuliang.Text = "1"
        '
        'yingshou
        '
        Me.yingshou.BackColor = System.Drawing.Color.AliceBlue
        Me.yingshou.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.yingshou.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.yingshou.Location = New System.Drawing.Point(884, 166)
        Me.yingshou.Name = "yingshou"
        Me.yingshou.Size = New System.Drawing.Size(96, 19)
        Me.yingshou.TabIndex = 134
        Me.yingshou.Text = "0"
        '
        'danjia
        '
        Me.danjia.BackColor = System.Drawing.Color.White
        Me.danjia.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.danjia.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.danjia.Location = New System.Drawing.Point(344, 167)
        Me.danjia.Name = "danjia"
        Me.danjia.Size = New System.Drawing.Size(77, 27)
        Me.danjia.TabIndex = 132
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.Label16.Location = New System.Drawing.Point(69, 281)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(1059, 43)
        Me.Label16.TabIndex = 142
        Me.Label16.Text = "操作方法：手工输入入库时软件生成的条码号时按回车键,现金卡刷卡2, 积分时先输入卡号，每次可销售多件商品。编号回车""结账""完成销售。打折先按F9；退货先按F5，修改单价F1"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.AliceBlue
        Me.Label12.Location = New System.Drawing.Point(631, 165)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(153, 28)
        Me.Label12.TabIndex = 141
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(517, 167)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(94, 28)
        Me.Label7.TabIndex = 140
        Me.Label7.Text = "0"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label19.Location = New System.Drawing.Point(994, 165)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(71, 24)
        Me.Label19.TabIndex = 139
        Me.Label19.Text = "0"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.AliceBlue
        Me.Label3.Location = New System.Drawing.Point(802, 165)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 39)
        Me.Label3.TabIndex = 136
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.Location = New System.Drawing.Point(27, 165)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 19)
        Me.Label10.TabIndex = 133
        Me.Label10.Text = "条码号"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(441, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 26)
        Me.Label5.TabIndex = 131
        Me.Label5.Text = "总金额"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(291, 175)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 20)
        Me.Label2.TabIndex = 130
        Me.Label2.Text = "单价"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem8, Me.MenuItem11, Me.MenuItem1, Me.MenuItem4, Me.MenuItem16, Me.MenuItem17, Me.MenuItem3, Me.MenuItem12, Me.MenuItem29, Me.MenuItem2})
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 0
        Me.MenuItem8.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.MenuItem8.Text = "现金卡刷卡F2"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 1
        Me.MenuItem11.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.MenuItem11.Text = "退货F5"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.MenuItem1.Text = "商品打折F9"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuItem4.Text = "修改单价F1"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 4
        Me.MenuItem16.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.MenuItem16.Text = "修改数量F8"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 5
        Me.MenuItem17.Text = "打印当班汇总F6"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 6
        Me.MenuItem3.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.MenuItem3.Text = "开钱箱F4"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 7
        Me.MenuItem12.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.MenuItem12.Text = "退出F12"
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 8
        Me.MenuItem29.Text = "."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 9
        Me.MenuItem2.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.MenuItem2.Text = "."
        '
        'TextBox1
        '
        Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox1.Location = New System.Drawing.Point(625, 27)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(140, 25)
        Me.TextBox1.TabIndex = 164
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(897, 28)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(163, 25)
        Me.Label23.TabIndex = 165
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(787, 31)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 23)
        Me.Label24.TabIndex = 166
        '
        'Label25
        '
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.Label25.Location = New System.Drawing.Point(625, 66)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(276, 16)
        Me.Label25.TabIndex = 167
        Me.Label25.Text = "结账之前输入卡号或手机号按回车键"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.SteelBlue
        Me.Label26.Location = New System.Drawing.Point(11, 267)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(1170, 2)
        Me.Label26.TabIndex = 168
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.SteelBlue
        Me.Label27.Location = New System.Drawing.Point(8, 102)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(1170, 1)
        Me.Label27.TabIndex = 169
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(532, 21)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(65, 25)
        Me.RadioButton1.TabIndex = 170
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "卡号"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(531, 55)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(80, 26)
        Me.RadioButton2.TabIndex = 171
        Me.RadioButton2.Text = "手机号"
        '
        'leibie
        '
        Me.leibie.Location = New System.Drawing.Point(1185, 158)
        Me.leibie.Name = "leibie"
        Me.leibie.Size = New System.Drawing.Size(64, 43)
        Me.leibie.TabIndex = 137
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(995, 222)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 21)
        Me.Label4.TabIndex = 178
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(344, 53)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(164, 23)
        Me.ComboBox1.TabIndex = 179
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(45, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 41)
        Me.Label8.TabIndex = 180
        Me.Label8.Text = "销售类型"
        '
        'ComboBox2
        '
        Me.ComboBox2.Items.AddRange(New Object() {"批发", "零售"})
        Me.ComboBox2.Location = New System.Drawing.Point(95, 54)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(86, 23)
        Me.ComboBox2.TabIndex = 181
        Me.ComboBox2.Text = "零售"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(295, 60)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 22)
        Me.Label13.TabIndex = 182
        Me.Label13.Text = "客户"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(1171, 26)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(78, 24)
        Me.Label17.TabIndex = 183
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(32, 76)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(0, 15)
        Me.Label29.TabIndex = 184
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.ForeColor = System.Drawing.Color.FromArgb(128, 64, 0)
        Me.Button2.Location = New System.Drawing.Point(223, 167)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(53, 30)
        Me.Button2.TabIndex = 185
        Me.Button2.Text = "查找"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(128, 128, 255)
        Me.Label30.Location = New System.Drawing.Point(29, 122)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(713, 15)
        Me.Label30.TabIndex = 186
        Me.Label30.Text = "手工输入时：入库中软件生成的条码号按回车键；忘记条码时输入前几位编码按回车键选择，或点击""查询"""
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(242, 327)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.ShowEditingIcon = False
        Me.DataGridView1.Size = New System.Drawing.Size(911, 343)
        Me.DataGridView1.TabIndex = 187
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(12, 327)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.DataGridView2.RowTemplate.Height = 23
        Me.DataGridView2.ShowEditingIcon = False
        Me.DataGridView2.Size = New System.Drawing.Size(224, 343)
        Me.DataGridView2.TabIndex = 190
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(1040, 684)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(97, 15)
        Me.Label20.TabIndex = 192
        Me.Label20.Text = "当前销售记录"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(128, 128, 255)
        Me.Label9.Location = New System.Drawing.Point(304, 211)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(354, 15)
        Me.Label9.TabIndex = 194
        Me.Label9.Text = "单价可以先按F1修改或按F9打折；否则不用输入单价"
        '
        'xiaoshou
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1176, 708)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bianhao)
        Me.Controls.Add(Me.shuliang)
        Me.Controls.Add(Me.yingshou)
        Me.Controls.Add(Me.danjia)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.leibie)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Menu = Me.MainMenu1
        Me.Name = "xiaoshou"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "前台销售"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' The designer leaves this box's ImeMode unset, so each focus forces half-width input.
    ''' </summary>
    Private Sub shuliang_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles shuliang.GotFocus
        ' 数量输入法设为半角
        shuliang.ImeMode = ImeMode.Off
    End Sub

    Private Sub shuliang_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles shuliang.KeyPress
        ' Enter moves focus to the checkout button, which has TabStop off, so Tab alone never
        ' lands there.
        If e.KeyChar = vbCr Then
            Button1.Focus()
        End If
    End Sub

    Private Sub bianhao_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles bianhao.GotFocus
        ' 条码号输入法设为半角
        bianhao.ImeMode = ImeMode.Off
    End Sub

End Class
