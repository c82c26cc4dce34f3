' Lets the user pick a saved online connection from a combo box and then one of that connection's
' databases from a list view, and reports each choice to the host through events. Setting
' ApplicationPath binds the combo from Utility's connection-string table. A change of combo
' selection then loads the databases for that connection's ID through FillList. Most properties
' write shared settings into Utility, such as paths, preference file names and language data, so
' other code reading Utility sees them too. The DoNotPopulateList flag keeps rebinding done by the
' code itself from raising selection events or loading databases.
Imports System.Xml
Public Class DI5_DBConnectOnline
#Region " Member Variables "
    ''' <summary>
    ''' Set while the combo is rebound, so the SelectedIndexChanged fired by the new DataSource
    ''' neither notifies the host nor loads databases; BindOnlineCombo clears it again.
    ''' </summary>
    Private DoNotPopulateList As Boolean = False

#End Region
#Region "Private Constants "
    ''' <summary>
    ''' Written into Utility.SYS_FILENAME only when IsDA_Module is set to True.
    ''' </summary>
    Private Const DA_prefFile As String = "Da.xml"
    ''' <summary>
    ''' A key looked up in the loaded language file, not the message text itself.
    ''' </summary>
    Private Const ConfirmToDelete As String = "MSG_2"
    Private Const DX_prefFile As String = "DX_pref.xml"
#End Region
#Region "Events "
#Region "EventDelegates "
    ''' <summary>
    ''' Both list events pass the database name, the combo's selected value as text (the connection
    ''' ID) and the item's Tag, which holds the database prefix followed by an underscore.
    ''' </summary>
    Public Event lstOnlineDBDblClk(ByVal sText As String, ByVal sServerValue As String, ByVal sTag As String)
    Public Event ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String)
    ''' <summary>
    ''' Raised from both Leave and LostFocus, and only while the credentials panel is visible.
    ''' </summary>
    Public Event UserNamePwdInfo(ByVal UserName As String, ByVal Pwd As String)
    Public Event EnterKeyPressed()
    Public Event CmbOnline_SelectedIndexChanged(ByVal CmbOnlineSelectedValue As String)
#End Region
#End Region
#Region "Private Variables"
    Private _CmbOnlineText As String
    Private _lstOnlineText As String
    Private _IsDxSQl_Module As Boolean = False
    ''' <summary>
    ''' Holds the view from the most recent FillList. It stays Nothing until a connection has been
    ''' loaded.
    ''' </summary>
    Private _AvailabledDatabasesDataView As DataView
    Private _controlVisible As Boolean = True

#End Region
#Region "Customization Methods"
    ''' <summary>
    ''' Reads the language file and labels the controls and tooltips from it. A PAGEDIRECTION of
    ''' "rtl" in any letter case mirrors the layout and sets the global Utility.RTL flag. Nothing
    ''' here switches back to left-to-right. Errors are passed to DIException.throwException.
    ''' </summary>
    Private Sub ApplyLanguageSettings(ByVal fileNameWPath As String)
        Dim _localeToolTip As New ToolTip
        Try
            Dim fileData As XmlDocument = Utility.GetLanguageFile(fileNameWPath)
            If Utility.GetLanguageString(fileData, "PAGEDIRECTION").ToLower = "rtl" Then
                Utility.RTL = True
                Me.cmbOnlineDB.RightToLeft = RightToLeft.Yes
                Me.lstOnlineDB.RightToLeft = RightToLeft.Yes
                Me.lblPassword.RightToLeft = RightToLeft.Yes
                Me.lblUserName.RightToLeft = RightToLeft.Yes
                Me.txtUserName.RightToLeft = RightToLeft.Yes
                Me.txtPassword.RightToLeft = RightToLeft.Yes
                Me.RtlPanel1.Mirrored = True
                Me.UserIDPasswordPanel.Mirrored = True
            End If
            _localeToolTip.SetToolTip(picDelete, Utility.GetLanguageString(fileData, "DELETE"))
            _localeToolTip.SetToolTip(picNew, Utility.GetLanguageString(fileData, "NEW"))
            Me.Text = Utility.GetLanguageString(fileData, "ONLINE")

            lblUserName.Text = Utility.GetLanguageString(fileData, "USERNAME")
            lblPassword.Text = Utility.GetLanguageString(fileData, "PASSWORD")

        Catch ex As Exception
            DIException.throwException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing unless the combo has items and a selection. Otherwise it clears the list and
    ''' rebuilds it from the view for the given ID. A row with prefix "AB" gets the tag "AB_". On
    ''' failure the combo index is reset to -1. That raises SelectedIndexChanged again, which
    ''' converts the missing value to 0 and calls FillList, and FillList returns at once because
    ''' nothing is selected.
    ''' </summary>
    Private Sub FillList(ByVal ID As Integer)
        Dim sDBName As String = String.Empty
        Dim AvlDBDataView As DataView
        Dim StrDBPrefix As String = String.Empty
        Try
            If cmbOnlineDB.Items.Count <> 0 AndAlso cmbOnlineDB.SelectedIndex <> -1 Then
                lstOnlineDB.Items.Clear()
                AvlDBDataView = Utility.GetDBNamesDataView(ID)
                _AvailabledDatabasesDataView = AvlDBDataView
                For Each _row As DataRowView In AvlDBDataView
                    sDBName = _row("AvlDB_Name").ToString()
                    StrDBPrefix = _row("AvlDB_Prefix").ToString() + "_"
                    InsertIntoListView(sDBName, StrDBPrefix)
                Next

            End If
        Catch ex As Exception
            cmbOnlineDB.SelectedIndex = -1
            DIException.throwException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A name already in the list is not added again. Two rows with the same name but different
    ''' prefixes therefore keep only the first prefix.
    ''' </summary>
    Private Sub InsertIntoListView(ByVal DBText As String, ByVal DBTag As String)
        Dim _Item As New ListViewItem
        Try
            _Item.Text = DBText
            _Item.Tag = DBTag
            If lstOnlineDB.Items.Count = 0 OrElse IsNothing(lstOnlineDB.FindItemWithText(DBText, False, 0, False)) Then
                lstOnlineDB.Items.Add(_Item)
            End If
        Catch ex As Exception
            DIException.throwException(ex)
        End Try
    End Sub
#End Region
#Region "Private Methods "
    Private Sub lstOnlineDB_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Shows the modal connection dialog and then rebinds the combo so that added connections
    ''' appear. The rebind leaves no connection selected and the database list empty.
    ''' </summary>
    Private Sub picNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNew.Click
        Dim objSelectDBDX As New SelectDBOnline1
        Try
            objSelectDBDX.ShowDialog()
            objSelectDBDX.Dispose()
            Me.SuspendLayout()
            BindOnlineCombo()
            Me.ResumeLayout()
        Catch ex As Exception
            DIException.throwException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The host is notified only when an item is selected. FillList is still called at index -1,
    ''' but it returns without loading.
    ''' </summary>
    Private Sub cmbOnlineDB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOnlineDB.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        If Not DoNotPopulateList Then
            If cmbOnlineDB.SelectedIndex <> -1 Then
                RaiseEvent CmbOnline_SelectedIndexChanged(cmbOnlineDB.SelectedValue.ToString)
            End If
            FillList(CType(cmbOnlineDB.SelectedValue, Integer))
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The confirmation defaults to No (Button2). The delete uses the selected connection ID, and
    ''' the rebind afterwards clears the selection. The message text comes from Utility.xmlLngFile,
    ''' so LanguageFileNameWPath must have been set first.
    ''' </summary>
    Private Sub picDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDelete.Click
        Try
            ' When there are no items, or none is selected, nothing happens.
            If cmbOnlineDB.Items.Count = 0 OrElse cmbOnlineDB.SelectedIndex = -1 Then
            Else
                If MessageBox.Show(Utility.GetLanguageString(Utility.xmlLngFile, DI5_DBConnectOnline.ConfirmToDelete), Utility.GetLanguageString(Utility.xmlLngFile, "Online"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    Utility.DeleteOnlineDatabase(cmbOnlineDB.SelectedValue.ToString())
                    lstOnlineDB.Items.Clear()
                    BindOnlineCombo()
                End If
            End If
        Catch ex As Exception
            DIException.throwException(ex)
        End Try
    End Sub
#End Region
#Region " Public Properties "
    ''' <summary>
    ''' Hiding the panel stretches the list to the control height minus 52. Showing it again does
    ''' not restore the earlier height.
    ''' </summary>
    Public WriteOnly Property DisplayUserIdPassword() As Boolean
        Set(ByVal value As Boolean)
            UserIDPasswordPanel.Visible = value
            If Not value = True Then
                lstOnlineDB.Height = Me.Height - 52
            End If
        End Set
    End Property
    ''' <summary>
    ''' False removes the panel mirroring but leaves the RightToLeft setting of the combo and list
    ''' as it was.
    ''' </summary>
    Public WriteOnly Property RTL() As Boolean
        Set(ByVal Value As Boolean)
            If Value = True Then
                RtlPanel1.Mirrored = True
                UserIDPasswordPanel.Mirrored = True
                cmbOnlineDB.RightToLeft = RightToLeft.Yes
                lstOnlineDB.RightToLeft = RightToLeft.Yes
            Else
                RtlPanel1.Mirrored = False
                UserIDPasswordPanel.Mirrored = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter raises the flag before BindOnlineCombo, and BindOnlineCombo clears it again.
    ''' Setting the path therefore rebinds the combo without filling the database list.
    ''' </summary>
    <System.ComponentModel.DefaultValue("C:\-- Projects --\DevInfo 5.0 - VS 2005\bin\DevInfo 5.0")> _
   Public Property ApplicationPath() As String
        Get
            Return Utility.AppliationPath
        End Get
        Set(ByVal value As String)
            Utility.AppliationPath = value
            DoNotPopulateList = True
            BindOnlineCombo()
        End Set
    End Property
    ''' <summary>
    ''' Loads the file into Utility.xmlLngFile, which the delete confirmation reads, and then
    ''' applies the labels. The file is read once here and again inside ApplyLanguageSettings.
    ''' </summary>
    <System.ComponentModel.DefaultValue("C:\-- Projects --\DevInfo 5.0 - VS 2005\bin\DevInfo 5.0\Language\DI_English [en].xml")> _
    Public WriteOnly Property LanguageFileNameWPath() As String
        Set(ByVal value As String)
            Utility.LanguageFileWithPath = value
            Utility.xmlLngFile = Utility.GetLanguageFile(value)
            ApplyLanguageSettings(value)
        End Set
    End Property
    ''' <summary>
    ''' Only True has an effect. False leaves Utility.SYS_FILENAME unchanged.
    ''' </summary>
    Public WriteOnly Property IsDA_Module() As Boolean
        Set(ByVal Value As Boolean)
            If Value Then
                Utility.SYS_FILENAME = DA_prefFile
            End If

        End Set
    End Property

    ''' <summary>
    ''' The getter returns the combo's live text, not the stored field. The setter always clears the
    ''' database list. It assigns the text only when FindString, which matches items whose text
    ''' begins with the value, finds an item.
    ''' </summary>
    Public Property CmbOnlineText() As String
        Get
            Return cmbOnlineDB.Text
        End Get
        Set(ByVal value As String)
            _CmbOnlineText = value
            lstOnlineDB.Items.Clear()
            If cmbOnlineDB.FindString(_CmbOnlineText) <> -1 Then
                cmbOnlineDB.Text = _CmbOnlineText
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter returns an empty string when nothing is selected. The setter selects the first
    ''' matching item and leaves other selections as they are. When nothing matches, it does
    ''' nothing.
    ''' </summary>
    Public Property lstOnlineText() As String
        Get
            If lstOnlineDB.SelectedItems.Count = 0 Then Return String.Empty
            Return lstOnlineDB.SelectedItems(0).Text
        End Get
        Set(ByVal value As String)
            Dim SelectedIndex As Integer
            _lstOnlineText = value
            If Not IsNothing(lstOnlineDB.FindItemWithText(_lstOnlineText)) Then
                SelectedIndex = lstOnlineDB.FindItemWithText(_lstOnlineText).Index
                lstOnlineDB.Items(SelectedIndex).Selected = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only True has an effect: it switches the preference file and restricts Utility to SQL
    ''' Server. Once True, this setter cannot turn it back to False.
    ''' </summary>
    Public Property IsDxSQl_Module() As Boolean
        Get
            Return _IsDxSQl_Module
        End Get
        Set(ByVal Value As Boolean)

            If Value Then
                Utility.PREF_FILENAME = DX_prefFile
                Utility.ShowSqlServerOnly = True
                _IsDxSQl_Module = Value
            End If

        End Set
    End Property
    Public Property DaAppPath() As String
        Get
            Return Utility.DataAdminPath
        End Get
        Set(ByVal Value As String)
            Utility.DataAdminPath = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing until a connection's databases have been loaded.
    ''' </summary>
    Public ReadOnly Property AvailabledDatabasesDataView() As DataView
        Get

            Return Me._AvailabledDatabasesDataView
        End Get

    End Property
    ''' <summary>
    ''' Hands out the combo itself. Callers that change its selection go through
    ''' cmbOnlineDB_SelectedIndexChanged like a user would.
    ''' </summary>
    Public ReadOnly Property GetComboOnline() As ComboBox
        Get
            Return Me.cmbOnlineDB
        End Get
    End Property
    ''' <summary>
    ''' Only hides the combo and both picture buttons. Setting True stores the flag but does not
    ''' show them again.
    ''' </summary>
    Public Property ControlVisible() As Boolean
        Get
            Return Me._controlVisible
        End Get
        Set(ByVal value As Boolean)
            Me._controlVisible = value
            If Not Me._controlVisible Then
                Me.cmbOnlineDB.Visible = Me._controlVisible
                Me.picNew.Visible = Me._controlVisible
                Me.picDelete.Visible = Me._controlVisible
            End If
        End Set
    End Property

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' DisplayMember and ValueMember are set before DataSource so that the binding picks them up.
    ''' On failure the index and flag are reset and the exception is not passed on, so the combo
    ''' keeps whatever source it already had.
    ''' </summary>
    Public Sub BindOnlineCombo()
        Try
            cmbOnlineDB.DisplayMember = "DisplayText"
            cmbOnlineDB.ValueMember = "ID"
            ' Assigning DataSource raises SelectedIndexChanged, so the flag is set first, the index
            ' is reset to -1 afterwards and the flag is cleared only after that reset.
            DoNotPopulateList = True
            cmbOnlineDB.DataSource = Utility.GetConnectionStringDataTable()
            cmbOnlineDB.SelectedIndex = -1
            DoNotPopulateList = False
            ' Cleared because the list belonged to the previous selection.
            lstOnlineDB.Items.Clear()
        Catch ex As Exception
            cmbOnlineDB.SelectedIndex = -1
            DoNotPopulateList = False
        End Try
    End Sub
    ''' <summary>
    ''' Does the same as the LostFocus handler, so the host can receive UserNamePwdInfo from both
    ''' events.
    ''' </summary>
    Public Sub DI5_DBConnectOnline_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Dim UserName As String
        Dim Pwd As String
        Try
            UserName = ""
            Pwd = ""
            If UserIDPasswordPanel.Visible = True Then
                UserName = Me.txtUserName.Text
                Pwd = Me.txtPassword.Text
                RaiseEvent UserNamePwdInfo(UserName, Pwd)
            End If
        Catch ex As Exception
            DIException.throwException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Details view is needed for the single header-less column. Its width is the list width minus
    ''' 50.
    ''' </summary>
    Public Sub DI5_DBConnectOnline_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbOnlineDB.SelectedIndex = -1
        lstOnlineDB.View = View.Details
        lstOnlineDB.Columns.Add("")
        lstOnlineDB.Columns(0).Width = lstOnlineDB.Width - 50
        lstOnlineDB.HeaderStyle = ColumnHeaderStyle.None
    End Sub
    Public Sub DI5_DBConnectOnline_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        Dim UserName As String
        Dim Pwd As String
        Try
            UserName = ""
            Pwd = ""
            If UserIDPasswordPanel.Visible = True Then
                UserName = Me.txtUserName.Text
                Pwd = Me.txtPassword.Text
                RaiseEvent UserNamePwdInfo(UserName, Pwd)
            End If
        Catch ex As Exception
            DIException.throwException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' KeyData includes modifier keys, so Shift+Enter or Ctrl+Enter does not raise EnterKeyPressed.
    ''' </summary>
    Public Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyData = Keys.Enter Then
            RaiseEvent EnterKeyPressed()
        End If
    End Sub
    ''' <summary>
    ''' Reads the first selected item. A click with nothing selected throws on the index, and the
    ''' catch block ends the call silently, so no event is raised. Empty names are not reported.
    ''' </summary>
    Public Sub lstOnlineDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOnlineDB.Click
        Dim sDBText As String
        Dim sDBTag As String
        Try
            sDBText = lstOnlineDB.SelectedItems(0).Text
            sDBTag = lstOnlineDB.SelectedItems(0).Tag
            If Len(sDBText) > 0 Then
                RaiseEvent ListOnlineDB_selection(sDBText, cmbOnlineDB.SelectedValue.ToString, sDBTag)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as lstOnlineDB_Click, but raises lstOnlineDBDblClk.
    ''' </summary>
    Public Sub lstOnlineDB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOnlineDB.DoubleClick
        Dim sDBText As String
        Dim sDBTag As String
        Try
            sDBText = lstOnlineDB.SelectedItems(0).Text
            sDBTag = lstOnlineDB.SelectedItems(0).Tag
            If Len(sDBText) > 0 Then
                RaiseEvent lstOnlineDBDblClk(sDBText, cmbOnlineDB.SelectedValue.ToString, sDBTag)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
