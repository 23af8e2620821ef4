''' <summary>
''' Fills the two balance boxes from GetBakiye for _cariKod when the form loads, and on closing
''' opens a new FrmCariAnaMenu unless yeni is True, in which case yeni is reset to False instead.
''' </summary>
Public Class FrmCariOzellikler
    Dim yeni As Boolean = False
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_satıs.Click
        Me.Close()
    End Sub

    Private Sub FrmCariOzellikler_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If yeni = False Then
            Dim frm As New FrmCariAnaMenu
            frm.Show()
        Else
            yeni = False
        End If
    End Sub

    Private Sub FrmCariOzellikler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only elements 0 and 2 of the returned array are read, so GetBakiye must return at least
        ' three values.
        Dim dec() As Decimal = GetBakiye(0, _cariKod)
        txtEskiBakiye.Text = Format(dec(0), _maximumDigitFormat)
        txtYeniBakiye.Text = Format(dec(2), _maximumDigitFormat)
    End Sub
End Class
