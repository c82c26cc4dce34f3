Imports DI5_INIFile
Imports Devinfo.Userinterface.Queries.QueryBase
Imports System.Xml
Public Class SelectDBOnline1 : Inherits RTLForm


#Region "Declarations"
    ''' <summary>
    ''' Set by the Save handler while it calls the Test handler, so that a successful test there
    ''' shows no success message.
    ''' </summary>
    Dim mbSaving As Boolean = False
    ''' <summary>
    ''' Result of the last connection test: True when ConnectDB returned Nothing, False when it
    ''' connected. The Save handler reads it right after calling the Test handler to decide whether
    ''' to go on.
    ''' </summary>
    Dim mbConnectionFailed As Boolean = False
    ''' <summary>
    ''' Set to True by the Cancel button before the form closes, so code holding the form can tell a
    ''' cancel from a save.
    ''' </summary>
    Public mbCanceled As Boolean
#End Region

#Region "RTL Methods"
    ''' <summary>
    ''' Reads the language file once, then uses it for layout direction, tooltips and all label and
    ''' caption texts.
    ''' </summary>
    Private Sub ApplyLanguageSettings(ByVal fileNameWPath As String)
        Dim xmlLngFile As XmlDocument = GetLanguageFile(fileNameWPath)
        If GetLanguageString(xmlLngFile, "PAGEDIRECTION").ToLower = "rtl" Then
            RTL = True
        End If
        ' CInt(True) is -1 in VB, so Math.Abs turns the flag into 1 (RightToLeft.Yes) or 0
        ' (RightToLeft.No) for the assignments below.
        Dim iRtl As Integer = Math.Abs(CInt(RTL))

        cmbServerType.RightToLeft = iRtl
        txtConnectionName.RightToLeft = iRtl
        txtDBName.RightToLeft = iRtl
        txtPassword.RightToLeft = iRtl
        txtPort.RightToLeft = iRtl
        txtServerName.RightToLeft = iRtl
        txtUserName.RightToLeft = iRtl

        lblConnectionName.RightToLeft = iRtl
        lblDBName.RightToLeft = iRtl
        lblNew.RightToLeft = iRtl
        lblPassword.RightToLeft = iRtl
        lblPort.RightToLeft = iRtl
        lblServerName.RightToLeft = iRtl
        lblServerType.RightToLeft = iRtl
        lblUserName.RightToLeft = iRtl

        Me.pnlNewDB.Mirrored = RTL
        Dim objToolTip As New ToolTip
        objToolTip.SetToolTip(btnCancel, GetLanguageString(xmlLngFile, "CANCEL"))
        objToolTip.SetToolTip(btnSave, GetLanguageString(xmlLngFile, "SAVE"))
        objToolTip.SetToolTip(btnTest, GetLanguageString(xmlLngFile, "TEST"))
        ' Frm Online Assignvalues
        Me.Text = GetLanguageString(xmlLngFile, "NEWCONNECTION")
        lblNew.Text = GetLanguageString(xmlLngFile, "CONNECTIONDETAILS")
        lblServerType.Text = GetLanguageString(xmlLngFile, "TYPE")
        lblConnectionName.Text = GetLanguageString(xmlLngFile, "CONNECTION_NAME")
        lblServerName.Text = GetLanguageString(xmlLngFile, "SERVERNAME")
        lblPort.Text = GetLanguageString(xmlLngFile, "PORT")
        lblDBName.Text = GetLanguageString(xmlLngFile, "DATABASENAME")
        lblUserName.Text = GetLanguageString(xmlLngFile, "USERNAME")
        lblPassword.Text = GetLanguageString(xmlLngFile, "PASSWORD")
    End Sub
#End Region
#Region "DB connection related function"
    ''' <summary>
    ''' Fills the server-type combo from the db_server_types value of the system INI file. The file
    ''' is read from DataAdminPath in SQL-Server-only mode, otherwise from AppliationPath.
    ''' </summary>
    Private Sub FillServerType()
        Try
            Dim loXml As DI5_IniFileReader
            If ShowSqlServerOnly Then
                loXml = New DI5_IniFileReader(DataAdminPath & "\" & Utility.SYS_FILENAME)
            Else
                loXml = New DI5_IniFileReader(AppliationPath & "\" & Utility.SYS_FILENAME)

            End If
            Dim sServerTypes As String
            Dim arrServerTypes As String()
            Dim selServerType As Integer = -1
            ' Expected as comma-separated entries, each written as value-description, e.g.
            ' "0-Name,1-Other". The part before the dash is parsed as a number, and the part after
            ' it is the text passed first to ValueDescriptionPair.
            sServerTypes = loXml.GetIniValue("application", "db_server_types")
            If sServerTypes IsNot Nothing AndAlso sServerTypes.Length > 0 Then

                arrServerTypes = Split(sServerTypes, ",")
                Dim arrValue As String()
                Dim i As Integer
                ' In this mode only the first and third entries of the list are added. So combo
                ' index 1 here stands for what is index 2 in the full list, which is why the port
                ' checks elsewhere also test index 1 when ShowSqlServerOnly is set.
                If ShowSqlServerOnly Then
                    arrValue = Split(arrServerTypes(0), "-")
                    cmbServerType.Items.Add(New ValueDescriptionPair(arrValue(1), arrValue(0)))
                    arrValue = Split(arrServerTypes(2), "-")
                    cmbServerType.Items.Add(New ValueDescriptionPair(arrValue(1), arrValue(0)))
                    If CDbl(arrValue(0)) = 0 Then
                        selServerType = 0
                    End If
                Else
                    ' An entry whose numeric value is 0 becomes the preselected item. The Load
                    ' handler still sets index 0 right after this method returns.
                    For i = 0 To UBound(arrServerTypes)
                        arrValue = Split(arrServerTypes(i), "-")
                        cmbServerType.Items.Add(New ValueDescriptionPair(arrValue(1), arrValue(0)))
                        If CDbl(arrValue(0)) = 0 Then
                            selServerType = i
                        End If
                    Next

                End If
                If selServerType <> -1 Then
                    cmbServerType.SelectedIndex = selServerType
                End If
            End If
        Catch ex As Exception
            throwException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Turns the selected item's ItemData into the numeric server type that is passed to ConnectDB
    ''' and GetDataBases and stored as data_type.
    ''' </summary>
    Private Function GetDBType() As Integer
        Return CInt(CType(cmbServerType.SelectedItem, ValueDescriptionPair).ItemData)
    End Function
#End Region
#Region "UI values related function"
    ''' <summary>
    ''' Scans the onlinedb section for keys containing ".connection_name" and compares their values
    ''' with the entered name, ignoring case. It returns True as soon as any stored name matches
    ''' after the full scan.
    ''' </summary>
    Private Function checkForDuplicacy(ByRef objxml As DI5_INIFile.DI5_IniFileReader) As Boolean
        Try
            Dim bExists As Boolean = False
            Dim sConnName As String = ""
            For Each sConnName In objxml.AllKeysInSection("onlinedb")
                If InStr(1, sConnName, ".connection_name") > 0 Then
                    If objxml.GetIniValue("onlinedb", sConnName).ToLower = txtConnectionName.Text.ToLower Then
                        bExists = True
                    End If
                End If
            Next
            Return bExists
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Checks the required fields in a fixed order and stops at the first empty one (after
    ''' trimming): connection name, server, database, user, then port. It shows the same message and
    ''' moves focus to that field.
    ''' </summary>
    Private Function ValidateFields() As Boolean
        Dim bReturn As Boolean = True
        If txtConnectionName.Text.Trim.Length = 0 Then
            MessageBox.Show(GetLanguageString(xmlLngFile, "MSG_12"), GetLanguageString(xmlLngFile, "Online"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtConnectionName.Focus()
            bReturn = False
        ElseIf txtServerName.Text.Trim.Length = 0 Then
            MessageBox.Show(GetLanguageString(xmlLngFile, "MSG_12"), GetLanguageString(xmlLngFile, "Online"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtServerName.Focus()
            bReturn = False
        ElseIf txtDBName.Text.Trim.Length = 0 Then
            MessageBox.Show(GetLanguageString(xmlLngFile, "MSG_12"), GetLanguageString(xmlLngFile, "Online"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtDBName.Focus()
            bReturn = False
        ElseIf txtUserName.Text.Trim.Length = 0 Then
            MessageBox.Show(GetLanguageString(xmlLngFile, "MSG_12"), GetLanguageString(xmlLngFile, "Online"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtUserName.Focus()
            bReturn = False
        ElseIf (cmbServerType.SelectedIndex = 2 OrElse (ShowSqlServerOnly AndAlso cmbServerType.SelectedIndex = 1)) AndAlso txtPort.Text.Trim.Length = 0 Then
            MessageBox.Show(GetLanguageString(xmlLngFile, "MSG_12"), GetLanguageString(xmlLngFile, "Online"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtPort.Focus()
            bReturn = False
        Else
            Return bReturn
        End If
    End Function
    ''' <summary>
    ''' The password is cleared as well. The port is cleared only while its box is visible, so a
    ''' hidden port keeps its old text.
    ''' </summary>
    Private Sub ClearFields()
        txtConnectionName.Text = ""
        txtServerName.Text = ""
        txtDBName.Text = ""
        txtUserName.Text = ""
        txtPassword.Text = ""
        If txtPort.Visible = True Then
            txtPort.Text = ""
        End If
    End Sub
#End Region
#Region "Button Event"
    ''' <summary>
    ''' Also called by btnSave_Click with Nothing arguments. In that case it only reports failures,
    ''' and the caller reads mbConnectionFailed afterwards.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            If ValidateFields() = True Then
                Me.Cursor = Cursors.WaitCursor
                ' The connection object is late bound (Object), so Dispose below is resolved at
                ' run time.
                Dim db As Object = ConnectDB(GetDBType(), txtServerName.Text, txtDBName.Text, txtUserName.Text, txtPassword.Text, txtPort.Text)
                If IsNothing(db) Then
                    MessageBox.Show(GetLanguageString(xmlLngFile, "MSG_7"), GetLanguageString(xmlLngFile, "Online"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    mbConnectionFailed = True
                Else
                    ' The connection is used only as a probe and is disposed straight away.
                    db.Dispose()
                    If Not mbSaving Then
                        MessageBox.Show(GetLanguageString(xmlLngFile, "MSG_8"), GetLanguageString(xmlLngFile, "Online"))
                    End If
                    mbConnectionFailed = False
                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            throwException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saving runs in this order: name check, duplicate check, a live connection test, writing the
    ''' seven keys, an optional list of databases, then writing the preferences file and closing.
    ''' Any failed step exits before the file is written.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            ' Loads the preferences file. All changes are made to this in-memory copy and reach
            ' disk only at Save() below.
            Dim objXml As New DI5_IniFileReader(AppliationPath & "\" & Utility.PREF_FILENAME)

            If txtConnectionName.Text.Trim.Length = 0 Then
                MessageBox.Show(GetLanguageString(xmlLngFile, "MSG_12"), GetLanguageString(xmlLngFile, "Online"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtConnectionName.Focus()
                Exit Sub
            End If

            Dim bExists As Boolean = checkForDuplicacy(objXml)
            If bExists = True Then
                ' A duplicate name only puts focus back on the name box with its text selected. No
                ' message is shown here.
                txtConnectionName.Focus()
                txtConnectionName.SelectAll()
                Exit Sub
            End If
            ' Counts as failed unless the test below runs and connects.
            mbConnectionFailed = True
            mbSaving = True
            btnTest_Click(Nothing, Nothing)
            mbSaving = False
            If mbConnectionFailed Then Exit Sub

            Dim iDBType As Integer = GetDBType()

            Dim iDBIndex As Integer
            Dim iTotalDb As Integer = objXml.AllKeysInSection("onlinedb").Count
            If iTotalDb > 1 Then
                ' Each saved connection writes seven keys (connection_name, data_type,
                ' data_source, name, uid, pwd, port). So the key count divided by 7, plus one,
                ' gives the next number. Example: 14 keys gives Floor(14/7)+1 = 3, so the keys
                ' become db3.connection_name and so on. A count of 0 or 1 gives db1.
                iDBIndex = (Math.Floor(iTotalDb / 7)) + 1
            Else
                iDBIndex = 1
            End If
            objXml.SetIniValue("onlinedb", "db" & iDBIndex.ToString & ".connection_name", txtConnectionName.Text)
            objXml.SetIniValue("onlinedb", "db" & iDBIndex.ToString & ".data_type", iDBType.ToString)
            objXml.SetIniValue("onlinedb", "db" & iDBIndex.ToString & ".data_source", txtServerName.Text)
            objXml.SetIniValue("onlinedb", "db" & iDBIndex.ToString & ".name", txtDBName.Text)
            objXml.SetIniValue("onlinedb", "db" & iDBIndex.ToString & ".uid", txtUserName.Text)
            objXml.SetIniValue("onlinedb", "db" & iDBIndex.ToString & ".pwd", txtPassword.Text)
            objXml.SetIniValue("onlinedb", "db" & iDBIndex.ToString & ".port", txtPort.Text)

            Dim dv As DataView
            Try
                ' For server type 3, the port is added to the server name as server:port. A
                ' NullReferenceException from this call is treated as having no database list, and
                ' the connection is still saved.
                dv = GetDataBases(iDBType, txtDBName.Text, txtPassword.Text, txtServerName.Text & IIf(iDBType = 3, ":" & txtPort.Text, ""), txtUserName.Text, False)
            Catch ex As NullReferenceException
                dv = Nothing
            End Try


            If Not IsNothing(dv) Then
                'Create a delimeted string and save it
                Dim sDataSet As String = ""
                If dv.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To dv.Count - 1
                        If sDataSet = "" Then
                            ' Entries are written as name||prefix and joined with {}. Example:
                            ' rows (A, a_) and (B, b_) give "A||a_{}B||b_", stored under
                            ' onlinedataset as db<index>.
                            sDataSet = dv(i)("AvlDB_Name") & "||" & dv(i)("AvlDB_Prefix")
                        Else
                            sDataSet = sDataSet & "{}" & dv(i)("AvlDB_Name") & "||" & dv(i)("AvlDB_Prefix")
                        End If
                    Next
                End If
                ' If the lookup returns no rows, no onlinedataset key is written for this
                ' connection.
                If sDataSet <> "" Then
                    objXml.SetIniValue("onlinedataset", "db" & iDBIndex.ToString, sDataSet)
                End If
            End If

            ' The output path is set to the file that was loaded, so Save() overwrites the
            ' preferences file in place.
            objXml.OutputFilename = AppliationPath & "\" & Utility.PREF_FILENAME
            objXml.Save()
            Me.Close()
        Catch ex As Exception
            Call throwException(ex)
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        mbCanceled = True
        Me.Close()
    End Sub
#End Region

#Region "combobox event"
    Private Sub cmbServerType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServerType.SelectedIndexChanged
        ' Index 2 (or index 1 in SQL-Server-only mode, below) shows the port box. The server box
        ' is then narrowed to end 5 pixels before the port box. Otherwise it is as wide as the
        ' connection-name box.
        If cmbServerType.SelectedIndex = 2 Then
            lblPort.Visible = True
            txtPort.Visible = True
            txtServerName.Width = txtPort.Left - txtServerName.Left - 5
        Else
            lblPort.Visible = False
            txtPort.Visible = False
            txtServerName.Width = txtConnectionName.Width
        End If
        If ShowSqlServerOnly Then
            If cmbServerType.SelectedIndex = 1 Then

                lblPort.Visible = True
                txtPort.Visible = True
                txtServerName.Width = txtPort.Left - txtServerName.Left - 5
            End If
        End If
        ' Every type change empties the entered values, including the change made by the Load
        ' handler.
        ClearFields()
    End Sub
#End Region

#Region "Form Event"
    ''' <summary>
    ''' Order matters: texts and layout direction first, then the combo is filled, then index 0 is
    ''' selected. That last step raises SelectedIndexChanged, which sets the port visibility and
    ''' clears the fields.
    ''' </summary>
    Public Sub SelectDBOnline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ApplyLanguageSettings(LanguageFileWithPath)
            FillServerType()
            cmbServerType.SelectedIndex = 0

        Catch ex As Exception
            throwException(ex)
        End Try

    End Sub
#End Region
End Class
