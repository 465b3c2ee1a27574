<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmError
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmError))
        Me.btnVisit = New System.Windows.Forms.Button()
        Me.lblErro = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnVisit
        '
        Me.btnVisit.Location = New System.Drawing.Point(29, 105)
        Me.btnVisit.Name = "btnVisit"
        Me.btnVisit.Size = New System.Drawing.Size(137, 30)
        Me.btnVisit.TabIndex = 0
        Me.btnVisit.Text = "Visit torreVel.example"
        Me.btnVisit.UseVisualStyleBackColor = True
        '
        'lblErro
        '
        Me.lblErro.AutoSize = True
        Me.lblErro.Location = New System.Drawing.Point(50, 48)
        Me.lblErro.Name = "lblErro"
        Me.lblErro.Size = New System.Drawing.Size(96, 13)
        Me.lblErro.TabIndex = 1
        Me.lblErro.Text = "Error in connection"
        '
        'frmError
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(195, 148)
        Me.Controls.Add(Me.lblErro)
        Me.Controls.Add(Me.btnVisit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmError"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "torreVel"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnVisit As System.Windows.Forms.Button
    Friend WithEvents lblErro As System.Windows.Forms.Label
End Class
