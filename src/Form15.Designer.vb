<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form15
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form15))
        Me.ImageListAll = New System.Windows.Forms.ImageList(Me.components)
        Me.KBJ_Grid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.KBJ_Grid3 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.KBJ_Grid2 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MDateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MDruckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MSchliessenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MHilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.KBJ_Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KBJ_Grid3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KBJ_Grid2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'KBJ_Grid1
        '
        resources.ApplyResources(Me.KBJ_Grid1, "KBJ_Grid1")
        Me.KBJ_Grid1.Name = "KBJ_Grid1"
        Me.KBJ_Grid1.Rows.Count = 3
        Me.KBJ_Grid1.Rows.DefaultSize = 21
        Me.KBJ_Grid1.StyleInfo = resources.GetString("KBJ_Grid1.StyleInfo")
        Me.KBJ_Grid1.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'KBJ_Grid3
        '
        Me.KBJ_Grid3.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.MultiColumn
        resources.ApplyResources(Me.KBJ_Grid3, "KBJ_Grid3")
        Me.KBJ_Grid3.EditOptions = C1.Win.C1FlexGrid.EditFlags.None
        Me.KBJ_Grid3.Name = "KBJ_Grid3"
        Me.KBJ_Grid3.Rows.Count = 3
        Me.KBJ_Grid3.Rows.DefaultSize = 21
        Me.KBJ_Grid3.StyleInfo = resources.GetString("KBJ_Grid3.StyleInfo")
        Me.KBJ_Grid3.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'KBJ_Grid2
        '
        resources.ApplyResources(Me.KBJ_Grid2, "KBJ_Grid2")
        Me.KBJ_Grid2.Name = "KBJ_Grid2"
        Me.KBJ_Grid2.Rows.Count = 3
        Me.KBJ_Grid2.Rows.DefaultSize = 21
        Me.KBJ_Grid2.StyleInfo = resources.GetString("KBJ_Grid2.StyleInfo")
        Me.KBJ_Grid2.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MDateiToolStripMenuItem, Me.MHilfeToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'MDateiToolStripMenuItem
        '
        Me.MDateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MDruckenToolStripMenuItem, Me.ToolStripMenuItem2, Me.MSchliessenToolStripMenuItem})
        Me.MDateiToolStripMenuItem.Name = "MDateiToolStripMenuItem"
        resources.ApplyResources(Me.MDateiToolStripMenuItem, "MDateiToolStripMenuItem")
        '
        'MDruckenToolStripMenuItem
        '
        Me.MDruckenToolStripMenuItem.Name = "MDruckenToolStripMenuItem"
        resources.ApplyResources(Me.MDruckenToolStripMenuItem, "MDruckenToolStripMenuItem")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MSchliessenToolStripMenuItem
        '
        Me.MSchliessenToolStripMenuItem.Name = "MSchliessenToolStripMenuItem"
        resources.ApplyResources(Me.MSchliessenToolStripMenuItem, "MSchliessenToolStripMenuItem")
        '
        'MHilfeToolStripMenuItem
        '
        Me.MHilfeToolStripMenuItem.Name = "MHilfeToolStripMenuItem"
        resources.ApplyResources(Me.MHilfeToolStripMenuItem, "MHilfeToolStripMenuItem")
        '
        'Form15
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CausesValidation = False
        Me.Controls.Add(Me.KBJ_Grid2)
        Me.Controls.Add(Me.KBJ_Grid3)
        Me.Controls.Add(Me.KBJ_Grid1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form15"
        CType(Me.KBJ_Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KBJ_Grid3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KBJ_Grid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents KBJ_Grid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents KBJ_Grid3 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ImageListAll As System.Windows.Forms.ImageList
    Friend WithEvents KBJ_Grid2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MDateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSchliessenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MHilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MDruckenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem

End Class
