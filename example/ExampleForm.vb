' The short host program: puts the control on a form, points it at the output folder (where
' DI5UI.xml lies and Pref.xml is written) and writes each of the control's events to standard
' output.
Imports System.IO

Public Class ExampleForm
    Inherits Form

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to the control's five events.
    ''' </summary>
    Private WithEvents OnlineConnection As New DI5_DBConnectOnline.DI5_DBConnectOnline

    Public Sub New()
        ' The executable's own folder serves as the language folder's parent, as ApplicationPath
        ' and as DaAppPath, so DI5UI.xml has to lie beside the executable and Pref.xml is written
        ' there too.
        Dim folder As String = Path.GetDirectoryName(GetType(ExampleForm).Assembly.Location)
        Text = "DI5_DBConnectOnline example"
        ' The form's client area takes the control's designed size, so the control fills the
        ' window without being docked.
        ClientSize = OnlineConnection.Size
        Controls.Add(OnlineConnection)
        ' The tests' Host.Start sets these three properties in this same order: language file
        ' first, then the two paths.
        OnlineConnection.LanguageFileNameWPath = Path.Combine(folder, "Language", "DI_English [en].xml")
        OnlineConnection.ApplicationPath = folder
        OnlineConnection.DaAppPath = folder
    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread. Host.Run gives each test's
    ''' thread STA for the same reason.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main()
        Application.Run(New ExampleForm)
    End Sub

    Private Sub OnlineConnection_CmbOnline_SelectedIndexChanged(ByVal id As String) Handles OnlineConnection.CmbOnline_SelectedIndexChanged
        Console.WriteLine("CmbOnline_SelectedIndexChanged: {0}", id)
    End Sub

    Private Sub OnlineConnection_ListOnlineDB_selection(ByVal name As String, ByVal id As String, ByVal tag As String) Handles OnlineConnection.ListOnlineDB_selection
        Console.WriteLine("ListOnlineDB_selection: {0}, {1}, {2}", name, id, tag)
    End Sub

    Private Sub OnlineConnection_lstOnlineDBDblClk(ByVal name As String, ByVal id As String, ByVal tag As String) Handles OnlineConnection.lstOnlineDBDblClk
        Console.WriteLine("lstOnlineDBDblClk: {0}, {1}, {2}", name, id, tag)
    End Sub

    Private Sub OnlineConnection_UserNamePwdInfo(ByVal userName As String, ByVal pwd As String) Handles OnlineConnection.UserNamePwdInfo
        Console.WriteLine("UserNamePwdInfo: {0}, {1}", userName, pwd)
    End Sub

    Private Sub OnlineConnection_EnterKeyPressed() Handles OnlineConnection.EnterKeyPressed
        Console.WriteLine("EnterKeyPressed")
    End Sub
End Class
