' Records a shelf count of products for one customer account. On load, the account code is
' resolved to an ID. Scanning a barcode and pressing Enter looks up the product and shows the
' remaining quantity from the account's sales. Typing a shelf count recalculates the sold
' quantity. Pressing Enter in the count field saves a row to WT_CARISAYIM and resets the form for
' the next scan. Saving needs both IDs to have been resolved first.
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Public Class frmCariSayim
    ''' <summary>
    ''' A value of -1 means "not resolved". txtMiktar_KeyDown refuses to save while either ID is
    ''' still -1.
    ''' </summary>
    Private Cari_ID As Integer = -1
    Private Stok_ID As Integer = -1

    Public Sub UrunBilgileri(ByVal brkod As String)
        ' The fields and Stok_ID are cleared before the lookup, so a barcode with no match leaves
        ' Stok_ID at -1 and blocks saving.
        Me.txtStokAdi.Text = ""
        Me.txtMiktar.Text = ""
        Stok_ID = -1
        Dim prmKodu As New SqlServerCe.SqlCeParameter("@barkod", SqlDbType.NVarChar)
        prmKodu.Value = brkod
        Dim stokkodu As String = ""

        Using myReader As DataReader = Factory.Nesne.ReadData("SELECT WT_STOK.stk_ad, WT_STOK.stk_id,WT_STOK.stk_kod FROM WT_BARKOD INNER JOIN WT_STOK ON WT_BARKOD.b_stk_id = WT_STOK.stk_id WHERE     (WT_BARKOD.b_barkod = @barkod)", prmKodu)
            ' If the barcode matches several rows, the values from the last row read are the ones
            ' kept.
            Do While myReader.Read
                Me.txtStokAdi.Text = CStr(myReader(0))
                Stok_ID = CInt(myReader(1))
                stokkodu = CStr(myReader(2))
            Loop
        End Using
        If (Stok_ID = -1) Then
            Me.txtStokAdi.Text = "Ürün Bulunamadı !"
        Else
            ' The remaining quantity is looked up by stock code and account code, not by the
            ' numeric IDs used when saving.
            Me.txtKalan.Text = CStr(KalanMiktar(stokkodu))
            Me.txtMiktar.Focus()
        End If
    End Sub
    Public Function KalanMiktar(ByVal stokkod As String) As Decimal
        Dim List As New ParameterCollection
        List.AddItem(New SqlServerCe.SqlCeParameter() {Prm.Get("@stok", stokkod, SqlDbType.NVarChar)})
        List.AddItem(New SqlServerCe.SqlCeParameter() {Prm.Get("@cari", _cariKod, SqlDbType.NVarChar)})
        Return Factory.Nesne.ExecScalar(Of Decimal)("SELECT  miktar from WT_CARISATIS where stk_kod =@stok and cari_kod=@cari", List.ToArray)
    End Function

    Private Sub Kaydet()
        ' Empty fields are set to "0" so the Decimal.Parse calls below do not fail on empty text.
        If (Me.txtKalan.Text = String.Empty) Then Me.txtKalan.Text = "0"
        If (Me.txtMiktar.Text = String.Empty) Then Me.txtMiktar.Text = "0"
        If (Me.txtSatis.Text = String.Empty) Then Me.txtSatis.Text = "0"
        Dim ikalan As Decimal
        Decimal.TryParse(Me.txtMiktar.Text, ikalan)

        ' Only positive shelf counts are stored. An entry of "0" or unparsable text leaves ikalan
        ' at 0, and nothing is written.
        If (ikalan > 0) Then
            Dim List As New ParameterCollection
            List.AddItem(New SqlServerCe.SqlCeParameter() {Prm.Get("@stok", Stok_ID, SqlDbType.Int)})
            List.AddItem(New SqlServerCe.SqlCeParameter() {Prm.Get("@cari", Cari_ID, SqlDbType.Int)})
            ' Deleting first keeps a single row per product and account. The same List then gets
            ' three more parameters, so the insert reuses @stok and @cari.
            Factory.Nesne.ExecQuery("delete from WT_CARISAYIM where stk_id=@stok and cari_id=@cari", List.ToArray)
            List.AddItem(New SqlServerCe.SqlCeParameter() {Prm.Get("@kalan", Decimal.Parse(Me.txtKalan.Text), SqlDbType.Money)})
            List.AddItem(New SqlServerCe.SqlCeParameter() {Prm.Get("@raf", Decimal.Parse(Me.txtMiktar.Text), SqlDbType.Money)})
            List.AddItem(New SqlServerCe.SqlCeParameter() {Prm.Get("@satis", Decimal.Parse(Me.txtSatis.Text), SqlDbType.Money)})
            ' musteriye_satis is always written as 0 here.
            Factory.Nesne.ExecQuery("insert into WT_CARISAYIM (stk_id,cari_id,kalan,raf,satis,musteriye_satis) values (@stok,@cari,@kalan,@raf,@satis,0)", List.ToArray)

        End If
    End Sub
    Private Function cariId(ByVal cariKod As String) As Integer
        Return Factory.Nesne.ExecScalar(Of Integer)("SELECT cr_id FROM WT_CARI WHERE (cr_kod = @cari)", New SqlServerCe.SqlCeParameter() {Prm.Get("@cari", cariKod, SqlDbType.NVarChar)})
    End Function
    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Not String.IsNullOrEmpty(txtBarkod.Text) Then
                UrunBilgileri(txtBarkod.Text)
            End If
        End If

    End Sub

    Private Sub frmCariSayim_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A lookup of the account code for this form, run once when the form opens.
        Cari_ID = cariId(_cariKod)
    End Sub

    Private Sub txtMiktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Cari_ID <> -1 And Stok_ID <> -1 Then
                Kaydet()
                ' Resetting Stok_ID forces a new barcode scan before the next save can happen.
                Stok_ID = -1
                txtBarkod.Text = ""
                txtMiktar.Text = ""
                txtStokAdi.Text = ""
                txtBarkod.Focus()
            End If

        End If
    End Sub

    Private Sub txtMiktar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        If Me.txtKalan.Text <> String.Empty And Me.txtMiktar.Text <> String.Empty Then
            Try
                Dim ikalan As Decimal = Decimal.Parse(Me.txtKalan.Text)
                ' Sold is remaining minus shelf count, e.g. 10 - 4 = 6. When remaining is zero or
                ' less, the sold value is set to zero.
                If (ikalan > 0) Then
                    Me.txtSatis.Text = CStr(ikalan - Decimal.Parse(Me.txtMiktar.Text))
                Else
                    Me.txtSatis.Text = "0"
                End If
            Catch ex As Exception
                ' A parse error is logged, and txtSatis keeps its previous value.
                Logging.GetLog.ErrorLog(ex)
            End Try

        Else
            ' If either field is empty, the sold value is shown as zero.
            Me.txtSatis.Text = "0"
        End If
    End Sub
    Private Sub btn_ana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ana.Click
        Me.Close()
    End Sub
End Class
