''' <summary>
''' Represent Exception
''' </summary>
Public Class DIException

    ''' <summary>
    ''' Only shows the message in a message box; the exception is not rethrown, so callers carry on
    ''' after it.
    ''' </summary>
    Public Shared Sub throwException(ByVal ex As Exception)
        MsgBox(ex.Message)
    End Sub

End Class
