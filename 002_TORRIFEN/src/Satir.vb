''' <summary>
''' One movement line entered in frmDepoSevk, kept so that closing with No can undo it.
''' </summary>
Public Class Satir
    Public satir As Integer
    Public sira As Integer
    Public miktar As Decimal
    Public stokkod As String
End Class
