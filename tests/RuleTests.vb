' The rules that the jobs rest on: deleting and renumbering, saving, the dialog's field checks
' and testing a connection.
Imports System.IO
Imports DI5_DBConnectOnline
Imports DI5_INIFile

Public Class RuleTests
    <Fact>
    Public Sub DeletingRenumbersTheRestUnlessItsDatasetIsInUse()
        ' Each connection has a dataset, so the test can check that datasets move with their
        ' connections when they are renumbered.
        Host.Run(Sub(h)
                     h.AddConnection("First", dataset:="A||a")
                     h.AddConnection("Second", dataset:="B||b")
                     h.AddConnection("Third", dataset:="World Data||WLD")
                     h.Start()
                     h.Control.GetComboOnline.SelectedIndex = 0
                     h.Reply("Yes")
                     Host.Raise(h.Find(Of PictureBox)("picDelete"), "OnClick")
                     ' Deleting db1 shifts Second and Third down to db1 and db2 and leaves no db3.
                     Assert.Equal({"Second", "Third", Nothing}, {h.Pref("onlinedb", "db1.connection_name"), h.Pref("onlinedb", "db2.connection_name"), h.Pref("onlinedb", "db3.connection_name")})
                     Assert.Equal({"B||b", "World Data||WLD", Nothing}, {h.Pref("onlinedataset", "db1"), h.Pref("onlinedataset", "db2"), h.Pref("onlinedataset", "db3")})
                     Assert.Equal(2, h.Control.GetComboOnline.Items.Count)

                     ' The file is edited while the control is running. Marking World Data as the
                     ' selected database puts it inside Third's dataset, now at index 1.
                     Dim settings As New DI5_IniFileReader(Path.Combine(h.Folder, "Pref.xml"))
                     settings.SetIniValue("database", "selecteddbname", "World Data")
                     settings.Save()
                     ' The whole file is kept so the test can prove that a refused delete writes
                     ' nothing at all.
                     Dim before As String = File.ReadAllText(Path.Combine(h.Folder, "Pref.xml"))
                     h.Control.GetComboOnline.SelectedIndex = 1
                     h.Reply("Yes")
                     Host.Raise(h.Find(Of PictureBox)("picDelete"), "OnClick")
                     ' The Yes reply is still queued, but the last box shown is expected to be the
                     ' refusal.
                     Assert.Equal("This connection holds the database in use and can't be deleted.", h.Shown.Last())
                     Assert.Equal(before, File.ReadAllText(Path.Combine(h.Folder, "Pref.xml")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SaveRefusesADuplicateNameAnEmptyFieldAndAFailedTestThenAddsTheNext()
        Host.Run(Sub(h)
                     h.AddConnection("Local")
                     h.Start()
                     h.OnDialog(Sub(dialog)
                                    ' Type and fields are set again before each Save, so every
                                    ' attempt differs from the last in one point only.
                                    h.Find(Of ComboBox)("cmbServerType", dialog).SelectedIndex = 2
                                    ' LOCAL differs from the saved Local only in case. The dialog
                                    ' is expected to stay open without recording a message, since
                                    ' Shown ends up with only two entries.
                                    h.FillDialog(dialog, "LOCAL")
                                    h.Find(Of Button)("btnSave", dialog).PerformClick()
                                    Assert.True(dialog.Visible)
                                    h.FillDialog(dialog, "Second")
                                    h.Find(Of TextBox)("txtDBName", dialog).Text = ""
                                    h.Find(Of Button)("btnSave", dialog).PerformClick()
                                    Assert.True(dialog.Visible)
                                    h.FillDialog(dialog, "Second", "wrong")
                                    ' Save tests the connection first, and with the wrong password
                                    ' it is expected to store nothing.
                                    h.Find(Of Button)("btnSave", dialog).PerformClick()
                                    Assert.True(dialog.Visible)
                                    Assert.Null(h.Pref("onlinedb", "db2.connection_name"))
                                    h.FillDialog(dialog, "Second")
                                    ' The fourth attempt passes every check and is saved as db2,
                                    ' after the existing db1.
                                    h.Find(Of Button)("btnSave", dialog).PerformClick()
                                End Sub)
                     Host.Raise(h.Find(Of PictureBox)("picNew"), "OnClick")
                     Assert.Equal({"Please fill in every field.", "The connection failed."}, h.Shown)
                     Assert.Equal("Local", h.Pref("onlinedb", "db1.connection_name"))
                     Assert.Equal("Second", h.Pref("onlinedb", "db2.connection_name"))
                     Assert.Equal("World Data||WLD{}Census 2020||CEN", h.Pref("onlinedataset", "db2"))
                     Assert.Equal(2, h.Control.GetComboOnline.Items.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TestDemandsEveryFieldAndThePortForTheThirdTypeOnly()
        Host.Run(Sub(h)
                     h.Start()
                     h.OnDialog(Sub(dialog)
                                    Dim types As ComboBox = h.Find(Of ComboBox)("cmbServerType", dialog)
                                    Dim test As Button = h.Find(Of Button)("btnTest", dialog)
                                    ' Index 1 is Oracle. With the port empty, Test still tries to
                                    ' connect, and the failure message shows the port is not
                                    ' demanded for this type.
                                    types.SelectedIndex = 1
                                    h.FillDialog(dialog, "Oracle")
                                    h.Find(Of TextBox)("txtPort", dialog).Text = ""
                                    test.PerformClick()
                                    types.SelectedIndex = 2
                                    h.FillDialog(dialog, "MySQL")
                                    ' For MySQL, an empty port is expected to give the fill-in
                                    ' message before any connection is tried.
                                    h.Find(Of TextBox)("txtPort", dialog).Text = ""
                                    test.PerformClick()
                                    h.FillDialog(dialog, "MySQL")
                                    ' A single space is expected to count as an empty field.
                                    h.Find(Of TextBox)("txtUserName", dialog).Text = " "
                                    test.PerformClick()
                                    h.Find(Of Button)("btnCancel", dialog).PerformClick()
                                End Sub)
                     Host.Raise(h.Find(Of PictureBox)("picNew"), "OnClick")
                     Assert.Equal({"The connection failed.", "Please fill in every field.", "Please fill in every field."}, h.Shown)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ConnectDBGivesNothingForAWrongPasswordOrAnUnknownType()
        ' A refused login gives Nothing rather than an exception.
        Assert.Null(Utility.ConnectDB(3, Host.Server, Host.Database, Host.User, "wrong", Host.Port))
        ' Type 1 is none of the codes 0, 2, 3 or 4 that QueryBase maps, and ConnectDB is expected
        ' to give Nothing for it too.
        Assert.Null(Utility.ConnectDB(1, Host.Server, Host.Database, Host.User, Host.Password, Host.Port))
    End Sub
End Class
