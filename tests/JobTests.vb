' One short test a job of shared/JOBS.md, through the control as the example host joins it.
Imports System.IO
Imports System.Reflection
Imports DI5_DBConnectOnline

Public Class JobTests
    Private Shared ReadOnly DatabaseNames As String() = {"Census 2020", "World Data"}

    <Fact>
    Public Sub ListsTheSavedConnections()
        ' Both connections are written before Start, so the control finds them as db1 and db2 when
        ' it loads. Start clears the event of the first credentials report, so any event here
        ' would come from loading the list.
        Host.Run(Sub(h)
                     h.AddConnection("Local")
                     h.AddConnection("Other")
                     h.Start()
                     Dim combo As ComboBox = h.Control.GetComboOnline
                     ' The item type is not fixed here, so the combo's own display text is
                     ' compared rather than the items.
                     Assert.Equal({"Local", "Other"}, combo.Items.Cast(Of Object).Select(Function(item) combo.GetItemText(item)))
                     Assert.Equal(-1, combo.SelectedIndex)
                     Assert.Empty(h.Events)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingAConnectionListsItsDatabases()
        Host.Run(Sub(h)
                     ' The tenth connection has the ID 10 and its own settings, not those of db1.
                     h.AddConnection("Old", pwd:="wrong")
                     For i As Integer = 2 To 10
                         h.AddConnection("Local" & i)
                     Next
                     h.Start()
                     ' Index 9 is the tenth entry, and the event is expected to report the
                     ' one-based ID 10.
                     h.Control.GetComboOnline.SelectedIndex = 9
                     Assert.Equal({"CmbOnline_SelectedIndexChanged 10"}, h.Events)
                     Assert.Equal(DatabaseNames, h.Texts(h.Find(Of ListView)("lstOnlineDB")))
                     Assert.Equal(2, h.Control.AvailabledDatabasesDataView.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub PickingADatabaseReportsItsNameConnectionAndPrefix()
        Host.Run(Sub(h)
                     h.AddConnection("Local")
                     h.Start()
                     h.Control.GetComboOnline.SelectedIndex = 0
                     Dim list As ListView = h.Find(Of ListView)("lstOnlineDB")
                     ' Item 1 is World Data, the second of DatabaseNames.
                     list.Items(1).Selected = True
                     ' ListView has no public click method, so Raise calls the protected OnClick
                     ' and OnDoubleClick by reflection. Each is expected to report the name, the
                     ' connection ID 1 and the prefix WLD_.
                     Host.Raise(list, "OnClick")
                     Host.Raise(list, "OnDoubleClick")
                     Assert.Equal({"ListOnlineDB_selection World Data 1 WLD_", "lstOnlineDBDblClk World Data 1 WLD_"}, h.Events.Skip(1))
                 End Sub)
    End Sub

    <Fact>
    Public Sub HandsOverTheCredentials()
        Host.Run(Sub(h)
                     h.Start()
                     h.Find(Of TextBox)("txtUserName").Text = "ann"
                     Dim password As TextBox = h.Find(Of TextBox)("txtPassword")
                     password.Text = "secret"
                     ' Leaving the control is expected to report the typed user name and password
                     ' once.
                     Host.Raise(h.Control, "OnLeave")
                     Host.Raise(password, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                     ' This key event has KeyCode Enter but carries Shift. The expected events
                     ' show that only the plain Enter raises EnterKeyPressed.
                     Host.Raise(password, "OnKeyDown", New KeyEventArgs(Keys.Enter Or Keys.Shift))
                     Assert.Equal({"UserNamePwdInfo ann secret", "EnterKeyPressed"}, h.Events)

                     ' With the user and password fields hidden, the list is expected to take
                     ' their room. A later Leave then reports nothing, which keeps the count at
                     ' two.
                     h.Control.DisplayUserIdPassword = False
                     Host.Raise(h.Control, "OnLeave")
                     Assert.False(h.Find(Of Panel)("UserIDPasswordPanel").Visible)
                     Assert.Equal(h.Control.Height - 52, h.Find(Of ListView)("lstOnlineDB").Height)
                     Assert.Equal(2, h.Events.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AddsAConnectionThroughTheDialog()
        Host.Run(Sub(h)
                     h.Start()
                     ' The step is queued before the click because the click does not return until
                     ' the dialog closes. The dialog timer runs the step while the click is still
                     ' pending.
                     h.OnDialog(Sub(dialog)
                                    Assert.Equal({"SQL Server", "Oracle", "MySQL"}, ServerTypes(h, dialog))
                                    Assert.Equal("New Connection", dialog.Text)
                                    ' Index 2 is MySQL, the type that shows the port field. The
                                    ' type is chosen before FillDialog because choosing it clears
                                    ' the fields.
                                    h.Find(Of ComboBox)("cmbServerType", dialog).SelectedIndex = 2
                                    Assert.True(h.Find(Of TextBox)("txtPort", dialog).Visible)
                                    h.FillDialog(dialog, "Local")
                                    ' No reply is queued, so the success box is answered with its
                                    ' last button. That box's text is the only entry expected in
                                    ' Shown.
                                    h.Find(Of Button)("btnTest", dialog).PerformClick()
                                    ' Save writes the connection as db1. Its onlinedataset value
                                    ' holds the databases read from the server, each as name and
                                    ' prefix.
                                    h.Find(Of Button)("btnSave", dialog).PerformClick()
                                End Sub)
                     Host.Raise(h.Find(Of PictureBox)("picNew"), "OnClick")
                     Assert.Equal({"The connection succeeded."}, h.Shown)
                     Assert.Equal("Local", h.Pref("onlinedb", "db1.connection_name"))
                     Assert.Equal("3", h.Pref("onlinedb", "db1.data_type"))
                     Assert.Equal(Host.Port, h.Pref("onlinedb", "db1.port"))
                     Assert.Equal("World Data||WLD{}Census 2020||CEN", h.Pref("onlinedataset", "db1"))
                     Assert.Equal("Local", h.Control.GetComboOnline.GetItemText(h.Control.GetComboOnline.Items(0)))
                     ' The new connection is listed but not selected, so no CmbOnline event is
                     ' expected.
                     Assert.Equal(-1, h.Control.GetComboOnline.SelectedIndex)
                     Assert.DoesNotContain(h.Events, Function(line) line.StartsWith("CmbOnline"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub DeletesAConnection()
        Host.Run(Sub(h)
                     h.AddConnection("Local")
                     h.Start()
                     h.Control.GetComboOnline.SelectedIndex = 0
                     ' The confirmation box is answered Yes before the click that opens it. The
                     ' box timer takes replies in queue order.
                     h.Reply("Yes")
                     Host.Raise(h.Find(Of PictureBox)("picDelete"), "OnClick")
                     Assert.Equal({"Do you want to delete this connection?"}, h.Shown)
                     Assert.Null(h.Pref("onlinedb", "db1.connection_name"))
                     Assert.Null(h.Pref("onlinedataset", "db1"))
                     ' Deleting the only connection leaves the combo empty and clears the database
                     ' list.
                     Assert.Equal(0, h.Control.GetComboOnline.Items.Count)
                     Assert.Empty(h.Texts(h.Find(Of ListView)("lstOnlineDB")))
                     ' With no connection left there is nothing to delete or to ask about.
                     Host.Raise(h.Find(Of PictureBox)("picDelete"), "OnClick")
                     Assert.Single(h.Shown)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SpeaksTheHostsLanguageMirrored()
        Host.Run(Sub(h)
                     Dim rtlFile As String = Path.Combine(h.Folder, "rtl.xml")
                     ' The copy swaps the direction value ltr for rtl and changes the user-name
                     ' label text. The changed label then shows the texts come from the given file
                     ' and not from a built-in default.
                     File.WriteAllText(rtlFile, File.ReadAllText(Host.EnglishFile).Replace("""ltr""", """rtl""").Replace("""User Name""", """Name of user"""))
                     h.Start(rtlFile)
                     Assert.Equal("Name of user", h.Find(Of Label)("lblUserName").Text)
                     Assert.Equal("Online", h.Control.Text)
                     ' Both panels are expected to mirror, and so is the combo.
                     Assert.True(CType(h.Find(Of Panel)("RtlPanel1"), RTLPanel).Mirrored)
                     Assert.True(CType(h.Find(Of Panel)("UserIDPasswordPanel"), RTLPanel).Mirrored)
                     Assert.Equal(RightToLeft.Yes, h.Control.GetComboOnline.RightToLeft)
                     h.OnDialog(Sub(dialog)
                                    Assert.True(CType(h.Find(Of Panel)("pnlNewDB", dialog), RTLPanel).Mirrored)
                                    Assert.Equal(RightToLeft.Yes, h.Find(Of Label)("lblUserName", dialog).RightToLeft)
                                    Assert.Equal("Name of user", h.Find(Of Label)("lblUserName", dialog).Text)
                                    ' Cancel closes the dialog without any message box, which is
                                    ' why Shown stays empty.
                                    h.Find(Of Button)("btnCancel", dialog).PerformClick()
                                End Sub)
                     Host.Raise(h.Find(Of PictureBox)("picNew"), "OnClick")
                     Assert.Empty(h.Shown)
                     ' Setting RTL back to False is expected to undo the mirroring at once,
                     ' without a new language file.
                     h.Control.RTL = False
                     Assert.False(CType(h.Find(Of Panel)("RtlPanel1"), RTLPanel).Mirrored)
                 End Sub)
    End Sub

    <Fact>
    Public Sub PreselectsForTheHost()
        Host.Run(Sub(h)
                     h.AddConnection("Local")
                     h.AddConnection("Other")
                     h.Start()
                     h.Control.CmbOnlineText = "Local"
                     h.Control.CmbOnlineText = "Other"
                     Assert.Equal("", h.Control.lstOnlineText)
                     h.Control.lstOnlineText = "World"
                     Assert.Equal("Other", h.Control.CmbOnlineText)
                     Assert.Equal("World Data", h.Control.lstOnlineText)
                     Assert.Equal({"CmbOnline_SelectedIndexChanged 1", "CmbOnline_SelectedIndexChanged 2"}, h.Events)
                     ' The list keeps the one Details column that Load gave it, or it draws no row.
                     Assert.Single(h.Find(Of ListView)("lstOnlineDB").Columns)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RunsInTheDataAdminAndDxSqlModes()
        Host.Run(Sub(h)
                     ' Removing the SQL Server entry from this folder's Da.xml shows that
                     ' data-admin mode reads the dialog's type list from that file. IsDA_Module is
                     ' set before Start, so the control loads in that mode.
                     File.WriteAllText(Path.Combine(h.Folder, "Da.xml"), File.ReadAllText(Path.Combine(h.Folder, "Da.xml")).Replace("0-SQL Server,", ""))
                     h.Control.IsDA_Module = True
                     h.Start()
                     h.OnDialog(Sub(dialog)
                                    Assert.Equal({"Oracle", "MySQL"}, ServerTypes(h, dialog))
                                    h.Find(Of Button)("btnCancel", dialog).PerformClick()
                                End Sub)
                     Host.Raise(h.Find(Of PictureBox)("picNew"), "OnClick")

                     ' DX-SQL mode reads its connections from DX_pref.xml and the server types from
                     ' DaAppPath, showing the first and the third.
                     h.AddConnection("Dx", fileName:="DX_pref.xml")
                     ' After the mode switch, DaAppPath points at the build folder, whose Da.xml
                     ' is unchanged. ApplicationPath is assigned again after the switch, and the
                     ' combo is expected to list the connection from DX_pref.xml.
                     h.Control.IsDxSQl_Module = True
                     h.Control.DaAppPath = Host.BinFolder
                     h.Control.ApplicationPath = h.Folder
                     Dim combo As ComboBox = h.Control.GetComboOnline
                     Assert.Equal("Dx", combo.GetItemText(combo.Items(0)))
                     combo.SelectedIndex = 0
                     Assert.Equal(DatabaseNames, h.Texts(h.Find(Of ListView)("lstOnlineDB")))
                     h.OnDialog(Sub(dialog)
                                    Assert.Equal({"SQL Server", "MySQL"}, ServerTypes(h, dialog))
                                    h.Find(Of Button)("btnCancel", dialog).PerformClick()
                                End Sub)
                     Host.Raise(h.Find(Of PictureBox)("picNew"), "OnClick")
                     Assert.Empty(h.Shown)
                 End Sub)
    End Sub

    ''' <summary>
    ''' The dialog's type list is compared through each item's ToString.
    ''' </summary>
    Private Shared Function ServerTypes(ByVal h As Host, ByVal dialog As Form) As String()
        Return h.Find(Of ComboBox)("cmbServerType", dialog).Items.Cast(Of Object).Select(Function(item) item.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub HidesTheChooser()
        Host.Run(Sub(h)
                     h.Start()
                     ' Hiding the chooser hides the combo and both picture buttons but keeps the
                     ' list. GetComboOnline still returns the same combo.
                     h.Control.ControlVisible = False
                     Assert.Same(h.Find(Of ComboBox)("cmbOnlineDB"), h.Control.GetComboOnline)
                     Assert.False(h.Control.GetComboOnline.Visible)
                     Assert.False(h.Find(Of PictureBox)("picNew").Visible)
                     Assert.False(h.Find(Of PictureBox)("picDelete").Visible)
                     Assert.True(h.Find(Of ListView)("lstOnlineDB").Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TestsAConnectionFromCode()
        ' No form is needed here, so the test calls ConnectDB on its own thread without Host.Run.
        ' The result is typed Object, so Dispose is called late-bound.
        Dim db As Object = Utility.ConnectDB(3, Host.Server, Host.Database, Host.User, Host.Password, Host.Port)
        ' The caller gets the connection open, to use and then dispose.
        Assert.Equal(ConnectionState.Open, CType(db.GetType().GetField("Connection", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(db).State, ConnectionState))
        db.Dispose()
        Assert.Null(Utility.ConnectDB(0, Host.Server, Host.Database, Host.User, Host.Password))
        Assert.Null(Utility.ConnectDB(2, Host.Server, Host.Database, Host.User, Host.Password))
    End Sub
End Class
