''' <summary>
''' A combo box entry that shows one text and keeps another value (frmYeniTahsilat's banks: name
''' shown, code kept).
''' </summary>
Public Class ComboItem
    Public Text As String
    Public Value As String

    Public Sub New(ByVal text As String, ByVal value As String)
        Me.Text = text
        Me.Value = value
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
