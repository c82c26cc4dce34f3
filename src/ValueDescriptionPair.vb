''' <summary>
'''  This is to wrap the values and corresponding description item to ComboBox
''' </summary>
Public Class ValueDescriptionPair

    Public Text As String
    ''' <summary>
    ''' The value behind the displayed text.
    ''' </summary>
    Public ItemData As Object

    Public Sub New(ByVal NewText As String, ByVal NewItemData As Object)
        Text = NewText
        ItemData = NewItemData
    End Sub

    ''' <summary>
    ''' A ComboBox shows this text for the item.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
