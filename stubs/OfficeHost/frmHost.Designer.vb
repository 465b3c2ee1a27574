<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHost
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
        Me.txtDocument = New System.Windows.Forms.TextBox()
        Me.pnlRibbon = New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        '
        'txtDocument
        '
        Me.txtDocument.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDocument.HideSelection = False
        Me.txtDocument.Multiline = True
        Me.txtDocument.Name = "txtDocument"
        Me.txtDocument.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDocument.TabIndex = 1
        '
        'pnlRibbon
        '
        Me.pnlRibbon.AutoSize = True
        Me.pnlRibbon.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRibbon.Name = "pnlRibbon"
        Me.pnlRibbon.TabIndex = 0
        '
        'frmHost
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 500)
        Me.Controls.Add(Me.txtDocument)
        Me.Controls.Add(Me.pnlRibbon)
        Me.Name = "frmHost"
        Me.Text = "Office host"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDocument As System.Windows.Forms.TextBox
    Friend WithEvents pnlRibbon As System.Windows.Forms.FlowLayoutPanel
End Class
