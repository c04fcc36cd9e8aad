Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.StopOn = New System.Windows.Forms.TextBox()
        Me.CloseFlg = New System.Windows.Forms.TextBox()
        Me.IdInfo2 = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.CacheDel = New System.Windows.Forms.Label()
        Me.Cb_Ichiran = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Rd_Category = New System.Windows.Forms.RadioButton()
        Me.Rd_Present = New System.Windows.Forms.RadioButton()
        Me.Rd_Chumoku = New System.Windows.Forms.RadioButton()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Port = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TosenMailPw = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.CacheCounter = New System.Windows.Forms.Label()
        Me.DelCache = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SMTP = New System.Windows.Forms.TextBox()
        Me.TosenMailFrom = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TosenMailTo = New System.Windows.Forms.TextBox()
        Me.NotifyByMail = New System.Windows.Forms.Label()
        Me.SendMail = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Combo_Pref = New System.Windows.Forms.ComboBox()
        Me.ApplyBtn = New System.Windows.Forms.Button()
        Me.MacAdr = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Initial = New System.Windows.Forms.TextBox()
        Me.ServiceTermFrom = New System.Windows.Forms.Label()
        Me.ServiceTermTo = New System.Windows.Forms.Label()
        Me.LogDir = New System.Windows.Forms.TextBox()
        Me.AccountVol = New System.Windows.Forms.Label()
        Me.ServiceImageRead = New System.Windows.Forms.Label()
        Me.ServicePQAnswer = New System.Windows.Forms.Label()
        Me.ServiceTosenChk = New System.Windows.Forms.Label()
        Me.ServiceKind = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NetWork環境 = New System.Windows.Forms.Label()
        Me.IEVer = New System.Windows.Forms.Label()
        Me.Lbl_LoginChk1 = New System.Windows.Forms.Label()
        Me.Bt_Login_Test1 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PwInfo = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.StopBtn = New System.Windows.Forms.Button()
        Me.StartBtn = New System.Windows.Forms.Button()
        Me.Trial = New System.Windows.Forms.TextBox()
        Me.StartTime = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Chk_SeePlan = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UseQuiry = New System.Windows.Forms.Button()
        Me.Lb_Hide_Msg = New System.Windows.Forms.Label()
        Me.Hide_Shibori = New System.Windows.Forms.PictureBox()
        Me.ComboNarabi = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LimitHour = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Kensu = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.PageEnd = New System.Windows.Forms.TextBox()
        Me.StartPage = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Cb_ON = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Cb_PET = New System.Windows.Forms.CheckBox()
        Me.Cb_ONSEN = New System.Windows.Forms.CheckBox()
        Me.Cb_PREMIUM = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Bt_CancelAll = New System.Windows.Forms.Button()
        Me.Bt_SelectAll = New System.Windows.Forms.Button()
        Me.Cb_KAIGAI = New System.Windows.Forms.CheckBox()
        Me.Cb_OKINAWA = New System.Windows.Forms.CheckBox()
        Me.Cb_KYUSHU = New System.Windows.Forms.CheckBox()
        Me.Cb_SHIKOKU = New System.Windows.Forms.CheckBox()
        Me.Cb_CHUGOKU = New System.Windows.Forms.CheckBox()
        Me.Cb_KINKI = New System.Windows.Forms.CheckBox()
        Me.Cb_TOKAI = New System.Windows.Forms.CheckBox()
        Me.Cb_HOKURIKU = New System.Windows.Forms.CheckBox()
        Me.Cb_METROPOLITANAREA = New System.Windows.Forms.CheckBox()
        Me.Cb_KOSHINETSU = New System.Windows.Forms.CheckBox()
        Me.Cb_KITAKANTO = New System.Windows.Forms.CheckBox()
        Me.Cb_TOHOKU = New System.Windows.Forms.CheckBox()
        Me.Cb_HOKKAIDO = New System.Windows.Forms.CheckBox()
        Me.Pic_Area = New System.Windows.Forms.PictureBox()
        Me.Check_ML1 = New System.Windows.Forms.CheckBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ActivateKey = New System.Windows.Forms.TextBox()
        Me.SearchKeyword = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.GoWeb = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TellFriend = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ValidTo = New System.Windows.Forms.Label()
        Me.ValidFrom = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.Working = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.NetEnv = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.IEVersion = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.AdminEnv = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Combo_Category = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Hide_Shibori, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Area, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(411, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 47)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Start"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(411, 65)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(56, 28)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(416, 105)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(50, 37)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(620, 592)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.LightGray
        Me.TabPage3.Controls.Add(Me.StopOn)
        Me.TabPage3.Controls.Add(Me.CloseFlg)
        Me.TabPage3.Controls.Add(Me.IdInfo2)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.CacheDel)
        Me.TabPage3.Controls.Add(Me.Cb_Ichiran)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.Rd_Category)
        Me.TabPage3.Controls.Add(Me.Rd_Present)
        Me.TabPage3.Controls.Add(Me.Rd_Chumoku)
        Me.TabPage3.Controls.Add(Me.PictureBox6)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.Port)
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.Controls.Add(Me.TosenMailPw)
        Me.TabPage3.Controls.Add(Me.Button5)
        Me.TabPage3.Controls.Add(Me.CacheCounter)
        Me.TabPage3.Controls.Add(Me.DelCache)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.SMTP)
        Me.TabPage3.Controls.Add(Me.TosenMailFrom)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Controls.Add(Me.TosenMailTo)
        Me.TabPage3.Controls.Add(Me.NotifyByMail)
        Me.TabPage3.Controls.Add(Me.SendMail)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Combo_Pref)
        Me.TabPage3.Controls.Add(Me.ApplyBtn)
        Me.TabPage3.Controls.Add(Me.MacAdr)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.Initial)
        Me.TabPage3.Controls.Add(Me.ServiceTermFrom)
        Me.TabPage3.Controls.Add(Me.ServiceTermTo)
        Me.TabPage3.Controls.Add(Me.LogDir)
        Me.TabPage3.Controls.Add(Me.AccountVol)
        Me.TabPage3.Controls.Add(Me.ServiceImageRead)
        Me.TabPage3.Controls.Add(Me.ServicePQAnswer)
        Me.TabPage3.Controls.Add(Me.ServiceTosenChk)
        Me.TabPage3.Controls.Add(Me.ServiceKind)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.NetWork環境)
        Me.TabPage3.Controls.Add(Me.IEVer)
        Me.TabPage3.Controls.Add(Me.Lbl_LoginChk1)
        Me.TabPage3.Controls.Add(Me.Bt_Login_Test1)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.PwInfo)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.StopBtn)
        Me.TabPage3.Controls.Add(Me.StartBtn)
        Me.TabPage3.Controls.Add(Me.Trial)
        Me.TabPage3.Controls.Add(Me.StartTime)
        Me.TabPage3.Controls.Add(Me.Button8)
        Me.TabPage3.Controls.Add(Me.Button7)
        Me.TabPage3.Controls.Add(Me.Chk_SeePlan)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.UseQuiry)
        Me.TabPage3.Controls.Add(Me.Lb_Hide_Msg)
        Me.TabPage3.Controls.Add(Me.Hide_Shibori)
        Me.TabPage3.Controls.Add(Me.ComboNarabi)
        Me.TabPage3.Controls.Add(Me.Label25)
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.TabPage3.Controls.Add(Me.LimitHour)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Controls.Add(Me.Kensu)
        Me.TabPage3.Controls.Add(Me.Label22)
        Me.TabPage3.Controls.Add(Me.PageEnd)
        Me.TabPage3.Controls.Add(Me.StartPage)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.Cb_ON)
        Me.TabPage3.Controls.Add(Me.Label26)
        Me.TabPage3.Controls.Add(Me.PictureBox2)
        Me.TabPage3.Controls.Add(Me.Cb_PET)
        Me.TabPage3.Controls.Add(Me.Cb_ONSEN)
        Me.TabPage3.Controls.Add(Me.Cb_PREMIUM)
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.PictureBox1)
        Me.TabPage3.Controls.Add(Me.Bt_CancelAll)
        Me.TabPage3.Controls.Add(Me.Bt_SelectAll)
        Me.TabPage3.Controls.Add(Me.Cb_KAIGAI)
        Me.TabPage3.Controls.Add(Me.Cb_OKINAWA)
        Me.TabPage3.Controls.Add(Me.Cb_KYUSHU)
        Me.TabPage3.Controls.Add(Me.Cb_SHIKOKU)
        Me.TabPage3.Controls.Add(Me.Cb_CHUGOKU)
        Me.TabPage3.Controls.Add(Me.Cb_KINKI)
        Me.TabPage3.Controls.Add(Me.Cb_TOKAI)
        Me.TabPage3.Controls.Add(Me.Cb_HOKURIKU)
        Me.TabPage3.Controls.Add(Me.Cb_METROPOLITANAREA)
        Me.TabPage3.Controls.Add(Me.Cb_KOSHINETSU)
        Me.TabPage3.Controls.Add(Me.Cb_KITAKANTO)
        Me.TabPage3.Controls.Add(Me.Cb_TOHOKU)
        Me.TabPage3.Controls.Add(Me.Cb_HOKKAIDO)
        Me.TabPage3.Controls.Add(Me.Pic_Area)
        Me.TabPage3.Controls.Add(Me.Check_ML1)
        Me.TabPage3.Controls.Add(Me.Label39)
        Me.TabPage3.Controls.Add(Me.Label30)
        Me.TabPage3.Controls.Add(Me.ActivateKey)
        Me.TabPage3.Controls.Add(Me.SearchKeyword)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.GoWeb)
        Me.TabPage3.Controls.Add(Me.Label29)
        Me.TabPage3.Controls.Add(Me.TellFriend)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.ValidTo)
        Me.TabPage3.Controls.Add(Me.ValidFrom)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.PictureBox3)
        Me.TabPage3.Controls.Add(Me.PictureBox4)
        Me.TabPage3.Controls.Add(Me.PictureBox5)
        Me.TabPage3.Controls.Add(Me.ShapeContainer1)
        Me.TabPage3.Controls.Add(Me.PictureBox7)
        Me.TabPage3.Controls.Add(Me.Combo_Category)
        Me.TabPage3.Location = New System.Drawing.Point(4, 21)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(612, 567)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Panel"
        '
        'StopOn
        '
        Me.StopOn.BackColor = System.Drawing.SystemColors.Info
        Me.StopOn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StopOn.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StopOn.Location = New System.Drawing.Point(118, 77)
        Me.StopOn.Name = "StopOn"
        Me.StopOn.Size = New System.Drawing.Size(434, 16)
        Me.StopOn.TabIndex = 271
        Me.StopOn.Visible = False
        '
        'CloseFlg
        '
        Me.CloseFlg.Location = New System.Drawing.Point(118, 8)
        Me.CloseFlg.Name = "CloseFlg"
        Me.CloseFlg.Size = New System.Drawing.Size(36, 19)
        Me.CloseFlg.TabIndex = 301
        Me.CloseFlg.Text = "0"
        Me.CloseFlg.Visible = False
        '
        'IdInfo2
        '
        Me.IdInfo2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IdInfo2.FormattingEnabled = True
        Me.IdInfo2.Location = New System.Drawing.Point(85, 126)
        Me.IdInfo2.Name = "IdInfo2"
        Me.IdInfo2.Size = New System.Drawing.Size(180, 24)
        Me.IdInfo2.TabIndex = 300
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(119, 28)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(49, 13)
        Me.Label28.TabIndex = 299
        Me.Label28.Text = "分身数"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(203, 469)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(17, 12)
        Me.Label20.TabIndex = 298
        Me.Label20.Text = "～"
        '
        'CacheDel
        '
        Me.CacheDel.AutoSize = True
        Me.CacheDel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CacheDel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CacheDel.ForeColor = System.Drawing.Color.Red
        Me.CacheDel.Location = New System.Drawing.Point(496, 512)
        Me.CacheDel.Name = "CacheDel"
        Me.CacheDel.Size = New System.Drawing.Size(94, 16)
        Me.CacheDel.TabIndex = 297
        Me.CacheDel.Text = "削除中…   "
        Me.CacheDel.Visible = False
        '
        'Cb_Ichiran
        '
        Me.Cb_Ichiran.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Cb_Ichiran.FormattingEnabled = True
        Me.Cb_Ichiran.Location = New System.Drawing.Point(170, 260)
        Me.Cb_Ichiran.Name = "Cb_Ichiran"
        Me.Cb_Ichiran.Size = New System.Drawing.Size(168, 24)
        Me.Cb_Ichiran.TabIndex = 97
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 221)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 16)
        Me.Label1.TabIndex = 95
        Me.Label1.Text = "プレゼント一覧"
        '
        'Rd_Category
        '
        Me.Rd_Category.AutoSize = True
        Me.Rd_Category.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Rd_Category.Location = New System.Drawing.Point(35, 263)
        Me.Rd_Category.Name = "Rd_Category"
        Me.Rd_Category.Size = New System.Drawing.Size(141, 17)
        Me.Rd_Category.TabIndex = 94
        Me.Rd_Category.Text = "宿のカテゴリーから探す"
        Me.Rd_Category.UseVisualStyleBackColor = True
        '
        'Rd_Present
        '
        Me.Rd_Present.AutoSize = True
        Me.Rd_Present.Checked = True
        Me.Rd_Present.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Rd_Present.Location = New System.Drawing.Point(167, 238)
        Me.Rd_Present.Name = "Rd_Present"
        Me.Rd_Present.Size = New System.Drawing.Size(171, 17)
        Me.Rd_Present.TabIndex = 93
        Me.Rd_Present.TabStop = True
        Me.Rd_Present.Text = "プレゼントのジャンルから探す"
        Me.Rd_Present.UseVisualStyleBackColor = True
        '
        'Rd_Chumoku
        '
        Me.Rd_Chumoku.AutoSize = True
        Me.Rd_Chumoku.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Rd_Chumoku.Location = New System.Drawing.Point(35, 240)
        Me.Rd_Chumoku.Name = "Rd_Chumoku"
        Me.Rd_Chumoku.Size = New System.Drawing.Size(114, 17)
        Me.Rd_Chumoku.TabIndex = 92
        Me.Rd_Chumoku.Text = "注目のキーワード"
        Me.Rd_Chumoku.UseVisualStyleBackColor = True
        '
        'PictureBox6
        '
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox6.Location = New System.Drawing.Point(13, 229)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(577, 67)
        Me.PictureBox6.TabIndex = 96
        Me.PictureBox6.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(391, 184)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 13)
        Me.Label15.TabIndex = 296
        Me.Label15.Text = "Port"
        '
        'Port
        '
        Me.Port.Location = New System.Drawing.Point(437, 183)
        Me.Port.Name = "Port"
        Me.Port.Size = New System.Drawing.Size(43, 19)
        Me.Port.TabIndex = 295
        Me.Port.Text = "25"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(391, 166)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(25, 13)
        Me.Label14.TabIndex = 294
        Me.Label14.Text = "PW"
        '
        'TosenMailPw
        '
        Me.TosenMailPw.Location = New System.Drawing.Point(437, 160)
        Me.TosenMailPw.Name = "TosenMailPw"
        Me.TosenMailPw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TosenMailPw.Size = New System.Drawing.Size(145, 19)
        Me.TosenMailPw.TabIndex = 293
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(500, 183)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(82, 26)
        Me.Button5.TabIndex = 292
        Me.Button5.Text = "テスト送信"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'CacheCounter
        '
        Me.CacheCounter.AutoSize = True
        Me.CacheCounter.Location = New System.Drawing.Point(448, 497)
        Me.CacheCounter.Name = "CacheCounter"
        Me.CacheCounter.Size = New System.Drawing.Size(0, 12)
        Me.CacheCounter.TabIndex = 290
        Me.CacheCounter.Visible = False
        '
        'DelCache
        '
        Me.DelCache.Location = New System.Drawing.Point(483, 506)
        Me.DelCache.Name = "DelCache"
        Me.DelCache.Size = New System.Drawing.Size(114, 28)
        Me.DelCache.TabIndex = 289
        Me.DelCache.Text = "一時ファイル削除"
        Me.DelCache.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(391, 149)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 13)
        Me.Label12.TabIndex = 288
        Me.Label12.Text = "SMTP"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(391, 130)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 287
        Me.Label6.Text = "送信元"
        '
        'SMTP
        '
        Me.SMTP.Location = New System.Drawing.Point(437, 143)
        Me.SMTP.Name = "SMTP"
        Me.SMTP.Size = New System.Drawing.Size(145, 19)
        Me.SMTP.TabIndex = 286
        '
        'TosenMailFrom
        '
        Me.TosenMailFrom.Location = New System.Drawing.Point(437, 126)
        Me.TosenMailFrom.Name = "TosenMailFrom"
        Me.TosenMailFrom.Size = New System.Drawing.Size(145, 19)
        Me.TosenMailFrom.TabIndex = 285
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.Location = New System.Drawing.Point(391, 111)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(46, 13)
        Me.Label35.TabIndex = 214
        Me.Label35.Text = "送信先"
        '
        'TosenMailTo
        '
        Me.TosenMailTo.Location = New System.Drawing.Point(437, 109)
        Me.TosenMailTo.Name = "TosenMailTo"
        Me.TosenMailTo.Size = New System.Drawing.Size(145, 19)
        Me.TosenMailTo.TabIndex = 213
        '
        'NotifyByMail
        '
        Me.NotifyByMail.AutoSize = True
        Me.NotifyByMail.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NotifyByMail.Location = New System.Drawing.Point(414, 91)
        Me.NotifyByMail.Name = "NotifyByMail"
        Me.NotifyByMail.Size = New System.Drawing.Size(137, 13)
        Me.NotifyByMail.TabIndex = 283
        Me.NotifyByMail.Text = "終了時通知メールを出す"
        '
        'SendMail
        '
        Me.SendMail.AutoSize = True
        Me.SendMail.Location = New System.Drawing.Point(393, 90)
        Me.SendMail.Name = "SendMail"
        Me.SendMail.Size = New System.Drawing.Size(15, 14)
        Me.SendMail.TabIndex = 282
        Me.SendMail.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(332, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 12)
        Me.Label4.TabIndex = 281
        Me.Label4.Text = "例： AK"
        '
        'Combo_Pref
        '
        Me.Combo_Pref.FormattingEnabled = True
        Me.Combo_Pref.Location = New System.Drawing.Point(57, 94)
        Me.Combo_Pref.Name = "Combo_Pref"
        Me.Combo_Pref.Size = New System.Drawing.Size(90, 20)
        Me.Combo_Pref.TabIndex = 280
        '
        'ApplyBtn
        '
        Me.ApplyBtn.Location = New System.Drawing.Point(483, 430)
        Me.ApplyBtn.Name = "ApplyBtn"
        Me.ApplyBtn.Size = New System.Drawing.Size(114, 28)
        Me.ApplyBtn.TabIndex = 279
        Me.ApplyBtn.Text = "お申込み"
        Me.ApplyBtn.UseVisualStyleBackColor = True
        '
        'MacAdr
        '
        Me.MacAdr.Location = New System.Drawing.Point(376, 408)
        Me.MacAdr.Name = "MacAdr"
        Me.MacAdr.Size = New System.Drawing.Size(196, 19)
        Me.MacAdr.TabIndex = 278
        Me.MacAdr.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(181, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 16)
        Me.Label3.TabIndex = 276
        Me.Label3.Text = "イニシャル"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 16)
        Me.Label2.TabIndex = 275
        Me.Label2.Text = "県"
        '
        'Initial
        '
        Me.Initial.Location = New System.Drawing.Point(261, 95)
        Me.Initial.Name = "Initial"
        Me.Initial.Size = New System.Drawing.Size(65, 19)
        Me.Initial.TabIndex = 274
        '
        'ServiceTermFrom
        '
        Me.ServiceTermFrom.AutoSize = True
        Me.ServiceTermFrom.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ServiceTermFrom.Location = New System.Drawing.Point(480, 422)
        Me.ServiceTermFrom.Name = "ServiceTermFrom"
        Me.ServiceTermFrom.Size = New System.Drawing.Size(0, 16)
        Me.ServiceTermFrom.TabIndex = 272
        Me.ServiceTermFrom.Visible = False
        '
        'ServiceTermTo
        '
        Me.ServiceTermTo.AutoSize = True
        Me.ServiceTermTo.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ServiceTermTo.Location = New System.Drawing.Point(434, 430)
        Me.ServiceTermTo.Name = "ServiceTermTo"
        Me.ServiceTermTo.Size = New System.Drawing.Size(0, 16)
        Me.ServiceTermTo.TabIndex = 270
        Me.ServiceTermTo.Visible = False
        '
        'LogDir
        '
        Me.LogDir.Location = New System.Drawing.Point(67, 419)
        Me.LogDir.Name = "LogDir"
        Me.LogDir.Size = New System.Drawing.Size(132, 19)
        Me.LogDir.TabIndex = 269
        Me.LogDir.Visible = False
        '
        'AccountVol
        '
        Me.AccountVol.AutoSize = True
        Me.AccountVol.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AccountVol.Location = New System.Drawing.Point(174, 25)
        Me.AccountVol.Name = "AccountVol"
        Me.AccountVol.Size = New System.Drawing.Size(0, 16)
        Me.AccountVol.TabIndex = 268
        '
        'ServiceImageRead
        '
        Me.ServiceImageRead.AutoSize = True
        Me.ServiceImageRead.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ServiceImageRead.Location = New System.Drawing.Point(329, 433)
        Me.ServiceImageRead.Name = "ServiceImageRead"
        Me.ServiceImageRead.Size = New System.Drawing.Size(0, 16)
        Me.ServiceImageRead.TabIndex = 267
        Me.ServiceImageRead.Visible = False
        '
        'ServicePQAnswer
        '
        Me.ServicePQAnswer.AutoSize = True
        Me.ServicePQAnswer.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ServicePQAnswer.Location = New System.Drawing.Point(282, 427)
        Me.ServicePQAnswer.Name = "ServicePQAnswer"
        Me.ServicePQAnswer.Size = New System.Drawing.Size(0, 16)
        Me.ServicePQAnswer.TabIndex = 266
        Me.ServicePQAnswer.Visible = False
        '
        'ServiceTosenChk
        '
        Me.ServiceTosenChk.AutoSize = True
        Me.ServiceTosenChk.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ServiceTosenChk.Location = New System.Drawing.Point(209, 430)
        Me.ServiceTosenChk.Name = "ServiceTosenChk"
        Me.ServiceTosenChk.Size = New System.Drawing.Size(0, 16)
        Me.ServiceTosenChk.TabIndex = 265
        Me.ServiceTosenChk.Visible = False
        '
        'ServiceKind
        '
        Me.ServiceKind.AutoSize = True
        Me.ServiceKind.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ServiceKind.Location = New System.Drawing.Point(162, 430)
        Me.ServiceKind.Name = "ServiceKind"
        Me.ServiceKind.Size = New System.Drawing.Size(0, 16)
        Me.ServiceKind.TabIndex = 264
        Me.ServiceKind.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(417, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(92, 16)
        Me.Label7.TabIndex = 263
        Me.Label7.Text = "ユーザー権限"
        '
        'NetWork環境
        '
        Me.NetWork環境.AutoSize = True
        Me.NetWork環境.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NetWork環境.Location = New System.Drawing.Point(253, 56)
        Me.NetWork環境.Name = "NetWork環境"
        Me.NetWork環境.Size = New System.Drawing.Size(121, 16)
        Me.NetWork環境.TabIndex = 262
        Me.NetWork環境.Text = "インターネット環境"
        '
        'IEVer
        '
        Me.IEVer.AutoSize = True
        Me.IEVer.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IEVer.Location = New System.Drawing.Point(129, 56)
        Me.IEVer.Name = "IEVer"
        Me.IEVer.Size = New System.Drawing.Size(81, 16)
        Me.IEVer.TabIndex = 261
        Me.IEVer.Text = "IEバージョン"
        '
        'Lbl_LoginChk1
        '
        Me.Lbl_LoginChk1.AutoSize = True
        Me.Lbl_LoginChk1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_LoginChk1.Location = New System.Drawing.Point(571, 300)
        Me.Lbl_LoginChk1.Name = "Lbl_LoginChk1"
        Me.Lbl_LoginChk1.Size = New System.Drawing.Size(35, 19)
        Me.Lbl_LoginChk1.TabIndex = 212
        Me.Lbl_LoginChk1.Text = "OK"
        Me.Lbl_LoginChk1.Visible = False
        '
        'Bt_Login_Test1
        '
        Me.Bt_Login_Test1.Location = New System.Drawing.Point(272, 131)
        Me.Bt_Login_Test1.Name = "Bt_Login_Test1"
        Me.Bt_Login_Test1.Size = New System.Drawing.Size(82, 26)
        Me.Bt_Login_Test1.TabIndex = 209
        Me.Bt_Login_Test1.Text = "ログイン確認"
        Me.Bt_Login_Test1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(274, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 208
        Me.Label8.Text = "※5～15文字"
        '
        'PwInfo
        '
        Me.PwInfo.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PwInfo.Location = New System.Drawing.Point(85, 154)
        Me.PwInfo.Name = "PwInfo"
        Me.PwInfo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PwInfo.Size = New System.Drawing.Size(180, 23)
        Me.PwInfo.TabIndex = 207
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(19, 157)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(66, 16)
        Me.Label9.TabIndex = 205
        Me.Label9.Text = "楽天PW"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(19, 133)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(58, 16)
        Me.Label11.TabIndex = 204
        Me.Label11.Text = "楽天ID"
        '
        'StopBtn
        '
        Me.StopBtn.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StopBtn.Location = New System.Drawing.Point(13, 37)
        Me.StopBtn.Name = "StopBtn"
        Me.StopBtn.Size = New System.Drawing.Size(100, 35)
        Me.StopBtn.TabIndex = 203
        Me.StopBtn.Text = "Stop"
        Me.StopBtn.UseVisualStyleBackColor = True
        '
        'StartBtn
        '
        Me.StartBtn.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StartBtn.Location = New System.Drawing.Point(13, 6)
        Me.StartBtn.Name = "StartBtn"
        Me.StartBtn.Size = New System.Drawing.Size(100, 35)
        Me.StartBtn.TabIndex = 202
        Me.StartBtn.Text = "Start"
        Me.StartBtn.UseVisualStyleBackColor = True
        '
        'Trial
        '
        Me.Trial.Location = New System.Drawing.Point(383, 525)
        Me.Trial.Name = "Trial"
        Me.Trial.Size = New System.Drawing.Size(44, 19)
        Me.Trial.TabIndex = 181
        Me.Trial.Text = "0"
        Me.Trial.Visible = False
        '
        'StartTime
        '
        Me.StartTime.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StartTime.Location = New System.Drawing.Point(380, 491)
        Me.StartTime.Name = "StartTime"
        Me.StartTime.Size = New System.Drawing.Size(48, 23)
        Me.StartTime.TabIndex = 180
        Me.StartTime.Visible = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(98, 525)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(63, 23)
        Me.Button8.TabIndex = 179
        Me.Button8.Text = "解除"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(89, 509)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(65, 23)
        Me.Button7.TabIndex = 178
        Me.Button7.Text = "登録"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'Chk_SeePlan
        '
        Me.Chk_SeePlan.AutoSize = True
        Me.Chk_SeePlan.Location = New System.Drawing.Point(591, 221)
        Me.Chk_SeePlan.Name = "Chk_SeePlan"
        Me.Chk_SeePlan.Size = New System.Drawing.Size(15, 14)
        Me.Chk_SeePlan.TabIndex = 176
        Me.Chk_SeePlan.UseVisualStyleBackColor = True
        Me.Chk_SeePlan.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(306, 543)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(157, 16)
        Me.Label5.TabIndex = 175
        Me.Label5.Text = "宿泊プラン一覧を見る"
        Me.Label5.Visible = False
        '
        'UseQuiry
        '
        Me.UseQuiry.Location = New System.Drawing.Point(483, 456)
        Me.UseQuiry.Name = "UseQuiry"
        Me.UseQuiry.Size = New System.Drawing.Size(114, 28)
        Me.UseQuiry.TabIndex = 174
        Me.UseQuiry.Text = "使い方問合せ"
        Me.UseQuiry.UseVisualStyleBackColor = True
        '
        'Lb_Hide_Msg
        '
        Me.Lb_Hide_Msg.AutoSize = True
        Me.Lb_Hide_Msg.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lb_Hide_Msg.Location = New System.Drawing.Point(330, 394)
        Me.Lb_Hide_Msg.Name = "Lb_Hide_Msg"
        Me.Lb_Hide_Msg.Size = New System.Drawing.Size(216, 12)
        Me.Lb_Hide_Msg.TabIndex = 168
        Me.Lb_Hide_Msg.Text = "プレゼント一覧が「未選択」の時指定できます"
        Me.Lb_Hide_Msg.Visible = False
        '
        'Hide_Shibori
        '
        Me.Hide_Shibori.Location = New System.Drawing.Point(352, 241)
        Me.Hide_Shibori.Name = "Hide_Shibori"
        Me.Hide_Shibori.Size = New System.Drawing.Size(245, 65)
        Me.Hide_Shibori.TabIndex = 167
        Me.Hide_Shibori.TabStop = False
        Me.Hide_Shibori.Visible = False
        '
        'ComboNarabi
        '
        Me.ComboNarabi.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboNarabi.FormattingEnabled = True
        Me.ComboNarabi.Location = New System.Drawing.Point(353, 457)
        Me.ComboNarabi.Name = "ComboNarabi"
        Me.ComboNarabi.Size = New System.Drawing.Size(110, 24)
        Me.ComboNarabi.TabIndex = 110
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.Location = New System.Drawing.Point(205, 524)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(117, 16)
        Me.Label25.TabIndex = 109
        Me.Label25.Text = "時間経過で終了"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(205, 497)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(69, 16)
        Me.Label24.TabIndex = 108
        Me.Label24.Text = "件で終了"
        '
        'LimitHour
        '
        Me.LimitHour.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LimitHour.Location = New System.Drawing.Point(151, 521)
        Me.LimitHour.Name = "LimitHour"
        Me.LimitHour.Size = New System.Drawing.Size(48, 23)
        Me.LimitHour.TabIndex = 107
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(32, 524)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(51, 16)
        Me.Label23.TabIndex = 106
        Me.Label23.Text = "時　間"
        '
        'Kensu
        '
        Me.Kensu.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Kensu.Location = New System.Drawing.Point(151, 492)
        Me.Kensu.Name = "Kensu"
        Me.Kensu.Size = New System.Drawing.Size(48, 23)
        Me.Kensu.TabIndex = 105
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(29, 497)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(51, 16)
        Me.Label22.TabIndex = 104
        Me.Label22.Text = "件　数"
        '
        'PageEnd
        '
        Me.PageEnd.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PageEnd.Location = New System.Drawing.Point(226, 463)
        Me.PageEnd.Name = "PageEnd"
        Me.PageEnd.Size = New System.Drawing.Size(48, 23)
        Me.PageEnd.TabIndex = 103
        '
        'StartPage
        '
        Me.StartPage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StartPage.Location = New System.Drawing.Point(151, 463)
        Me.StartPage.Name = "StartPage"
        Me.StartPage.Size = New System.Drawing.Size(48, 23)
        Me.StartPage.TabIndex = 102
        Me.StartPage.Text = "1"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(29, 470)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(111, 16)
        Me.Label21.TabIndex = 101
        Me.Label21.Text = "開始終了ページ"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(29, 441)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(125, 16)
        Me.Label19.TabIndex = 100
        Me.Label19.Text = "開始/終了レンジ"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(294, 465)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 16)
        Me.Label16.TabIndex = 99
        Me.Label16.Text = "並び順"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(361, 241)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(76, 16)
        Me.Label27.TabIndex = 33
        Me.Label27.Text = "絞込応募"
        '
        'Cb_ON
        '
        Me.Cb_ON.AutoSize = True
        Me.Cb_ON.Location = New System.Drawing.Point(28, 390)
        Me.Cb_ON.Name = "Cb_ON"
        Me.Cb_ON.Size = New System.Drawing.Size(102, 16)
        Me.Cb_ON.TabIndex = 91
        Me.Cb_ON.Text = "総額5万円以上"
        Me.Cb_ON.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(29, 370)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(94, 16)
        Me.Label26.TabIndex = 90
        Me.Label26.Text = "絞込 価　格"
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Location = New System.Drawing.Point(12, 381)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(187, 36)
        Me.PictureBox2.TabIndex = 89
        Me.PictureBox2.TabStop = False
        '
        'Cb_PET
        '
        Me.Cb_PET.AutoSize = True
        Me.Cb_PET.Location = New System.Drawing.Point(29, 341)
        Me.Cb_PET.Name = "Cb_PET"
        Me.Cb_PET.Size = New System.Drawing.Size(102, 16)
        Me.Cb_PET.TabIndex = 88
        Me.Cb_PET.Text = "ペット泊まれる宿"
        Me.Cb_PET.UseVisualStyleBackColor = True
        '
        'Cb_ONSEN
        '
        Me.Cb_ONSEN.AutoSize = True
        Me.Cb_ONSEN.Location = New System.Drawing.Point(98, 324)
        Me.Cb_ONSEN.Name = "Cb_ONSEN"
        Me.Cb_ONSEN.Size = New System.Drawing.Size(48, 16)
        Me.Cb_ONSEN.TabIndex = 87
        Me.Cb_ONSEN.Text = "温泉"
        Me.Cb_ONSEN.UseVisualStyleBackColor = True
        '
        'Cb_PREMIUM
        '
        Me.Cb_PREMIUM.AutoSize = True
        Me.Cb_PREMIUM.Location = New System.Drawing.Point(29, 324)
        Me.Cb_PREMIUM.Name = "Cb_PREMIUM"
        Me.Cb_PREMIUM.Size = New System.Drawing.Size(48, 16)
        Me.Cb_PREMIUM.TabIndex = 86
        Me.Cb_PREMIUM.Text = "高級"
        Me.Cb_PREMIUM.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(225, 303)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(44, 16)
        Me.Label18.TabIndex = 85
        Me.Label18.Text = "エリア"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(29, 303)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 16)
        Me.Label17.TabIndex = 84
        Me.Label17.Text = "絞込 カテゴリ"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(13, 312)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(186, 55)
        Me.PictureBox1.TabIndex = 83
        Me.PictureBox1.TabStop = False
        '
        'Bt_CancelAll
        '
        Me.Bt_CancelAll.Location = New System.Drawing.Point(220, 357)
        Me.Bt_CancelAll.Name = "Bt_CancelAll"
        Me.Bt_CancelAll.Size = New System.Drawing.Size(68, 29)
        Me.Bt_CancelAll.TabIndex = 82
        Me.Bt_CancelAll.Text = "全解除"
        Me.Bt_CancelAll.UseVisualStyleBackColor = True
        '
        'Bt_SelectAll
        '
        Me.Bt_SelectAll.Location = New System.Drawing.Point(220, 329)
        Me.Bt_SelectAll.Name = "Bt_SelectAll"
        Me.Bt_SelectAll.Size = New System.Drawing.Size(68, 29)
        Me.Bt_SelectAll.TabIndex = 81
        Me.Bt_SelectAll.Text = "全選択"
        Me.Bt_SelectAll.UseVisualStyleBackColor = True
        '
        'Cb_KAIGAI
        '
        Me.Cb_KAIGAI.AutoSize = True
        Me.Cb_KAIGAI.Checked = True
        Me.Cb_KAIGAI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_KAIGAI.Location = New System.Drawing.Point(299, 395)
        Me.Cb_KAIGAI.Name = "Cb_KAIGAI"
        Me.Cb_KAIGAI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_KAIGAI.Size = New System.Drawing.Size(48, 16)
        Me.Cb_KAIGAI.TabIndex = 80
        Me.Cb_KAIGAI.Text = "海外"
        Me.Cb_KAIGAI.UseVisualStyleBackColor = True
        '
        'Cb_OKINAWA
        '
        Me.Cb_OKINAWA.AutoSize = True
        Me.Cb_OKINAWA.Checked = True
        Me.Cb_OKINAWA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_OKINAWA.Location = New System.Drawing.Point(522, 373)
        Me.Cb_OKINAWA.Name = "Cb_OKINAWA"
        Me.Cb_OKINAWA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_OKINAWA.Size = New System.Drawing.Size(48, 16)
        Me.Cb_OKINAWA.TabIndex = 79
        Me.Cb_OKINAWA.Text = "沖縄"
        Me.Cb_OKINAWA.UseVisualStyleBackColor = True
        '
        'Cb_KYUSHU
        '
        Me.Cb_KYUSHU.AutoSize = True
        Me.Cb_KYUSHU.Checked = True
        Me.Cb_KYUSHU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_KYUSHU.Location = New System.Drawing.Point(449, 373)
        Me.Cb_KYUSHU.Name = "Cb_KYUSHU"
        Me.Cb_KYUSHU.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_KYUSHU.Size = New System.Drawing.Size(48, 16)
        Me.Cb_KYUSHU.TabIndex = 78
        Me.Cb_KYUSHU.Text = "九州"
        Me.Cb_KYUSHU.UseVisualStyleBackColor = True
        '
        'Cb_SHIKOKU
        '
        Me.Cb_SHIKOKU.AutoSize = True
        Me.Cb_SHIKOKU.Checked = True
        Me.Cb_SHIKOKU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_SHIKOKU.Location = New System.Drawing.Point(378, 373)
        Me.Cb_SHIKOKU.Name = "Cb_SHIKOKU"
        Me.Cb_SHIKOKU.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_SHIKOKU.Size = New System.Drawing.Size(48, 16)
        Me.Cb_SHIKOKU.TabIndex = 77
        Me.Cb_SHIKOKU.Text = "四国"
        Me.Cb_SHIKOKU.UseVisualStyleBackColor = True
        '
        'Cb_CHUGOKU
        '
        Me.Cb_CHUGOKU.AutoSize = True
        Me.Cb_CHUGOKU.Checked = True
        Me.Cb_CHUGOKU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_CHUGOKU.Location = New System.Drawing.Point(299, 373)
        Me.Cb_CHUGOKU.Name = "Cb_CHUGOKU"
        Me.Cb_CHUGOKU.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_CHUGOKU.Size = New System.Drawing.Size(48, 16)
        Me.Cb_CHUGOKU.TabIndex = 76
        Me.Cb_CHUGOKU.Text = "中国"
        Me.Cb_CHUGOKU.UseVisualStyleBackColor = True
        '
        'Cb_KINKI
        '
        Me.Cb_KINKI.AutoSize = True
        Me.Cb_KINKI.Checked = True
        Me.Cb_KINKI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_KINKI.Location = New System.Drawing.Point(522, 351)
        Me.Cb_KINKI.Name = "Cb_KINKI"
        Me.Cb_KINKI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_KINKI.Size = New System.Drawing.Size(48, 16)
        Me.Cb_KINKI.TabIndex = 75
        Me.Cb_KINKI.Text = "近畿"
        Me.Cb_KINKI.UseVisualStyleBackColor = True
        '
        'Cb_TOKAI
        '
        Me.Cb_TOKAI.AutoSize = True
        Me.Cb_TOKAI.Checked = True
        Me.Cb_TOKAI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_TOKAI.Location = New System.Drawing.Point(449, 351)
        Me.Cb_TOKAI.Name = "Cb_TOKAI"
        Me.Cb_TOKAI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_TOKAI.Size = New System.Drawing.Size(48, 16)
        Me.Cb_TOKAI.TabIndex = 74
        Me.Cb_TOKAI.Text = "東海"
        Me.Cb_TOKAI.UseVisualStyleBackColor = True
        '
        'Cb_HOKURIKU
        '
        Me.Cb_HOKURIKU.AutoSize = True
        Me.Cb_HOKURIKU.Checked = True
        Me.Cb_HOKURIKU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_HOKURIKU.Location = New System.Drawing.Point(378, 351)
        Me.Cb_HOKURIKU.Name = "Cb_HOKURIKU"
        Me.Cb_HOKURIKU.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_HOKURIKU.Size = New System.Drawing.Size(48, 16)
        Me.Cb_HOKURIKU.TabIndex = 73
        Me.Cb_HOKURIKU.Text = "北陸"
        Me.Cb_HOKURIKU.UseVisualStyleBackColor = True
        '
        'Cb_METROPOLITANAREA
        '
        Me.Cb_METROPOLITANAREA.AutoSize = True
        Me.Cb_METROPOLITANAREA.Checked = True
        Me.Cb_METROPOLITANAREA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_METROPOLITANAREA.Location = New System.Drawing.Point(522, 329)
        Me.Cb_METROPOLITANAREA.Name = "Cb_METROPOLITANAREA"
        Me.Cb_METROPOLITANAREA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_METROPOLITANAREA.Size = New System.Drawing.Size(60, 16)
        Me.Cb_METROPOLITANAREA.TabIndex = 72
        Me.Cb_METROPOLITANAREA.Text = "首都圏"
        Me.Cb_METROPOLITANAREA.UseVisualStyleBackColor = True
        '
        'Cb_KOSHINETSU
        '
        Me.Cb_KOSHINETSU.AutoSize = True
        Me.Cb_KOSHINETSU.Checked = True
        Me.Cb_KOSHINETSU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_KOSHINETSU.Location = New System.Drawing.Point(299, 351)
        Me.Cb_KOSHINETSU.Name = "Cb_KOSHINETSU"
        Me.Cb_KOSHINETSU.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_KOSHINETSU.Size = New System.Drawing.Size(60, 16)
        Me.Cb_KOSHINETSU.TabIndex = 71
        Me.Cb_KOSHINETSU.Text = "甲信越"
        Me.Cb_KOSHINETSU.UseVisualStyleBackColor = True
        '
        'Cb_KITAKANTO
        '
        Me.Cb_KITAKANTO.AutoSize = True
        Me.Cb_KITAKANTO.Checked = True
        Me.Cb_KITAKANTO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_KITAKANTO.Location = New System.Drawing.Point(449, 328)
        Me.Cb_KITAKANTO.Name = "Cb_KITAKANTO"
        Me.Cb_KITAKANTO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_KITAKANTO.Size = New System.Drawing.Size(60, 16)
        Me.Cb_KITAKANTO.TabIndex = 70
        Me.Cb_KITAKANTO.Text = "北関東"
        Me.Cb_KITAKANTO.UseVisualStyleBackColor = True
        '
        'Cb_TOHOKU
        '
        Me.Cb_TOHOKU.AutoSize = True
        Me.Cb_TOHOKU.Checked = True
        Me.Cb_TOHOKU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_TOHOKU.Location = New System.Drawing.Point(378, 329)
        Me.Cb_TOHOKU.Name = "Cb_TOHOKU"
        Me.Cb_TOHOKU.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_TOHOKU.Size = New System.Drawing.Size(48, 16)
        Me.Cb_TOHOKU.TabIndex = 69
        Me.Cb_TOHOKU.Text = "東北"
        Me.Cb_TOHOKU.UseVisualStyleBackColor = True
        '
        'Cb_HOKKAIDO
        '
        Me.Cb_HOKKAIDO.AutoSize = True
        Me.Cb_HOKKAIDO.Checked = True
        Me.Cb_HOKKAIDO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_HOKKAIDO.Location = New System.Drawing.Point(299, 329)
        Me.Cb_HOKKAIDO.Name = "Cb_HOKKAIDO"
        Me.Cb_HOKKAIDO.Size = New System.Drawing.Size(60, 16)
        Me.Cb_HOKKAIDO.TabIndex = 67
        Me.Cb_HOKKAIDO.Text = "北海道"
        Me.Cb_HOKKAIDO.UseVisualStyleBackColor = True
        '
        'Pic_Area
        '
        Me.Pic_Area.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic_Area.Location = New System.Drawing.Point(205, 312)
        Me.Pic_Area.Name = "Pic_Area"
        Me.Pic_Area.Size = New System.Drawing.Size(385, 105)
        Me.Pic_Area.TabIndex = 68
        Me.Pic_Area.TabStop = False
        '
        'Check_ML1
        '
        Me.Check_ML1.AutoSize = True
        Me.Check_ML1.Checked = True
        Me.Check_ML1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_ML1.Location = New System.Drawing.Point(118, 196)
        Me.Check_ML1.Name = "Check_ML1"
        Me.Check_ML1.Size = New System.Drawing.Size(186, 16)
        Me.Check_ML1.TabIndex = 64
        Me.Check_ML1.Text = "この宿泊施設からのメルマガを読む"
        Me.Check_ML1.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.Location = New System.Drawing.Point(19, 196)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(95, 16)
        Me.Label39.TabIndex = 60
        Me.Label39.Text = "メルマガ設定"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(162, 6)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(103, 13)
        Me.Label30.TabIndex = 56
        Me.Label30.Text = "ぐるぐるパスワード"
        '
        'ActivateKey
        '
        Me.ActivateKey.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActivateKey.Location = New System.Drawing.Point(271, 3)
        Me.ActivateKey.Name = "ActivateKey"
        Me.ActivateKey.Size = New System.Drawing.Size(301, 19)
        Me.ActivateKey.TabIndex = 55
        '
        'SearchKeyword
        '
        Me.SearchKeyword.Location = New System.Drawing.Point(433, 264)
        Me.SearchKeyword.Name = "SearchKeyword"
        Me.SearchKeyword.Size = New System.Drawing.Size(132, 19)
        Me.SearchKeyword.TabIndex = 47
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.Location = New System.Drawing.Point(356, 267)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(71, 16)
        Me.Label32.TabIndex = 46
        Me.Label32.Text = "キーワード"
        '
        'GoWeb
        '
        Me.GoWeb.Location = New System.Drawing.Point(483, 531)
        Me.GoWeb.Name = "GoWeb"
        Me.GoWeb.Size = New System.Drawing.Size(114, 28)
        Me.GoWeb.TabIndex = 37
        Me.GoWeb.Text = "ぐるぐる懸賞サイト"
        Me.GoWeb.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(356, 248)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(57, 16)
        Me.Label29.TabIndex = 35
        Me.Label29.Text = "ジャンル"
        '
        'TellFriend
        '
        Me.TellFriend.Location = New System.Drawing.Point(483, 481)
        Me.TellFriend.Name = "TellFriend"
        Me.TellFriend.Size = New System.Drawing.Size(114, 28)
        Me.TellFriend.TabIndex = 32
        Me.TellFriend.Text = "お友達に知らせる"
        Me.TellFriend.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(365, 25)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 16)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "～"
        '
        'ValidTo
        '
        Me.ValidTo.AutoSize = True
        Me.ValidTo.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ValidTo.Location = New System.Drawing.Point(395, 25)
        Me.ValidTo.Name = "ValidTo"
        Me.ValidTo.Size = New System.Drawing.Size(88, 16)
        Me.ValidTo.TabIndex = 2
        Me.ValidTo.Text = "0000/00/00"
        '
        'ValidFrom
        '
        Me.ValidFrom.AutoSize = True
        Me.ValidFrom.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ValidFrom.Location = New System.Drawing.Point(271, 25)
        Me.ValidFrom.Name = "ValidFrom"
        Me.ValidFrom.Size = New System.Drawing.Size(88, 16)
        Me.ValidFrom.TabIndex = 1
        Me.ValidFrom.Text = "0000/00/00"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(202, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "有効期限"
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox3.Location = New System.Drawing.Point(13, 86)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(368, 132)
        Me.PictureBox3.TabIndex = 96
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox4.Location = New System.Drawing.Point(353, 248)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(237, 48)
        Me.PictureBox4.TabIndex = 98
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox5.Location = New System.Drawing.Point(13, 434)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(466, 126)
        Me.PictureBox5.TabIndex = 111
        Me.PictureBox5.TabStop = False
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(3, 3)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Working, Me.NetEnv, Me.IEVersion, Me.AdminEnv})
        Me.ShapeContainer1.Size = New System.Drawing.Size(606, 561)
        Me.ShapeContainer1.TabIndex = 213
        Me.ShapeContainer1.TabStop = False
        '
        'Working
        '
        Me.Working.BackColor = System.Drawing.SystemColors.ControlText
        Me.Working.BorderColor = System.Drawing.Color.Black
        Me.Working.BorderWidth = 2
        Me.Working.Cursor = System.Windows.Forms.Cursors.Default
        Me.Working.FillColor = System.Drawing.Color.Lime
        Me.Working.FillGradientColor = System.Drawing.Color.Yellow
        Me.Working.FillGradientStyle = Microsoft.VisualBasic.PowerPacks.FillGradientStyle.Central
        Me.Working.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.Working.Location = New System.Drawing.Point(576, 0)
        Me.Working.Name = "Working"
        Me.Working.Size = New System.Drawing.Size(26, 23)
        Me.Working.Visible = False
        '
        'NetEnv
        '
        Me.NetEnv.BackColor = System.Drawing.SystemColors.ControlText
        Me.NetEnv.BorderColor = System.Drawing.Color.Black
        Me.NetEnv.BorderWidth = 2
        Me.NetEnv.FillColor = System.Drawing.Color.Lime
        Me.NetEnv.FillGradientColor = System.Drawing.Color.Yellow
        Me.NetEnv.FillGradientStyle = Microsoft.VisualBasic.PowerPacks.FillGradientStyle.Central
        Me.NetEnv.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.NetEnv.Location = New System.Drawing.Point(374, 48)
        Me.NetEnv.Name = "NetEnv"
        Me.NetEnv.Size = New System.Drawing.Size(26, 23)
        '
        'IEVersion
        '
        Me.IEVersion.BackColor = System.Drawing.SystemColors.ControlText
        Me.IEVersion.BorderColor = System.Drawing.Color.Black
        Me.IEVersion.BorderWidth = 2
        Me.IEVersion.FillColor = System.Drawing.Color.Lime
        Me.IEVersion.FillGradientColor = System.Drawing.Color.Yellow
        Me.IEVersion.FillGradientStyle = Microsoft.VisualBasic.PowerPacks.FillGradientStyle.Central
        Me.IEVersion.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.IEVersion.Location = New System.Drawing.Point(207, 47)
        Me.IEVersion.Name = "IEVersion"
        Me.IEVersion.Size = New System.Drawing.Size(26, 23)
        '
        'AdminEnv
        '
        Me.AdminEnv.BackColor = System.Drawing.SystemColors.ControlText
        Me.AdminEnv.BorderColor = System.Drawing.Color.Black
        Me.AdminEnv.BorderWidth = 2
        Me.AdminEnv.FillColor = System.Drawing.Color.Lime
        Me.AdminEnv.FillGradientColor = System.Drawing.Color.Yellow
        Me.AdminEnv.FillGradientStyle = Microsoft.VisualBasic.PowerPacks.FillGradientStyle.Central
        Me.AdminEnv.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.AdminEnv.Location = New System.Drawing.Point(510, 48)
        Me.AdminEnv.Name = "AdminEnv"
        Me.AdminEnv.Size = New System.Drawing.Size(26, 23)
        '
        'PictureBox7
        '
        Me.PictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox7.Location = New System.Drawing.Point(387, 86)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(203, 132)
        Me.PictureBox7.TabIndex = 284
        Me.PictureBox7.TabStop = False
        '
        'Combo_Category
        '
        Me.Combo_Category.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Combo_Category.FormattingEnabled = True
        Me.Combo_Category.Location = New System.Drawing.Point(433, 263)
        Me.Combo_Category.Name = "Combo_Category"
        Me.Combo_Category.Size = New System.Drawing.Size(132, 24)
        Me.Combo_Category.TabIndex = 177
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(620, 592)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "Form1"
        Me.ShowInTaskbar = False
        Me.Text = "操作画面"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Hide_Shibori, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Area, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
