<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form5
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents C1Chart1 As C1.Win.C1Chart.C1Chart
    Friend WithEvents ImageListAll As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DruckenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSchliessenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MHilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form5))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.C1Chart1 = New C1.Win.C1Chart.C1Chart()
        Me.ImageListAll = New System.Windows.Forms.ImageList(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MSchliessenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MHilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        CType(Me.C1Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button6)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Location = New System.Drawing.Point(535, 490)
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, False)
        Me.Panel1.Size = New System.Drawing.Size(398, 42)
        Me.Panel1.TabIndex = 55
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
        Me.Button6.Text = "&XML-Export"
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
        'C1Chart1
        '
        Me.C1Chart1.Location = New System.Drawing.Point(1, 49)
        Me.C1Chart1.Name = "C1Chart1"
        Me.C1Chart1.PropBag = resources.GetString("C1Chart1.PropBag")
        Me.HelpProvider1.SetShowHelp(Me.C1Chart1, False)
        Me.C1Chart1.Size = New System.Drawing.Size(932, 502)
        Me.C1Chart1.TabIndex = 56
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
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsToolStripMenuItem, Me.MHilfeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(937, 24)
        Me.MenuStrip1.TabIndex = 58
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DruckenToolStripMenuItem, Me.ToolStripMenuItem2, Me.MSchliessenToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(58, 20)
        Me.ToolsToolStripMenuItem.Text = "m_Datei"
        '
        'DruckenToolStripMenuItem
        '
        Me.DruckenToolStripMenuItem.Name = "DruckenToolStripMenuItem"
        Me.DruckenToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.DruckenToolStripMenuItem.Text = "m_Drucken"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(148, 22)
        Me.ToolStripMenuItem2.Text = " "
        '
        'MSchliessenToolStripMenuItem
        '
        Me.MSchliessenToolStripMenuItem.Name = "MSchliessenToolStripMenuItem"
        Me.MSchliessenToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.MSchliessenToolStripMenuItem.Text = "m_Schliessen"
        '
        'MHilfeToolStripMenuItem
        '
        Me.MHilfeToolStripMenuItem.Name = "MHilfeToolStripMenuItem"
        Me.MHilfeToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.MHilfeToolStripMenuItem.Text = "m_Hilfe"
        '
        'Form5
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(937, 546)
        Me.Controls.Add(Me.C1Chart1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form5"
        Me.HelpProvider1.SetShowHelp(Me, False)
        Me.Text = "Grafische Darstellung der aktuellen Auswertung"
        Me.Panel1.ResumeLayout(False)
        CType(Me.C1Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
