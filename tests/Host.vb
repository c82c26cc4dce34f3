' Test helper: puts the control on a form as the example host does, over a fresh folder and on a
' thread of its own, and answers from timers the message boxes and dialogs that it opens.
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports DI5_DBConnectOnline
Imports DI5_INIFile

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Host
    Public Shared ReadOnly Server As String = If(Environment.GetEnvironmentVariable("DI5_DB_SERVER"), "127.0.0.1")
    Public Shared ReadOnly Port As String = If(Environment.GetEnvironmentVariable("DI5_DB_PORT"), "3307")
    Public Shared ReadOnly Database As String = If(Environment.GetEnvironmentVariable("DI5_DB_NAME"), "di5test")
    Public Shared ReadOnly User As String = If(Environment.GetEnvironmentVariable("DI5_DB_USER"), "di5")
    Public Shared ReadOnly Password As String = If(Environment.GetEnvironmentVariable("DI5_DB_PASSWORD"), "di5pass")
    Public Shared ReadOnly BinFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Public Shared ReadOnly EnglishFile As String = Path.Combine(BinFolder, "Language", "DI_English [en].xml")

    Public ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Public ReadOnly Form As New Form
    Public WithEvents Control As New DI5_DBConnectOnline.DI5_DBConnectOnline
    ''' <summary>The control's events, one line each, and the texts of the message boxes shown.</summary>
    Public ReadOnly Events As New List(Of String)
    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly _replies As New Queue(Of String)
    Private ReadOnly _dialogSteps As New Queue(Of Action(Of Form))
    Private WithEvents _boxTimer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
    Private WithEvents _dialogTimer As New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}

    ''' <summary>Runs a test on a thread of its own with a fresh host, and passes its failure on.</summary>
    Public Shared Sub Run(ByVal body As Action(Of Host))
        Dim failure As Exception = Nothing
        Dim worker As New Thread(Sub()
                                     Try
                                         Dim h As New Host
                                         body(h)
                                         h.Form.Dispose()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        If Not worker.Join(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("The test did not finish.")
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
    End Sub

    Private Sub New()
        ' Utility's settings are shared and some modes never switch back, so each test starts clean.
        Utility.PREF_FILENAME = "Pref.xml"
        Utility.SYS_FILENAME = "DI5UI.xml"
        Utility.ShowSqlServerOnly = False
        Utility.RTL = False
        File.Copy(Path.Combine(BinFolder, "DI5UI.xml"), Path.Combine(Folder, "DI5UI.xml"))
        File.Copy(Path.Combine(BinFolder, "Da.xml"), Path.Combine(Folder, "Da.xml"))
        Form.ClientSize = Control.Size
        Form.Controls.Add(Control)
    End Sub

    ''' <summary>Sets the control going as the example host does and shows its form.</summary>
    Public Sub Start(Optional ByVal languageFile As String = Nothing)
        Control.LanguageFileNameWPath = If(languageFile, EnglishFile)
        Control.ApplicationPath = Folder
        Control.DaAppPath = Folder
        Form.Show()
        Application.DoEvents()
        ' Showing the form reports the empty credentials once; the tests look at what follows.
        Events.Clear()
    End Sub

    ''' <summary>Writes a saved connection with its seven keys, as the dialog's Save does.</summary>
    Public Sub AddConnection(ByVal name As String, Optional ByVal dataType As String = "3", Optional ByVal pwd As String = Nothing, Optional ByVal dataset As String = Nothing, Optional ByVal fileName As String = "Pref.xml")
        Dim settings As New DI5_IniFileReader(Path.Combine(Folder, fileName))
        Dim prefix As String = "db" & (settings.AllKeysInSection("onlinedb").Count \ 7 + 1)
        settings.SetIniValue("onlinedb", prefix & ".connection_name", name)
        settings.SetIniValue("onlinedb", prefix & ".data_type", dataType)
        settings.SetIniValue("onlinedb", prefix & ".data_source", Server)
        settings.SetIniValue("onlinedb", prefix & ".name", Database)
        settings.SetIniValue("onlinedb", prefix & ".uid", User)
        settings.SetIniValue("onlinedb", prefix & ".pwd", If(pwd, Password))
        settings.SetIniValue("onlinedb", prefix & ".port", Port)
        If dataset IsNot Nothing Then settings.SetIniValue("onlinedataset", prefix, dataset)
        settings.Save()
    End Sub

    ''' <summary>Fills the dialog's fields for the test server; the type is chosen first, as choosing it clears them.</summary>
    Public Sub FillDialog(ByVal dialog As Form, ByVal name As String, Optional ByVal pwd As String = Nothing)
        Find(Of TextBox)("txtConnectionName", dialog).Text = name
        Find(Of TextBox)("txtServerName", dialog).Text = Host.Server
        Find(Of TextBox)("txtPort", dialog).Text = Host.Port
        Find(Of TextBox)("txtDBName", dialog).Text = Host.Database
        Find(Of TextBox)("txtUserName", dialog).Text = Host.User
        Find(Of TextBox)("txtPassword", dialog).Text = If(pwd, Host.Password)
    End Sub

    Public Function Pref(ByVal section As String, ByVal key As String, Optional ByVal fileName As String = "Pref.xml") As String
        Return New DI5_IniFileReader(Path.Combine(Folder, fileName)).GetIniValue(section, key)
    End Function

    Public Function Find(Of T As Control)(ByVal name As String, Optional ByVal parent As Control = Nothing) As T
        Return CType(If(parent, Control).Controls.Find(name, True)(0), T)
    End Function

    Public Function Texts(ByVal list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem).Select(Function(item) item.Text).ToArray()
    End Function

    ''' <summary>Raises a control's event as a user's mouse or keyboard would, through its On… method.</summary>
    Public Shared Sub Raise(ByVal target As Control, ByVal method As String, Optional ByVal e As EventArgs = Nothing)
        GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>The next message box is answered with this button; without one, with its last button.</summary>
    Public Sub Reply(ByVal button As String)
        _replies.Enqueue(button)
    End Sub

    ''' <summary>The next New connection dialog is driven by this step; without one, it is closed.</summary>
    Public Sub OnDialog(ByVal stepToRun As Action(Of Form))
        _dialogSteps.Enqueue(stepToRun)
    End Sub

    Private Function TopForm() As Form
        Return Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot Form AndAlso f.Visible AndAlso Not f.InvokeRequired)
    End Function

    Private Sub AnswerBox() Handles _boxTimer.Tick
        Dim box As Form = TopForm()
        Dim text As FieldInfo = box?.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If text Is Nothing Then Return
        Shown.Add(text.GetValue(box))
        Dim reply As String = If(_replies.Count > 0, _replies.Dequeue(), Nothing)
        Dim buttons = box.Controls.OfType(Of Button)()
        Call If(buttons.FirstOrDefault(Function(b) b.Text = reply), buttons.Last()).PerformClick()
    End Sub

    Private Sub DriveDialog() Handles _dialogTimer.Tick
        Dim dialog As Form = TopForm()
        If Not TypeOf dialog Is SelectDBOnline1 Then Return
        If _dialogSteps.Count = 0 Then
            Shown.Add("unanswered dialog")
            dialog.Close()
            Return
        End If
        Try
            _dialogSteps.Dequeue()(dialog)
        Catch ex As Exception
            ' A failed assertion in the step is shown to the test, not to Windows Forms.
            Shown.Add(ex.Message)
            dialog.Close()
        End Try
    End Sub

    Private Sub Control_CmbOnline_SelectedIndexChanged(ByVal id As String) Handles Control.CmbOnline_SelectedIndexChanged
        Events.Add("CmbOnline_SelectedIndexChanged " & id)
    End Sub
    Private Sub Control_ListOnlineDB_selection(ByVal name As String, ByVal id As String, ByVal tag As String) Handles Control.ListOnlineDB_selection
        Events.Add(String.Join(" ", "ListOnlineDB_selection", name, id, tag))
    End Sub
    Private Sub Control_lstOnlineDBDblClk(ByVal name As String, ByVal id As String, ByVal tag As String) Handles Control.lstOnlineDBDblClk
        Events.Add(String.Join(" ", "lstOnlineDBDblClk", name, id, tag))
    End Sub
    Private Sub Control_UserNamePwdInfo(ByVal userName As String, ByVal pwd As String) Handles Control.UserNamePwdInfo
        Events.Add(String.Join(" ", "UserNamePwdInfo", userName, pwd))
    End Sub
    Private Sub Control_EnterKeyPressed() Handles Control.EnterKeyPressed
        Events.Add("EnterKeyPressed")
    End Sub
End Class
