<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ComboBox12 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Timer3 As System.Windows.Forms.Timer

    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Info1 As System.Windows.Forms.Label
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' Every control is created before the first size is set, because each SizeChanged runs
    ' FormSizing, which moves Panel1, Panel3, DGrid1 and InfoPanel.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ZAM_Menu = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrafikToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenüAnausToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MKonfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuswahlAuswertungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeständeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuchungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KassenbuchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WareneingangAusgangToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BestandsdatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BestellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FunktionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MDFUEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MFiBuExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.DGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.InfoPanel = New System.Windows.Forms.Panel()
        Me.Info1 = New System.Windows.Forms.Label()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        CType(Me.DGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ZAM_Menu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.InfoPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ZAM_Menu
        '
        Me.ZAM_Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.AuswahlAuswertungenToolStripMenuItem, Me.FunktionenToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.ZAM_Menu.Location = New System.Drawing.Point(0, 0)
        Me.ZAM_Menu.Name = "ZAM_Menu"
        Me.ZAM_Menu.Size = New System.Drawing.Size(1000, 24)
        Me.ZAM_Menu.TabIndex = 0
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToolStripMenuItem, Me.DruckenToolStripMenuItem, Me.GrafikToolStripMenuItem, Me.MenüAnausToolStripMenuItem, Me.MKonfigurationToolStripMenuItem, Me.BeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Text = "Datei"
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Text = "Export"
        Me.DruckenToolStripMenuItem.Name = "DruckenToolStripMenuItem"
        Me.DruckenToolStripMenuItem.Text = "Drucken"
        Me.GrafikToolStripMenuItem.Name = "GrafikToolStripMenuItem"
        Me.GrafikToolStripMenuItem.Text = "Grafik"
        Me.MenüAnausToolStripMenuItem.Name = "MenüAnausToolStripMenuItem"
        Me.MenüAnausToolStripMenuItem.Text = "Menü an/aus"
        Me.MKonfigurationToolStripMenuItem.Name = "MKonfigurationToolStripMenuItem"
        Me.MKonfigurationToolStripMenuItem.Text = "Konfiguration"
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Text = "Beenden"
        '
        'AuswahlAuswertungenToolStripMenuItem
        '
        Me.AuswahlAuswertungenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BeständeToolStripMenuItem, Me.BuchungenToolStripMenuItem, Me.KassenbuchToolStripMenuItem, Me.WareneingangAusgangToolStripMenuItem, Me.BestandsdatenToolStripMenuItem, Me.BestellungenToolStripMenuItem})
        Me.AuswahlAuswertungenToolStripMenuItem.Name = "AuswahlAuswertungenToolStripMenuItem"
        Me.AuswahlAuswertungenToolStripMenuItem.Text = "Auswertungen"
        Me.BeständeToolStripMenuItem.Name = "BeständeToolStripMenuItem"
        Me.BeständeToolStripMenuItem.Text = "Bestände"
        Me.BuchungenToolStripMenuItem.Name = "BuchungenToolStripMenuItem"
        Me.BuchungenToolStripMenuItem.Text = "Buchungen"
        Me.KassenbuchToolStripMenuItem.Name = "KassenbuchToolStripMenuItem"
        Me.KassenbuchToolStripMenuItem.Text = "Kassenbuch"
        Me.WareneingangAusgangToolStripMenuItem.Name = "WareneingangAusgangToolStripMenuItem"
        Me.WareneingangAusgangToolStripMenuItem.Text = "Wareneingang/-ausgang"
        Me.BestandsdatenToolStripMenuItem.Name = "BestandsdatenToolStripMenuItem"
        Me.BestandsdatenToolStripMenuItem.Text = "Bestandsdaten"
        Me.BestellungenToolStripMenuItem.Name = "BestellungenToolStripMenuItem"
        Me.BestellungenToolStripMenuItem.Text = "Bestellungen"
        '
        'FunktionenToolStripMenuItem
        '
        Me.FunktionenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MDFUEToolStripMenuItem, Me.MFiBuExportToolStripMenuItem})
        Me.FunktionenToolStripMenuItem.Name = "FunktionenToolStripMenuItem"
        Me.FunktionenToolStripMenuItem.Text = "Funktionen"
        Me.MDFUEToolStripMenuItem.Name = "MDFUEToolStripMenuItem"
        Me.MDFUEToolStripMenuItem.Text = "DFÜ"
        Me.MFiBuExportToolStripMenuItem.Name = "MFiBuExportToolStripMenuItem"
        Me.MFiBuExportToolStripMenuItem.Text = "FiBu-Export"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "?"
        '
        'DGrid1
        '
        Me.DGrid1.AllowUpdate = False
        Me.DGrid1.AlternatingRows = True
        Me.DGrid1.ContextMenu = Me.ContextMenu1
        Me.DGrid1.FilterBar = True
        Me.DGrid1.Location = New System.Drawing.Point(0, 24)
        Me.DGrid1.Name = "DGrid1"
        Me.DGrid1.Size = New System.Drawing.Size(749, 550)
        Me.DGrid1.TabIndex = 1
        Me.DGrid1.Text = "DGrid1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.ComboBox2)
        Me.Panel1.Controls.Add(Me.ComboBox3)
        Me.Panel1.Controls.Add(Me.ComboBox8)
        Me.Panel1.Controls.Add(Me.ComboBox9)
        Me.Panel1.Controls.Add(Me.ComboBox10)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.ComboBox4)
        Me.Panel1.Controls.Add(Me.ComboBox11)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.ComboBox7)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.ComboBox5)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.TextBox15)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.TextBox6)
        Me.Panel1.Controls.Add(Me.TextBox5)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.TextBox9)
        Me.Panel1.Controls.Add(Me.TextBox8)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.TextBox12)
        Me.Panel1.Controls.Add(Me.TextBox11)
        Me.Panel1.Controls.Add(Me.ComboBox6)
        Me.Panel1.Controls.Add(Me.Button9)
        Me.Panel1.Controls.Add(Me.Button8)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.ComboBox12)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Button17)
        Me.Panel1.Controls.Add(Me.Button18)
        Me.Panel1.Controls.Add(Me.Button19)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Button22)
        Me.Panel1.Controls.Add(Me.Button23)
        Me.Panel1.Controls.Add(Me.Button15)
        Me.Panel1.Controls.Add(Me.Button21)
        Me.Panel1.Controls.Add(Me.CheckBox2)
        Me.Panel1.Controls.Add(Me.Button14)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Location = New System.Drawing.Point(754, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(246, 560)
        Me.Panel1.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Location = New System.Drawing.Point(754, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(246, 560)
        Me.Panel3.TabIndex = 3
        '
        'InfoPanel
        '
        Me.InfoPanel.Controls.Add(Me.Info1)
        Me.InfoPanel.Location = New System.Drawing.Point(0, 0)
        Me.InfoPanel.Name = "InfoPanel"
        Me.InfoPanel.Size = New System.Drawing.Size(1000, 600)
        Me.InfoPanel.TabIndex = 4
        Me.InfoPanel.Visible = False
        '
        'Info1
        '
        Me.Info1.Location = New System.Drawing.Point(20, 20)
        Me.Info1.Name = "Info1"
        Me.Info1.Size = New System.Drawing.Size(400, 20)
        Me.Info1.TabIndex = 0
        Me.Info1.Text = "00 %"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 578)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(1000, 22)
        Me.StatusBar1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Gruppierung"
        '
        'ComboBox1, 2, 3, 8, 9, 10: Gruppierungsebenen 1 bis 6
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(5, 23)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox1.TabIndex = 1
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(123, 23)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox2.TabIndex = 2
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Location = New System.Drawing.Point(5, 49)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox3.TabIndex = 3
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.Location = New System.Drawing.Point(123, 49)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox8.TabIndex = 4
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.Location = New System.Drawing.Point(5, 77)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox9.TabIndex = 5
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.Location = New System.Drawing.Point(123, 77)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox10.TabIndex = 6
        '
        'Label2, ComboBox4 (Aufteilung), ComboBox11 (Wert der Aufteilung)
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 101)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Aufteilung"
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Location = New System.Drawing.Point(5, 121)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox4.TabIndex = 7
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.Location = New System.Drawing.Point(123, 121)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(115, 21)
        Me.ComboBox11.TabIndex = 8
        '
        'Label10, ComboBox7 (Auswahl der Verkaufswege)
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 149)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Auswahl"
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.Location = New System.Drawing.Point(5, 165)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(233, 21)
        Me.ComboBox7.TabIndex = 9
        '
        'Label3, ComboBox5, CheckBox1, TextBox15 (Selektion)
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 193)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Selektion"
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.Location = New System.Drawing.Point(5, 209)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(111, 21)
        Me.ComboBox5.TabIndex = 10
        Me.CheckBox1.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox1.Location = New System.Drawing.Point(117, 209)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(25, 21)
        Me.CheckBox1.TabIndex = 11
        Me.CheckBox1.Text = "="
        Me.CheckBox1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TextBox15.Location = New System.Drawing.Point(143, 209)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(95, 20)
        Me.TextBox15.TabIndex = 12
        '
        'Label9, TextBox6 (von), TextBox5 (bis): Datum
        '
        Me.Label9.Location = New System.Drawing.Point(4, 241)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 14)
        Me.Label9.Text = "Datum"
        Me.TextBox6.Location = New System.Drawing.Point(49, 237)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(89, 20)
        Me.TextBox6.TabIndex = 13
        Me.TextBox5.Location = New System.Drawing.Point(143, 237)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(95, 20)
        Me.TextBox5.TabIndex = 14
        '
        'Label8, TextBox9 (von), TextBox8 (bis): Filiale
        '
        Me.Label8.Location = New System.Drawing.Point(4, 264)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 14)
        Me.Label8.Text = "Filiale"
        Me.TextBox9.Location = New System.Drawing.Point(49, 260)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(89, 20)
        Me.TextBox9.TabIndex = 15
        Me.TextBox8.Location = New System.Drawing.Point(143, 260)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(95, 20)
        Me.TextBox8.TabIndex = 16
        '
        'Label7, TextBox12 (von), TextBox11 (bis): Kasse
        '
        Me.Label7.Location = New System.Drawing.Point(4, 287)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 14)
        Me.Label7.Text = "Kasse"
        Me.TextBox12.Location = New System.Drawing.Point(49, 283)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(89, 20)
        Me.TextBox12.TabIndex = 17
        Me.TextBox11.Location = New System.Drawing.Point(143, 283)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(95, 20)
        Me.TextBox11.TabIndex = 18
        '
        'ComboBox6, Button9 (Laden), Button8 (Speichern): Konfigurationen
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.Location = New System.Drawing.Point(5, 315)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(163, 21)
        Me.ComboBox6.TabIndex = 19
        Me.Button9.Location = New System.Drawing.Point(172, 313)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(66, 25)
        Me.Button9.TabIndex = 20
        Me.Button9.Text = "&Laden"
        Me.Button8.Location = New System.Drawing.Point(172, 340)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(66, 25)
        Me.Button8.TabIndex = 21
        Me.Button8.Text = "&Speichern"
        '
        'Label17, ComboBox12, Label16, Button17 (Laden), Button18 (Sichern), Button19 (Leeren): Gruppe
        '
        Me.Label17.Location = New System.Drawing.Point(4, 373)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(44, 14)
        Me.Label17.Text = "Gruppe"
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox12.Location = New System.Drawing.Point(49, 369)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(36, 21)
        Me.ComboBox12.TabIndex = 22
        Me.Label16.Location = New System.Drawing.Point(87, 373)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(8, 14)
        Me.Label16.Text = ":"
        Me.Button17.Location = New System.Drawing.Point(95, 367)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(47, 25)
        Me.Button17.TabIndex = 23
        Me.Button17.Text = "Laden"
        Me.Button18.Location = New System.Drawing.Point(143, 367)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(47, 25)
        Me.Button18.TabIndex = 24
        Me.Button18.Text = "Sichern"
        Me.Button19.Location = New System.Drawing.Point(191, 367)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(47, 25)
        Me.Button19.TabIndex = 25
        Me.Button19.Text = "Leeren"
        '
        'Button1 (Auswertung), Button22 (Grafikdruck), Button23 (Top 50): eine Zeile
        '
        Me.Button1.Location = New System.Drawing.Point(5, 398)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(77, 37)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "&Auswertung"
        Me.Button22.Location = New System.Drawing.Point(83, 398)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(77, 37)
        Me.Button22.TabIndex = 27
        Me.Button22.Text = "Grafikdruck"
        Me.Button23.Location = New System.Drawing.Point(161, 398)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(77, 37)
        Me.Button23.TabIndex = 28
        Me.Button23.Text = "Top 50"
        '
        'Button15, Button21, CheckBox2: Besucherstatistik
        '
        Me.Button15.Location = New System.Drawing.Point(5, 439)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(233, 25)
        Me.Button15.TabIndex = 29
        Me.Button15.Text = "Besucherstatistik drucken"
        Me.Button21.Location = New System.Drawing.Point(5, 467)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(233, 25)
        Me.Button21.TabIndex = 30
        Me.Button21.Text = "Layout Besucherstatistik"
        Me.CheckBox2.Location = New System.Drawing.Point(5, 495)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(233, 20)
        Me.CheckBox2.TabIndex = 31
        Me.CheckBox2.Text = "bearbeitete Verkaufsdaten"
        '
        'Button14 (Löschen), Button3
        '
        Me.Button14.Location = New System.Drawing.Point(5, 518)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(115, 25)
        Me.Button14.TabIndex = 32
        Me.Button14.Text = "Löschen"
        Me.Button3.Location = New System.Drawing.Point(123, 518)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(115, 25)
        Me.Button3.TabIndex = 33
        Me.Button3.Text = "Datenbank"
        '
        'Timer3
        '
        Me.Timer3.Interval = 60000
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.InfoPanel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.DGrid1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ZAM_Menu)
        Me.MainMenuStrip = Me.ZAM_Menu
        Me.Name = "Form1"
        Me.Text = "POS.expert"
        CType(Me.DGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ZAM_Menu.ResumeLayout(False)
        Me.ZAM_Menu.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.InfoPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
