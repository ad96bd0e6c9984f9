<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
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
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkNotify = New System.Windows.Forms.CheckBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.cmbTagNumber = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.txtFaxNo = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.txtRecipName = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.chkUseCover = New System.Windows.Forms.CheckBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.txtCoverName = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.txtCoverRegarding = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.txtCoverText = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.btnSave)
        Me.groupBox1.Controls.Add(Me.btnClose)
        Me.groupBox1.Controls.Add(Me.txtCoverText)
        Me.groupBox1.Controls.Add(Me.label8)
        Me.groupBox1.Controls.Add(Me.txtCoverRegarding)
        Me.groupBox1.Controls.Add(Me.label7)
        Me.groupBox1.Controls.Add(Me.txtCoverName)
        Me.groupBox1.Controls.Add(Me.label6)
        Me.groupBox1.Controls.Add(Me.chkUseCover)
        Me.groupBox1.Controls.Add(Me.label5)
        Me.groupBox1.Controls.Add(Me.txtRecipName)
        Me.groupBox1.Controls.Add(Me.label4)
        Me.groupBox1.Controls.Add(Me.txtFaxNo)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.cmbTagNumber)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Controls.Add(Me.chkNotify)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Location = New System.Drawing.Point(12, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(388, 528)
        Me.groupBox1.TabIndex = 0
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Fax Settings"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(6, 25)
        Me.label1.Name = "label1"
        Me.label1.TabIndex = 20
        Me.label1.Text = "E-mail Notification"
        '
        'chkNotify
        '
        Me.chkNotify.Location = New System.Drawing.Point(9, 41)
        Me.chkNotify.Name = "chkNotify"
        Me.chkNotify.Size = New System.Drawing.Size(367, 20)
        Me.chkNotify.TabIndex = 1
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(6, 73)
        Me.label2.Name = "label2"
        Me.label2.TabIndex = 21
        Me.label2.Text = "Fax Tag Number"
        '
        'cmbTagNumber
        '
        Me.cmbTagNumber.Location = New System.Drawing.Point(9, 89)
        Me.cmbTagNumber.Name = "cmbTagNumber"
        Me.cmbTagNumber.Size = New System.Drawing.Size(367, 20)
        Me.cmbTagNumber.TabIndex = 2
        Me.cmbTagNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(6, 121)
        Me.label3.Name = "label3"
        Me.label3.TabIndex = 22
        Me.label3.Text = "Fax Number"
        '
        'txtFaxNo
        '
        Me.txtFaxNo.Location = New System.Drawing.Point(9, 137)
        Me.txtFaxNo.Name = "txtFaxNo"
        Me.txtFaxNo.Size = New System.Drawing.Size(367, 20)
        Me.txtFaxNo.TabIndex = 3
        Me.txtFaxNo.MaxLength = 63
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(6, 169)
        Me.label4.Name = "label4"
        Me.label4.TabIndex = 23
        Me.label4.Text = "Recipient Name"
        '
        'txtRecipName
        '
        Me.txtRecipName.Location = New System.Drawing.Point(9, 185)
        Me.txtRecipName.Name = "txtRecipName"
        Me.txtRecipName.Size = New System.Drawing.Size(367, 20)
        Me.txtRecipName.TabIndex = 4
        Me.txtRecipName.MaxLength = 63
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(6, 217)
        Me.label5.Name = "label5"
        Me.label5.TabIndex = 24
        Me.label5.Text = "Cover Page"
        '
        'chkUseCover
        '
        Me.chkUseCover.Location = New System.Drawing.Point(9, 233)
        Me.chkUseCover.Name = "chkUseCover"
        Me.chkUseCover.Size = New System.Drawing.Size(367, 20)
        Me.chkUseCover.TabIndex = 5
        Me.chkUseCover.Text = "Include a cover page"
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(6, 265)
        Me.label6.Name = "label6"
        Me.label6.TabIndex = 25
        Me.label6.Text = "Cover Name"
        '
        'txtCoverName
        '
        Me.txtCoverName.Location = New System.Drawing.Point(9, 281)
        Me.txtCoverName.Name = "txtCoverName"
        Me.txtCoverName.Size = New System.Drawing.Size(367, 20)
        Me.txtCoverName.TabIndex = 6
        Me.txtCoverName.MaxLength = 63
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(6, 313)
        Me.label7.Name = "label7"
        Me.label7.TabIndex = 26
        Me.label7.Text = "Regarding"
        '
        'txtCoverRegarding
        '
        Me.txtCoverRegarding.Location = New System.Drawing.Point(9, 329)
        Me.txtCoverRegarding.Name = "txtCoverRegarding"
        Me.txtCoverRegarding.Size = New System.Drawing.Size(367, 20)
        Me.txtCoverRegarding.TabIndex = 7
        Me.txtCoverRegarding.MaxLength = 63
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(6, 361)
        Me.label8.Name = "label8"
        Me.label8.TabIndex = 27
        Me.label8.Text = "Cover Text"
        '
        'txtCoverText
        '
        Me.txtCoverText.Location = New System.Drawing.Point(9, 377)
        Me.txtCoverText.Name = "txtCoverText"
        Me.txtCoverText.Size = New System.Drawing.Size(367, 96)
        Me.txtCoverText.TabIndex = 8
        Me.txtCoverText.Multiline = True
        Me.txtCoverText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnSave.Location = New System.Drawing.Point(9, 478)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(81, 34)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnClose.Location = New System.Drawing.Point(295, 478)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(81, 34)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'SettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(412, 552)
        Me.Controls.Add(Me.groupBox1)
        Me.Name = "SettingsForm"
        Me.Text = "Settings"
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents groupBox1 As GroupBox
    Private WithEvents chkNotify As CheckBox
    Private WithEvents label1 As Label
    Private WithEvents cmbTagNumber As ComboBox
    Private WithEvents label2 As Label
    Private WithEvents txtFaxNo As TextBox
    Private WithEvents label3 As Label
    Private WithEvents txtRecipName As TextBox
    Private WithEvents label4 As Label
    Private WithEvents chkUseCover As CheckBox
    Private WithEvents label5 As Label
    Private WithEvents txtCoverName As TextBox
    Private WithEvents label6 As Label
    Private WithEvents txtCoverRegarding As TextBox
    Private WithEvents label7 As Label
    Private WithEvents txtCoverText As TextBox
    Private WithEvents label8 As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents btnClose As Button
End Class
