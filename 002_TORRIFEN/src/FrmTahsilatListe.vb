' Lists tahsilat documents for MdlMain._cariKod with their payment lines, and lets the user open a
' line for editing, delete it or print the whole document. The upper grid gets the document list
' on load. Clicking a document fills the lower grid with its lines. The delete, double-click and
' print handlers all read the selected document from the upper grid's columns 0, 1, 2 and 4. The
' yeni flag links the handlers that hand over to frmYeniTahsilat with the closing handler, so
' leaving for that form does not also reopen FrmCariAnaMenu.
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Text
Imports TORRIFEN.Functions
Imports TORRIFEN.Functions.Config
Imports TORRIFEN.Data

Public Class FrmTahsilatListe

    ''' <summary>
    ''' Set to True once this form hands over to frmYeniTahsilat; the closing handler then skips
    ''' FrmCariAnaMenu, so only one of the two forms follows this one.
    ''' </summary>
    Dim yeni As Boolean = False
    ''' <summary>
    ''' One data object, shared by the load, delete and click handlers, reads the document list and
    ''' the lines of a single document.
    ''' </summary>
    Dim tahsilat As New DbTahsilat

    Private Sub btn_yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yeni.Click

        Dim frmEvrak As New frmBelgeGiris
        frmEvrak.EvrakTipi = frmBelgeGiris.Evrak.Tahsilat
        ' The entry form opens only when the document dialog returns OK; if the dialog is
        ' cancelled, this list stays open.
        If frmEvrak.ShowDialog() = DialogResult.OK Then
            Cursor.Current = Cursors.WaitCursor
            yeni = True
            Dim frm As New frmYeniTahsilat()

            frm.Show()
            Cursor.Current = Cursors.Default
            Me.Close()
        End If

    End Sub
    Private Function YazdirildiKontrol() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Runs on every close, including those started after opening frmYeniTahsilat; while yeni is
    ''' still False, as when closing through btn_ana, FrmCariAnaMenu is shown in this form's place.
    ''' </summary>
    Private Sub FrmTahsilatListe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If YazdirildiKontrol() = True Then
            If Not yeni Then
                Dim frm As New FrmCariAnaMenu()
                frm.Show()
            End If
        Else
            MsgBox("Yazdırılmamış evrağınız bulunmakta lütfen yazdırın !")
            e.Cancel = True
        End If
    End Sub

    Private Sub btn_ana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ana.Click
        Me.Close()
    End Sub

    Private Sub FrmTahsilatListe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim bakiysel() As Decimal
        ' Element 0 of the returned array is shown as the old balance and element 2 as the new
        ' one; element 1 is not used here.
        bakiysel = MdlMain.GetBakiye(0, MdlMain._cariKod)
        txtEskiBakiye.Text = Format(bakiysel(0), MdlMain._maximumDigitFormat)
        txtYeniBakiye.Text = Format(bakiysel(2), MdlMain._maximumDigitFormat)

        ' Columns 0, 1, 2 and 4 of this grid are read later as the document's date, series, number
        ' and printed flag.
        ExGridView2.VeriKaynagi = tahsilat.TahsilatListesi()
        ExGridView2.Columns(0).Width = 75

    End Sub

    Private Sub btn_sil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_sil.Click

        ' Deletion is refused only when the setting reads "false" in any letter case; a missing
        ' setting defaults to "true" and so allows it.
        If GetConfig.GetValue(CParams.CK_FHsilmeRedKullanici, "true").ToLower = "false" Then
            MsgBox("Yetkiniz Yok !")
            Exit Sub
        End If

        ' A line must be selected and its column 1 must hold a value; columns 0 and 1 are then
        ' passed to hareketSil as char_sira and tah_sira.
        If ExGridView1.CurrentRowIndex < 0 Then Exit Sub
        If ExGridView1.Item(ExGridView1.CurrentRowIndex, 1) Is Nothing Then Exit Sub
        Cursor.Current = Cursors.WaitCursor

        Dim char_sira As Integer = ExGridView1.Item(ExGridView1.CurrentRowIndex, 0)
        Dim tah_sira As Integer = ExGridView1.Item(ExGridView1.CurrentRowIndex, 1)

        tahsilat.hareketSil(char_sira, tah_sira)

        ' The balance is recomputed and stored in MdlMain._cariYeni, then the text boxes are
        ' refreshed the same way as on load.
        Dim cHareket As New DbCHareket()
        MdlMain._cariYeni = cHareket.cariBakiyeGuncelle(MdlMain._cariKod)

        Dim bakiysel() As Decimal
        bakiysel = MdlMain.GetBakiye(0, MdlMain._cariKod)
        txtEskiBakiye.Text = Format(bakiysel(0), MdlMain._maximumDigitFormat)
        txtYeniBakiye.Text = Format(bakiysel(2), MdlMain._maximumDigitFormat)

        ' The lower grid is reloaded for the document still selected in the upper grid, so the
        ' deleted line drops out of it.
        Dim secCariID As String = CType(ExGridView2.Item(ExGridView2.CurrentRowIndex, 1), String)
        Dim secCariSeri As Integer = CInt(ExGridView2.Item(ExGridView2.CurrentRowIndex, 2))

        ExGridView1.DataSource = tahsilat.hareketListe(secCariID, secCariSeri)
        ExGridView1.Columns(0).Width = -1
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub C1FlexGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExGridView1.DoubleClick
        If ExGridView1.RowCount > 0 Then
            If (ExGridView1.CurrentRowIndex >= 0) And (ExGridView1.Item(ExGridView1.CurrentRowIndex, 1) IsNot Nothing) Then

                ' When MdlMain._YazdirilanlarDegistirilmesin is set, a document whose printed
                ' column is True cannot be opened for editing.
                If MdlMain._YazdirilanlarDegistirilmesin And (ExGridView2.Item(ExGridView2.CurrentRowIndex, 4) = True) Then
                    MsgBox("Bu evrak yazdırılmış.Değişiklik yapılamaz !")
                    Exit Sub
                End If

                Cursor.Current = Cursors.WaitCursor
                ' Set before Me.Close, so the closing handler does not also open FrmCariAnaMenu.
                yeni = True
                Dim frm As New frmYeniTahsilat()
                frm.evrak_satir = CType(ExGridView1.Item(ExGridView1.CurrentRowIndex, 1), Integer)
                frm.eski_evrak = True
                frm.sira = ExGridView1.Item(ExGridView1.CurrentRowIndex, 0)
                ' The document opened becomes the current one, as the document dialog makes a new one,
                ' so a header made again for its only line keeps its own date, series and number.
                GetConfig.Add(CParams.TahsilatTarih, ExGridView2.Item(ExGridView2.CurrentRowIndex, 0))
                GetConfig.Add(CParams.TahsilatSeri, ExGridView2.Item(ExGridView2.CurrentRowIndex, 1))
                GetConfig.Add(CParams.TahsilatSira, ExGridView2.Item(ExGridView2.CurrentRowIndex, 2))

                ' The payment kind in column 2 picks the tab and an offset subtracted from the
                ' line number: 0 for Nakit, 1 for Kredi Kartı, 2 for Çek, 3 for Havale and 4 for
                ' Senet. A Çek line numbered 7, for example, gives satir 5 on tab 2. The form is
                ' shown before its tab is selected.
                If ExGridView1.Item(ExGridView1.CurrentRowIndex, 2) = "Nakit" Then
                    frm.satir = Val(ExGridView1.Item(ExGridView1.CurrentRowIndex, 1))
                    frm.Show()
                    frm.TabControl1.SelectedIndex = 0
                ElseIf ExGridView1.Item(ExGridView1.CurrentRowIndex, 2) = "Kredi Kartı" Then
                    frm.satir = Val(ExGridView1.Item(ExGridView1.CurrentRowIndex, 1)) - 1
                    frm.Show()
                    frm.TabControl1.SelectedIndex = 1
                ElseIf ExGridView1.Item(ExGridView1.CurrentRowIndex, 2) = "Çek" Then
                    frm.satir = Val(ExGridView1.Item(ExGridView1.CurrentRowIndex, 1)) - 2
                    frm.Show()
                    frm.TabControl1.SelectedIndex = 2
                ElseIf ExGridView1.Item(ExGridView1.CurrentRowIndex, 2) = "Havale" Then
                    frm.satir = Val(ExGridView1.Item(ExGridView1.CurrentRowIndex, 1)) - 3
                    frm.Show()
                    frm.TabControl1.SelectedIndex = 3
                ElseIf ExGridView1.Item(ExGridView1.CurrentRowIndex, 2) = "Senet" Then
                    frm.satir = Val(ExGridView1.Item(ExGridView1.CurrentRowIndex, 1)) - 4
                    frm.Show()
                    frm.TabControl1.SelectedIndex = 4
                End If
                Me.Close()
                Cursor.Current = Cursors.Default
            End If
        End If
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        ' Printing needs a selected document; with none selected, nothing is queried or printed.
        If ExGridView2.CurrentRowIndex >= 0 Then
            Dim secCariID As String = CType(ExGridView2.Item(ExGridView2.CurrentRowIndex, 1), String)
            Dim secCariSeri As Integer = CInt(ExGridView2.Item(ExGridView2.CurrentRowIndex, 2))

            Dim Data As DataTable

            Dim Sql As New StringBuilder

            ' Fetches every movement of the selected document with char_cins 3 and char_tip 0,
            ' joined to its account; the left outer join adds any matching tahsilat row, and that
            ' row's columns come back null when none matches.
            Sql.Append("SELECT     WT_TAHSILAT.tah_cesit, WT_TAHSILAT.tah_tutar, WT_CARI.cr_ad, WT_CARI.cr_vergi_daire, WT_CARI.cr_vergi_no, WT_CARI.cr_eski_bakiye," & _
                        "WT_CARI.cr_anlik_bakiye, WT_TAHSILAT.tah_banka_ad, WT_TAHSILAT.tah_sube_ad, WT_TAHSILAT.tah_cek_no, WT_TAHSILAT.tah_hesap_no," & _
                        "WT_TAHSILAT.tah_kart_no, WT_CHAREKET.char_tarih,WT_CHAREKET.char_evr_sira,WT_CHAREKET.char_evr_seri ")

            Sql.Append(" FROM       WT_CHAREKET INNER JOIN WT_CARI ON WT_CHAREKET.char_cr_id = WT_CARI.cr_id LEFT OUTER JOIN WT_TAHSILAT ON WT_CHAREKET.char_sira = WT_TAHSILAT.tah_sira ")

            Sql.Append(" WHERE     (WT_CHAREKET.char_cins = 3) AND (WT_CHAREKET.char_tip = 0) AND (WT_CHAREKET.char_evr_seri = '{0}') AND (WT_CHAREKET.char_evr_sira = {1})")
            Sql.Append(" ORDER BY WT_TAHSILAT.tah_sira, WT_TAHSILAT.tah_satir ")

            ' The series goes inside the quoted literal with each single quote doubled, so a
            ' series such as A'B stays one value; the number is formatted as an integer.
            Data = Factory.Nesne.FillData(String.Format(Sql.ToString, Replace(secCariID, "'", "''"), secCariSeri))

            ' The row is marked as printed only after the print call returns. If printing throws,
            ' the row stays unmarked and the error is shown.
            Try
                Cursor.Current = Cursors.WaitCursor
                Call TORRIFEN.TahsilatPrint.Print(Data)
                ExGridView2.Item(ExGridView2.CurrentRowIndex, 4) = True
            Catch ex As Exception
                MsgBox("Yazdırılamadı ! " & ex.Message)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clicking a document fills the lower grid with its lines; the same series-and-number lookup
    ''' is repeated after a deletion.
    ''' </summary>
    Private Sub ExGridView2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExGridView2.Click
        If ExGridView2.CurrentRowIndex >= 0 Then
            Dim secCariID As String = CType(ExGridView2.Item(ExGridView2.CurrentRowIndex, 1), String)
            Dim secCariSeri As Integer = CInt(ExGridView2.Item(ExGridView2.CurrentRowIndex, 2))


            ExGridView1.VeriKaynagi = tahsilat.hareketListe(secCariID, secCariSeri)

            ExGridView1.Columns(0).Width = -1
        End If
    End Sub
End Class
