<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkHome = New System.Windows.Forms.CheckBox
        Me.chkNewVer = New System.Windows.Forms.CheckBox
        Me.btnNewVer = New System.Windows.Forms.Button
        Me.cmbWiki = New System.Windows.Forms.ComboBox
        Me.lblWiki = New System.Windows.Forms.Label
        Me.lblTranslate = New System.Windows.Forms.Label
        Me.chkTranslate = New System.Windows.Forms.CheckBox
        Me.lblFrom = New System.Windows.Forms.Label
        Me.cmbFrom = New System.Windows.Forms.ComboBox
        Me.lblTo = New System.Windows.Forms.Label
        Me.cmbTo = New System.Windows.Forms.ComboBox
        Me.lblBabelSupport = New System.Windows.Forms.Label
        Me.imgHelp = New System.Windows.Forms.PictureBox
        CType(Me.imgHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(177, 282)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(269, 282)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(362, 282)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkHome
        '
        Me.chkHome.AutoSize = True
        Me.chkHome.Location = New System.Drawing.Point(13, 5)
        Me.chkHome.Name = "chkHome"
        Me.chkHome.Size = New System.Drawing.Size(295, 17)
        Me.chkHome.TabIndex = 3
        Me.chkHome.Text = "Show ""Search the Web"" button group in the ""Home"" tab"
        Me.chkHome.UseVisualStyleBackColor = True
        Me.chkHome.Visible = False
        '
        'chkNewVer
        '
        Me.chkNewVer.AutoSize = True
        Me.chkNewVer.Location = New System.Drawing.Point(13, 224)
        Me.chkNewVer.Name = "chkNewVer"
        Me.chkNewVer.Size = New System.Drawing.Size(143, 17)
        Me.chkNewVer.TabIndex = 4
        Me.chkNewVer.Text = "Notify about new version"
        Me.chkNewVer.UseVisualStyleBackColor = True
        '
        'btnNewVer
        '
        Me.btnNewVer.Location = New System.Drawing.Point(194, 224)
        Me.btnNewVer.Name = "btnNewVer"
        Me.btnNewVer.Size = New System.Drawing.Size(124, 23)
        Me.btnNewVer.TabIndex = 5
        Me.btnNewVer.Text = "Check new version"
        Me.btnNewVer.UseVisualStyleBackColor = True
        '
        'cmbWiki
        '
        Me.cmbWiki.FormattingEnabled = True
        Me.cmbWiki.Location = New System.Drawing.Point(167, 33)
        Me.cmbWiki.Name = "cmbWiki"
        Me.cmbWiki.Size = New System.Drawing.Size(121, 21)
        Me.cmbWiki.TabIndex = 6
        '
        'lblWiki
        '
        Me.lblWiki.AutoSize = True
        Me.lblWiki.Location = New System.Drawing.Point(13, 36)
        Me.lblWiki.Name = "lblWiki"
        Me.lblWiki.Size = New System.Drawing.Size(141, 13)
        Me.lblWiki.TabIndex = 7
        Me.lblWiki.Text = "Default Wikipedia language:"
        '
        'lblTranslate
        '
        Me.lblTranslate.AutoSize = True
        Me.lblTranslate.Location = New System.Drawing.Point(13, 80)
        Me.lblTranslate.Name = "lblTranslate"
        Me.lblTranslate.Size = New System.Drawing.Size(142, 13)
        Me.lblTranslate.TabIndex = 8
        Me.lblTranslate.Text = "Default translation language:"
        '
        'chkTranslate
        '
        Me.chkTranslate.AutoSize = True
        Me.chkTranslate.Location = New System.Drawing.Point(42, 105)
        Me.chkTranslate.Name = "chkTranslate"
        Me.chkTranslate.Size = New System.Drawing.Size(152, 17)
        Me.chkTranslate.TabIndex = 9
        Me.chkTranslate.Text = "Remember my last choices"
        Me.chkTranslate.UseVisualStyleBackColor = True
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(43, 134)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(90, 13)
        Me.lblFrom.TabIndex = 10
        Me.lblFrom.Text = """From"" language:"
        '
        'cmbFrom
        '
        Me.cmbFrom.FormattingEnabled = True
        Me.cmbFrom.Location = New System.Drawing.Point(137, 129)
        Me.cmbFrom.Name = "cmbFrom"
        Me.cmbFrom.Size = New System.Drawing.Size(121, 21)
        Me.cmbFrom.TabIndex = 11
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(43, 167)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(80, 13)
        Me.lblTo.TabIndex = 12
        Me.lblTo.Text = """To"" language:"
        '
        'cmbTo
        '
        Me.cmbTo.FormattingEnabled = True
        Me.cmbTo.Location = New System.Drawing.Point(137, 164)
        Me.cmbTo.Name = "cmbTo"
        Me.cmbTo.Size = New System.Drawing.Size(121, 21)
        Me.cmbTo.TabIndex = 13
        '
        'lblBabelSupport
        '
        Me.lblBabelSupport.Location = New System.Drawing.Point(282, 129)
        Me.lblBabelSupport.MaximumSize = New System.Drawing.Size(200, 100)
        Me.lblBabelSupport.Name = "lblBabelSupport"
        Me.lblBabelSupport.Size = New System.Drawing.Size(155, 51)
        Me.lblBabelSupport.TabIndex = 14
        Me.lblBabelSupport.Text = "Label"
        '
        'imgHelp
        '
        Me.imgHelp.Image = My.Resources.Resources.help16
        Me.imgHelp.InitialImage = My.Resources.Resources.help16
        Me.imgHelp.Location = New System.Drawing.Point(411, 183)
        Me.imgHelp.Name = "imgHelp"
        Me.imgHelp.Size = New System.Drawing.Size(16, 16)
        Me.imgHelp.TabIndex = 15
        Me.imgHelp.TabStop = False
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(449, 316)
        Me.Controls.Add(Me.imgHelp)
        Me.Controls.Add(Me.lblBabelSupport)
        Me.Controls.Add(Me.cmbTo)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.cmbFrom)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.chkTranslate)
        Me.Controls.Add(Me.lblTranslate)
        Me.Controls.Add(Me.lblWiki)
        Me.Controls.Add(Me.cmbWiki)
        Me.Controls.Add(Me.btnNewVer)
        Me.Controls.Add(Me.chkNewVer)
        Me.Controls.Add(Me.chkHome)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSettings"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "torreVel settings"
        CType(Me.imgHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkHome As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewVer As System.Windows.Forms.CheckBox
    Friend WithEvents btnNewVer As System.Windows.Forms.Button
    Friend WithEvents cmbWiki As System.Windows.Forms.ComboBox
    Friend WithEvents lblWiki As System.Windows.Forms.Label
    Friend WithEvents lblTranslate As System.Windows.Forms.Label
    Friend WithEvents chkTranslate As System.Windows.Forms.CheckBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents cmbFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblBabelSupport As System.Windows.Forms.Label
    Friend WithEvents imgHelp As System.Windows.Forms.PictureBox
End Class
