''' <summary>
''' Bundles a list entry's display text with an integer and extra labels carried alongside it.
''' </summary>
Public Class comboBoxItems
    Public strItem As String
    Public strDescriptor As String
    Public strLabel As String
    Public itemData As Integer
    Public strExtraLabel As String
    Public strExtraLabel1 As String
    Public strExtraLabel2 As String

    Public Overrides Function ToString() As String
        ' Controls that display items through ToString show only strItem.
        Return strItem
    End Function
End Class
