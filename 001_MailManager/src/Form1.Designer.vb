Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.OvalShape1 = New Microsoft.VisualBasic.PowerPacks.OvalShape
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Rect_Combo_After_Oubo = New System.Windows.Forms.PictureBox()
        Me.Rect_KeyWord = New System.Windows.Forms.PictureBox()
        Me.Rect_DateTimePicker2 = New System.Windows.Forms.PictureBox()
        Me.Rect_DateTimePicker1 = New System.Windows.Forms.PictureBox()
        Me.Check_ML_Delete = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Cb_MailAddress = New System.Windows.Forms.ComboBox()
        Me.KeyWord = New System.Windows.Forms.TextBox()
        Me.Kensu2 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Lamp2 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.AddValue = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TosenMailChk = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.AplyMailChk = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LabelForInfo1 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button_CSV = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Kensu = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button_Delete = New System.Windows.Forms.Button()
        Me.SelectAll = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button_ML_Active = New System.Windows.Forms.Button()
        Me.Button_ML_Cancel = New System.Windows.Forms.Button()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Combo_Kikan = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Combo_MLorKekka = New System.Windows.Forms.ComboBox()
        Me.Combo_After_Oubo = New System.Windows.Forms.ComboBox()
        Me.Button_Cancel_Cond = New System.Windows.Forms.Button()
        Me.SearchColumn = New System.Windows.Forms.ComboBox()
        Me.Btn_Search = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MLStatus = New System.Windows.Forms.ComboBox()
        Me.Tousen = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Combo_ML_Folder2 = New System.Windows.Forms.ComboBox()
        Me.Button_Tosen_Stop = New System.Windows.Forms.Button()
        Me.Button_Tosen_Start = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.当選メール検索 = New System.Windows.Forms.TabPage()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.t2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Cb_MA_ToSearch = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Cb_ML_SizeTo = New System.Windows.Forms.ComboBox()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LogDir = New System.Windows.Forms.TextBox()
        Me.Lamp1 = New System.Windows.Forms.PictureBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Combo_ML_Folder3 = New System.Windows.Forms.ComboBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.OvalShape2 = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TabPage1.SuspendLayout()
        CType(Me.Rect_Combo_After_Oubo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Rect_KeyWord, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Rect_DateTimePicker2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Rect_DateTimePicker1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Lamp2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.当選メール検索.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Lamp1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.OvalShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(906, 743)
        Me.ShapeContainer1.TabIndex = 12
        Me.ShapeContainer1.TabStop = False
        '
        'OvalShape1
        '
        Me.OvalShape1.BackColor = System.Drawing.SystemColors.ControlText
        Me.OvalShape1.BorderColor = System.Drawing.Color.Black
        Me.OvalShape1.BorderWidth = 2
        Me.OvalShape1.FillColor = System.Drawing.Color.Lime
        Me.OvalShape1.FillGradientColor = System.Drawing.Color.Yellow
        Me.OvalShape1.FillGradientStyle = Microsoft.VisualBasic.PowerPacks.FillGradientStyle.BackwardDiagonal
        Me.OvalShape1.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.OvalShape1.Location = New System.Drawing.Point(345, 10)
        Me.OvalShape1.Name = "OvalShape1"
        Me.OvalShape1.Size = New System.Drawing.Size(18, 19)
        Me.OvalShape1.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Timer3
        '
        Me.Timer3.Enabled = True
        Me.Timer3.Interval = 60000
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.LightGray
        Me.TabPage1.Controls.Add(Me.Rect_Combo_After_Oubo)
        Me.TabPage1.Controls.Add(Me.Rect_KeyWord)
        Me.TabPage1.Controls.Add(Me.Rect_DateTimePicker2)
        Me.TabPage1.Controls.Add(Me.Rect_DateTimePicker1)
        Me.TabPage1.Controls.Add(Me.Check_ML_Delete)
        Me.TabPage1.Controls.Add(Me.Label32)
        Me.TabPage1.Controls.Add(Me.Cb_MailAddress)
        Me.TabPage1.Controls.Add(Me.KeyWord)
        Me.TabPage1.Controls.Add(Me.Kensu2)
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.Lamp2)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.DataGridView1)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.AddValue)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.TosenMailChk)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.AplyMailChk)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.LabelForInfo1)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Button6)
        Me.TabPage1.Controls.Add(Me.Button_CSV)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.Kensu)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Button_Delete)
        Me.TabPage1.Controls.Add(Me.SelectAll)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button_ML_Active)
        Me.TabPage1.Controls.Add(Me.Button_ML_Cancel)
        Me.TabPage1.Controls.Add(Me.DateTimePicker2)
        Me.TabPage1.Controls.Add(Me.DateTimePicker1)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Combo_Kikan)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Combo_MLorKekka)
        Me.TabPage1.Controls.Add(Me.Combo_After_Oubo)
        Me.TabPage1.Controls.Add(Me.Button_Cancel_Cond)
        Me.TabPage1.Controls.Add(Me.SearchColumn)
        Me.TabPage1.Controls.Add(Me.Btn_Search)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.MLStatus)
        Me.TabPage1.Controls.Add(Me.Tousen)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.PictureBox3)
        Me.TabPage1.Controls.Add(Me.PictureBox4)
        Me.TabPage1.Controls.Add(Me.PictureBox5)
        Me.TabPage1.Controls.Add(Me.Combo_ML_Folder2)
        Me.TabPage1.Controls.Add(Me.Button_Tosen_Stop)
        Me.TabPage1.Controls.Add(Me.Button_Tosen_Start)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(899, 691)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "応募済一覧"
        '
        'Rect_Combo_After_Oubo
        '
        Me.Rect_Combo_After_Oubo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Rect_Combo_After_Oubo.Location = New System.Drawing.Point(508, -15)
        Me.Rect_Combo_After_Oubo.Name = "Rect_Combo_After_Oubo"
        Me.Rect_Combo_After_Oubo.Size = New System.Drawing.Size(134, 24)
        Me.Rect_Combo_After_Oubo.TabIndex = 144
        Me.Rect_Combo_After_Oubo.TabStop = False
        Me.Rect_Combo_After_Oubo.Visible = False
        '
        'Rect_KeyWord
        '
        Me.Rect_KeyWord.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Rect_KeyWord.Location = New System.Drawing.Point(679, -8)
        Me.Rect_KeyWord.Name = "Rect_KeyWord"
        Me.Rect_KeyWord.Size = New System.Drawing.Size(134, 24)
        Me.Rect_KeyWord.TabIndex = 145
        Me.Rect_KeyWord.TabStop = False
        Me.Rect_KeyWord.Visible = False
        '
        'Rect_DateTimePicker2
        '
        Me.Rect_DateTimePicker2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Rect_DateTimePicker2.Location = New System.Drawing.Point(309, 0)
        Me.Rect_DateTimePicker2.Name = "Rect_DateTimePicker2"
        Me.Rect_DateTimePicker2.Size = New System.Drawing.Size(86, 16)
        Me.Rect_DateTimePicker2.TabIndex = 121
        Me.Rect_DateTimePicker2.TabStop = False
        Me.Rect_DateTimePicker2.Visible = False
        '
        'Rect_DateTimePicker1
        '
        Me.Rect_DateTimePicker1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Rect_DateTimePicker1.Location = New System.Drawing.Point(225, 0)
        Me.Rect_DateTimePicker1.Name = "Rect_DateTimePicker1"
        Me.Rect_DateTimePicker1.Size = New System.Drawing.Size(78, 25)
        Me.Rect_DateTimePicker1.TabIndex = WAIT_TIME
        Me.Rect_DateTimePicker1.TabStop = False
        Me.Rect_DateTimePicker1.Visible = False
        '
        'Check_ML_Delete
        '
        Me.Check_ML_Delete.AutoSize = True
        Me.Check_ML_Delete.Location = New System.Drawing.Point(260, 164)
        Me.Check_ML_Delete.Name = "Check_ML_Delete"
        Me.Check_ML_Delete.Size = New System.Drawing.Size(102, 20)
        Me.Check_ML_Delete.TabIndex = 178
        Me.Check_ML_Delete.Text = "CheckBox1"
        Me.Check_ML_Delete.UseVisualStyleBackColor = True
        Me.Check_ML_Delete.Visible = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.Location = New System.Drawing.Point(21, 83)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(63, 13)
        Me.Label32.TabIndex = 177
        Me.Label32.Text = "ﾒｰﾙｱﾄﾞﾚｽ"
        '
        'Cb_MailAddress
        '
        Me.Cb_MailAddress.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Cb_MailAddress.FormattingEnabled = True
        Me.Cb_MailAddress.Location = New System.Drawing.Point(86, 75)
        Me.Cb_MailAddress.Name = "Cb_MailAddress"
        Me.Cb_MailAddress.Size = New System.Drawing.Size(184, 21)
        Me.Cb_MailAddress.TabIndex = 176
        '
        'KeyWord
        '
        Me.KeyWord.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KeyWord.Location = New System.Drawing.Point(690, 75)
        Me.KeyWord.Name = "KeyWord"
        Me.KeyWord.Size = New System.Drawing.Size(135, 20)
        Me.KeyWord.TabIndex = 129
        '
        'Kensu2
        '
        Me.Kensu2.AutoSize = True
        Me.Kensu2.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Kensu2.Location = New System.Drawing.Point(WAIT_TIME, 182)
        Me.Kensu2.Name = "Kensu2"
        Me.Kensu2.Size = New System.Drawing.Size(19, 19)
        Me.Kensu2.TabIndex = 165
        Me.Kensu2.Text = "0"
        Me.Kensu2.Visible = False
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button3.Location = New System.Drawing.Point(411, 136)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(54, 39)
        Me.Button3.TabIndex = 164
        Me.Button3.Text = "全件解除"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Lamp2
        '
        Me.Lamp2.Image = CType(resources.GetObject("Lamp2.Image"), System.Drawing.Image)
        Me.Lamp2.Location = New System.Drawing.Point(1234, 191)
        Me.Lamp2.Name = "Lamp2"
        Me.Lamp2.Size = New System.Drawing.Size(27, 28)
        Me.Lamp2.TabIndex = 162
        Me.Lamp2.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(836, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 13)
        Me.Label15.TabIndex = 68
        Me.Label15.Text = "に"
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(6, 206)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(881, 482)
        Me.DataGridView1.TabIndex = 160
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(432, 92)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(28, 13)
        Me.Label14.TabIndex = 67
        Me.Label14.Text = "まで"
        '
        'AddValue
        '
        Me.AddValue.AutoSize = True
        Me.AddValue.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AddValue.Location = New System.Drawing.Point(222, 157)
        Me.AddValue.Name = "AddValue"
        Me.AddValue.Size = New System.Drawing.Size(16, 16)
        Me.AddValue.TabIndex = 159
        Me.AddValue.Text = "0"
        Me.AddValue.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(432, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(27, 13)
        Me.Label13.TabIndex = 66
        Me.Label13.Text = "から"
        '
        'TosenMailChk
        '
        Me.TosenMailChk.AutoSize = True
        Me.TosenMailChk.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TosenMailChk.Location = New System.Drawing.Point(200, 157)
        Me.TosenMailChk.Name = "TosenMailChk"
        Me.TosenMailChk.Size = New System.Drawing.Size(16, 16)
        Me.TosenMailChk.TabIndex = 158
        Me.TosenMailChk.Text = "0"
        Me.TosenMailChk.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(432, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(18, 13)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "が"
        '
        'AplyMailChk
        '
        Me.AplyMailChk.AutoSize = True
        Me.AplyMailChk.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AplyMailChk.Location = New System.Drawing.Point(178, 157)
        Me.AplyMailChk.Name = "AplyMailChk"
        Me.AplyMailChk.Size = New System.Drawing.Size(16, 16)
        Me.AplyMailChk.TabIndex = 157
        Me.AplyMailChk.Text = "0"
        Me.AplyMailChk.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(622, 66)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(18, 13)
        Me.Label8.TabIndex = 64
        Me.Label8.Text = "が"
        '
        'LabelForInfo1
        '
        Me.LabelForInfo1.AutoSize = True
        Me.LabelForInfo1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelForInfo1.Location = New System.Drawing.Point(197, 208)
        Me.LabelForInfo1.Name = "LabelForInfo1"
        Me.LabelForInfo1.Size = New System.Drawing.Size(21, 16)
        Me.LabelForInfo1.TabIndex = 156
        Me.LabelForInfo1.Text = "が"
        Me.LabelForInfo1.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(624, 99)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(33, 13)
        Me.Label19.TabIndex = 63
        Me.Label19.Text = "経過"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(622, 85)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 63
        Me.Label9.Text = "日以上"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(831, 81)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 62
        Me.Label7.Text = "を含む"
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button6.Location = New System.Drawing.Point(800, 181)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(94, 24)
        Me.Button6.TabIndex = 149
        Me.Button6.Text = "応募時回答"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button_CSV
        '
        Me.Button_CSV.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_CSV.Location = New System.Drawing.Point(721, 136)
        Me.Button_CSV.Name = "Button_CSV"
        Me.Button_CSV.Size = New System.Drawing.Size(71, 39)
        Me.Button_CSV.TabIndex = 155
        Me.Button_CSV.Text = "一覧出力"
        Me.Button_CSV.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(786, 258)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(77, 39)
        Me.Button1.TabIndex = 154
        Me.Button1.Text = "当選発表"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Kensu
        '
        Me.Kensu.AutoSize = True
        Me.Kensu.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Kensu.Location = New System.Drawing.Point(6, 182)
        Me.Kensu.Name = "Kensu"
        Me.Kensu.Size = New System.Drawing.Size(95, 19)
        Me.Kensu.TabIndex = 153
        Me.Kensu.Text = "対象件数："
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(158, 145)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(186, 16)
        Me.Label11.TabIndex = 152
        Me.Label11.Text = "一覧内容に対する操作→"
        '
        'Button_Delete
        '
        Me.Button_Delete.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Delete.Location = New System.Drawing.Point(629, 136)
        Me.Button_Delete.Name = "Button_Delete"
        Me.Button_Delete.Size = New System.Drawing.Size(93, 39)
        Me.Button_Delete.TabIndex = 151
        Me.Button_Delete.Text = "リストから削除"
        Me.Button_Delete.UseVisualStyleBackColor = True
        '
        'SelectAll
        '
        Me.SelectAll.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SelectAll.Location = New System.Drawing.Point(362, 136)
        Me.SelectAll.Name = "SelectAll"
        Me.SelectAll.Size = New System.Drawing.Size(52, 39)
        Me.SelectAll.TabIndex = 150
        Me.SelectAll.Text = "全件選択"
        Me.SelectAll.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button2.Location = New System.Drawing.Point(798, 136)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 39)
        Me.Button2.TabIndex = 148
        Me.Button2.Text = "友人にメール"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button_ML_Active
        '
        Me.Button_ML_Active.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_ML_Active.Location = New System.Drawing.Point(545, 136)
        Me.Button_ML_Active.Name = "Button_ML_Active"
        Me.Button_ML_Active.Size = New System.Drawing.Size(64, 39)
        Me.Button_ML_Active.TabIndex = 147
        Me.Button_ML_Active.Text = "メルマガ登録"
        Me.Button_ML_Active.UseVisualStyleBackColor = True
        '
        'Button_ML_Cancel
        '
        Me.Button_ML_Cancel.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_ML_Cancel.Location = New System.Drawing.Point(485, 136)
        Me.Button_ML_Cancel.Name = "Button_ML_Cancel"
        Me.Button_ML_Cancel.Size = New System.Drawing.Size(62, 39)
        Me.Button_ML_Cancel.TabIndex = 146
        Me.Button_ML_Cancel.Text = "メルマガ解除"
        Me.Button_ML_Cancel.UseVisualStyleBackColor = True
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DateTimePicker2.Location = New System.Drawing.Point(294, 91)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(132, 20)
        Me.DateTimePicker2.TabIndex = 138
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DateTimePicker1.Location = New System.Drawing.Point(294, 72)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(132, 20)
        Me.DateTimePicker1.TabIndex = 137
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(85, 32)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(54, 16)
        Me.Label20.TabIndex = 136
        Me.Label20.Text = "絞  込"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(345, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 16)
        Me.Label12.TabIndex = 135
        Me.Label12.Text = "期　間 1"
        '
        'Combo_Kikan
        '
        Me.Combo_Kikan.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Combo_Kikan.FormattingEnabled = True
        Me.Combo_Kikan.Location = New System.Drawing.Point(294, 51)
        Me.Combo_Kikan.Name = "Combo_Kikan"
        Me.Combo_Kikan.Size = New System.Drawing.Size(132, 21)
        Me.Combo_Kikan.TabIndex = 134
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(535, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(69, 16)
        Me.Label10.TabIndex = 133
        Me.Label10.Text = "期　間 2"
        '
        'Combo_MLorKekka
        '
        Me.Combo_MLorKekka.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Combo_MLorKekka.FormattingEnabled = True
        Me.Combo_MLorKekka.Location = New System.Drawing.Point(481, 56)
        Me.Combo_MLorKekka.Name = "Combo_MLorKekka"
        Me.Combo_MLorKekka.Size = New System.Drawing.Size(135, 21)
        Me.Combo_MLorKekka.TabIndex = 132
        '
        'Combo_After_Oubo
        '
        Me.Combo_After_Oubo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Combo_After_Oubo.FormattingEnabled = True
        Me.Combo_After_Oubo.Location = New System.Drawing.Point(481, 79)
        Me.Combo_After_Oubo.Name = "Combo_After_Oubo"
        Me.Combo_After_Oubo.Size = New System.Drawing.Size(135, 21)
        Me.Combo_After_Oubo.TabIndex = 131
        '
        'Button_Cancel_Cond
        '
        Me.Button_Cancel_Cond.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Cancel_Cond.Location = New System.Drawing.Point(82, 136)
        Me.Button_Cancel_Cond.Name = "Button_Cancel_Cond"
        Me.Button_Cancel_Cond.Size = New System.Drawing.Size(70, 39)
        Me.Button_Cancel_Cond.TabIndex = 130
        Me.Button_Cancel_Cond.Text = "↑条件解除"
        Me.Button_Cancel_Cond.UseVisualStyleBackColor = True
        '
        'SearchColumn
        '
        Me.SearchColumn.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SearchColumn.FormattingEnabled = True
        Me.SearchColumn.Location = New System.Drawing.Point(690, 54)
        Me.SearchColumn.Name = "SearchColumn"
        Me.SearchColumn.Size = New System.Drawing.Size(135, 21)
        Me.SearchColumn.TabIndex = 128
        '
        'Btn_Search
        '
        Me.Btn_Search.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Search.Location = New System.Drawing.Point(6, 136)
        Me.Btn_Search.Name = "Btn_Search"
        Me.Btn_Search.Size = New System.Drawing.Size(75, 39)
        Me.Btn_Search.TabIndex = 127
        Me.Btn_Search.Text = "検索開始"
        Me.Btn_Search.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(746, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 16)
        Me.Label6.TabIndex = 126
        Me.Label6.Text = "キーワード"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(33, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 125
        Me.Label3.Text = "メルマガ"
        '
        'MLStatus
        '
        Me.MLStatus.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MLStatus.FormattingEnabled = True
        Me.MLStatus.Location = New System.Drawing.Point(86, 55)
        Me.MLStatus.Name = "MLStatus"
        Me.MLStatus.Size = New System.Drawing.Size(130, 21)
        Me.MLStatus.TabIndex = 124
        '
        'Tousen
        '
        Me.Tousen.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Tousen.FormattingEnabled = True
        Me.Tousen.Location = New System.Drawing.Point(786, 3)
        Me.Tousen.Name = "Tousen"
        Me.Tousen.Size = New System.Drawing.Size(91, 24)
        Me.Tousen.TabIndex = 123
        Me.Tousen.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(740, 258)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 122
        Me.Label1.Text = "当選確認"
        Me.Label1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(17, 40)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(261, 83)
        Me.PictureBox1.TabIndex = 139
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Location = New System.Drawing.Point(284, 40)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(178, 83)
        Me.PictureBox2.TabIndex = 140
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox3.Location = New System.Drawing.Point(468, 40)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(205, 83)
        Me.PictureBox3.TabIndex = 141
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox4.Location = New System.Drawing.Point(679, 40)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(198, 83)
        Me.PictureBox4.TabIndex = 142
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox5.Location = New System.Drawing.Point(6, 22)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(884, 108)
        Me.PictureBox5.TabIndex = 143
        Me.PictureBox5.TabStop = False
        '
        'Combo_ML_Folder2
        '
        Me.Combo_ML_Folder2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Combo_ML_Folder2.FormattingEnabled = True
        Me.Combo_ML_Folder2.Location = New System.Drawing.Point(588, 181)
        Me.Combo_ML_Folder2.Name = "Combo_ML_Folder2"
        Me.Combo_ML_Folder2.Size = New System.Drawing.Size(135, 24)
        Me.Combo_ML_Folder2.TabIndex = 111
        '
        'Button_Tosen_Stop
        '
        Me.Button_Tosen_Stop.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Tosen_Stop.Location = New System.Drawing.Point(728, 181)
        Me.Button_Tosen_Stop.Name = "Button_Tosen_Stop"
        Me.Button_Tosen_Stop.Size = New System.Drawing.Size(67, 24)
        Me.Button_Tosen_Stop.TabIndex = 110
        Me.Button_Tosen_Stop.Text = "停止"
        Me.Button_Tosen_Stop.UseVisualStyleBackColor = True
        '
        'Button_Tosen_Start
        '
        Me.Button_Tosen_Start.Location = New System.Drawing.Point(1037, 144)
        Me.Button_Tosen_Start.Name = "Button_Tosen_Start"
        Me.Button_Tosen_Start.Size = New System.Drawing.Size(67, 39)
        Me.Button_Tosen_Start.TabIndex = 109
        Me.Button_Tosen_Start.Text = "開始"
        Me.Button_Tosen_Start.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.当選メール検索)
        Me.TabControl1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(-3, 7)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(907, 720)
        Me.TabControl1.TabIndex = 13
        '
        '当選メール検索
        '
        Me.当選メール検索.BackColor = System.Drawing.Color.LightGray
        Me.当選メール検索.Controls.Add(Me.Label26)
        Me.当選メール検索.Controls.Add(Me.TextBox3)
        Me.当選メール検索.Controls.Add(Me.LinkLabel1)
        Me.当選メール検索.Controls.Add(Me.Label25)
        Me.当選メール検索.Controls.Add(Me.Label24)
        Me.当選メール検索.Controls.Add(Me.Label23)
        Me.当選メール検索.Controls.Add(Me.Label22)
        Me.当選メール検索.Controls.Add(Me.TextBox2)
        Me.当選メール検索.Controls.Add(Me.DateTimePicker3)
        Me.当選メール検索.Controls.Add(Me.Label21)
        Me.当選メール検索.Controls.Add(Me.Label16)
        Me.当選メール検索.Controls.Add(Me.t2)
        Me.当選メール検索.Controls.Add(Me.TextBox1)
        Me.当選メール検索.Controls.Add(Me.Cb_MA_ToSearch)
        Me.当選メール検索.Controls.Add(Me.Label2)
        Me.当選メール検索.Controls.Add(Me.Cb_ML_SizeTo)
        Me.当選メール検索.Controls.Add(Me.DataGridView2)
        Me.当選メール検索.Controls.Add(Me.Label18)
        Me.当選メール検索.Controls.Add(Me.Label5)
        Me.当選メール検索.Controls.Add(Me.LogDir)
        Me.当選メール検索.Controls.Add(Me.Lamp1)
        Me.当選メール検索.Controls.Add(Me.Label17)
        Me.当選メール検索.Controls.Add(Me.Combo_ML_Folder3)
        Me.当選メール検索.Controls.Add(Me.Button5)
        Me.当選メール検索.Controls.Add(Me.Button4)
        Me.当選メール検索.Controls.Add(Me.PictureBox6)
        Me.当選メール検索.Controls.Add(Me.ShapeContainer2)
        Me.当選メール検索.Location = New System.Drawing.Point(4, 25)
        Me.当選メール検索.Name = "当選メール検索"
        Me.当選メール検索.Padding = New System.Windows.Forms.Padding(3)
        Me.当選メール検索.Size = New System.Drawing.Size(899, 691)
        Me.当選メール検索.TabIndex = 1
        Me.当選メール検索.Text = "当選メールチェック"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(814, 119)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(42, 16)
        Me.LinkLabel1.TabIndex = 189
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "こちら"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(812, 100)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(54, 16)
        Me.Label25.TabIndex = 188
        Me.Label25.Text = "見本は"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(812, 84)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(77, 16)
        Me.Label24.TabIndex = 187
        Me.Label24.Text = "当選メール"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(499, 173)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(24, 16)
        Me.Label23.TabIndex = 186
        Me.Label23.Text = "↓"
        Me.Label23.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.LightGray
        Me.Label22.Location = New System.Drawing.Point(486, 154)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(231, 16)
        Me.Label22.TabIndex = 186
        Me.Label22.Text = "本文内をクリックすると全文が出ます"
        Me.Label22.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(422, 17)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(384, 38)
        Me.TextBox2.TabIndex = 185
        Me.TextBox2.Text = "懸賞広場で当選した場合、当選者には当選通知メールが届きます!"
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DateTimePicker3.Location = New System.Drawing.Point(130, 153)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.Size = New System.Drawing.Size(167, 20)
        Me.DateTimePicker3.TabIndex = 184
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(303, 154)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(90, 16)
        Me.Label21.TabIndex = 183
        Me.Label21.Text = "以降のメール"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(60, 154)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(42, 16)
        Me.Label16.TabIndex = 182
        Me.Label16.Text = "日付"
        '
        't2
        '
        Me.t2.BackColor = System.Drawing.Color.Gainsboro
        Me.t2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t2.ForeColor = System.Drawing.Color.Red
        Me.t2.Location = New System.Drawing.Point(306, 203)
        Me.t2.Name = "t2"
        Me.t2.Size = New System.Drawing.Size(254, 23)
        Me.t2.TabIndex = 180
        Me.t2.Text = "しばらくお待ちください…"
        Me.t2.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.LightGray
        Me.TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(422, 56)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(384, 89)
        Me.TextBox1.TabIndex = 178
        '
        'Cb_MA_ToSearch
        '
        Me.Cb_MA_ToSearch.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Cb_MA_ToSearch.FormattingEnabled = True
        Me.Cb_MA_ToSearch.Location = New System.Drawing.Point(130, 122)
        Me.Cb_MA_ToSearch.Name = "Cb_MA_ToSearch"
        Me.Cb_MA_ToSearch.Size = New System.Drawing.Size(167, 21)
        Me.Cb_MA_ToSearch.TabIndex = 177
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(303, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 141
        Me.Label2.Text = "文字以内"
        '
        'Cb_ML_SizeTo
        '
        Me.Cb_ML_SizeTo.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Cb_ML_SizeTo.FormattingEnabled = True
        Me.Cb_ML_SizeTo.Location = New System.Drawing.Point(130, 92)
        Me.Cb_ML_SizeTo.Name = "Cb_ML_SizeTo"
        Me.Cb_ML_SizeTo.Size = New System.Drawing.Size(167, 24)
        Me.Cb_ML_SizeTo.TabIndex = 122
        '
        'DataGridView2
        '
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(6, 192)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.Size = New System.Drawing.Size(887, 337)
        Me.DataGridView2.TabIndex = WAIT_TIME
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 127)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(92, 16)
        Me.Label18.TabIndex = 118
        Me.Label18.Text = "対象楽天ID"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(22, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 16)
        Me.Label5.TabIndex = 111
        Me.Label5.Text = "本文サイズ"
        '
        'LogDir
        '
        Me.LogDir.Location = New System.Drawing.Point(436, 0)
        Me.LogDir.Name = "LogDir"
        Me.LogDir.Size = New System.Drawing.Size(126, 23)
        Me.LogDir.TabIndex = 109
        Me.LogDir.Visible = False
        '
        'Lamp1
        '
        Me.Lamp1.Image = CType(resources.GetObject("Lamp1.Image"), System.Drawing.Image)
        Me.Lamp1.Location = New System.Drawing.Point(6, 20)
        Me.Lamp1.Name = "Lamp1"
        Me.Lamp1.Size = New System.Drawing.Size(35, 35)
        Me.Lamp1.TabIndex = 108
        Me.Lamp1.TabStop = False
        Me.Lamp1.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(202, 7)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(124, 16)
        Me.Label17.TabIndex = 98
        Me.Label17.Text = "対象メールフォルダ"
        '
        'Combo_ML_Folder3
        '
        Me.Combo_ML_Folder3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Combo_ML_Folder3.FormattingEnabled = True
        Me.Combo_ML_Folder3.Location = New System.Drawing.Point(205, 26)
        Me.Combo_ML_Folder3.Name = "Combo_ML_Folder3"
        Me.Combo_ML_Folder3.Size = New System.Drawing.Size(135, 24)
        Me.Combo_ML_Folder3.TabIndex = 97
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button5.Location = New System.Drawing.Point(101, 17)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(56, 33)
        Me.Button5.TabIndex = 96
        Me.Button5.Text = "停止"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button4.Location = New System.Drawing.Point(46, 17)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(59, 33)
        Me.Button4.TabIndex = 94
        Me.Button4.Text = "開始"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'PictureBox6
        '
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox6.Location = New System.Drawing.Point(6, 56)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(397, 130)
        Me.PictureBox6.TabIndex = 140
        Me.PictureBox6.TabStop = False
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(3, 3)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.OvalShape2})
        Me.ShapeContainer2.Size = New System.Drawing.Size(893, 685)
        Me.ShapeContainer2.TabIndex = 190
        Me.ShapeContainer2.TabStop = False
        '
        'OvalShape2
        '
        Me.OvalShape2.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.OvalShape2.FillColor = System.Drawing.Color.Black
        Me.OvalShape2.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.OvalShape2.Location = New System.Drawing.Point(366, 7)
        Me.OvalShape2.Name = "OvalShape2"
        Me.OvalShape2.Size = New System.Drawing.Size(22, 22)
        Me.OvalShape2.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(130, 63)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(167, 23)
        Me.TextBox3.TabIndex = 191
        Me.TextBox3.Text = "楽天トラベル"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(22, 70)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(102, 16)
        Me.Label26.TabIndex = 111
        Me.Label26.Text = "送信元サーバ"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(906, 743)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Name = "Form1"
        Me.Text = "ぐるぐる管理君_トラベル"
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.Rect_Combo_After_Oubo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rect_KeyWord, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rect_DateTimePicker2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rect_DateTimePicker1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Lamp2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.当選メール検索.ResumeLayout(False)
        Me.当選メール検索.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Lamp1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
