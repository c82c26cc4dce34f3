<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DI5_DBConnectOnline
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RtlPanel1 = New RTLPanel
        Me.lstOnlineDB = New System.Windows.Forms.ListView
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.UserIDPasswordPanel = New RTLPanel
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.picNew = New System.Windows.Forms.PictureBox
        Me.cmbOnlineDB = New System.Windows.Forms.ComboBox
        Me.RtlPanel1.SuspendLayout()
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UserIDPasswordPanel.SuspendLayout()
        CType(Me.picNew, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RtlPanel1
        '
        Me.RtlPanel1.Controls.Add(Me.lstOnlineDB)
        Me.RtlPanel1.Controls.Add(Me.picDelete)
        Me.RtlPanel1.Controls.Add(Me.UserIDPasswordPanel)
        Me.RtlPanel1.Controls.Add(Me.picNew)
        Me.RtlPanel1.Controls.Add(Me.cmbOnlineDB)
        Me.RtlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel1.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel1.Name = "RtlPanel1"
        Me.RtlPanel1.Size = New System.Drawing.Size(390, 303)
        Me.RtlPanel1.TabIndex = 0
        '
        'lstOnlineDB
        '
        Me.lstOnlineDB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstOnlineDB.HideSelection = False
        Me.lstOnlineDB.Location = New System.Drawing.Point(14, 42)
        Me.lstOnlineDB.Name = "lstOnlineDB"
        Me.lstOnlineDB.Size = New System.Drawing.Size(360, 166)
        Me.lstOnlineDB.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstOnlineDB.TabIndex = 33
        Me.lstOnlineDB.UseCompatibleStateImageBehavior = False
        Me.lstOnlineDB.View = System.Windows.Forms.View.List
        '
        'picDelete
        '
        Me.picDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picDelete.BackColor = System.Drawing.Color.White
        Me.picDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picDelete.Image = Global.DI5_DBConnectOnline.My.Resources.Resources.Delete_connection
        Me.picDelete.Location = New System.Drawing.Point(354, 10)
        Me.picDelete.Name = "picDelete"
        Me.picDelete.Size = New System.Drawing.Size(20, 21)
        Me.picDelete.TabIndex = 32
        Me.picDelete.TabStop = False
        '
        'UserIDPasswordPanel
        '
        Me.UserIDPasswordPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserIDPasswordPanel.Controls.Add(Me.lblPassword)
        Me.UserIDPasswordPanel.Controls.Add(Me.lblUserName)
        Me.UserIDPasswordPanel.Controls.Add(Me.txtPassword)
        Me.UserIDPasswordPanel.Controls.Add(Me.txtUserName)
        Me.UserIDPasswordPanel.Location = New System.Drawing.Point(14, 214)
        Me.UserIDPasswordPanel.Name = "UserIDPasswordPanel"
        Me.UserIDPasswordPanel.Size = New System.Drawing.Size(360, 84)
        Me.UserIDPasswordPanel.TabIndex = 30
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(1, 43)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(53, 13)
        Me.lblPassword.TabIndex = 21
        Me.lblPassword.Text = "Password"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(1, 2)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(57, 13)
        Me.lblUserName.TabIndex = 20
        Me.lblUserName.Text = "UserName"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(3, 60)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(195, 20)
        Me.txtPassword.TabIndex = 19
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(3, 20)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(195, 20)
        Me.txtUserName.TabIndex = 18
        '
        'picNew
        '
        Me.picNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNew.BackColor = System.Drawing.Color.White
        Me.picNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picNew.Image = Global.DI5_DBConnectOnline.My.Resources.Resources.New_connection
        Me.picNew.Location = New System.Drawing.Point(332, 10)
        Me.picNew.Name = "picNew"
        Me.picNew.Size = New System.Drawing.Size(20, 21)
        Me.picNew.TabIndex = 31
        Me.picNew.TabStop = False
        '
        'cmbOnlineDB
        '
        Me.cmbOnlineDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOnlineDB.BackColor = System.Drawing.Color.White
        Me.cmbOnlineDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOnlineDB.Location = New System.Drawing.Point(14, 10)
        Me.cmbOnlineDB.Name = "cmbOnlineDB"
        Me.cmbOnlineDB.Size = New System.Drawing.Size(315, 21)
        Me.cmbOnlineDB.TabIndex = 26
        '
        'DI5_DBConnectOnline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RtlPanel1)
        Me.Name = "DI5_DBConnectOnline"
        Me.Size = New System.Drawing.Size(390, 303)
        Me.RtlPanel1.ResumeLayout(False)
        CType(Me.picDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UserIDPasswordPanel.ResumeLayout(False)
        Me.UserIDPasswordPanel.PerformLayout()
        CType(Me.picNew, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UserIDPasswordPanel As RTLPanel
    Friend WithEvents RtlPanel1 As RTLPanel
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents cmbOnlineDB As System.Windows.Forms.ComboBox
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents picNew As System.Windows.Forms.PictureBox
    Friend WithEvents lstOnlineDB As System.Windows.Forms.ListView


End Class
