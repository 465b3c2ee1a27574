<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewVer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewVer))
        Me.lblNewVer = New System.Windows.Forms.Label()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblNewVer
        '
        Me.lblNewVer.Location = New System.Drawing.Point(26, 41)
        Me.lblNewVer.Name = "lblNewVer"
        Me.lblNewVer.Size = New System.Drawing.Size(150, 13)
        Me.lblNewVer.TabIndex = 0
        Me.lblNewVer.Text = "New version available"
        Me.lblNewVer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(29, 105)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(137, 30)
        Me.btnDownload.TabIndex = 1
        Me.btnDownload.Text = "Download new version"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'frmNewVer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(195, 148)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.lblNewVer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewVer"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "torreVel"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNewVer As System.Windows.Forms.Label
    Friend WithEvents btnDownload As System.Windows.Forms.Button
End Class
