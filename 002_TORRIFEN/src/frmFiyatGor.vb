Imports TORRIFEN.Functions

''' <summary>
''' Price check: shows the name, price and vehicle stock of a scanned or typed product, read the
''' way FrmFatura reads them.
''' </summary>
Public Class frmFiyatGor
    Private barkoddb As New DbBarkod

    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub

        Dim barkod As String = BarkodDuzenle(txtBarkod.Text)(0)
        Dim bil As Dictionary(Of String, String) = UrunBul(barkod)
        If Not bil.ContainsKey("kod") Then
            ' As in FrmFatura, text that is no known barcode is tried as a stock code.
            Dim yeniBarkod As String = barkoddb.BarcodeFind(barkod)
            If Not String.IsNullOrEmpty(yeniBarkod) Then bil = UrunBul(yeniBarkod)
        End If

        If bil.ContainsKey("kod") Then
            lblAd.Text = bil("ad")
            lblFiyat.Text = Format(SatisSartiFiyati(bil("kod"), bil("fiyat"))(0), _maximumDigitFormat2)
            lblMiktar.Text = bil("miktar")
        Else
            lblAd.Text = "Ürün Bulunamadı"
            lblFiyat.Text = ""
            lblMiktar.Text = ""
        End If
        txtBarkod.SelectAll()
    End Sub

    Private Function UrunBul(ByVal barkod As String) As Dictionary(Of String, String)
        If _aracStok = 0 Then Return barkoddb.barkodBulStok(barkod)
        Return barkoddb.barkodBul(barkod)
    End Function

    Private Sub btnKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub
End Class
