<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContainerfuerGlobaleControls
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
        Me.components = New System.ComponentModel.Container()
        Me.ListLabel1 = New combit.ListLabel16.ListLabel(Me.components)
        '
        'ListLabel1
        '
        Me.ListLabel1.Language = combit.ListLabel16.LlLanguage.German
        Me.ListLabel1.LicensingInfo = "<LICENSING_INFO>"
        Me.ListLabel1.MaxRTFVersion = 65280
        Me.ListLabel1.NoParameterCheck = True
        Me.ListLabel1.PreviewControl = Nothing
        Me.ListLabel1.Unit = combit.ListLabel16.LlUnits.Millimeter_1_100
        '
        'ContainerfuerGlobaleControls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Name = "ContainerfuerGlobaleControls"
        Me.Text = "ContainerfuerGlobaleControls"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListLabel1 As combit.ListLabel16.ListLabel
End Class
