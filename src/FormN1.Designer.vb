<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormN1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents C1TrueDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ImageListAll As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DruckenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MMenueanausToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSchliessenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MHilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormN1))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.C1TrueDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ImageListAll = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MMenueanausToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MSchliessenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MHilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(155, 499)
        Me.Button1.Name = "Button1"
        Me.HelpProvider1.SetShowHelp(Me.Button1, False)
        Me.Button1.Size = New System.Drawing.Size(115, 33)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "&Aktualisieren"
        Me.Button1.Visible = False
        '
        'C1TrueDBGrid1
        '
        Me.C1TrueDBGrid1.AllowUpdate = False
        Me.C1TrueDBGrid1.AlternatingRows = True
        Me.C1TrueDBGrid1.ContextMenu = Me.ContextMenu1
        Me.C1TrueDBGrid1.FilterBar = True
        Me.C1TrueDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.C1TrueDBGrid1.Images.Add(CType(resources.GetObject("C1TrueDBGrid1.Images"), System.Drawing.Image))
        Me.C1TrueDBGrid1.Location = New System.Drawing.Point(-3, 40)
        Me.C1TrueDBGrid1.Name = "C1TrueDBGrid1"
        '
        '
        '
        Me.C1TrueDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.ZoomFactor = 75.0R
        Me.C1TrueDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("C1TrueDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.C1TrueDBGrid1.PrintInfo.WrapText = CType(2, C1.Win.C1TrueDBGrid.PrintInfo.WrapTextEnum)
        Me.HelpProvider1.SetShowHelp(Me.C1TrueDBGrid1, False)
        Me.C1TrueDBGrid1.Size = New System.Drawing.Size(685, 440)
        Me.C1TrueDBGrid1.TabIndex = 1
        Me.C1TrueDBGrid1.Text = "C1TrueDBGrid1"
        Me.C1TrueDBGrid1.PropBag = resources.GetString("C1TrueDBGrid1.PropBag")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button6)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Location = New System.Drawing.Point(519, 488)
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, False)
        Me.Panel1.Size = New System.Drawing.Size(396, 42)
        Me.Panel1.TabIndex = 4
        Me.Panel1.Visible = False
        '
        'Button3
        '
        Me.Button3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button3.Location = New System.Drawing.Point(46, 4)
        Me.Button3.Name = "Button3"
        Me.HelpProvider1.SetShowHelp(Me.Button3, False)
        Me.Button3.Size = New System.Drawing.Size(115, 33)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "&Drucken"
        '
        'Button6
        '
        Me.Button6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button6.Location = New System.Drawing.Point(162, 4)
        Me.Button6.Name = "Button6"
        Me.HelpProvider1.SetShowHelp(Me.Button6, False)
        Me.Button6.Size = New System.Drawing.Size(115, 33)
        Me.Button6.TabIndex = 3
        Me.Button6.Text = "&Export"
        '
        'Button2
        '
        Me.Button2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button2.Location = New System.Drawing.Point(278, 4)
        Me.Button2.Name = "Button2"
        Me.HelpProvider1.SetShowHelp(Me.Button2, False)
        Me.Button2.Size = New System.Drawing.Size(115, 33)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "&Zurück"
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
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PictureBox4)
        Me.Panel2.Controls.Add(Me.ComboBox11)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.ComboBox10)
        Me.Panel2.Controls.Add(Me.ComboBox9)
        Me.Panel2.Controls.Add(Me.ComboBox8)
        Me.Panel2.Controls.Add(Me.ProgressBar1)
        Me.Panel2.Controls.Add(Me.PictureBox3)
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.ComboBox7)
        Me.Panel2.Controls.Add(Me.Button9)
        Me.Panel2.Controls.Add(Me.Button8)
        Me.Panel2.Controls.Add(Me.ComboBox6)
        Me.Panel2.Controls.Add(Me.ComboBox5)
        Me.Panel2.Controls.Add(Me.ComboBox4)
        Me.Panel2.Controls.Add(Me.ComboBox3)
        Me.Panel2.Controls.Add(Me.ComboBox2)
        Me.Panel2.Controls.Add(Me.ComboBox1)
        Me.Panel2.Controls.Add(Me.TextBox15)
        Me.Panel2.Controls.Add(Me.TextBox11)
        Me.Panel2.Controls.Add(Me.TextBox12)
        Me.Panel2.Controls.Add(Me.TextBox8)
        Me.Panel2.Controls.Add(Me.TextBox9)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.TextBox5)
        Me.Panel2.Controls.Add(Me.TextBox6)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.CheckBox1)
        Me.Panel2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Panel2.Location = New System.Drawing.Point(680, 40)
        Me.Panel2.Name = "Panel2"
        Me.HelpProvider1.SetShowHelp(Me.Panel2, False)
        Me.Panel2.Size = New System.Drawing.Size(246, 377)
        Me.Panel2.TabIndex = 38
        '
        'PictureBox4
        '
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox4.Location = New System.Drawing.Point(176, 107)
        Me.PictureBox4.Name = "PictureBox4"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox4, False)
        Me.PictureBox4.Size = New System.Drawing.Size(60, 4)
        Me.PictureBox4.TabIndex = 76
        Me.PictureBox4.TabStop = False
        Me.PictureBox4.Visible = False
        '
        'ComboBox11
        '
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.ItemHeight = 13
        Me.ComboBox11.Items.AddRange(New Object() {"Filiale", "Kasse", "Mitarbeiter", "Datum", "Zahlart", "Warengruppe", "Steuer", "Kunde", "frei1", "frei2", "frei3"})
        Me.ComboBox11.Location = New System.Drawing.Point(123, 121)
        Me.ComboBox11.Name = "ComboBox11"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox11, False)
        Me.ComboBox11.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox11.TabIndex = 8
        Me.ComboBox11.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Location = New System.Drawing.Point(125, 101)
        Me.Label10.Name = "Label10"
        Me.HelpProvider1.SetShowHelp(Me.Label10, False)
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 75
        Me.Label10.Text = "Auswahl"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Visible = False
        '
        'ComboBox10
        '
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.ItemHeight = 13
        Me.ComboBox10.Location = New System.Drawing.Point(123, 77)
        Me.ComboBox10.Name = "ComboBox10"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox10, False)
        Me.ComboBox10.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox10.TabIndex = 6
        Me.ComboBox10.Visible = False
        '
        'ComboBox9
        '
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.ItemHeight = 13
        Me.ComboBox9.Location = New System.Drawing.Point(5, 77)
        Me.ComboBox9.Name = "ComboBox9"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox9, False)
        Me.ComboBox9.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox9.TabIndex = 5
        Me.ComboBox9.Visible = False
        '
        'ComboBox8
        '
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.ItemHeight = 13
        Me.ComboBox8.Location = New System.Drawing.Point(123, 49)
        Me.ComboBox8.Name = "ComboBox8"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox8, False)
        Me.ComboBox8.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox8.TabIndex = 4
        Me.ComboBox8.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(7, 392)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.HelpProvider1.SetShowHelp(Me.ProgressBar1, False)
        Me.ProgressBar1.Size = New System.Drawing.Size(231, 18)
        Me.ProgressBar1.TabIndex = 73
        Me.ProgressBar1.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox3.Location = New System.Drawing.Point(54, 155)
        Me.PictureBox3.Name = "PictureBox3"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox3, False)
        Me.PictureBox3.Size = New System.Drawing.Size(179, 4)
        Me.PictureBox3.TabIndex = 72
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Location = New System.Drawing.Point(56, 107)
        Me.PictureBox2.Name = "PictureBox2"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox2, False)
        Me.PictureBox2.Size = New System.Drawing.Size(66, 4)
        Me.PictureBox2.TabIndex = 71
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(67, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.HelpProvider1.SetShowHelp(Me.PictureBox1, False)
        Me.PictureBox1.Size = New System.Drawing.Size(169, 4)
        Me.PictureBox1.TabIndex = 70
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(5, 304)
        Me.TextBox1.Name = "TextBox1"
        Me.HelpProvider1.SetShowHelp(Me.TextBox1, False)
        Me.TextBox1.Size = New System.Drawing.Size(162, 20)
        Me.TextBox1.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label7.Location = New System.Drawing.Point(4, 220)
        Me.Label7.Name = "Label7"
        Me.HelpProvider1.SetShowHelp(Me.Label7, False)
        Me.Label7.Size = New System.Drawing.Size(44, 14)
        Me.Label7.TabIndex = 67
        Me.Label7.Text = "Kasse"
        Me.Label7.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label8.Location = New System.Drawing.Point(4, 198)
        Me.Label8.Name = "Label8"
        Me.HelpProvider1.SetShowHelp(Me.Label8, False)
        Me.Label8.Size = New System.Drawing.Size(44, 14)
        Me.Label8.TabIndex = 66
        Me.Label8.Text = "Filiale"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label9.Location = New System.Drawing.Point(4, 175)
        Me.Label9.Name = "Label9"
        Me.HelpProvider1.SetShowHelp(Me.Label9, False)
        Me.Label9.Size = New System.Drawing.Size(44, 14)
        Me.Label9.TabIndex = 65
        Me.Label9.Text = "Datum"
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.ItemHeight = 13
        Me.ComboBox7.Items.AddRange(New Object() {"Filiale", "Kasse", "Mitarbeiter", "Datum", "Zahlart", "Warengruppe", "Steuer", "Kunde", "frei1", "frei2", "frei3"})
        Me.ComboBox7.Location = New System.Drawing.Point(6, 384)
        Me.ComboBox7.Name = "ComboBox7"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox7, False)
        Me.ComboBox7.Size = New System.Drawing.Size(231, 21)
        Me.ComboBox7.TabIndex = 18
        Me.ComboBox7.Visible = False
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(170, 280)
        Me.Button9.Name = "Button9"
        Me.HelpProvider1.SetShowHelp(Me.Button9, False)
        Me.Button9.Size = New System.Drawing.Size(65, 20)
        Me.Button9.TabIndex = 19
        Me.Button9.Text = "&Laden"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(170, 304)
        Me.Button8.Name = "Button8"
        Me.HelpProvider1.SetShowHelp(Me.Button8, False)
        Me.Button8.Size = New System.Drawing.Size(65, 20)
        Me.Button8.TabIndex = 21
        Me.Button8.Text = "&Speichern"
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.ItemHeight = 13
        Me.ComboBox6.Items.AddRange(New Object() {"Filiale", "Kasse", "Mitarbeiter", "Datum", "Zahlart", "Warengruppe", "Steuer", "Kunde", "frei1", "frei2", "frei3"})
        Me.ComboBox6.Location = New System.Drawing.Point(5, 280)
        Me.ComboBox6.MaxDropDownItems = 11
        Me.ComboBox6.Name = "ComboBox6"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox6, False)
        Me.ComboBox6.Size = New System.Drawing.Size(163, 21)
        Me.ComboBox6.TabIndex = 18
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.ItemHeight = 13
        Me.ComboBox5.Items.AddRange(New Object() {"Filiale", "Kasse", "Mitarbeiter", "Datum", "Zahlart", "Warengruppe", "Steuer", "Kunde", "frei1", "frei2", "frei3"})
        Me.ComboBox5.Location = New System.Drawing.Point(5, 248)
        Me.ComboBox5.Name = "ComboBox5"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox5, False)
        Me.ComboBox5.Size = New System.Drawing.Size(114, 21)
        Me.ComboBox5.TabIndex = 15
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.ItemHeight = 13
        Me.ComboBox4.Items.AddRange(New Object() {"Filiale", "Kasse", "Mitarbeiter", "Datum", "Zahlart", "Warengruppe", "Steuer", "Kunde", "frei1", "frei2", "frei3"})
        Me.ComboBox4.Location = New System.Drawing.Point(5, 121)
        Me.ComboBox4.Name = "ComboBox4"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox4, False)
        Me.ComboBox4.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox4.TabIndex = 7
        Me.ComboBox4.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.ItemHeight = 13
        Me.ComboBox3.Items.AddRange(New Object() {"Filiale", "Kasse", "Mitarbeiter", "Datum", "Zahlart", "Warengruppe", "Steuer", "Kunde", "frei1", "frei2", "frei3"})
        Me.ComboBox3.Location = New System.Drawing.Point(5, 49)
        Me.ComboBox3.Name = "ComboBox3"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox3, False)
        Me.ComboBox3.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox3.TabIndex = 3
        Me.ComboBox3.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.ItemHeight = 13
        Me.ComboBox2.Items.AddRange(New Object() {"Filiale", "Kasse", "Mitarbeiter", "Datum", "Zahlart", "Warengruppe", "Steuer", "Kunde", "frei1", "frei2", "frei3"})
        Me.ComboBox2.Location = New System.Drawing.Point(123, 23)
        Me.ComboBox2.Name = "ComboBox2"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox2, False)
        Me.ComboBox2.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox2.TabIndex = 2
        Me.ComboBox2.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.ItemHeight = 13
        Me.ComboBox1.Location = New System.Drawing.Point(5, 23)
        Me.ComboBox1.Name = "ComboBox1"
        Me.HelpProvider1.SetShowHelp(Me.ComboBox1, False)
        Me.ComboBox1.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox1.TabIndex = 1
        Me.ComboBox1.Visible = False
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(140, 248)
        Me.TextBox15.Name = "TextBox15"
        Me.HelpProvider1.SetShowHelp(Me.TextBox15, False)
        Me.TextBox15.Size = New System.Drawing.Size(95, 20)
        Me.TextBox15.TabIndex = 17
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(139, 216)
        Me.TextBox11.Name = "TextBox11"
        Me.HelpProvider1.SetShowHelp(Me.TextBox11, False)
        Me.TextBox11.Size = New System.Drawing.Size(95, 20)
        Me.TextBox11.TabIndex = 14
        Me.TextBox11.Visible = False
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(49, 216)
        Me.TextBox12.Name = "TextBox12"
        Me.HelpProvider1.SetShowHelp(Me.TextBox12, False)
        Me.TextBox12.Size = New System.Drawing.Size(89, 20)
        Me.TextBox12.TabIndex = 13
        Me.TextBox12.Visible = False
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(139, 194)
        Me.TextBox8.Name = "TextBox8"
        Me.HelpProvider1.SetShowHelp(Me.TextBox8, False)
        Me.TextBox8.Size = New System.Drawing.Size(95, 20)
        Me.TextBox8.TabIndex = 12
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(49, 194)
        Me.TextBox9.Name = "TextBox9"
        Me.HelpProvider1.SetShowHelp(Me.TextBox9, False)
        Me.TextBox9.Size = New System.Drawing.Size(89, 20)
        Me.TextBox9.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(4, 149)
        Me.Label3.Name = "Label3"
        Me.HelpProvider1.SetShowHelp(Me.Label3, False)
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Selektion"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(139, 171)
        Me.TextBox5.Name = "TextBox5"
        Me.HelpProvider1.SetShowHelp(Me.TextBox5, False)
        Me.TextBox5.Size = New System.Drawing.Size(95, 20)
        Me.TextBox5.TabIndex = 10
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(49, 171)
        Me.TextBox6.Name = "TextBox6"
        Me.HelpProvider1.SetShowHelp(Me.TextBox6, False)
        Me.TextBox6.Size = New System.Drawing.Size(89, 20)
        Me.TextBox6.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(4, 101)
        Me.Label2.Name = "Label2"
        Me.HelpProvider1.SetShowHelp(Me.Label2, False)
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "Aufteilung"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(4, 7)
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, False)
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Gruppierung"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(5, 336)
        Me.Button4.Name = "Button4"
        Me.HelpProvider1.SetShowHelp(Me.Button4, False)
        Me.Button4.Size = New System.Drawing.Size(231, 37)
        Me.Button4.TabIndex = 22
        Me.Button4.Text = "&Auswertung"
        '
        'CheckBox1
        '
        Me.CheckBox1.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBox1.Location = New System.Drawing.Point(115, 248)
        Me.CheckBox1.Name = "CheckBox1"
        Me.HelpProvider1.SetShowHelp(Me.CheckBox1, False)
        Me.CheckBox1.Size = New System.Drawing.Size(25, 19)
        Me.CheckBox1.TabIndex = 16
        Me.CheckBox1.Text = "="
        Me.CheckBox1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StatusBar1
        '
        Me.StatusBar1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.StatusBar1.Location = New System.Drawing.Point(0, 489)
        Me.StatusBar1.Name = "StatusBar1"
        Me.HelpProvider1.SetShowHelp(Me.StatusBar1, False)
        Me.StatusBar1.Size = New System.Drawing.Size(922, 22)
        Me.StatusBar1.TabIndex = 53
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MonthCalendar1.Location = New System.Drawing.Point(485, 139)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.HelpProvider1.SetShowHelp(Me.MonthCalendar1, False)
        Me.MonthCalendar1.TabIndex = 69
        Me.MonthCalendar1.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsToolStripMenuItem, Me.MHilfeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(922, 24)
        Me.MenuStrip1.TabIndex = 70
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToolStripMenuItem, Me.DruckenToolStripMenuItem, Me.MMenueanausToolStripMenuItem, Me.ToolStripMenuItem2, Me.MSchliessenToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(58, 20)
        Me.ToolsToolStripMenuItem.Text = "m_Datei"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.ExportToolStripMenuItem.Text = "m_Export"
        '
        'DruckenToolStripMenuItem
        '
        Me.DruckenToolStripMenuItem.Name = "DruckenToolStripMenuItem"
        Me.DruckenToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.DruckenToolStripMenuItem.Text = "m_Drucken"
        '
        'MMenueanausToolStripMenuItem
        '
        Me.MMenueanausToolStripMenuItem.Name = "MMenueanausToolStripMenuItem"
        Me.MMenueanausToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.MMenueanausToolStripMenuItem.Text = "m_Menue_anaus"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(166, 22)
        Me.ToolStripMenuItem2.Text = " "
        '
        'MSchliessenToolStripMenuItem
        '
        Me.MSchliessenToolStripMenuItem.Name = "MSchliessenToolStripMenuItem"
        Me.MSchliessenToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.MSchliessenToolStripMenuItem.Text = "m_Schliessen"
        '
        'MHilfeToolStripMenuItem
        '
        Me.MHilfeToolStripMenuItem.Name = "MHilfeToolStripMenuItem"
        Me.MHilfeToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.MHilfeToolStripMenuItem.Text = "m_Hilfe"
        '
        'FormN1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(922, 511)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.C1TrueDBGrid1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormN1"
        Me.HelpProvider1.SetShowHelp(Me, False)
        Me.Text = "Bestandsinformation der Filialen"
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
