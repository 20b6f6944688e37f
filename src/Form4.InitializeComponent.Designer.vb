Partial Class Form4
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form4))
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.ImageListAll = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBox33 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.TextBox34 = New System.Windows.Forms.TextBox()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox38 = New System.Windows.Forms.TextBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TextBox37 = New System.Windows.Forms.TextBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TextBox36 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.C1ConfGrid = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.TextBox35 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.CheckBoxSAPJAHR = New System.Windows.Forms.CheckBox()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.TextBox39 = New System.Windows.Forms.TextBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TextBox40 = New System.Windows.Forms.TextBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TextBox41 = New System.Windows.Forms.TextBox()
        Me.TextBox42 = New System.Windows.Forms.TextBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.TextBox43 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.TextBox44 = New System.Windows.Forms.TextBox()
        Me.TextBox45 = New System.Windows.Forms.TextBox()
        Me.TextBox46 = New System.Windows.Forms.TextBox()
        Me.TextBox47 = New System.Windows.Forms.TextBox()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.TextBox48 = New System.Windows.Forms.TextBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TextBox49 = New System.Windows.Forms.TextBox()
        Me.TextBox50 = New System.Windows.Forms.TextBox()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TextBox51 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TextBox52 = New System.Windows.Forms.TextBox()
        Me.TextBox53 = New System.Windows.Forms.TextBox()
        Me.TextBox54 = New System.Windows.Forms.TextBox()
        Me.TextBox55 = New System.Windows.Forms.TextBox()
        Me.TextBox56 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TextBox57 = New System.Windows.Forms.TextBox()
        Me.TextBox58 = New System.Windows.Forms.TextBox()
        Me.TextBox59 = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBox60 = New System.Windows.Forms.TextBox()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TextBox61 = New System.Windows.Forms.TextBox()
        Me.TextBox62 = New System.Windows.Forms.TextBox()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TextBox63 = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.TextBox64 = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txt_AnzahlKonfigDateien = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.chkNettoJournalwerte = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ZurückToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZurückToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        CType(Me.C1ConfGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListAll
        '
        Me.ImageListAll.ImageStream = CType(resources.GetObject("ImageListAll.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListAll.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListAll.Images.SetKeyName(0, "")
        Me.ImageListAll.Images.SetKeyName(1, "")
        Me.ImageListAll.Images.SetKeyName(2, "")
        Me.ImageListAll.Images.SetKeyName(3, "")
        Me.ImageListAll.Images.SetKeyName(4, "")
        Me.ImageListAll.Images.SetKeyName(5, "")
        Me.ImageListAll.Images.SetKeyName(6, "")
        Me.ImageListAll.Images.SetKeyName(7, "")
        Me.ImageListAll.Images.SetKeyName(8, "")
        Me.ImageListAll.Images.SetKeyName(9, "")
        Me.ImageListAll.Images.SetKeyName(10, "")
        Me.ImageListAll.Images.SetKeyName(11, "")
        Me.ImageListAll.Images.SetKeyName(12, "")
        Me.ImageListAll.Images.SetKeyName(13, "")
        Me.ImageListAll.Images.SetKeyName(14, "")
        Me.ImageListAll.Images.SetKeyName(15, "")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.TextBox12)
        Me.Panel1.Controls.Add(Me.TextBox11)
        Me.Panel1.Controls.Add(Me.TextBox10)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Location = New System.Drawing.Point(15, 16)
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, False)
        Me.Panel1.Size = New System.Drawing.Size(656, 37)
        Me.Panel1.TabIndex = 4
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(489, 8)
        Me.TextBox12.Name = "TextBox12"
        Me.HelpProvider1.SetShowHelp(Me.TextBox12, False)
        Me.TextBox12.Size = New System.Drawing.Size(157, 20)
        Me.TextBox12.TabIndex = 4
        Me.TextBox12.TabStop = False
        Me.TextBox12.Tag = "47"
        '
        'TextBox11
        '
        Me.TextBox11.Enabled = False
        Me.TextBox11.Location = New System.Drawing.Point(335, 8)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.TextBox11, False)
        Me.TextBox11.Size = New System.Drawing.Size(151, 20)
        Me.TextBox11.TabIndex = 3
        Me.TextBox11.TabStop = False
        Me.TextBox11.Tag = "46"
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(166, 8)
        Me.TextBox10.Name = "TextBox10"
        Me.HelpProvider1.SetShowHelp(Me.TextBox10, False)
        Me.TextBox10.Size = New System.Drawing.Size(165, 20)
        Me.TextBox10.TabIndex = 2
        Me.TextBox10.TabStop = False
        Me.TextBox10.Tag = "45"
        '
        'Label12
        '
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(6, 10)
        Me.Label12.Name = "Label12"
        Me.HelpProvider1.SetShowHelp(Me.Label12, False)
        Me.Label12.Size = New System.Drawing.Size(156, 18)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Serien-/Kontroll-/Freischaltnr."
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(542, 68)
        Me.TextBox25.Name = "TextBox25"
        Me.HelpProvider1.SetShowHelp(Me.TextBox25, False)
        Me.TextBox25.Size = New System.Drawing.Size(50, 20)
        Me.TextBox25.TabIndex = 9
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(309, 68)
        Me.TextBox24.Name = "TextBox24"
        Me.HelpProvider1.SetShowHelp(Me.TextBox24, False)
        Me.TextBox24.Size = New System.Drawing.Size(50, 20)
        Me.TextBox24.TabIndex = 7
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(489, 68)
        Me.TextBox23.Name = "TextBox23"
        Me.HelpProvider1.SetShowHelp(Me.TextBox23, False)
        Me.TextBox23.Size = New System.Drawing.Size(50, 20)
        Me.TextBox23.TabIndex = 8
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(254, 68)
        Me.TextBox22.Name = "TextBox22"
        Me.HelpProvider1.SetShowHelp(Me.TextBox22, False)
        Me.TextBox22.Size = New System.Drawing.Size(50, 20)
        Me.TextBox22.TabIndex = 6
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(123, 68)
        Me.TextBox21.Name = "TextBox21"
        Me.HelpProvider1.SetShowHelp(Me.TextBox21, False)
        Me.TextBox21.Size = New System.Drawing.Size(43, 20)
        Me.TextBox21.TabIndex = 5
        '
        'Label23
        '
        Me.Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label23.Location = New System.Drawing.Point(361, 71)
        Me.Label23.Name = "Label23"
        Me.HelpProvider1.SetShowHelp(Me.Label23, False)
        Me.Label23.Size = New System.Drawing.Size(128, 17)
        Me.Label23.TabIndex = 59
        Me.Label23.Text = "neues Mitarbeiter-PW"
        '
        'Label22
        '
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(170, 71)
        Me.Label22.Name = "Label22"
        Me.HelpProvider1.SetShowHelp(Me.Label22, False)
        Me.Label22.Size = New System.Drawing.Size(86, 17)
        Me.Label22.TabIndex = 58
        Me.Label22.Text = "neues Chef-PW"
        '
        'Label21
        '
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(12, 71)
        Me.Label21.Name = "Label21"
        Me.HelpProvider1.SetShowHelp(Me.Label21, False)
        Me.Label21.Size = New System.Drawing.Size(102, 20)
        Me.Label21.TabIndex = 57
        Me.Label21.Text = "altes Chef-PW"
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(622, 68)
        Me.TextBox27.MaxLength = 5
        Me.TextBox27.Name = "TextBox27"
        Me.HelpProvider1.SetShowHelp(Me.TextBox27, False)
        Me.TextBox27.Size = New System.Drawing.Size(40, 20)
        Me.TextBox27.TabIndex = 10
        '
        'Label25
        '
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(598, 71)
        Me.Label25.Name = "Label25"
        Me.HelpProvider1.SetShowHelp(Me.Label25, False)
        Me.Label25.Size = New System.Drawing.Size(24, 17)
        Me.Label25.TabIndex = 61
        Me.Label25.Text = "Typ"
        '
        'TextBox33
        '
        Me.TextBox33.Location = New System.Drawing.Point(123, 102)
        Me.TextBox33.Name = "TextBox33"
        Me.HelpProvider1.SetShowHelp(Me.TextBox33, False)
        Me.TextBox33.Size = New System.Drawing.Size(327, 20)
        Me.TextBox33.TabIndex = 11
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(455, 102)
        Me.TextBox1.Name = "TextBox1"
        Me.HelpProvider1.SetShowHelp(Me.TextBox1, False)
        Me.TextBox1.Size = New System.Drawing.Size(167, 20)
        Me.TextBox1.TabIndex = 12
        '
        'Button4
        '
        Me.Button4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button4.Location = New System.Drawing.Point(630, 102)
        Me.Button4.Name = "Button4"
        Me.HelpProvider1.SetShowHelp(Me.Button4, False)
        Me.Button4.Size = New System.Drawing.Size(32, 20)
        Me.Button4.TabIndex = 13
        Me.Button4.Text = "..."
        '
        'Label1
        '
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(12, 105)
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, False)
        Me.Label1.Size = New System.Drawing.Size(99, 20)
        Me.Label1.TabIndex = 65
        Me.Label1.Text = "Datenbank"
        '
        'ComboBox2
        '
        Me.ComboBox2.Enabled = False
        Me.ComboBox2.ItemHeight = 13
        Me.ComboBox2.Location = New System.Drawing.Point(123, 139)
        Me.ComboBox2.Name = "ComboBox2"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox2, False)
        Me.ComboBox2.Size = New System.Drawing.Size(145, 21)
        Me.ComboBox2.TabIndex = 14
        Me.ComboBox2.Text = "ComboBox2"
        '
        'Label7
        '
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(12, 142)
        Me.Label7.Name = "Label7"
        Me.HelpProvider1.SetShowHelp(Me.Label7, False)
        Me.Label7.Size = New System.Drawing.Size(95, 20)
        Me.Label7.TabIndex = 67
        Me.Label7.Text = "DatenbankTyp"
        '
        'Button14
        '
        Me.Button14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button14.Location = New System.Drawing.Point(802, 42)
        Me.Button14.Name = "Button14"
        Me.HelpProvider1.SetShowHelp(Me.Button14, False)
        Me.Button14.Size = New System.Drawing.Size(66, 22)
        Me.Button14.TabIndex = 26
        Me.Button14.Text = "Exit"
        Me.Button14.Visible = False
        '
        'Button13
        '
        Me.Button13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button13.Location = New System.Drawing.Point(874, 42)
        Me.Button13.Name = "Button13"
        Me.HelpProvider1.SetShowHelp(Me.Button13, False)
        Me.Button13.Size = New System.Drawing.Size(66, 22)
        Me.Button13.TabIndex = 25
        Me.Button13.Text = "SQL"
        Me.Button13.Visible = False
        '
        'TextBox34
        '
        Me.TextBox34.Location = New System.Drawing.Point(688, 16)
        Me.TextBox34.Name = "TextBox34"
        Me.HelpProvider1.SetShowHelp(Me.TextBox34, False)
        Me.TextBox34.Size = New System.Drawing.Size(252, 20)
        Me.TextBox34.TabIndex = 24
        Me.TextBox34.Visible = False
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(443, 230)
        Me.TextBox28.MaxLength = 3
        Me.TextBox28.Name = "TextBox28"
        Me.HelpProvider1.SetShowHelp(Me.TextBox28, False)
        Me.TextBox28.Size = New System.Drawing.Size(176, 20)
        Me.TextBox28.TabIndex = 52
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(179, 230)
        Me.TextBox29.MaxLength = 3
        Me.TextBox29.Name = "TextBox29"
        Me.HelpProvider1.SetShowHelp(Me.TextBox29, False)
        Me.TextBox29.Size = New System.Drawing.Size(144, 20)
        Me.TextBox29.TabIndex = 51
        '
        'Label26
        '
        Me.Label26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label26.Location = New System.Drawing.Point(331, 233)
        Me.Label26.Name = "Label26"
        Me.HelpProvider1.SetShowHelp(Me.Label26, False)
        Me.Label26.Size = New System.Drawing.Size(112, 20)
        Me.Label26.TabIndex = 95
        Me.Label26.Text = "Export Kassenbuch"
        '
        'Label27
        '
        Me.Label27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label27.Location = New System.Drawing.Point(19, 233)
        Me.Label27.Name = "Label27"
        Me.HelpProvider1.SetShowHelp(Me.Label27, False)
        Me.Label27.Size = New System.Drawing.Size(158, 17)
        Me.Label27.TabIndex = 94
        Me.Label27.Text = "Filter Kassenbuch"
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(443, 161)
        Me.TextBox19.Name = "TextBox19"
        Me.HelpProvider1.SetShowHelp(Me.TextBox19, False)
        Me.TextBox19.Size = New System.Drawing.Size(176, 20)
        Me.TextBox19.TabIndex = 45
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(179, 161)
        Me.TextBox20.Name = "TextBox20"
        Me.HelpProvider1.SetShowHelp(Me.TextBox20, False)
        Me.TextBox20.Size = New System.Drawing.Size(144, 20)
        Me.TextBox20.TabIndex = 44
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(443, 138)
        Me.TextBox17.Name = "TextBox17"
        Me.HelpProvider1.SetShowHelp(Me.TextBox17, False)
        Me.TextBox17.Size = New System.Drawing.Size(176, 20)
        Me.TextBox17.TabIndex = 42
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(179, 138)
        Me.TextBox18.Name = "TextBox18"
        Me.HelpProvider1.SetShowHelp(Me.TextBox18, False)
        Me.TextBox18.Size = New System.Drawing.Size(144, 20)
        Me.TextBox18.TabIndex = 41
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(443, 115)
        Me.TextBox13.Name = "TextBox13"
        Me.HelpProvider1.SetShowHelp(Me.TextBox13, False)
        Me.TextBox13.Size = New System.Drawing.Size(176, 20)
        Me.TextBox13.TabIndex = 39
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(443, 92)
        Me.TextBox14.Name = "TextBox14"
        Me.HelpProvider1.SetShowHelp(Me.TextBox14, False)
        Me.TextBox14.Size = New System.Drawing.Size(176, 20)
        Me.TextBox14.TabIndex = 36
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(179, 115)
        Me.TextBox15.Name = "TextBox15"
        Me.HelpProvider1.SetShowHelp(Me.TextBox15, False)
        Me.TextBox15.Size = New System.Drawing.Size(144, 20)
        Me.TextBox15.TabIndex = 38
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(179, 92)
        Me.TextBox16.Name = "TextBox16"
        Me.HelpProvider1.SetShowHelp(Me.TextBox16, False)
        Me.TextBox16.Size = New System.Drawing.Size(144, 20)
        Me.TextBox16.TabIndex = 35
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(443, 69)
        Me.TextBox6.Name = "TextBox6"
        Me.HelpProvider1.SetShowHelp(Me.TextBox6, False)
        Me.TextBox6.Size = New System.Drawing.Size(176, 20)
        Me.TextBox6.TabIndex = 33
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(443, 46)
        Me.TextBox5.Name = "TextBox5"
        Me.HelpProvider1.SetShowHelp(Me.TextBox5, False)
        Me.TextBox5.Size = New System.Drawing.Size(176, 20)
        Me.TextBox5.TabIndex = 30
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(179, 69)
        Me.TextBox4.Name = "TextBox4"
        Me.HelpProvider1.SetShowHelp(Me.TextBox4, False)
        Me.TextBox4.Size = New System.Drawing.Size(144, 20)
        Me.TextBox4.TabIndex = 32
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(179, 46)
        Me.TextBox3.Name = "TextBox3"
        Me.HelpProvider1.SetShowHelp(Me.TextBox3, False)
        Me.TextBox3.Size = New System.Drawing.Size(144, 20)
        Me.TextBox3.TabIndex = 29
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(179, 23)
        Me.TextBox2.Name = "TextBox2"
        Me.HelpProvider1.SetShowHelp(Me.TextBox2, False)
        Me.TextBox2.Size = New System.Drawing.Size(440, 20)
        Me.TextBox2.TabIndex = 27
        '
        'Button11
        '
        Me.Button11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button11.Location = New System.Drawing.Point(627, 161)
        Me.Button11.Name = "Button11"
        Me.HelpProvider1.SetShowHelp(Me.Button11, False)
        Me.Button11.Size = New System.Drawing.Size(32, 20)
        Me.Button11.TabIndex = 46
        Me.Button11.Text = "..."
        '
        'Label19
        '
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(331, 164)
        Me.Label19.Name = "Label19"
        Me.HelpProvider1.SetShowHelp(Me.Label19, False)
        Me.Label19.Size = New System.Drawing.Size(112, 20)
        Me.Label19.TabIndex = 93
        Me.Label19.Text = "Export Kassenbuch"
        '
        'Label20
        '
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(19, 164)
        Me.Label20.Name = "Label20"
        Me.HelpProvider1.SetShowHelp(Me.Label20, False)
        Me.Label20.Size = New System.Drawing.Size(158, 20)
        Me.Label20.TabIndex = 92
        Me.Label20.Text = "Filter Kassenbuch"
        '
        'Button10
        '
        Me.Button10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button10.Location = New System.Drawing.Point(627, 138)
        Me.Button10.Name = "Button10"
        Me.HelpProvider1.SetShowHelp(Me.Button10, False)
        Me.Button10.Size = New System.Drawing.Size(32, 20)
        Me.Button10.TabIndex = 43
        Me.Button10.Text = "..."
        '
        'Label17
        '
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(331, 141)
        Me.Label17.Name = "Label17"
        Me.HelpProvider1.SetShowHelp(Me.Label17, False)
        Me.Label17.Size = New System.Drawing.Size(112, 20)
        Me.Label17.TabIndex = 91
        Me.Label17.Text = "Export Kassenbuch"
        '
        'Label18
        '
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(19, 141)
        Me.Label18.Name = "Label18"
        Me.HelpProvider1.SetShowHelp(Me.Label18, False)
        Me.Label18.Size = New System.Drawing.Size(158, 20)
        Me.Label18.TabIndex = 90
        Me.Label18.Text = "Filter Kassenbuch"
        '
        'Button8
        '
        Me.Button8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button8.Location = New System.Drawing.Point(627, 115)
        Me.Button8.Name = "Button8"
        Me.HelpProvider1.SetShowHelp(Me.Button8, False)
        Me.Button8.Size = New System.Drawing.Size(32, 20)
        Me.Button8.TabIndex = 40
        Me.Button8.Text = "..."
        '
        'Button9
        '
        Me.Button9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button9.Location = New System.Drawing.Point(627, 92)
        Me.Button9.Name = "Button9"
        Me.HelpProvider1.SetShowHelp(Me.Button9, False)
        Me.Button9.Size = New System.Drawing.Size(32, 20)
        Me.Button9.TabIndex = 37
        Me.Button9.Text = "..."
        '
        'Label13
        '
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(331, 118)
        Me.Label13.Name = "Label13"
        Me.HelpProvider1.SetShowHelp(Me.Label13, False)
        Me.Label13.Size = New System.Drawing.Size(112, 20)
        Me.Label13.TabIndex = 89
        Me.Label13.Text = "Export Kassenbuch"
        '
        'Label14
        '
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(331, 95)
        Me.Label14.Name = "Label14"
        Me.HelpProvider1.SetShowHelp(Me.Label14, False)
        Me.Label14.Size = New System.Drawing.Size(112, 20)
        Me.Label14.TabIndex = 88
        Me.Label14.Text = "Export Buchungen"
        '
        'Label15
        '
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(19, 118)
        Me.Label15.Name = "Label15"
        Me.HelpProvider1.SetShowHelp(Me.Label15, False)
        Me.Label15.Size = New System.Drawing.Size(158, 20)
        Me.Label15.TabIndex = 87
        Me.Label15.Text = "Filter Kassenbuch"
        '
        'Label16
        '
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(19, 95)
        Me.Label16.Name = "Label16"
        Me.HelpProvider1.SetShowHelp(Me.Label16, False)
        Me.Label16.Size = New System.Drawing.Size(158, 20)
        Me.Label16.TabIndex = 86
        Me.Label16.Text = "Filter Buchungen"
        '
        'Button7
        '
        Me.Button7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button7.Location = New System.Drawing.Point(627, 69)
        Me.Button7.Name = "Button7"
        Me.HelpProvider1.SetShowHelp(Me.Button7, False)
        Me.Button7.Size = New System.Drawing.Size(32, 20)
        Me.Button7.TabIndex = 34
        Me.Button7.Text = "..."
        '
        'Button6
        '
        Me.Button6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button6.Location = New System.Drawing.Point(627, 46)
        Me.Button6.Name = "Button6"
        Me.HelpProvider1.SetShowHelp(Me.Button6, False)
        Me.Button6.Size = New System.Drawing.Size(32, 20)
        Me.Button6.TabIndex = 31
        Me.Button6.Text = "..."
        '
        'Button5
        '
        Me.Button5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button5.Location = New System.Drawing.Point(627, 23)
        Me.Button5.Name = "Button5"
        Me.HelpProvider1.SetShowHelp(Me.Button5, False)
        Me.Button5.Size = New System.Drawing.Size(32, 20)
        Me.Button5.TabIndex = 28
        Me.Button5.Text = "..."
        '
        'Label6
        '
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(331, 72)
        Me.Label6.Name = "Label6"
        Me.HelpProvider1.SetShowHelp(Me.Label6, False)
        Me.Label6.Size = New System.Drawing.Size(112, 20)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "Export Bestand"
        '
        'Label5
        '
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(331, 49)
        Me.Label5.Name = "Label5"
        Me.HelpProvider1.SetShowHelp(Me.Label5, False)
        Me.Label5.Size = New System.Drawing.Size(112, 17)
        Me.Label5.TabIndex = 70
        Me.Label5.Text = "Export Verkauf"
        '
        'Label4
        '
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(19, 72)
        Me.Label4.Name = "Label4"
        Me.HelpProvider1.SetShowHelp(Me.Label4, False)
        Me.Label4.Size = New System.Drawing.Size(158, 17)
        Me.Label4.TabIndex = 68
        Me.Label4.Text = "Filter Bestand"
        '
        'Label3
        '
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(19, 49)
        Me.Label3.Name = "Label3"
        Me.HelpProvider1.SetShowHelp(Me.Label3, False)
        Me.Label3.Size = New System.Drawing.Size(158, 17)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "Filter Verkaufsdaten"
        '
        'Label2
        '
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(19, 26)
        Me.Label2.Name = "Label2"
        Me.HelpProvider1.SetShowHelp(Me.Label2, False)
        Me.Label2.Size = New System.Drawing.Size(158, 20)
        Me.Label2.TabIndex = 62
        Me.Label2.Text = "ImportPfad"
        '
        'TextBox38
        '
        Me.TextBox38.Location = New System.Drawing.Point(187, 160)
        Me.TextBox38.Name = "TextBox38"
        Me.HelpProvider1.SetShowHelp(Me.TextBox38, False)
        Me.TextBox38.Size = New System.Drawing.Size(493, 20)
        Me.TextBox38.TabIndex = 57
        '
        'Button16
        '
        Me.Button16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button16.Location = New System.Drawing.Point(686, 160)
        Me.Button16.Name = "Button16"
        Me.HelpProvider1.SetShowHelp(Me.Button16, False)
        Me.Button16.Size = New System.Drawing.Size(32, 20)
        Me.Button16.TabIndex = 58
        Me.Button16.Text = "..."
        '
        'Label32
        '
        Me.Label32.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label32.Location = New System.Drawing.Point(95, 162)
        Me.Label32.Name = "Label32"
        Me.HelpProvider1.SetShowHelp(Me.Label32, False)
        Me.Label32.Size = New System.Drawing.Size(86, 18)
        Me.Label32.TabIndex = 85
        Me.Label32.Text = "Nachsicherung"
        '
        'TextBox37
        '
        Me.TextBox37.Location = New System.Drawing.Point(187, 134)
        Me.TextBox37.Name = "TextBox37"
        Me.HelpProvider1.SetShowHelp(Me.TextBox37, False)
        Me.TextBox37.Size = New System.Drawing.Size(493, 20)
        Me.TextBox37.TabIndex = 55
        '
        'Button15
        '
        Me.Button15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button15.Location = New System.Drawing.Point(686, 134)
        Me.Button15.Name = "Button15"
        Me.HelpProvider1.SetShowHelp(Me.Button15, False)
        Me.Button15.Size = New System.Drawing.Size(32, 20)
        Me.Button15.TabIndex = 56
        Me.Button15.Text = "..."
        '
        'Label31
        '
        Me.Label31.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label31.Location = New System.Drawing.Point(95, 136)
        Me.Label31.Name = "Label31"
        Me.HelpProvider1.SetShowHelp(Me.Label31, False)
        Me.Label31.Size = New System.Drawing.Size(86, 18)
        Me.Label31.TabIndex = 84
        Me.Label31.Text = "Vorsicherung"
        '
        'TextBox36
        '
        Me.TextBox36.Location = New System.Drawing.Point(187, 99)
        Me.TextBox36.MaxLength = 5
        Me.TextBox36.Name = "TextBox36"
        Me.HelpProvider1.SetShowHelp(Me.TextBox36, False)
        Me.TextBox36.Size = New System.Drawing.Size(161, 20)
        Me.TextBox36.TabIndex = 54
        '
        'Label30
        '
        Me.Label30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label30.Location = New System.Drawing.Point(95, 99)
        Me.Label30.Name = "Label30"
        Me.HelpProvider1.SetShowHelp(Me.Label30, False)
        Me.Label30.Size = New System.Drawing.Size(86, 20)
        Me.Label30.TabIndex = 83
        Me.Label30.Text = "Import-Timer"
        '
        'Button17
        '
        Me.Button17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button17.Location = New System.Drawing.Point(179, 290)
        Me.Button17.Name = "Button17"
        Me.HelpProvider1.SetShowHelp(Me.Button17, False)
        Me.Button17.Size = New System.Drawing.Size(440, 21)
        Me.Button17.TabIndex = 54
        Me.Button17.Text = "Exit"
        Me.Button17.Visible = False
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(714, 343)
        Me.TextBox32.MaxLength = 3
        Me.TextBox32.Name = "TextBox32"
        Me.HelpProvider1.SetShowHelp(Me.TextBox32, False)
        Me.TextBox32.Size = New System.Drawing.Size(38, 20)
        Me.TextBox32.TabIndex = 76
        Me.TextBox32.Visible = False
        '
        'TextBox31
        '
        Me.TextBox31.Location = New System.Drawing.Point(712, 317)
        Me.TextBox31.MaxLength = 3
        Me.TextBox31.Name = "TextBox31"
        Me.HelpProvider1.SetShowHelp(Me.TextBox31, False)
        Me.TextBox31.Size = New System.Drawing.Size(38, 20)
        Me.TextBox31.TabIndex = 75
        Me.TextBox31.Visible = False
        '
        'TextBox30
        '
        Me.TextBox30.Location = New System.Drawing.Point(712, 291)
        Me.TextBox30.MaxLength = 3
        Me.TextBox30.Name = "TextBox30"
        Me.HelpProvider1.SetShowHelp(Me.TextBox30, False)
        Me.TextBox30.Size = New System.Drawing.Size(38, 20)
        Me.TextBox30.TabIndex = 74
        Me.TextBox30.Visible = False
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(769, 334)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.TextBox7, False)
        Me.TextBox7.Size = New System.Drawing.Size(88, 20)
        Me.TextBox7.TabIndex = 72
        Me.TextBox7.Visible = False
        '
        'Button2
        '
        Me.Button2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button2.Location = New System.Drawing.Point(778, 304)
        Me.Button2.Name = "Button2"
        Me.HelpProvider1.SetShowHelp(Me.Button2, False)
        Me.Button2.Size = New System.Drawing.Size(40, 22)
        Me.Button2.TabIndex = 73
        Me.Button2.Text = "&Beenden"
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(824, 306)
        Me.Button1.Name = "Button1"
        Me.HelpProvider1.SetShowHelp(Me.Button1, False)
        Me.Button1.Size = New System.Drawing.Size(40, 22)
        Me.Button1.TabIndex = 77
        Me.Button1.Text = "&Speichern"
        Me.Button1.Visible = False
        '
        'C1ConfGrid
        '
        Me.C1ConfGrid.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.C1ConfGrid.ContextMenu = Me.ContextMenu1
        Me.C1ConfGrid.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
        Me.C1ConfGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.C1ConfGrid.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.C1ConfGrid.Location = New System.Drawing.Point(20, 41)
        Me.C1ConfGrid.Name = "C1ConfGrid"
        Me.C1ConfGrid.Rows.DefaultSize = 17
        Me.C1ConfGrid.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.AlwaysVisible
        Me.HelpProvider1.SetShowHelp(Me.C1ConfGrid, False)
        Me.C1ConfGrid.Size = New System.Drawing.Size(764, 336)
        Me.C1ConfGrid.StyleInfo = resources.GetString("C1ConfGrid.StyleInfo")
        Me.C1ConfGrid.TabIndex = 60
        '
        'Button3
        '
        Me.Button3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button3.Location = New System.Drawing.Point(762, 9)
        Me.Button3.Name = "Button3"
        Me.HelpProvider1.SetShowHelp(Me.Button3, False)
        Me.Button3.Size = New System.Drawing.Size(169, 26)
        Me.Button3.TabIndex = 59
        Me.Button3.Text = "&neue Filiale anlegen"
        '
        'CheckBox3
        '
        Me.CheckBox3.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox3.Location = New System.Drawing.Point(19, 264)
        Me.CheckBox3.Name = "CheckBox3"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox3, False)
        Me.CheckBox3.Size = New System.Drawing.Size(174, 20)
        Me.CheckBox3.TabIndex = 53
        Me.CheckBox3.Text = "Eportdateinamen"
        Me.CheckBox3.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'TextBox35
        '
        Me.TextBox35.Location = New System.Drawing.Point(387, 139)
        Me.TextBox35.MaxLength = 10
        Me.TextBox35.Name = "TextBox35"
        Me.HelpProvider1.SetShowHelp(Me.TextBox35, False)
        Me.TextBox35.Size = New System.Drawing.Size(41, 20)
        Me.TextBox35.TabIndex = 15
        '
        'Label29
        '
        Me.Label29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label29.Location = New System.Drawing.Point(274, 142)
        Me.Label29.Name = "Label29"
        Me.HelpProvider1.SetShowHelp(Me.Label29, False)
        Me.Label29.Size = New System.Drawing.Size(107, 18)
        Me.Label29.TabIndex = 79
        Me.Label29.Text = "Filter Kassenbuch"
        '
        'CheckBox1
        '
        Me.CheckBox1.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox1.Location = New System.Drawing.Point(91, 386)
        Me.CheckBox1.Name = "CheckBox1"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox1, False)
        Me.CheckBox1.Size = New System.Drawing.Size(169, 20)
        Me.CheckBox1.TabIndex = 5
        Me.CheckBox1.Text = "Sammelrechnung"
        Me.CheckBox1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBox1.Visible = False
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(245, 412)
        Me.TextBox8.Name = "TextBox8"
        Me.HelpProvider1.SetShowHelp(Me.TextBox8, False)
        Me.TextBox8.Size = New System.Drawing.Size(440, 20)
        Me.TextBox8.TabIndex = 60
        Me.TextBox8.Visible = False
        '
        'Label8
        '
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(88, 412)
        Me.Label8.Name = "Label8"
        Me.HelpProvider1.SetShowHelp(Me.Label8, False)
        Me.Label8.Size = New System.Drawing.Size(135, 20)
        Me.Label8.TabIndex = 99
        Me.Label8.Text = "SammelrechnungsTexte"
        Me.Label8.Visible = False
        '
        'CheckBox6
        '
        Me.CheckBox6.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox6.Enabled = False
        Me.CheckBox6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox6.Location = New System.Drawing.Point(8, 204)
        Me.CheckBox6.Name = "CheckBox6"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox6, False)
        Me.CheckBox6.Size = New System.Drawing.Size(229, 20)
        Me.CheckBox6.TabIndex = 18
        Me.CheckBox6.Text = "Sammelrechnung"
        Me.CheckBox6.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'CheckBox2
        '
        Me.CheckBox2.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox2.Location = New System.Drawing.Point(243, 204)
        Me.CheckBox2.Name = "CheckBox2"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox2, False)
        Me.CheckBox2.Size = New System.Drawing.Size(234, 20)
        Me.CheckBox2.TabIndex = 19
        Me.CheckBox2.Text = "Sammelrechnung"
        Me.CheckBox2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(253, 239)
        Me.TextBox26.Name = "TextBox26"
        Me.HelpProvider1.SetShowHelp(Me.TextBox26, False)
        Me.TextBox26.Size = New System.Drawing.Size(168, 20)
        Me.TextBox26.TabIndex = 22
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(119, 239)
        Me.TextBox9.Name = "TextBox9"
        Me.HelpProvider1.SetShowHelp(Me.TextBox9, False)
        Me.TextBox9.Size = New System.Drawing.Size(40, 20)
        Me.TextBox9.TabIndex = 21
        '
        'CheckBox5
        '
        Me.CheckBox5.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox5.Location = New System.Drawing.Point(462, 241)
        Me.CheckBox5.Name = "CheckBox5"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox5, False)
        Me.CheckBox5.Size = New System.Drawing.Size(200, 24)
        Me.CheckBox5.TabIndex = 24
        Me.CheckBox5.Text = "Stückzahlanzeige"
        Me.CheckBox5.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'Button12
        '
        Me.Button12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button12.Location = New System.Drawing.Point(424, 239)
        Me.Button12.Name = "Button12"
        Me.HelpProvider1.SetShowHelp(Me.Button12, False)
        Me.Button12.Size = New System.Drawing.Size(32, 20)
        Me.Button12.TabIndex = 23
        Me.Button12.Text = "..."
        '
        'Label24
        '
        Me.Label24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label24.Location = New System.Drawing.Point(213, 241)
        Me.Label24.Name = "Label24"
        Me.HelpProvider1.SetShowHelp(Me.Label24, False)
        Me.Label24.Size = New System.Drawing.Size(45, 18)
        Me.Label24.TabIndex = 88
        Me.Label24.Text = "Tage"
        '
        'Label10
        '
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(168, 240)
        Me.Label10.Name = "Label10"
        Me.HelpProvider1.SetShowHelp(Me.Label10, False)
        Me.Label10.Size = New System.Drawing.Size(39, 19)
        Me.Label10.TabIndex = 83
        Me.Label10.Text = "Tage"
        '
        'Label9
        '
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(8, 239)
        Me.Label9.Name = "Label9"
        Me.HelpProvider1.SetShowHelp(Me.Label9, False)
        Me.Label9.Size = New System.Drawing.Size(105, 20)
        Me.Label9.TabIndex = 82
        Me.Label9.Text = "SicherungsIntervall"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label28.Location = New System.Drawing.Point(17, 13)
        Me.Label28.Name = "Label28"
        Me.HelpProvider1.SetShowHelp(Me.Label28, False)
        Me.Label28.Size = New System.Drawing.Size(132, 20)
        Me.Label28.TabIndex = 65
        Me.Label28.Text = "Grafiktyp"
        '
        'CheckBoxSAPJAHR
        '
        Me.CheckBoxSAPJAHR.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBoxSAPJAHR.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxSAPJAHR.Location = New System.Drawing.Point(19, 360)
        Me.CheckBoxSAPJAHR.Name = "CheckBoxSAPJAHR"
        Me.HelpProvider1.SetShowHelp(Me.CheckBoxSAPJAHR, False)
        Me.CheckBoxSAPJAHR.Size = New System.Drawing.Size(174, 20)
        Me.CheckBoxSAPJAHR.TabIndex = 58
        Me.CheckBoxSAPJAHR.Text = "SAP-ExPOrt nUr bIs Vorjahr"
        Me.CheckBoxSAPJAHR.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'Button18
        '
        Me.Button18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button18.Location = New System.Drawing.Point(187, 238)
        Me.Button18.Name = "Button18"
        Me.HelpProvider1.SetShowHelp(Me.Button18, False)
        Me.Button18.Size = New System.Drawing.Size(493, 31)
        Me.Button18.TabIndex = 60
        Me.Button18.Text = "Exit"
        '
        'Button19
        '
        Me.Button19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button19.Location = New System.Drawing.Point(187, 195)
        Me.Button19.Name = "Button19"
        Me.HelpProvider1.SetShowHelp(Me.Button19, False)
        Me.Button19.Size = New System.Drawing.Size(493, 31)
        Me.Button19.TabIndex = 59
        Me.Button19.Text = "Exit"
        '
        'CheckBox7
        '
        Me.CheckBox7.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox7.Location = New System.Drawing.Point(27, 288)
        Me.CheckBox7.Name = "CheckBox7"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox7, False)
        Me.CheckBox7.Size = New System.Drawing.Size(653, 20)
        Me.CheckBox7.TabIndex = 86
        Me.CheckBox7.Text = "exit nach Import"
        Me.CheckBox7.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'CheckBox8
        '
        Me.CheckBox8.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox8.Location = New System.Drawing.Point(27, 314)
        Me.CheckBox8.Name = "CheckBox8"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox8, False)
        Me.CheckBox8.Size = New System.Drawing.Size(653, 20)
        Me.CheckBox8.TabIndex = 87
        Me.CheckBox8.Text = "kontrolldatei nach Import"
        Me.CheckBox8.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'TextBox39
        '
        Me.TextBox39.Location = New System.Drawing.Point(280, 291)
        Me.TextBox39.Name = "TextBox39"
        Me.HelpProvider1.SetShowHelp(Me.TextBox39, False)
        Me.TextBox39.Size = New System.Drawing.Size(338, 20)
        Me.TextBox39.TabIndex = 25
        '
        'Button20
        '
        Me.Button20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button20.Location = New System.Drawing.Point(626, 290)
        Me.Button20.Name = "Button20"
        Me.HelpProvider1.SetShowHelp(Me.Button20, False)
        Me.Button20.Size = New System.Drawing.Size(32, 20)
        Me.Button20.TabIndex = 26
        Me.Button20.Text = "..."
        '
        'Label33
        '
        Me.Label33.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label33.Location = New System.Drawing.Point(10, 291)
        Me.Label33.Name = "Label33"
        Me.HelpProvider1.SetShowHelp(Me.Label33, False)
        Me.Label33.Size = New System.Drawing.Size(264, 18)
        Me.Label33.TabIndex = 92
        Me.Label33.Text = "Tage"
        '
        'TextBox40
        '
        Me.TextBox40.Location = New System.Drawing.Point(121, 269)
        Me.TextBox40.Name = "TextBox40"
        Me.HelpProvider1.SetShowHelp(Me.TextBox40, False)
        Me.TextBox40.Size = New System.Drawing.Size(168, 20)
        Me.TextBox40.TabIndex = 90
        '
        'Button21
        '
        Me.Button21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button21.Location = New System.Drawing.Point(292, 269)
        Me.Button21.Name = "Button21"
        Me.HelpProvider1.SetShowHelp(Me.Button21, False)
        Me.Button21.Size = New System.Drawing.Size(32, 20)
        Me.Button21.TabIndex = 91
        Me.Button21.Text = "..."
        '
        'Label34
        '
        Me.Label34.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label34.Location = New System.Drawing.Point(15, 272)
        Me.Label34.Name = "Label34"
        Me.HelpProvider1.SetShowHelp(Me.Label34, False)
        Me.Label34.Size = New System.Drawing.Size(102, 18)
        Me.Label34.TabIndex = 92
        Me.Label34.Text = "Tage"
        '
        'CheckBox9
        '
        Me.CheckBox9.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox9.Location = New System.Drawing.Point(284, 242)
        Me.CheckBox9.Name = "CheckBox9"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox9, False)
        Me.CheckBox9.Size = New System.Drawing.Size(128, 21)
        Me.CheckBox9.TabIndex = 23
        Me.CheckBox9.Text = "Stückzahlanzeige"
        Me.CheckBox9.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'ComboBox3
        '
        Me.ComboBox3.ItemHeight = 13
        Me.ComboBox3.Location = New System.Drawing.Point(123, 242)
        Me.ComboBox3.Name = "ComboBox3"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox3, False)
        Me.ComboBox3.Size = New System.Drawing.Size(145, 21)
        Me.ComboBox3.TabIndex = 22
        Me.ComboBox3.Text = "ComboBox1"
        '
        'Label35
        '
        Me.Label35.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label35.Location = New System.Drawing.Point(12, 245)
        Me.Label35.Name = "Label35"
        Me.HelpProvider1.SetShowHelp(Me.Label35, False)
        Me.Label35.Size = New System.Drawing.Size(105, 21)
        Me.Label35.TabIndex = 89
        Me.Label35.Text = "Grafiktyp"
        '
        'TextBox41
        '
        Me.TextBox41.Location = New System.Drawing.Point(284, 205)
        Me.TextBox41.Name = "TextBox41"
        Me.HelpProvider1.SetShowHelp(Me.TextBox41, False)
        Me.TextBox41.Size = New System.Drawing.Size(168, 20)
        Me.TextBox41.TabIndex = 19
        '
        'TextBox42
        '
        Me.TextBox42.Location = New System.Drawing.Point(123, 205)
        Me.TextBox42.Name = "TextBox42"
        Me.HelpProvider1.SetShowHelp(Me.TextBox42, False)
        Me.TextBox42.Size = New System.Drawing.Size(40, 20)
        Me.TextBox42.TabIndex = 18
        '
        'CheckBox10
        '
        Me.CheckBox10.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox10.Location = New System.Drawing.Point(493, 207)
        Me.CheckBox10.Name = "CheckBox10"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox10, False)
        Me.CheckBox10.Size = New System.Drawing.Size(178, 24)
        Me.CheckBox10.TabIndex = 21
        Me.CheckBox10.Text = "Stückzahlanzeige"
        Me.CheckBox10.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'Button22
        '
        Me.Button22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button22.Location = New System.Drawing.Point(455, 205)
        Me.Button22.Name = "Button22"
        Me.HelpProvider1.SetShowHelp(Me.Button22, False)
        Me.Button22.Size = New System.Drawing.Size(32, 20)
        Me.Button22.TabIndex = 20
        Me.Button22.Text = "..."
        '
        'Label36
        '
        Me.Label36.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label36.Location = New System.Drawing.Point(244, 208)
        Me.Label36.Name = "Label36"
        Me.HelpProvider1.SetShowHelp(Me.Label36, False)
        Me.Label36.Size = New System.Drawing.Size(45, 18)
        Me.Label36.TabIndex = 88
        Me.Label36.Text = "Tage"
        '
        'Label37
        '
        Me.Label37.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label37.Location = New System.Drawing.Point(172, 208)
        Me.Label37.Name = "Label37"
        Me.HelpProvider1.SetShowHelp(Me.Label37, False)
        Me.Label37.Size = New System.Drawing.Size(39, 19)
        Me.Label37.TabIndex = 83
        Me.Label37.Text = "Tage"
        '
        'Label38
        '
        Me.Label38.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label38.Location = New System.Drawing.Point(12, 208)
        Me.Label38.Name = "Label38"
        Me.HelpProvider1.SetShowHelp(Me.Label38, False)
        Me.Label38.Size = New System.Drawing.Size(105, 20)
        Me.Label38.TabIndex = 82
        Me.Label38.Text = "SicherungsIntervall"
        '
        'CheckBox11
        '
        Me.CheckBox11.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox11.Enabled = False
        Me.CheckBox11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox11.Location = New System.Drawing.Point(12, 179)
        Me.CheckBox11.Name = "CheckBox11"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox11, False)
        Me.CheckBox11.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox11.TabIndex = 16
        Me.CheckBox11.Text = "Sammelrechnung"
        Me.CheckBox11.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'CheckBox12
        '
        Me.CheckBox12.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox12.Location = New System.Drawing.Point(247, 176)
        Me.CheckBox12.Name = "CheckBox12"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox12, False)
        Me.CheckBox12.Size = New System.Drawing.Size(234, 20)
        Me.CheckBox12.TabIndex = 17
        Me.CheckBox12.Text = "Sammelrechnung"
        Me.CheckBox12.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'TextBox43
        '
        Me.TextBox43.Location = New System.Drawing.Point(387, 139)
        Me.TextBox43.MaxLength = 10
        Me.TextBox43.Name = "TextBox43"
        Me.HelpProvider1.SetShowHelp(Me.TextBox43, False)
        Me.TextBox43.Size = New System.Drawing.Size(41, 20)
        Me.TextBox43.TabIndex = 15
        '
        'Label39
        '
        Me.Label39.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label39.Location = New System.Drawing.Point(274, 142)
        Me.Label39.Name = "Label39"
        Me.HelpProvider1.SetShowHelp(Me.Label39, False)
        Me.Label39.Size = New System.Drawing.Size(107, 18)
        Me.Label39.TabIndex = 79
        Me.Label39.Text = "Filter Kassenbuch"
        '
        'Button23
        '
        Me.Button23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button23.Location = New System.Drawing.Point(828, 297)
        Me.Button23.Name = "Button23"
        Me.HelpProvider1.SetShowHelp(Me.Button23, False)
        Me.Button23.Size = New System.Drawing.Size(40, 22)
        Me.Button23.TabIndex = 77
        Me.Button23.Text = "&Speichern"
        Me.Button23.Visible = False
        '
        'TextBox44
        '
        Me.TextBox44.Location = New System.Drawing.Point(718, 334)
        Me.TextBox44.MaxLength = 3
        Me.TextBox44.Name = "TextBox44"
        Me.HelpProvider1.SetShowHelp(Me.TextBox44, False)
        Me.TextBox44.Size = New System.Drawing.Size(38, 20)
        Me.TextBox44.TabIndex = 76
        Me.TextBox44.Visible = False
        '
        'TextBox45
        '
        Me.TextBox45.Location = New System.Drawing.Point(716, 308)
        Me.TextBox45.MaxLength = 3
        Me.TextBox45.Name = "TextBox45"
        Me.HelpProvider1.SetShowHelp(Me.TextBox45, False)
        Me.TextBox45.Size = New System.Drawing.Size(38, 20)
        Me.TextBox45.TabIndex = 75
        Me.TextBox45.Visible = False
        '
        'TextBox46
        '
        Me.TextBox46.Location = New System.Drawing.Point(716, 282)
        Me.TextBox46.MaxLength = 3
        Me.TextBox46.Name = "TextBox46"
        Me.HelpProvider1.SetShowHelp(Me.TextBox46, False)
        Me.TextBox46.Size = New System.Drawing.Size(38, 20)
        Me.TextBox46.TabIndex = 74
        Me.TextBox46.Visible = False
        '
        'TextBox47
        '
        Me.TextBox47.Location = New System.Drawing.Point(773, 325)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.TextBox47, False)
        Me.TextBox47.Size = New System.Drawing.Size(88, 20)
        Me.TextBox47.TabIndex = 72
        Me.TextBox47.Visible = False
        '
        'Button24
        '
        Me.Button24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button24.Location = New System.Drawing.Point(782, 295)
        Me.Button24.Name = "Button24"
        Me.HelpProvider1.SetShowHelp(Me.Button24, False)
        Me.Button24.Size = New System.Drawing.Size(40, 22)
        Me.Button24.TabIndex = 73
        Me.Button24.Text = "&Beenden"
        Me.Button24.Visible = False
        '
        'Button25
        '
        Me.Button25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button25.Location = New System.Drawing.Point(802, 42)
        Me.Button25.Name = "Button25"
        Me.HelpProvider1.SetShowHelp(Me.Button25, False)
        Me.Button25.Size = New System.Drawing.Size(66, 22)
        Me.Button25.TabIndex = 26
        Me.Button25.Text = "Exit"
        Me.Button25.Visible = False
        '
        'Button26
        '
        Me.Button26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button26.Location = New System.Drawing.Point(874, 42)
        Me.Button26.Name = "Button26"
        Me.HelpProvider1.SetShowHelp(Me.Button26, False)
        Me.Button26.Size = New System.Drawing.Size(66, 22)
        Me.Button26.TabIndex = 25
        Me.Button26.Text = "SQL"
        Me.Button26.Visible = False
        '
        'TextBox48
        '
        Me.TextBox48.Location = New System.Drawing.Point(688, 16)
        Me.TextBox48.Name = "TextBox48"
        Me.HelpProvider1.SetShowHelp(Me.TextBox48, False)
        Me.TextBox48.Size = New System.Drawing.Size(252, 20)
        Me.TextBox48.TabIndex = 24
        Me.TextBox48.Visible = False
        '
        'ComboBox4
        '
        Me.ComboBox4.Enabled = False
        Me.ComboBox4.ItemHeight = 13
        Me.ComboBox4.Location = New System.Drawing.Point(123, 139)
        Me.ComboBox4.Name = "ComboBox4"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox4, False)
        Me.ComboBox4.Size = New System.Drawing.Size(145, 21)
        Me.ComboBox4.TabIndex = 14
        Me.ComboBox4.Text = "ComboBox2"
        '
        'Label40
        '
        Me.Label40.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label40.Location = New System.Drawing.Point(12, 142)
        Me.Label40.Name = "Label40"
        Me.HelpProvider1.SetShowHelp(Me.Label40, False)
        Me.Label40.Size = New System.Drawing.Size(95, 20)
        Me.Label40.TabIndex = 67
        Me.Label40.Text = "DatenbankTyp"
        '
        'TextBox49
        '
        Me.TextBox49.Location = New System.Drawing.Point(123, 102)
        Me.TextBox49.Name = "TextBox49"
        Me.HelpProvider1.SetShowHelp(Me.TextBox49, False)
        Me.TextBox49.Size = New System.Drawing.Size(327, 20)
        Me.TextBox49.TabIndex = 11
        '
        'TextBox50
        '
        Me.TextBox50.Location = New System.Drawing.Point(455, 102)
        Me.TextBox50.Name = "TextBox50"
        Me.HelpProvider1.SetShowHelp(Me.TextBox50, False)
        Me.TextBox50.Size = New System.Drawing.Size(167, 20)
        Me.TextBox50.TabIndex = 12
        '
        'Button27
        '
        Me.Button27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button27.Location = New System.Drawing.Point(630, 102)
        Me.Button27.Name = "Button27"
        Me.HelpProvider1.SetShowHelp(Me.Button27, False)
        Me.Button27.Size = New System.Drawing.Size(32, 20)
        Me.Button27.TabIndex = 13
        Me.Button27.Text = "..."
        '
        'Label41
        '
        Me.Label41.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label41.Location = New System.Drawing.Point(12, 105)
        Me.Label41.Name = "Label41"
        Me.HelpProvider1.SetShowHelp(Me.Label41, False)
        Me.Label41.Size = New System.Drawing.Size(99, 20)
        Me.Label41.TabIndex = 65
        Me.Label41.Text = "Datenbank"
        '
        'TextBox51
        '
        Me.TextBox51.Location = New System.Drawing.Point(622, 68)
        Me.TextBox51.MaxLength = 5
        Me.TextBox51.Name = "TextBox51"
        Me.HelpProvider1.SetShowHelp(Me.TextBox51, False)
        Me.TextBox51.Size = New System.Drawing.Size(40, 20)
        Me.TextBox51.TabIndex = 10
        '
        'Label42
        '
        Me.Label42.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label42.Location = New System.Drawing.Point(598, 71)
        Me.Label42.Name = "Label42"
        Me.HelpProvider1.SetShowHelp(Me.Label42, False)
        Me.Label42.Size = New System.Drawing.Size(24, 17)
        Me.Label42.TabIndex = 61
        Me.Label42.Text = "Typ"
        '
        'TextBox52
        '
        Me.TextBox52.Location = New System.Drawing.Point(542, 68)
        Me.TextBox52.Name = "TextBox52"
        Me.HelpProvider1.SetShowHelp(Me.TextBox52, False)
        Me.TextBox52.Size = New System.Drawing.Size(50, 20)
        Me.TextBox52.TabIndex = 9
        '
        'TextBox53
        '
        Me.TextBox53.Location = New System.Drawing.Point(309, 68)
        Me.TextBox53.Name = "TextBox53"
        Me.HelpProvider1.SetShowHelp(Me.TextBox53, False)
        Me.TextBox53.Size = New System.Drawing.Size(50, 20)
        Me.TextBox53.TabIndex = 7
        '
        'TextBox54
        '
        Me.TextBox54.Location = New System.Drawing.Point(489, 68)
        Me.TextBox54.Name = "TextBox54"
        Me.HelpProvider1.SetShowHelp(Me.TextBox54, False)
        Me.TextBox54.Size = New System.Drawing.Size(50, 20)
        Me.TextBox54.TabIndex = 8
        '
        'TextBox55
        '
        Me.TextBox55.Location = New System.Drawing.Point(254, 68)
        Me.TextBox55.Name = "TextBox55"
        Me.HelpProvider1.SetShowHelp(Me.TextBox55, False)
        Me.TextBox55.Size = New System.Drawing.Size(50, 20)
        Me.TextBox55.TabIndex = 6
        '
        'TextBox56
        '
        Me.TextBox56.Location = New System.Drawing.Point(123, 68)
        Me.TextBox56.Name = "TextBox56"
        Me.HelpProvider1.SetShowHelp(Me.TextBox56, False)
        Me.TextBox56.Size = New System.Drawing.Size(43, 20)
        Me.TextBox56.TabIndex = 5
        '
        'Label43
        '
        Me.Label43.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label43.Location = New System.Drawing.Point(361, 71)
        Me.Label43.Name = "Label43"
        Me.HelpProvider1.SetShowHelp(Me.Label43, False)
        Me.Label43.Size = New System.Drawing.Size(128, 17)
        Me.Label43.TabIndex = 59
        Me.Label43.Text = "neues Mitarbeiter-PW"
        '
        'Label44
        '
        Me.Label44.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label44.Location = New System.Drawing.Point(170, 71)
        Me.Label44.Name = "Label44"
        Me.HelpProvider1.SetShowHelp(Me.Label44, False)
        Me.Label44.Size = New System.Drawing.Size(86, 17)
        Me.Label44.TabIndex = 58
        Me.Label44.Text = "neues Chef-PW"
        '
        'Label45
        '
        Me.Label45.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label45.Location = New System.Drawing.Point(12, 71)
        Me.Label45.Name = "Label45"
        Me.HelpProvider1.SetShowHelp(Me.Label45, False)
        Me.Label45.Size = New System.Drawing.Size(102, 20)
        Me.Label45.TabIndex = 57
        Me.Label45.Text = "altes Chef-PW"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.TextBox57)
        Me.Panel2.Controls.Add(Me.TextBox58)
        Me.Panel2.Controls.Add(Me.TextBox59)
        Me.Panel2.Controls.Add(Me.Label46)
        Me.Panel2.Location = New System.Drawing.Point(15, 16)
        Me.Panel2.Name = "Panel2"
        Me.HelpProvider1.SetShowHelp(Me.Panel2, False)
        Me.Panel2.Size = New System.Drawing.Size(656, 37)
        Me.Panel2.TabIndex = 4
        '
        'TextBox57
        '
        Me.TextBox57.Location = New System.Drawing.Point(489, 8)
        Me.TextBox57.Name = "TextBox57"
        Me.HelpProvider1.SetShowHelp(Me.TextBox57, False)
        Me.TextBox57.Size = New System.Drawing.Size(157, 20)
        Me.TextBox57.TabIndex = 4
        Me.TextBox57.TabStop = False
        Me.TextBox57.Tag = "47"
        '
        'TextBox58
        '
        Me.TextBox58.Enabled = False
        Me.TextBox58.Location = New System.Drawing.Point(335, 8)
        Me.TextBox58.Name = "TextBox58"
        Me.TextBox58.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.TextBox58, False)
        Me.TextBox58.Size = New System.Drawing.Size(151, 20)
        Me.TextBox58.TabIndex = 3
        Me.TextBox58.TabStop = False
        Me.TextBox58.Tag = "46"
        '
        'TextBox59
        '
        Me.TextBox59.Location = New System.Drawing.Point(166, 8)
        Me.TextBox59.Name = "TextBox59"
        Me.HelpProvider1.SetShowHelp(Me.TextBox59, False)
        Me.TextBox59.Size = New System.Drawing.Size(165, 20)
        Me.TextBox59.TabIndex = 2
        Me.TextBox59.TabStop = False
        Me.TextBox59.Tag = "45"
        '
        'Label46
        '
        Me.Label46.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label46.Location = New System.Drawing.Point(6, 10)
        Me.Label46.Name = "Label46"
        Me.HelpProvider1.SetShowHelp(Me.Label46, False)
        Me.Label46.Size = New System.Drawing.Size(156, 18)
        Me.Label46.TabIndex = 4
        Me.Label46.Text = "Serien-/Kontroll-/Freischaltnr."
        '
        'TextBox60
        '
        Me.TextBox60.Location = New System.Drawing.Point(280, 324)
        Me.TextBox60.Name = "TextBox60"
        Me.HelpProvider1.SetShowHelp(Me.TextBox60, False)
        Me.TextBox60.Size = New System.Drawing.Size(338, 20)
        Me.TextBox60.TabIndex = 27
        '
        'Button28
        '
        Me.Button28.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button28.Location = New System.Drawing.Point(626, 323)
        Me.Button28.Name = "Button28"
        Me.HelpProvider1.SetShowHelp(Me.Button28, False)
        Me.Button28.Size = New System.Drawing.Size(32, 20)
        Me.Button28.TabIndex = 28
        Me.Button28.Text = "..."
        '
        'Label47
        '
        Me.Label47.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label47.Location = New System.Drawing.Point(10, 324)
        Me.Label47.Name = "Label47"
        Me.HelpProvider1.SetShowHelp(Me.Label47, False)
        Me.Label47.Size = New System.Drawing.Size(264, 18)
        Me.Label47.TabIndex = 95
        Me.Label47.Text = "Tage"
        '
        'CheckBox4
        '
        Me.CheckBox4.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.CheckBox4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox4.Location = New System.Drawing.Point(65, 85)
        Me.CheckBox4.Name = "CheckBox4"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox4, False)
        Me.CheckBox4.Size = New System.Drawing.Size(125, 21)
        Me.CheckBox4.TabIndex = 91
        Me.CheckBox4.Text = "Stückzahlanzeige"
        Me.CheckBox4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'ComboBox1
        '
        Me.ComboBox1.ItemHeight = 13
        Me.ComboBox1.Location = New System.Drawing.Point(180, 43)
        Me.ComboBox1.Name = "ComboBox1"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox1, False)
        Me.ComboBox1.Size = New System.Drawing.Size(145, 21)
        Me.ComboBox1.TabIndex = 90
        Me.ComboBox1.Text = "ComboBox1"
        '
        'Label11
        '
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(69, 46)
        Me.Label11.Name = "Label11"
        Me.HelpProvider1.SetShowHelp(Me.Label11, False)
        Me.Label11.Size = New System.Drawing.Size(105, 21)
        Me.Label11.TabIndex = 92
        Me.Label11.Text = "Grafiktyp"
        '
        'ComboBox5
        '
        Me.ComboBox5.ItemHeight = 13
        Me.ComboBox5.Location = New System.Drawing.Point(180, 120)
        Me.ComboBox5.Name = "ComboBox5"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox5, False)
        Me.ComboBox5.Size = New System.Drawing.Size(145, 21)
        Me.ComboBox5.TabIndex = 93
        Me.ComboBox5.Text = "ComboBox5"
        '
        'Label48
        '
        Me.Label48.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label48.Location = New System.Drawing.Point(69, 123)
        Me.Label48.Name = "Label48"
        Me.HelpProvider1.SetShowHelp(Me.Label48, False)
        Me.Label48.Size = New System.Drawing.Size(105, 21)
        Me.Label48.TabIndex = 94
        Me.Label48.Text = "WGInf"
        '
        'TextBox61
        '
        Me.TextBox61.Location = New System.Drawing.Point(443, 207)
        Me.TextBox61.Name = "TextBox61"
        Me.HelpProvider1.SetShowHelp(Me.TextBox61, False)
        Me.TextBox61.Size = New System.Drawing.Size(176, 20)
        Me.TextBox61.TabIndex = 49
        '
        'TextBox62
        '
        Me.TextBox62.Location = New System.Drawing.Point(179, 207)
        Me.TextBox62.Name = "TextBox62"
        Me.HelpProvider1.SetShowHelp(Me.TextBox62, False)
        Me.TextBox62.Size = New System.Drawing.Size(144, 20)
        Me.TextBox62.TabIndex = 48
        '
        'Button29
        '
        Me.Button29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button29.Location = New System.Drawing.Point(627, 207)
        Me.Button29.Name = "Button29"
        Me.HelpProvider1.SetShowHelp(Me.Button29, False)
        Me.Button29.Size = New System.Drawing.Size(32, 20)
        Me.Button29.TabIndex = 50
        Me.Button29.Text = "..."
        '
        'Label49
        '
        Me.Label49.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label49.Location = New System.Drawing.Point(331, 210)
        Me.Label49.Name = "Label49"
        Me.HelpProvider1.SetShowHelp(Me.Label49, False)
        Me.Label49.Size = New System.Drawing.Size(112, 20)
        Me.Label49.TabIndex = 104
        Me.Label49.Text = "Export Kassenbuch"
        '
        'Label50
        '
        Me.Label50.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label50.Location = New System.Drawing.Point(19, 210)
        Me.Label50.Name = "Label50"
        Me.HelpProvider1.SetShowHelp(Me.Label50, False)
        Me.Label50.Size = New System.Drawing.Size(158, 20)
        Me.Label50.TabIndex = 103
        Me.Label50.Text = "Filter Kassenbuch"
        '
        'TextBox63
        '
        Me.TextBox63.Location = New System.Drawing.Point(179, 184)
        Me.TextBox63.Name = "TextBox63"
        Me.HelpProvider1.SetShowHelp(Me.TextBox63, False)
        Me.TextBox63.Size = New System.Drawing.Size(144, 20)
        Me.TextBox63.TabIndex = 47
        '
        'Label51
        '
        Me.Label51.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label51.Location = New System.Drawing.Point(19, 187)
        Me.Label51.Name = "Label51"
        Me.HelpProvider1.SetShowHelp(Me.Label51, False)
        Me.Label51.Size = New System.Drawing.Size(158, 20)
        Me.Label51.TabIndex = 106
        Me.Label51.Text = "Filter Kassenbuch"
        '
        'ComboBox12
        '
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox12.ItemHeight = 13
        Me.ComboBox12.Items.AddRange(New Object() {"Filiale", "Kasse", "Mitarbeiter", "Datum", "Zahlart", "Warengruppe", "Steuer", "Kunde", "frei1", "frei2", "frei3"})
        Me.ComboBox12.Location = New System.Drawing.Point(179, 323)
        Me.ComboBox12.Name = "ComboBox12"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox12, False)
        Me.ComboBox12.Size = New System.Drawing.Size(49, 21)
        Me.ComboBox12.TabIndex = 55
        Me.ComboBox12.Visible = False
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label52.Location = New System.Drawing.Point(19, 326)
        Me.Label52.Name = "Label52"
        Me.HelpProvider1.SetShowHelp(Me.Label52, False)
        Me.Label52.Size = New System.Drawing.Size(158, 14)
        Me.Label52.TabIndex = 107
        Me.Label52.Text = "Datum"
        Me.Label52.Visible = False
        '
        'Button30
        '
        Me.Button30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button30.Location = New System.Drawing.Point(234, 323)
        Me.Button30.Name = "Button30"
        Me.HelpProvider1.SetShowHelp(Me.Button30, False)
        Me.Button30.Size = New System.Drawing.Size(342, 21)
        Me.Button30.TabIndex = 56
        Me.Button30.Text = "Exit"
        Me.Button30.Visible = False
        '
        'Button31
        '
        Me.Button31.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button31.Location = New System.Drawing.Point(582, 323)
        Me.Button31.Name = "Button31"
        Me.HelpProvider1.SetShowHelp(Me.Button31, False)
        Me.Button31.Size = New System.Drawing.Size(37, 21)
        Me.Button31.TabIndex = 57
        Me.Button31.Text = "Exit"
        Me.Button31.Visible = False
        '
        'TextBox64
        '
        Me.TextBox64.Location = New System.Drawing.Point(520, 139)
        Me.TextBox64.MaxLength = 100
        Me.TextBox64.Name = "TextBox64"
        Me.HelpProvider1.SetShowHelp(Me.TextBox64, False)
        Me.TextBox64.Size = New System.Drawing.Size(142, 20)
        Me.TextBox64.TabIndex = 16
        '
        'Label53
        '
        Me.Label53.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label53.Location = New System.Drawing.Point(452, 142)
        Me.Label53.Name = "Label53"
        Me.HelpProvider1.SetShowHelp(Me.Label53, False)
        Me.Label53.Size = New System.Drawing.Size(72, 18)
        Me.Label53.TabIndex = 97
        Me.Label53.Text = "Arbeitsplatz"
        '
        'txt_AnzahlKonfigDateien
        '
        Me.txt_AnzahlKonfigDateien.Location = New System.Drawing.Point(362, 172)
        Me.txt_AnzahlKonfigDateien.MaxLength = 2
        Me.txt_AnzahlKonfigDateien.Name = "txt_AnzahlKonfigDateien"
        Me.HelpProvider1.SetShowHelp(Me.txt_AnzahlKonfigDateien, False)
        Me.txt_AnzahlKonfigDateien.Size = New System.Drawing.Size(43, 20)
        Me.txt_AnzahlKonfigDateien.TabIndex = 17
        '
        'Label54
        '
        Me.Label54.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label54.Location = New System.Drawing.Point(12, 175)
        Me.Label54.Name = "Label54"
        Me.HelpProvider1.SetShowHelp(Me.Label54, False)
        Me.Label54.Size = New System.Drawing.Size(344, 20)
        Me.Label54.TabIndex = 99
        Me.Label54.Text = "Anzahl Konfigurationsdateien für die Abverkaufsauswertung"
        '
        'chkNettoJournalwerte
        '
        Me.chkNettoJournalwerte.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkNettoJournalwerte.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkNettoJournalwerte.Location = New System.Drawing.Point(442, 174)
        Me.chkNettoJournalwerte.Name = "chkNettoJournalwerte"
        Me.HelpProvider1.SetShowHelp(Me.chkNettoJournalwerte, False)
        Me.chkNettoJournalwerte.Size = New System.Drawing.Size(220, 24)
        Me.chkNettoJournalwerte.TabIndex = 20
        Me.chkNettoJournalwerte.Text = "Nettowerte im Journal"
        Me.chkNettoJournalwerte.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(12, 27)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(954, 504)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.chkNettoJournalwerte)
        Me.TabPage1.Controls.Add(Me.txt_AnzahlKonfigDateien)
        Me.TabPage1.Controls.Add(Me.Label54)
        Me.TabPage1.Controls.Add(Me.TextBox64)
        Me.TabPage1.Controls.Add(Me.Label53)
        Me.TabPage1.Controls.Add(Me.TextBox60)
        Me.TabPage1.Controls.Add(Me.Button28)
        Me.TabPage1.Controls.Add(Me.Label47)
        Me.TabPage1.Controls.Add(Me.TextBox39)
        Me.TabPage1.Controls.Add(Me.Button20)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.TextBox26)
        Me.TabPage1.Controls.Add(Me.TextBox9)
        Me.TabPage1.Controls.Add(Me.CheckBox5)
        Me.TabPage1.Controls.Add(Me.Button12)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.CheckBox6)
        Me.TabPage1.Controls.Add(Me.CheckBox2)
        Me.TabPage1.Controls.Add(Me.TextBox35)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.TextBox32)
        Me.TabPage1.Controls.Add(Me.TextBox31)
        Me.TabPage1.Controls.Add(Me.TextBox30)
        Me.TabPage1.Controls.Add(Me.TextBox7)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button14)
        Me.TabPage1.Controls.Add(Me.Button13)
        Me.TabPage1.Controls.Add(Me.TextBox34)
        Me.TabPage1.Controls.Add(Me.ComboBox2)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.TextBox33)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.Button4)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.TextBox27)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.TextBox25)
        Me.TabPage1.Controls.Add(Me.TextBox24)
        Me.TabPage1.Controls.Add(Me.TextBox23)
        Me.TabPage1.Controls.Add(Me.TextBox22)
        Me.TabPage1.Controls.Add(Me.TextBox21)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(946, 478)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "system"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Button31)
        Me.TabPage2.Controls.Add(Me.Button30)
        Me.TabPage2.Controls.Add(Me.ComboBox12)
        Me.TabPage2.Controls.Add(Me.Label52)
        Me.TabPage2.Controls.Add(Me.TextBox63)
        Me.TabPage2.Controls.Add(Me.Label51)
        Me.TabPage2.Controls.Add(Me.TextBox61)
        Me.TabPage2.Controls.Add(Me.TextBox62)
        Me.TabPage2.Controls.Add(Me.Button29)
        Me.TabPage2.Controls.Add(Me.Label49)
        Me.TabPage2.Controls.Add(Me.Label50)
        Me.TabPage2.Controls.Add(Me.CheckBoxSAPJAHR)
        Me.TabPage2.Controls.Add(Me.TextBox8)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.CheckBox1)
        Me.TabPage2.Controls.Add(Me.CheckBox3)
        Me.TabPage2.Controls.Add(Me.Button17)
        Me.TabPage2.Controls.Add(Me.TextBox28)
        Me.TabPage2.Controls.Add(Me.TextBox29)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.Label27)
        Me.TabPage2.Controls.Add(Me.TextBox19)
        Me.TabPage2.Controls.Add(Me.TextBox20)
        Me.TabPage2.Controls.Add(Me.TextBox17)
        Me.TabPage2.Controls.Add(Me.TextBox18)
        Me.TabPage2.Controls.Add(Me.TextBox13)
        Me.TabPage2.Controls.Add(Me.TextBox14)
        Me.TabPage2.Controls.Add(Me.TextBox15)
        Me.TabPage2.Controls.Add(Me.TextBox16)
        Me.TabPage2.Controls.Add(Me.TextBox6)
        Me.TabPage2.Controls.Add(Me.TextBox5)
        Me.TabPage2.Controls.Add(Me.TextBox4)
        Me.TabPage2.Controls.Add(Me.TextBox3)
        Me.TabPage2.Controls.Add(Me.TextBox2)
        Me.TabPage2.Controls.Add(Me.Button11)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Button10)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Button8)
        Me.TabPage2.Controls.Add(Me.Button9)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Button7)
        Me.TabPage2.Controls.Add(Me.Button6)
        Me.TabPage2.Controls.Add(Me.Button5)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(946, 478)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "import/export"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.CheckBox8)
        Me.TabPage3.Controls.Add(Me.CheckBox7)
        Me.TabPage3.Controls.Add(Me.Button19)
        Me.TabPage3.Controls.Add(Me.Button18)
        Me.TabPage3.Controls.Add(Me.TextBox38)
        Me.TabPage3.Controls.Add(Me.Button16)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.TextBox37)
        Me.TabPage3.Controls.Add(Me.Button15)
        Me.TabPage3.Controls.Add(Me.Label31)
        Me.TabPage3.Controls.Add(Me.TextBox36)
        Me.TabPage3.Controls.Add(Me.Label30)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(946, 478)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "import-timer"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.Label28)
        Me.TabPage4.Controls.Add(Me.C1ConfGrid)
        Me.TabPage4.Controls.Add(Me.Button3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(946, 478)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "dfü"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.ComboBox5)
        Me.TabPage5.Controls.Add(Me.Label48)
        Me.TabPage5.Controls.Add(Me.CheckBox4)
        Me.TabPage5.Controls.Add(Me.ComboBox1)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(946, 478)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "sonstiges"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZurückToolStripMenuItem, Me.HilfeToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(976, 24)
        Me.MenuStrip1.TabIndex = 47
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ZurückToolStripMenuItem
        '
        Me.ZurückToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZurückToolStripMenuItem1, Me.SpeichernToolStripMenuItem})
        Me.ZurückToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.ZurückToolStripMenuItem.Name = "ZurückToolStripMenuItem"
        Me.ZurückToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ZurückToolStripMenuItem.Text = "&m_Datei"
        '
        'ZurückToolStripMenuItem1
        '
        Me.ZurückToolStripMenuItem1.BackColor = System.Drawing.SystemColors.Control
        Me.ZurückToolStripMenuItem1.Name = "ZurückToolStripMenuItem1"
        Me.ZurückToolStripMenuItem1.Size = New System.Drawing.Size(284, 22)
        Me.ZurückToolStripMenuItem1.Text = "m_&Zurueck OHNE Speichern"
        '
        'SpeichernToolStripMenuItem
        '
        Me.SpeichernToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.SpeichernToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.SpeichernToolStripMenuItem.Name = "SpeichernToolStripMenuItem"
        Me.SpeichernToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.SpeichernToolStripMenuItem.Text = "m_&SPEICHERN und Programm beenden"
        '
        'HilfeToolStripMenuItem1
        '
        Me.HilfeToolStripMenuItem1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HilfeToolStripMenuItem1.Name = "HilfeToolStripMenuItem1"
        Me.HilfeToolStripMenuItem1.Size = New System.Drawing.Size(54, 20)
        Me.HilfeToolStripMenuItem1.Text = "m_Hilfe"
        '
        'Form4
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(976, 536)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form4"
        Me.HelpProvider1.SetShowHelp(Me, False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.C1ConfGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
