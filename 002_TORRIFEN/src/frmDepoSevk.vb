' Records stock moving between the device's own depot (_depoKod) and another depot picked in
' comboHedefDepo, either as unloading (Cikis) or loading (Giris) according to EvrakTipi, which
' must be set before the form loads. On the first tab a single product is found by barcode or name
' and saved by DepoSevkKaydet as one movement row under the document number Sira read at load; the
' row is then listed in ExGridView1 with its sira and satir. On the second tab a search fills
' C1FlexGrid1, and TopluKayit saves every ticked row in one pass. Each save both rewrites the
' depot's stock quantity and inserts a movement. Deleting a grid line reverses both steps, and so
' does answering No when closing, for every line added in this session.
Imports System.Text
Imports System.ComponentModel

Public Class frmDepoSevk

#Region " ::: Fields. :: "

#Region " ::: Properties. :: "

    ''' <summary>
    ''' Stock code of the product currently in the entry boxes; UrunBilgileri sets it, yeniKayit
    ''' clears it, and DepoSevkKaydet saves under it.
    ''' </summary>
    Private skod As String = ""
    ''' <summary>
    ''' Unit price of the current product, taken from the barcode lookup and multiplied by the typed
    ''' quantity in DepoSevkKaydet.
    ''' </summary>
    Private fiyat As Decimal = 0
    ''' <summary>
    ''' VAT rate of the current product as a percentage, so 18 means 18 percent; DepoSevkKaydet sets
    ''' it to -1 after a save, and the next lookup overwrites it.
    ''' </summary>
    Private kdv As Decimal = 0

    ''' <summary>
    ''' Depot codes kept in the same order as the comboHedefDepo items, so
    ''' comboHedefDepo.SelectedIndex indexes both lists.
    ''' </summary>
    Private listHedefDepoID As List(Of String) = New List(Of String)()
    ''' <summary>
    ''' Backing table of ExGridView1, with columns name, quantity, sira, satir and stokkod; deletion
    ''' and rollback use the last three to find the stored movement.
    ''' </summary>
    Dim gridData As DataTable
    ''' <summary>
    ''' Document number shared by every single-entry line in this session, read once from
    ''' stokHareket.maxSira() when the form loads.
    ''' </summary>
    Dim Sira As Integer

    Private stokHareket As DbShareket = New DbShareket()
    Private barkoddb As DbBarkod = New DbBarkod()
    Private stokmiktar As DbStokmiktar = New DbStokmiktar()
    ''' <summary>
    ''' Lines saved through DepoSevkKaydet in this session; LastChangeRollback walks this list to
    ''' reverse them, and Button1_Click drops deleted lines from it.
    ''' </summary>
    Private yenieklenen As List(Of Satir) = New List(Of Satir)

    ''' <summary>
    ''' Read by Load, the save routines and EvrakAc, so it must be assigned through EvrakTipi before
    ''' the form is shown.
    ''' </summary>
    Private _evrakTip As Tip

#End Region

#End Region

#Region " ::: Enumres. :: "

    ''' <summary>
    ''' The byte value is written as the movement's tip (Giris 0, Cikis 1), and EvrakAc filters on
    ''' the same values.
    ''' </summary>
    Public Enum Tip As Byte
        Giris = 0
        Cikis
    End Enum

#End Region

#Region " ::: Ones. :: "

    ''' <summary>
    ''' Setting this after Load has run leaves the captions and the loaded document of the previous
    ''' type on screen.
    ''' </summary>
    Public Property EvrakTipi() As Tip
        Get
            Return _evrakTip
        End Get
        Set(ByVal value As Tip)
            _evrakTip = value
        End Set
    End Property

#End Region

#Region " ::: Methods. :: "

    Private Sub BtnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click
        ' Each click flips _klavye and passes 1 or 0 to SipShowIM, so the two stay in step.
        If _klavye = False Then
            _klavye = True
            SipShowIM(1)
        ElseIf _klavye = True Then
            SipShowIM(0)
            _klavye = False
        End If
    End Sub

    Private Sub ara_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ara.Click
        AramaIslemi()
    End Sub

    Private Sub BtnBarkod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBarkod.Click
        Liste(0)
    End Sub

    Private Sub BtnAd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAd.Click
        Liste(1)
    End Sub

    Private Sub yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yeni.Click
        yeniKayit()
    End Sub

    Private Sub BtnBosalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBosalt.Click
        ' Tab 0 is single entry, tab 1 is bulk entry; tab 2 is the list that Liste opens, and a
        ' click there does nothing.
        If TabControl1.SelectedIndex = 0 Then
            If comboHedefDepo.SelectedIndex > -1 Then
                ' All three boxes must be filled. An empty name means the lookup failed, so
                ' nothing is saved and the boxes are kept.
                If barkod.Text <> "" And ad.Text <> "" And miktar.Text <> "" Then
                    Cursor.Current = Cursors.WaitCursor
                    DepoSevkKaydet()
                    yeniKayit()
                    Cursor.Current = Cursors.Default
                End If
            Else
                MessageBox.Show("Hedef Depoyu Seçmediniz!")
            End If
        ElseIf TabControl1.SelectedIndex = 1 Then
            TopluKayit()
        End If

    End Sub

    Private Sub frmDepoSevk_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Yes simply closes and keeps what was saved. No reverses this session's lines and steps
        ' the SevkSira counter back by one, for example from 7 to 6. Cancel keeps the form open.
        Dim Onay As DialogResult = MsgBox("Kaydetmek İstermisiniz !", MsgBoxStyle.YesNoCancel, "Uyarı")
        If Onay = Windows.Forms.DialogResult.No Then
            LastChangeRollback()
            Dim sira As Integer = CInt(Functions.Config.GetConfig.GetValue(Functions.CParams.SevkSira, "1"))
            Functions.Config.GetConfig.Add(Functions.CParams.SevkSira, CStr(sira - 1))
        ElseIf Onay = Windows.Forms.DialogResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    Private Sub frmDepoSevk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DepoListe must run before the combo is selected, and before any save, because the saves
        ' index listHedefDepoID by the combo's position.
        DepoListe()
        If comboHedefDepo.Items.Count > 0 Then
            comboHedefDepo.SelectedIndex = 0
        End If
        If _evrakTip = Tip.Cikis Then
            Label1.Text = "Boşaltılacak Araç"
            Label2.Text = "Hedef Depo"
            TabPage2.Text = "Toplu Boşaltma"
            Me.Text = "Araç Boşaltma"
        Else
            Label1.Text = "Yüklenecek Araç"
            Label2.Text = "Kaynak Depo"
            TabPage2.Text = "Toplu Yükleme"
            Me.Text = "Araç Yükleme"
        End If

        ' Taken before EvrakAc, so new lines get this number even when the grid already shows
        ' older movements.
        Sira = stokHareket.maxSira()

        gridData = New DataTable()
        gridData.Columns.Add("Stok Adı", GetType(String))
        gridData.Columns.Add("Miktar", GetType(String))
        gridData.Columns.Add("sira", GetType(Integer))
        gridData.Columns.Add("satir", GetType(Integer))
        gridData.Columns.Add("stokkod", GetType(String))
        ExGridView1.VeriKaynagi = gridData
        ExGridView1.Columns(0).Width = 150
        ExGridView1.Columns(1).Width = 50
        ' The sira, satir and stokkod columns get width -1. They stay in the table for
        ' Button1_Click and LastChangeRollback.
        ExGridView1.Columns(2).Width = -1
        ExGridView1.Columns(3).Width = -1
        ExGridView1.Columns(4).Width = -1
        EvrakAc()
    End Sub

    Private Sub barkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles barkod.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim barkod As String
            If Me.barkod.Text <> "" Then
                'Barkod Boolean durumuna göre Barkod kısaltması yapılyor ve 
                'Stoğa gidip bilgileri alınıyor.

                Dim bakim() As String = BarkodDuzenle(Me.barkod.Text)
                miktar.Text = bakim(1)
                Me.barkod.Text = bakim(0)
                barkod = Me.barkod.Text

                UrunBilgileri(barkod)

                ' If the text is not found as a barcode, barkoddb.BarcodeFind maps it to a stock
                ' code, and the lookup is tried again with that code.
                If ad.Text = "" Then
                    Dim kod As String = barkoddb.BarcodeFind(barkod)
                    If Not String.IsNullOrEmpty(kod) Then
                        UrunBilgileri(kod)
                    End If
                End If

                ' Both lookups failed, so the barcode box keeps focus for a new scan; focus still
                ' moves to the quantity box right after.
                If Me.barkod.Text <> "" And ad.Text = "" Then
                    MsgBox("Ürün Aracınızda Mevcut Değil.")
                    Me.barkod.Focus()
                End If


            End If
            miktar.Focus()
            miktar.SelectAll()
        End If
    End Sub

    Private Sub C1FlexGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.DoubleClick
        If ExGridView1.CurrentRowIndex >= 0 Then
            If Not ExGridView1.Item(ExGridView1.CurrentRowIndex, 0) Is Nothing Then
                UrunBilgileri(ExGridView1.Item(ExGridView1.CurrentRowIndex, 1))
            End If
        End If
    End Sub

    Private Sub C1FlexGrid1_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGrid1.AfterEdit
        If e.Col = 4 Then
            If C1FlexGrid1.Row > 0 Then
                Try
                    If Not C1FlexGrid1.Item(C1FlexGrid1.Row, 4) Is Nothing Then
                        If C1FlexGrid1.Item(C1FlexGrid1.Row, 4) <> 0 Then
                            ' Only unloading is capped by the vehicle stock in column 3. A zero
                            ' entry is ignored and leaves the tick in column 5 unchanged.
                            If C1FlexGrid1.Item(C1FlexGrid1.Row, 4) > C1FlexGrid1.Item(C1FlexGrid1.Row, 3) And _evrakTip = Tip.Cikis Then
                                C1FlexGrid1.Item(C1FlexGrid1.Row, 4) = DBNull.Value
                                MsgBox("Girmiş Olduğunuz Miktar Araçtaki Miktardan Daha Fazla")
                            Else
                                ' Ticking column 5 marks the row for TopluKayit, which processes
                                ' only ticked rows whose column 4 is not DBNull.
                                C1FlexGrid1.Item(C1FlexGrid1.Row, 5) = True
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' A non-numeric or otherwise failing comparison is only logged; the cell keeps
                    ' what was typed and the row stays unticked.
                    Functions.Logging.GetLog.ErrorLog(ex)
                End Try
            End If
        End If
    End Sub

    Private Sub ExGridView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExGridView2.DoubleClick
        If ExGridView2.CurrentRowIndex >= 0 Then
            If Not ExGridView2.Item(ExGridView2.CurrentRowIndex, 0) Is Nothing Then
                ' Column 1 of the stock list is passed to UrunBilgileri as the barcode; the form
                ' then returns to single entry with the quantity ready to edit.
                UrunBilgileri(ExGridView2.Item(ExGridView2.CurrentRowIndex, 1))
                TabControl1.SelectedIndex = 0
                miktar.Focus()
                miktar.SelectAll()
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Works on any grid line, including movements loaded by EvrakAc, not only those added in
        ' this session.
        If ExGridView1.CurrentRowIndex >= 0 Then
            Dim onay As DialogResult = MsgBox("Silmek İstediğinize Eminmisiniz !", MsgBoxStyle.YesNo)
            If onay = Windows.Forms.DialogResult.Yes Then
                Dim stokKod As String
                Dim silinenMiktar As Decimal = 0D
                Dim lsira As Integer
                Dim lsatir As Integer
                lsira = Convert.ToInt32(ExGridView1.Item(ExGridView1.CurrentRowIndex, 2))
                lsatir = Convert.ToInt32(ExGridView1.Item(ExGridView1.CurrentRowIndex, 3))
                stokKod = ExGridView1.Item(ExGridView1.CurrentRowIndex, 4)
                ' The quantity column holds the typed text, so Convert.ToDecimal must be able to
                ' parse it back.
                silinenMiktar = Convert.ToDecimal(ExGridView1.Item(ExGridView1.CurrentRowIndex, 1))

                Dim miktar As Decimal = stokmiktar.isStokMiktar(stokKod, _depoKod)

                ' This undoes the original save. An unload had lowered stock, so the quantity is
                ' added back: stock 6 with a deleted line of 4 becomes 10. A load is subtracted
                ' instead.
                If (_evrakTip = Tip.Cikis) Then
                    stokmiktar.stokMiktarGuncelle(stokKod, _depoKod, miktar + silinenMiktar)
                Else
                    stokmiktar.stokMiktarGuncelle(stokKod, _depoKod, miktar - silinenMiktar)
                End If

                ' The movement is found by sira and satir, the same pair stored in gridData and in
                ' yenieklenen.
                stokHareket.hareketSil(lsira, lsatir)
                yenieklenen.RemoveAll(Function(s) s.sira = lsira And s.satir = lsatir)
                ' The grid's current row index is used directly as the gridData row index, which
                ' relies on the grid showing the table rows in their order.
                gridData.Rows.RemoveAt(ExGridView1.CurrentRowIndex)
            End If
        End If


    End Sub

    Private Sub miktar_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles miktar.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            If barkod.Text <> "" And ad.Text <> "" And miktar.Text <> "" Then
                Cursor.Current = Cursors.WaitCursor
                ' Same path as the save button, but the combo is not checked here. With nothing
                ' selected, DepoSevkKaydet's list lookup throws, the error is logged and nothing
                ' is saved.
                DepoSevkKaydet()
                yeniKayit()
                Cursor.Current = Cursors.Default
            End If
        End If
    End Sub

    Private Sub LastChangeRollback()
        ' The stock changes are reversed in the same way as in Button1_Click, for every line still
        ' in yenieklenen. Lines saved by TopluKayit are not in this list, so they stay.
        For Each satir As Satir In yenieklenen
            Dim miktar As Decimal = stokmiktar.isStokMiktar(satir.stokkod, _depoKod)
            If (_evrakTip = Tip.Cikis) Then
                stokmiktar.stokMiktarGuncelle(satir.stokkod, _depoKod, Miktar + satir.miktar)
            Else
                stokmiktar.stokMiktarGuncelle(satir.stokkod, _depoKod, Miktar - satir.miktar)
            End If
            stokHareket.hareketSil(satir.sira, satir.satir)
            ' gridData.Select finds the grid rows of this line by its sira and satir. Removing
            ' them keeps the grid in step with the deleted movements.
            For Each r As DataRow In gridData.Select(String.Format("sira = {0} AND satir = {1}", satir.sira, satir.satir))
                gridData.Rows.Remove(r)
            Next
        Next
    End Sub

#Region " ::: Arama. :: "

    Private Sub AramaIslemi()

        Cursor.Current = Cursors.WaitCursor
        Dim dataCol As DataColumn = New DataColumn
        Dim dataT1 As DataTable = New DataTable
        Dim dataT As DataTable = New DataTable

        ' The column positions set here are fixed: 0 code, 1 barcode, 2 name, 3 stock, 4 entered
        ' quantity, 5 tick, 6 price, 7 VAT. AfterEdit and TopluKayit read cells by these indexes.
        dataCol = dataT1.Columns.Add("Stok Kodu", GetType(System.String))
        dataCol = dataT1.Columns.Add("Barkod", GetType(System.String))
        dataCol = dataT1.Columns.Add("Stok Adı", GetType(System.String))
        dataCol = dataT1.Columns.Add("Miktar", GetType(System.Decimal))

        If (_evrakTip = Tip.Cikis) Then
            dataCol = dataT1.Columns.Add("B. Miktar", GetType(System.Decimal))
            dataCol = dataT1.Columns.Add("Boşalt", GetType(System.Boolean))
        Else
            dataCol = dataT1.Columns.Add("Y. Miktar", GetType(System.Decimal))
            dataCol = dataT1.Columns.Add("Yükle", GetType(System.Boolean))
        End If

        dataCol = dataT1.Columns.Add("Fiyat", GetType(System.Decimal))
        dataCol = dataT1.Columns.Add("Kdv", GetType(System.Int32))

        ' One string array is reused for every row. DataTable.Rows.Add converts each entry to its
        ' column's type, so the array is reset after each add.
        Dim dataRw As String() = New String(7) {}
        If urunAd.Checked = True Then
            Dim stokdb As DbStok = New DbStok()
            ' Neither radio button checked leaves dataT as an empty table, and the grid shows no
            ' rows.
            dataT = stokdb.stokList(txt_arama.Text, "")
        ElseIf urunBarkod.Checked = True Then
            dataT = barkoddb.barkodList(txt_arama.Text, "")
        End If

        ' The source table must deliver code, barcode, name, stock, price and VAT in columns 0 to
        ' 5. Price and VAT may be DBNull, and they become Nothing.
        For idx = 0 To dataT.Rows.Count - 1
            dataRw(0) = dataT.Rows(idx).Item(0)
            dataRw(1) = dataT.Rows(idx).Item(1)
            dataRw(2) = dataT.Rows(idx).Item(2)
            dataRw(3) = dataT.Rows(idx).Item(3)
            dataRw(4) = Nothing
            dataRw(5) = False.ToString()
            If Not dataT.Rows(idx).Item(4) Is DBNull.Value Then
                dataRw(6) = dataT.Rows(idx).Item(4)
            Else
                dataRw(6) = Nothing
            End If
            If Not dataT.Rows(idx).Item(5) Is DBNull.Value Then
                dataRw(7) = dataT.Rows(idx).Item(5)
            Else
                dataRw(7) = Nothing
            End If
            dataT1.Rows.Add(dataRw)

            dataRw(0) = ""
            dataRw(1) = ""
            dataRw(2) = ""
            dataRw(3) = 0
            dataRw(4) = False.ToString()
            dataRw(4) = Nothing
            dataRw(5) = False.ToString()
            dataRw(6) = Nothing
            dataRw(7) = Nothing

        Next
        C1FlexGrid1.DataSource = dataT1
        C1FlexGrid1.AllowEditing = True
        ' With no fixed columns the grid's column indexes match the table's, while row 0 remains
        ' the header. That is why the other routines start at row 1.
        C1FlexGrid1.Cols.Fixed = 0

        ' Code, barcode, price and VAT stay hidden but readable by index; only the quantity column
        ' 4 and the tick column 5 remain editable.
        C1FlexGrid1.Cols(0).Visible = False
        C1FlexGrid1.Cols(1).Visible = False

        Dim col As Integer = 2
        C1FlexGrid1.Cols(col).AllowEditing = False
        C1FlexGrid1.Cols(col).Width = 165

        col = 3
        C1FlexGrid1.Cols(col).AllowEditing = False
        C1FlexGrid1.Cols(col).Width = 55

        C1FlexGrid1.Cols(4).Width = 60

        C1FlexGrid1.Cols(6).Visible = False
        C1FlexGrid1.Cols(7).Visible = False

        C1FlexGrid1.Focus()
        Cursor.Current = Cursors.Default
    End Sub

#End Region

#Region " ::: Liste. :: "

    Private Sub Liste(ByVal islem As Byte)
        Dim dt As DataTable
        Cursor.Current = Cursors.WaitCursor
        ' 0 searches the stock quantity list by the barcode box, any other value by the name box;
        ' the result opens on the third tab.
        If islem = 0 Then
            dt = stokmiktar.stokMiktarListeB(barkod.Text, "")
        Else
            Cursor.Current = Cursors.WaitCursor
            dt = stokmiktar.stokMiktarListeS(ad.Text, "")
        End If
        ExGridView2.VeriKaynagi = dt
        ExGridView2.Columns(0).Width = -1
        ExGridView2.Columns(1).Width = -1
        ExGridView2.Columns(2).Width = 165
        ExGridView2.Columns(3).Width = 55

        TabControl1.SelectedIndex = 2

        ExGridView2.Focus()
        Cursor.Current = Cursors.Default
    End Sub

#End Region

#Region " ::: Kayit. :: "

    Private Sub yeniKayit()
        barkod.Text = ""
        ad.Text = ""
        miktar.Text = ""
        skod = ""
        ' Returns the combo to its first depot.
        If comboHedefDepo.Items.Count > 0 Then
            comboHedefDepo.SelectedIndex = 0
        End If
        barkod.Focus()
    End Sub

    Private Sub TopluKayit()
        ' Row 0 is the header row, so an empty value at (0, 0) means no search has been loaded
        ' yet.
        If Me.C1FlexGrid1.Item(0, 0) = Nothing Then
            Return
        End If

        Dim msgboxString As String = MsgBox("Stok Boşaltmak İstediğinize Emin Misiniz?", MsgBoxStyle.YesNo, "UYARI")
        Dim refreshNeed As Boolean = False

        If msgboxString = vbYes Then

            Cursor.Current = Cursors.WaitCursor

            Try
                Dim miktar As Decimal = 0
                Dim sira As Integer = -1
                Dim stokKod As String = ""
                ' Bulk rows take numbers from stokHareket.maxSira(), not the session's Sira. Each
                ' saved row gets its own sira, counted upward, with satir fixed at 1.
                sira = stokHareket.maxSira()

                Dim adet As Decimal = 0
                Dim kdvsiztutar As Decimal = 0
                Dim kdv As Decimal = 0
                Dim kdvlitutar As Decimal = 0
                Dim fiyat As String = ""
                Dim carikod As String = Functions.Config.GetConfig().GetValue(Functions.CParams.SevkSeri, "")
                Dim evrsira As Integer = CInt(Functions.Config.GetConfig().GetValue(Functions.CParams.SevkSira, 1))
                Dim tarih As String = Functions.Config.GetConfig().GetValue(Functions.CParams.SevkTarih, Functions.Cevir.DateToString(Now))
                Dim tipKod As Byte = CType(_evrakTip, Byte)
                Dim cins As Byte = 5
                ' Cins 4 marks a load and 5 an unload. Together with tipKod these are the values
                ' EvrakAc later selects on.
                If _evrakTip = Tip.Giris Then cins = 4
                Dim kaynak As String
                Dim hedef As String

                ' For an unload the own depot is the source and the chosen depot the target; for a
                ' load the roles swap.
                If _evrakTip = Tip.Cikis Then
                    hedef = listHedefDepoID.Item(comboHedefDepo.SelectedIndex)
                    kaynak = _depoKod
                Else
                    kaynak = listHedefDepoID.Item(comboHedefDepo.SelectedIndex)
                    hedef = _depoKod
                End If

                'FOR KULLANILDI
                'EGER SATIR SAYIMIZ 1 DEN BUYUK VE SATIRIMIZA TIKLANMISSA  YAPILACAK ISLEMLER
                For idx = 1 To C1FlexGrid1.Rows.Count - 1
                    ' Only rows ticked in column 5 and still holding a quantity in column 4 are
                    ' processed. Both cells are cleared afterwards, so a second run skips them.
                    If C1FlexGrid1.Item(idx, 5) = True And C1FlexGrid1.Item(idx, 4) IsNot System.DBNull.Value Then


                        kdv = C1FlexGrid1.Item(idx, 7)
                        If Not C1FlexGrid1.Item(idx, 4) Is DBNull.Value Then
                            ' Here fiyat holds the entered quantity text, and adet is parsed from
                            ' it.
                            fiyat = Format(C1FlexGrid1.Item(idx, 4), _maximumDigitFormat)
                            adet = Functions.Cevir.Parse(Of Decimal)(fiyat)
                        End If

                        ' The net amount is price times quantity. With price 12.50 and quantity 4
                        ' it is 50; at a VAT rate of 18 the VAT amount is 9, giving a total of 59.
                        kdvsiztutar = Format(C1FlexGrid1.Item(idx, 6), _maximumDigitFormat) * Format(adet, _maximumDigitFormat)
                        kdvsiztutar = Format(kdvsiztutar, _maximumDigitFormat)

                        kdvlitutar = kdvsiztutar * C1FlexGrid1.Item(idx, 7) / 100
                        kdvlitutar = Format(kdvlitutar, _maximumDigitFormat)

                        Dim tutar As Decimal
                        tutar = kdvsiztutar + kdvlitutar
                        tutar = Format(tutar, _maximumDigitFormat)

                        stokKod = C1FlexGrid1.Item(idx, 0)

                        If Not C1FlexGrid1.Item(idx, 3) Is DBNull.Value Then
                            miktar = Format(C1FlexGrid1.Item(idx, 3), _maximumDigitFormat)
                        End If

                        ' The new stock is column 3 minus the entered quantity (plus it for a
                        ' load): a negative result rejects the row, a positive one updates the
                        ' stock record, and exactly zero removes it.
                        Dim kalan As Decimal = miktar - adet
                        If _evrakTip = Tip.Giris Then kalan = miktar + adet
                        ' Unload with stock 10: entering 4 gives 6 and updates the record, 10
                        ' gives 0 and deletes the record, 12 gives -2 and rejects the row. A load
                        ' of 3 onto 10 gives 13.
                        If kalan = 0 Then
                            stokmiktar.stokMiktarSil(stokKod, _depoKod)
                            ' A missing depot stops the whole loop and leaves refreshNeed False,
                            ' so rows already saved in this pass stay saved while the rest are
                            ' skipped.
                            If comboHedefDepo.SelectedIndex > -1 Then
                                Dim bolunmus As String() = comboHedefDepo.SelectedItem.ToString().Split("-")
                                stokHareket.hareketEkle(sira, cins, tipKod, 1, tarih, stokKod, adet, Format(C1FlexGrid1.Item(idx, 6), _maximumDigitFormat), 0, 0, 0, 0, 0, kdv, 0, "", 0, 0, kdvsiztutar, kdvlitutar, 0, tutar, kaynak, hedef, carikod, evrsira, CDate(tarih), 0, 0, 0)
                                sira += 1
                                refreshNeed = True
                            Else
                                MessageBox.Show("Kaynak Depo Seçiniz!")
                                refreshNeed = False
                                Exit For
                            End If
                        Else
                            If kalan < 0 Then
                                Me.C1FlexGrid1.Item(idx, 4) = DBNull.Value
                                ' A rejected row gets its quantity cleared; the loop then goes on
                                ' to the next ticked row.
                                MsgBox(Me.C1FlexGrid1.Item(idx, 2) & " İçin Girmiş Olduğunuz Miktar Araçtaki Stoktan Daha Fazla")
                            ElseIf kalan > 0 Then
                                stokmiktar.stokMiktarGuncelle(stokKod, _depoKod, kalan)
                                If comboHedefDepo.SelectedIndex > -1 Then
                                    Dim bolunmus As String() = comboHedefDepo.SelectedItem.ToString().Split("-")
                                    stokHareket.hareketEkle(sira, cins, tipKod, 1, tarih, stokKod, adet, Format(C1FlexGrid1.Item(idx, 6), _maximumDigitFormat), 0, 0, 0, 0, 0, kdv, 0, "", 0, 0, kdvsiztutar, kdvlitutar, 0, tutar, kaynak, hedef, carikod, evrsira, CDate(tarih), 0, 0, 0)
                                    sira += 1
                                    refreshNeed = True
                                Else
                                    MessageBox.Show("Kaynak Depo Seçiniz!")
                                    refreshNeed = False
                                    Exit For
                                End If
                            Else
                                stokmiktar.stokMiktarSil(stokKod, _depoKod)
                                If comboHedefDepo.SelectedIndex > -1 Then
                                    Dim bolunmus As String() = comboHedefDepo.SelectedItem.ToString().Split("-")
                                    stokHareket.hareketEkle(sira, cins, tipKod, 1, tarih, stokKod, adet, Format(C1FlexGrid1.Item(idx, 6), _maximumDigitFormat), 0, 0, 0, 0, 0, kdv, 0, "", 0, 0, kdvsiztutar, kdvlitutar, 0, tutar, kaynak, hedef, carikod, evrsira, CDate(tarih), 0, 0, 0)
                                    sira += 1
                                    refreshNeed = True
                                Else
                                    MessageBox.Show("Kaynak Depo Seçiniz!")
                                    refreshNeed = False
                                    Exit For
                                End If
                            End If
                        End If
                        C1FlexGrid1.Item(idx, 5) = False
                        C1FlexGrid1.Item(idx, 4) = DBNull.Value

                    End If
                Next
            Catch ex As Exception
                Functions.Logging.GetLog.ErrorLog(ex)
            Finally
                Cursor.Current = Cursors.Default
                ' Only after at least one row was saved does the form return to single entry with
                ' the product cleared.
                If refreshNeed Then
                    skod = ""
                    TabControl1.SelectedIndex = 0
                    barkod.Focus()
                End If
            End Try

        End If
    End Sub

#End Region

#Region " ::: Depo Liste. :: "

    Private Sub DepoListe()
        ' Every depot except the device's own is listed, as "code-name". Single quotes in _depoKod
        ' are doubled before it is placed in the SQL text.
        Using oReader As Data.DataReader = Data.Factory.Nesne.ReadData(String.Format("SELECT depo_id as Id, depo_kod AS Kod, depo_ad AS Ad FROM WT_DEPO WHERE depo_kod not in ('{0}')", Replace(_depoKod, "'", "''")))
            ' Only the ID list is cleared here, so a second call would add duplicate combo items.
            listHedefDepoID.Clear()
            While oReader.Read()
                Dim depokodad As String = Functions.Cevir.Parse(Of String)(oReader(1)) + "-" + Functions.Cevir.Parse(Of String)(oReader(2))
                comboHedefDepo.Items.Add(depokodad)
                listHedefDepoID.Add(Functions.Cevir.Parse(Of String)(oReader(1)))
            End While
        End Using
    End Sub

#End Region

#Region " ::: Tek Kayit. :: "

    Private Sub DepoSevkKaydet()
        Try
            ' Current stock of the product in the own depot. Every check and new quantity below
            ' starts from this value.
            Dim miktar As Decimal = stokmiktar.isStokMiktar(skod, _depoKod)
            Dim adet As Decimal = 0
            Dim kdvsiztutar As Decimal = 0
            Dim kdvlitutar As Decimal = 0
            Dim tutar As Decimal = 0
            Dim fiyat As String = ""
            Dim carikod As String = Functions.Config.GetConfig().GetValue(Functions.CParams.SevkSeri, "")
            Dim evrsira As Integer = CInt(Functions.Config.GetConfig().GetValue(Functions.CParams.SevkSira, 1))
            Dim tarih As String = Functions.Config.GetConfig().GetValue(Functions.CParams.SevkTarih, Functions.Cevir.DateToString(Now))

            Dim tipKod As Byte = CType(_evrakTip, Byte)
            Dim cins As Byte = 5
            If _evrakTip = Tip.Giris Then cins = 4
            Dim kaynak As String
            Dim hedef As String

            ' Needs a selected depot: with SelectedIndex -1 the Item call throws, the Catch logs
            ' it, and nothing is written.
            If _evrakTip = Tip.Cikis Then
                hedef = listHedefDepoID.Item(comboHedefDepo.SelectedIndex)
                kaynak = _depoKod
            Else
                kaynak = listHedefDepoID.Item(comboHedefDepo.SelectedIndex)
                hedef = _depoKod
            End If
            ' The new movement's satir comes from stokHareket.maxSatir(Sira). The pair Sira and
            ' satir later identifies it for hareketSil.
            Dim satir As Integer = stokHareket.maxSatir(Sira)
            If miktar <= 0 And _evrakTip = Tip.Cikis Then
                MsgBox("Bu Üründen Deponuzda Mevcut Değildir!")
                Exit Sub
            End If
            ' An unload larger than the stock is refused, and the quantity box is reset to the
            ' available stock so the user can confirm that amount instead.
            If miktar - Functions.Cevir.Parse(Of Decimal)(Me.miktar.Text) < 0 And _evrakTip = Tip.Cikis Then
                MsgBox("Varolan Miktardan Daha Fazla Boşaltamazsınız!")
                Me.miktar.Text = miktar
                Return
            End If

            ' From the first saved line on, the depot pair cannot be changed for the rest of the
            ' session.
            comboHedefDepo.Enabled = False

            If (_evrakTip = Tip.Cikis) Then
                ' An unload that empties the stock deletes the stock record instead of storing
                ' zero. For example, stock 10 minus 4 leaves 6, while stock 10 minus 10 deletes
                ' it.
                If (miktar - Functions.Cevir.Parse(Of Decimal)(Me.miktar.Text) = 0) Then
                    stokmiktar.stokMiktarSil(skod, _depoKod)
                Else
                    stokmiktar.stokMiktarGuncelle(skod, _depoKod, miktar - Functions.Cevir.Parse(Of Decimal)(Me.miktar.Text))
                End If
            Else
                stokmiktar.stokMiktarGuncelle(skod, _depoKod, miktar + Functions.Cevir.Parse(Of Decimal)(Me.miktar.Text))
            End If


            fiyat = Me.miktar.Text
            ' Here fiyat holds the quantity text and adet becomes the net amount, the unit price
            ' times the quantity. The VAT amount and the total are derived from it.
            adet = Format(Me.fiyat, _maximumDigitFormat) * Format(Functions.Cevir.Parse(Of Decimal)(fiyat), _maximumDigitFormat)
            adet = Format(adet, _maximumDigitFormat)


            kdvlitutar = ((adet * kdv) / 100D)
            kdvlitutar = Format(kdvlitutar, _maximumDigitFormat)
            tutar = adet + kdvlitutar
            tutar = Format(tutar, _maximumDigitFormat)

            carikod = Functions.Config.GetConfig().GetValue(Functions.CParams.SevkSeri, "")
            evrsira = CInt(Functions.Config.GetConfig().GetValue(Functions.CParams.SevkSira, "1"))
            tarih = Functions.Config.GetConfig().GetValue(Functions.CParams.SevkTarih, Functions.Cevir.DateToString(Now))

            stokHareket.hareketEkle(Sira, cins, tipKod, satir, tarih, skod, Functions.Cevir.Parse(Of Decimal)(Me.miktar.Text), Format(Me.fiyat, _maximumDigitFormat), 0, 0, 0, 0, 0, kdv, 0, "", 0, 0, adet, kdvlitutar, 0, tutar, kaynak, hedef, carikod, evrsira, CDate(tarih), 0, 0, 0)
            ' The grid gets the typed quantity text, while yenieklenen gets the parsed decimal
            ' used by rollback.
            gridData.Rows.Add(ad.Text, Me.miktar.Text, Sira, satir, skod)
            Dim yeniekledigi As Satir = New Satir()
            yeniekledigi.satir = satir
            yeniekledigi.sira = Sira
            yeniekledigi.miktar = CType(Me.miktar.Text, Decimal)
            yeniekledigi.stokkod = skod
            yenieklenen.Add(yeniekledigi)
            barkod.Text = ""
            ad.Text = ""
            Me.miktar.Text = ""
            kdv = -1
        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try


    End Sub

#End Region

#Region " ::: Tanimlamalar. :: "

    Private Sub UrunBilgileri(ByVal brkod As String)
        Dim data As Dictionary(Of String, String) = barkoddb.barkodBulStok(brkod)
        ' A lookup miss clears the name and the quantity. Callers take the empty name to mean the
        ' product was not found.
        If data.ContainsKey("kod") Then
            skod = data.Item("kod")
            ad.Text = data.Item("ad")
            ' A quantity already in the box, typed or taken from the barcode, is kept; only an
            ' empty box gets the looked-up value.
            If String.IsNullOrEmpty(miktar.Text) Then
                miktar.Text = data.Item("miktar")
            End If
            barkod.Text = brkod
            ' The dictionary values are strings and are converted implicitly; fiyat and kdv need
            ' numeric text.
            fiyat = data.Item("fiyat")
            kdv = data.Item("kdv")
            miktar.Focus()
            miktar.SelectAll()

        Else
            ad.Text = ""
            miktar.Text = ""
        End If
    End Sub

    Private Sub EvrakAc()
        Dim sql As StringBuilder = New StringBuilder()
        ' The selected columns are in the same order as gridData's columns, because each row is
        ' added from its ItemArray.
        sql.Append("SELECT     WT_STOK.stk_ad, WT_SHAREKET.shar_stk_miktar, WT_SHAREKET.shar_sira, WT_SHAREKET.shar_satir,WT_STOK.stk_kod")
        sql.Append(" FROM         WT_SHAREKET INNER JOIN WT_STOK ON WT_SHAREKET.shar_stk_id = WT_STOK.stk_id ")
        ' Loads every movement of this kind (cins 5 with tip 1 for unloading, cins 4 with tip 0
        ' for loading), the same values the save routines write.
        If (_evrakTip = Tip.Cikis) Then
            sql.Append(" WHERE     (WT_SHAREKET.shar_cins = 5) AND (WT_SHAREKET.shar_tip = 1) ")
        Else
            sql.Append(" WHERE     (WT_SHAREKET.shar_cins = 4) AND (WT_SHAREKET.shar_tip = 0) ")
        End If

        Dim DataT As DataTable = Data.Factory.Nesne.FillData(sql.ToString())
        For Each row As DataRow In DataT.Rows
            gridData.Rows.Add(row.ItemArray)
        Next
    End Sub

#End Region

#End Region

End Class
