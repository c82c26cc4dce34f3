<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectDBOnline1
    Inherits RTLForm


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
        Me.pnlNewDB = New RTLPanel

        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnTest = New System.Windows.Forms.Button
        Me.txtConnectionName = New System.Windows.Forms.TextBox
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.cmbServerType = New System.Windows.Forms.ComboBox
        Me.lblNew = New System.Windows.Forms.Label
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.txtDBName = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblServerType = New System.Windows.Forms.Label
        Me.lblConnectionName = New System.Windows.Forms.Label
        Me.lblServerName = New System.Windows.Forms.Label
        Me.lblPort = New System.Windows.Forms.Label
        Me.lblDBName = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.pnlNewDB.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlNewDB
        '
        Me.pnlNewDB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.pnlNewDB.Controls.Add(Me.btnCancel)
        Me.pnlNewDB.Controls.Add(Me.btnSave)
        Me.pnlNewDB.Controls.Add(Me.btnTest)
        Me.pnlNewDB.Controls.Add(Me.txtConnectionName)
        Me.pnlNewDB.Controls.Add(Me.txtPort)
        Me.pnlNewDB.Controls.Add(Me.cmbServerType)
        Me.pnlNewDB.Controls.Add(Me.lblNew)
        Me.pnlNewDB.Controls.Add(Me.txtServerName)
        Me.pnlNewDB.Controls.Add(Me.txtDBName)
        Me.pnlNewDB.Controls.Add(Me.txtUserName)
        Me.pnlNewDB.Controls.Add(Me.txtPassword)
        Me.pnlNewDB.Controls.Add(Me.lblServerType)
        Me.pnlNewDB.Controls.Add(Me.lblConnectionName)
        Me.pnlNewDB.Controls.Add(Me.lblServerName)
        Me.pnlNewDB.Controls.Add(Me.lblPort)
        Me.pnlNewDB.Controls.Add(Me.lblDBName)
        Me.pnlNewDB.Controls.Add(Me.lblUserName)
        Me.pnlNewDB.Controls.Add(Me.lblPassword)
        Me.pnlNewDB.Location = New System.Drawing.Point(3, 3)
        Me.pnlNewDB.Name = "pnlNewDB"
        Me.pnlNewDB.Size = New System.Drawing.Size(417, 328)
        Me.pnlNewDB.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(335, 294)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 21)
        Me.btnCancel.TabIndex = 53
        Me.btnCancel.Text = "Cancel"

        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(257, 294)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(73, 21)
        Me.btnSave.TabIndex = 52
        Me.btnSave.Text = "Save"

        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTest.Location = New System.Drawing.Point(180, 294)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(73, 21)
        Me.btnTest.TabIndex = 51
        Me.btnTest.Text = "Test"

        '
        'txtConnectionName
        '
        Me.txtConnectionName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.txtConnectionName.Location = New System.Drawing.Point(8, 87)
        Me.txtConnectionName.Name = "txtConnectionName"
        Me.txtConnectionName.Size = New System.Drawing.Size(401, 20)
        Me.txtConnectionName.TabIndex = 34
        '
        'txtPort
        '
        Me.txtPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.txtPort.Location = New System.Drawing.Point(290, 127)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(118, 20)
        Me.txtPort.TabIndex = 36
        Me.txtPort.Visible = False
        '
        'cmbServerType
        '
        Me.cmbServerType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.cmbServerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServerType.Location = New System.Drawing.Point(8, 43)
        Me.cmbServerType.Name = "cmbServerType"
        Me.cmbServerType.Size = New System.Drawing.Size(401, 21)
        Me.cmbServerType.TabIndex = 33
        '
        'lblNew
        '
        Me.lblNew.AutoSize = True
        Me.lblNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNew.Location = New System.Drawing.Point(9, 10)
        Me.lblNew.Name = "lblNew"
        Me.lblNew.Size = New System.Drawing.Size(32, 13)
        Me.lblNew.TabIndex = 44
        Me.lblNew.Text = "New"
        '
        'txtServerName
        '
        Me.txtServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.txtServerName.Location = New System.Drawing.Point(8, 127)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(272, 20)
        Me.txtServerName.TabIndex = 35
        '
        'txtDBName
        '
        Me.txtDBName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.txtDBName.Location = New System.Drawing.Point(8, 170)
        Me.txtDBName.Name = "txtDBName"
        Me.txtDBName.Size = New System.Drawing.Size(401, 20)
        Me.txtDBName.TabIndex = 38
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.txtUserName.Location = New System.Drawing.Point(8, 212)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(401, 20)
        Me.txtUserName.TabIndex = 40
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.txtPassword.Location = New System.Drawing.Point(8, 254)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(401, 20)
        Me.txtPassword.TabIndex = 42
        '
        'lblServerType
        '
        Me.lblServerType.AutoSize = True
        Me.lblServerType.Location = New System.Drawing.Point(8, 27)
        Me.lblServerType.Name = "lblServerType"
        Me.lblServerType.Size = New System.Drawing.Size(65, 13)
        Me.lblServerType.TabIndex = 45
        Me.lblServerType.Text = "Server Type"
        '
        'lblConnectionName
        '
        Me.lblConnectionName.AutoSize = True
        Me.lblConnectionName.Location = New System.Drawing.Point(8, 71)
        Me.lblConnectionName.Name = "lblConnectionName"
        Me.lblConnectionName.Size = New System.Drawing.Size(102, 13)
        Me.lblConnectionName.TabIndex = 47
        Me.lblConnectionName.Text = "# Connection Name"
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Location = New System.Drawing.Point(8, 112)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(69, 13)
        Me.lblServerName.TabIndex = 37
        Me.lblServerName.Text = "Server Name"
        '
        'lblPort
        '
        Me.lblPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(288, 112)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(36, 13)
        Me.lblPort.TabIndex = 46
        Me.lblPort.Text = "# Port"
        Me.lblPort.Visible = False
        '
        'lblDBName
        '
        Me.lblDBName.AutoSize = True
        Me.lblDBName.Location = New System.Drawing.Point(8, 154)
        Me.lblDBName.Name = "lblDBName"
        Me.lblDBName.Size = New System.Drawing.Size(84, 13)
        Me.lblDBName.TabIndex = 39
        Me.lblDBName.Text = "Database Name"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(8, 196)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(60, 13)
        Me.lblUserName.TabIndex = 41
        Me.lblUserName.Text = "User Name"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(8, 238)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(53, 13)
        Me.lblPassword.TabIndex = 43
        Me.lblPassword.Text = "Password"
        '
        'SelectDBOnline1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(422, 334)
        Me.Controls.Add(Me.pnlNewDB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "SelectDBOnline1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "SelectDBOnline"
        Me.pnlNewDB.ResumeLayout(False)
        Me.pnlNewDB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlNewDB As RTLPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents txtConnectionName As System.Windows.Forms.TextBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents cmbServerType As System.Windows.Forms.ComboBox
    Friend WithEvents lblNew As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents txtDBName As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblServerType As System.Windows.Forms.Label
    Friend WithEvents lblConnectionName As System.Windows.Forms.Label
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents lblDBName As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
End Class
