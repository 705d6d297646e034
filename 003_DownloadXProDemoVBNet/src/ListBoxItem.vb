''' <summary>
''' An entry of Form1's column, protocol and method lists: the code passed to the control and the
''' text the list shows.
''' </summary>
Public Class ListBoxItem
    Private ReadOnly _text As String

    Public Sub New(ByVal id As Integer, ByVal text As String)
        Me.Id = id
        _text = text
    End Sub

    Public ReadOnly Property Id As Integer

    Public Overrides Function ToString() As String
        Return _text
    End Function
End Class
