<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintKeyForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintKeyForm))
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.AuthKey = New System.Windows.Forms.Button()
        Me.GenKey = New System.Windows.Forms.Button()
        Me.txtAPIKey = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.txtPassword2 = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.txtLogin = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.btnQuit)
        Me.groupBox1.Controls.Add(Me.AuthKey)
        Me.groupBox1.Controls.Add(Me.GenKey)
        Me.groupBox1.Controls.Add(Me.txtAPIKey)
        Me.groupBox1.Controls.Add(Me.label6)
        Me.groupBox1.Controls.Add(Me.txtPassword2)
        Me.groupBox1.Controls.Add(Me.label4)
        Me.groupBox1.Controls.Add(Me.txtPassword)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.txtCompany)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Controls.Add(Me.txtLogin)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Location = New System.Drawing.Point(12, 159)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(413, 358)
        Me.groupBox1.TabIndex = 4
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Generate API Key"
        '
        'btnQuit
        '
        Me.btnQuit.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnQuit.Location = New System.Drawing.Point(295, 287)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(81, 34)
        Me.btnQuit.TabIndex = 8
        Me.btnQuit.Text = "Quit"
        Me.btnQuit.UseVisualStyleBackColor = False
        '
        'AuthKey
        '
        Me.AuthKey.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.AuthKey.Location = New System.Drawing.Point(153, 287)
        Me.AuthKey.Name = "AuthKey"
        Me.AuthKey.Size = New System.Drawing.Size(81, 34)
        Me.AuthKey.TabIndex = 7
        Me.AuthKey.Text = "Validate Key"
        Me.AuthKey.UseVisualStyleBackColor = False
        '
        'GenKey
        '
        Me.GenKey.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.GenKey.Location = New System.Drawing.Point(9, 287)
        Me.GenKey.Name = "GenKey"
        Me.GenKey.Size = New System.Drawing.Size(81, 34)
        Me.GenKey.TabIndex = 6
        Me.GenKey.Text = "Generate Key"
        Me.GenKey.UseVisualStyleBackColor = False
        '
        'txtAPIKey
        '
        Me.txtAPIKey.Location = New System.Drawing.Point(9, 239)
        Me.txtAPIKey.MaxLength = 249
        Me.txtAPIKey.Name = "txtAPIKey"
        Me.txtAPIKey.Size = New System.Drawing.Size(367, 20)
        Me.txtAPIKey.TabIndex = 5
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(6, 223)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(82, 13)
        Me.label6.TabIndex = 10
        Me.label6.Text = "Current API Key"
        '
        'txtPassword2
        '
        Me.txtPassword2.Location = New System.Drawing.Point(9, 191)
        Me.txtPassword2.MaxLength = 63
        Me.txtPassword2.Name = "txtPassword2"
        Me.txtPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword2.Size = New System.Drawing.Size(367, 20)
        Me.txtPassword2.TabIndex = 4
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(6, 175)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(97, 13)
        Me.label4.TabIndex = 6
        Me.label4.Text = "Re-enter Password"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(9, 139)
        Me.txtPassword.MaxLength = 63
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(367, 20)
        Me.txtPassword.TabIndex = 3
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(6, 123)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(53, 13)
        Me.label3.TabIndex = 4
        Me.label3.Text = "Password"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(9, 89)
        Me.txtCompany.MaxLength = 63
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(367, 20)
        Me.txtCompany.TabIndex = 2
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(6, 73)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(136, 13)
        Me.label2.TabIndex = 2
        Me.label2.Text = "SELNORA Company Number"
        '
        'txtLogin
        '
        Me.txtLogin.Location = New System.Drawing.Point(9, 41)
        Me.txtLogin.MaxLength = 63
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.Size = New System.Drawing.Size(367, 20)
        Me.txtLogin.TabIndex = 1
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(6, 25)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(100, 13)
        Me.label1.TabIndex = 0
        Me.label1.Text = "SELNORA Username"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(272, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "The SELNORA Printer authenticates by using an API Key."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 44)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(354, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Use this form to authenticate with your username, company and password"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(137, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "to generate a new API Key."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(18, 100)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(312, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "You can also validate an existing key if one is present by clicking"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 123)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(155, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "the 'Validate Key' button below."
        '
        'PrintKeyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(439, 540)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.groupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PrintKeyForm"
        Me.Text = "API Key"
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents groupBox1 As GroupBox
    Private WithEvents txtAPIKey As TextBox
    Private WithEvents label6 As Label
    Private WithEvents txtPassword2 As TextBox
    Private WithEvents label4 As Label
    Private WithEvents txtPassword As TextBox
    Private WithEvents label3 As Label
    Private WithEvents txtCompany As TextBox
    Private WithEvents label2 As Label
    Private WithEvents txtLogin As TextBox
    Private WithEvents label1 As Label
    Friend WithEvents btnQuit As Button
    Friend WithEvents AuthKey As Button
    Friend WithEvents GenKey As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
End Class
