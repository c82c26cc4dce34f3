Imports System.ComponentModel

''' <summary>
''' Class to display any RTL form.
''' </summary>
Public Class RTLForm
    Inherits Form

#Region " Deal with Layout"

    ' Windows API Stuff
    Const WS_EX_LAYOUTRTL As Integer = &H400000
    Const WS_EX_NOINHERITLAYOUT As Integer = &H100000
    ''' <summary>
    ''' Index of the extended window style, used with GetWindowLong and SetWindowLong.
    ''' </summary>
    Const GWL_EXSTYLE As Integer = (-20)
    Declare Auto Function GetWindowLong Lib "User32.dll" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal index As Integer) As Int32
    Declare Auto Function SetWindowLong Lib "User32.dll" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal index As Integer, ByVal ExStyle As Integer) As Int32

    Private _RTL As Boolean = False

    ' Make sure the form we create does not inherit the layout
    ' from the parent.
    <Localizable(True), DefaultValue(False), Category("Appearance"), Description("Indicates whether the form should be mirrored or not.")> _
    Public Property Mirrored() As Boolean
        Get
            Mirrored = _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' Raises RightToLeftChanged on every set, even when the value is unchanged; any
            ' exception from handlers is swallowed.
            Try
                _RTL = Value
                MyBase.OnRightToLeftChanged(EventArgs.Empty)
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Read when the window handle is created, so the mirroring flags apply to windows created
    ''' after Mirrored is set.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If Me.Mirrored = True Then
                ' An MDI child's parent is the MDI client window, which is mirrored directly
                ' through its handle so the child is laid out right-to-left inside it.
                If Me.IsMdiChild And Not cp.Parent.Equals(IntPtr.Zero) Then
                    SetWindowLong(cp.Parent, GWL_EXSTYLE, GetWindowLong(cp.Parent, GWL_EXSTYLE) Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT)
                End If
                ' Left unmirrored in the designer so the form is edited in normal left-to-right
                ' layout.
                If Me.DesignMode = False Then
                    ' WS_EX_NOINHERITLAYOUT stops child windows from taking on this mirroring from
                    ' the form.
                    cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
                End If
            End If
            Return cp
        End Get
    End Property

#End Region

    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
    End Sub

End Class

''' <summary>
''' Class to display any RTL Panel.
''' </summary>
Public Class RTLPanel
    Inherits Panel

    ' Windows API Stuff
    Const WS_EX_LAYOUTRTL As Integer = &H400000
    Const WS_EX_NOINHERITLAYOUT As Integer = &H100000

    ' Private member variable to store the property value.
    Private _RTL As Boolean = False

    ' Property declaration starts here.
    ' Make sure the form we create does not inherit the layout
    ' from the parent.
    <Category("Appearance"), DefaultValue(False), Description("Change to the right-to-left layout."), Localizable(True)> _
    Public Property Mirrored() As Boolean
        Get
            Mirrored = _RTL
        End Get
        Set(ByVal Value As Boolean)
            ' Unlike RTLForm, the event is raised only when the value actually changes.
            If Not _RTL.Equals(Value) Then
                _RTL = Value
                MyBase.OnRightToLeftChanged(EventArgs.Empty)
            End If
        End Set
    End Property


    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Mirrors only at run time, with the same flags as RTLForm.
            If Me.Mirrored = True And Me.DesignMode = False Then
                cp.ExStyle = cp.ExStyle Or WS_EX_LAYOUTRTL Or WS_EX_NOINHERITLAYOUT
            End If
            Return cp
        End Get
    End Property
End Class
