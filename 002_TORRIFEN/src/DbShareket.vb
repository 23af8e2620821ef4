' Reads and writes document lines in WT_SHAREKET, where shar_sira numbers a document and
' shar_satir numbers a line within it. It also keeps several other tables in step with those
' lines: barcode links in WT_FATURABARKOD, deposit lines derived from WT_STOKDEPOZITO, per-account
' deposit balances in WT_CARISTOKMIKTAR and warehouse quantities in WT_STOKMIKTAR. maxSira and
' maxSatir compute the next free document and line numbers. hareketEkle records a line under given
' numbers and, for cins 2, adds the barcode link and deposit amounts; the deletion methods and
' bedelsizKontrol run that bookkeeping in reverse. Results depend on _fatKayit, _aracStok,
' _depoID, _cariKod and _maximumDigitFormat at call time, and every method except kdvCikar logs
' and swallows exceptions.
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports System.Text
Imports System.Data.SqlServerCe

''' <summary>
''' All database work goes through Factory.Nesne. Of the underscore-prefixed values the methods
''' read, only _fatKayit is ever written, by hareketEkle.
''' </summary>
Public Class DbShareket
    ''' <summary>
    ''' Next document number for a new set of lines: one above the highest shar_sira stored in
    ''' WT_SHAREKET. Nothing reserves the number, so two callers asking before either inserts
    ''' receive the same one.
    ''' </summary>
    Public Function maxSira() As Integer
        Dim sira As Integer = 0
        Try
            sira = Factory.Nesne.ExecScalar(Of Integer)("SELECT MAX(shar_sira) FROM WT_SHAREKET")
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        ' A result of 0 or -1 maps to 1, and so does a query that throws, because sira stays 0.
        ' Any other maximum is advanced by one, so 41 gives 42.
        If sira = 0 Then
            sira = 1
        ElseIf sira = -1 Then
            sira = 1
        Else
            sira += 1
        End If
        Return sira
    End Function

    ''' <summary>
    ''' Same scheme as maxSira, limited to one document series: the highest shar_evrak_sira among
    ''' rows whose shar_evrak_seri equals seri, plus one. The series goes in as an NVarChar
    ''' parameter, so its text never becomes part of the SQL. A series with no rows, or a failed
    ''' query, gives 1.
    ''' </summary>
    Public Function maxSira(ByVal seri As String) As Integer
        Dim sira As Integer = 0
        Try
            Dim p As New SqlCeParameter("@seri", SqlDbType.NVarChar)
            p.Value = seri
            sira = Factory.Nesne.ExecScalar(Of Integer)("SELECT MAX(shar_evrak_sira) FROM WT_SHAREKET WHERE shar_evrak_seri=@seri", p)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        If sira = 0 Then
            sira = 1
        ElseIf sira = -1 Then
            sira = 1
        Else
            sira += 1
        End If
        Return sira
    End Function

    Public Function maxSatir(ByVal sira As Integer) As Integer
        Dim satir As Integer = 0
        Try
            ' sira is an Integer, so concatenating it only ever adds a numeric literal to the
            ' query.
            satir = Factory.Nesne.ExecScalar(Of Integer)("SELECT Max(shar_satir) FROM WT_SHAREKET WHERE shar_sira =" & sira)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        If satir = 0 Then
            satir = 1
        ElseIf satir = -1 Then
            satir = 1
        Else
            satir += 1
        End If
        Return satir
    End Function

    ''' <summary>
    ''' Stores one document line and, for cins 2, updates the related tables. Each parameter maps
    ''' onto one WT_SHAREKET column; the stock is given by code and resolved to stk_id first. The
    ''' cins 2 path writes belge_tarihi as shar_tarih and uses tarih only for an added deposit line,
    ''' while the other path writes tarih. Any failure is logged and swallowed, and statements
    ''' already executed stay in the database.
    ''' </summary>
    Public Sub hareketEkle(ByVal sira As Integer, ByVal cins As Integer, ByVal tip As Integer, _
    ByVal satir As Integer, ByVal tarih As String, ByVal skod As String, ByVal miktar As Decimal, _
    ByVal fiyat As Decimal, ByVal isk1 As Decimal, ByVal isk2 As Decimal, ByVal isk3 As Decimal, _
    ByVal isk4 As Decimal, ByVal isk5 As Decimal, ByVal kdvOran As Decimal, ByVal stokKampanya As Integer, _
    ByVal dovizAd As String, ByVal dovizKur As Decimal, ByVal dovizTutar As Decimal, _
    ByVal araTutar As Decimal, ByVal kdvTutar As Decimal, ByVal iskTutar As Decimal, _
     ByVal tutar As Decimal, ByVal kaynakDepo As String, ByVal hedefDepo As String, _
     ByVal evrak_seri As String, ByVal evrak_sira As Integer, ByVal belge_tarihi As Date, ByVal tevkifatTip As Integer, ByVal tevkifat As Decimal, ByVal otv As Decimal)
        Dim stok_id As Integer
        Try
            Dim fatId As Integer = -1
            stok_id = 0
            ' The stock code is passed as a parameter. The resulting stk_id keys the line, the
            ' barcode link and the deposit lookup alike.
            stok_id = Factory.Nesne.ExecScalar(Of Integer)("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = @skod)", Prm.Get("@skod", skod, SqlDbType.NVarChar))
            Dim ikinciFat As String = String.Empty

            ' cins 2 lines get extra bookkeeping: a barcode link for the first such line, and
            ' deposit handling when the stock has a deposit item. Every other cins value takes the
            ' plain insert in the Else branch.
            If cins = 2 Then
                ' While _fatKayit is False, the WT_FATURABARKOD row for this stock and document is
                ' looked up. Every branch below sets fatId to 1, so the insert that follows runs
                ' on every cins 2 call.
                If (_fatKayit = False) Then
                    Dim fatBarMiktar As Decimal = 0
                    Dim fatBarID As Integer = 0

                    fatBarID = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT f_fid FROM WT_FATURABARKOD WHERE (f_sid = {0}) AND (f_sira = {1})", stok_id, sira))
                    If fatBarID = 0 Then
                        fatId = 1 '2. fatura için kayıt
                    Else
                        fatId = 1 '2. fatura için kayıt
                    End If
                Else
                    fatId = 1 '2. fatura için kayıt
                End If
                If fatId = 1 Then '2. fatura varsayılıyor
                    Dim prmRepColl As ParameterCollection = New ParameterCollection
                    prmRepColl.AddItem(Prm.Get("@shar_sira", sira, SqlDbType.Int))
                    prmRepColl.AddItem(Prm.Get("@shar_cins", cins, SqlDbType.Int))
                    prmRepColl.AddItem(Prm.Get("@shar_tip", tip, SqlDbType.Int))
                    prmRepColl.AddItem(Prm.Get("@shar_satir", satir, SqlDbType.Int))
                    prmRepColl.AddItem(Prm.Get("@shar_stk_id", stok_id, SqlDbType.Int))
                    prmRepColl.AddItem(Prm.Get("@shar_stk_miktar", miktar, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_fiyat", fiyat, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_isk1", isk1, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_isk2", isk2, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_isk3", isk3, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_isk4", isk4, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_isk5", isk5, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_tutar", tutar, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_kdv_oran", kdvOran, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_sk_id", stokKampanya, SqlDbType.Int))
                    prmRepColl.AddItem(Prm.Get("@shar_doviz_ad", dovizAd, SqlDbType.NVarChar))
                    prmRepColl.AddItem(Prm.Get("@shar_doviz_kur", dovizKur, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_doviz_tutar", dovizTutar, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_ara_tutar", araTutar, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_kdv_tutar", kdvTutar, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_isk_tutar", iskTutar, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_kdepo", kaynakDepo, SqlDbType.NVarChar))
                    prmRepColl.AddItem(Prm.Get("@shar_hdepo", hedefDepo, SqlDbType.NVarChar))
                    prmRepColl.AddItem(Prm.Get("@evrak_seri", evrak_seri, SqlDbType.NVarChar))
                    prmRepColl.AddItem(Prm.Get("@evrak_sira", evrak_sira, SqlDbType.Int))
                    prmRepColl.AddItem(Prm.Get("@shar_tarih", belge_tarihi, SqlDbType.DateTime))
                    prmRepColl.AddItem(Prm.Get("@shar_tevkifat", tevkifat, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_otv", otv, SqlDbType.Money))
                    prmRepColl.AddItem(Prm.Get("@shar_tevkifat_tip", tevkifatTip, SqlDbType.Int))

                    ' Same column list as the insert in the Else branch, except that shar_tarih
                    ' comes from belge_tarihi.
                    Factory.Nesne.ExecQuery("INSERT INTO WT_SHAREKET(shar_sira, shar_cins, shar_tip, shar_satir, shar_tarih, shar_stk_id, shar_stk_miktar," & _
                                                "shar_fiyat, shar_isk1, shar_isk2, shar_isk3, shar_isk4," & _
                                                "shar_isk5, shar_tutar, shar_kdv_oran, shar_sk_id, shar_doviz_ad, shar_doviz_kur, shar_doviz_tutar, shar_ara_tutar," & _
                                                " shar_kdv_tutar, shar_isk_tutar,shar_kdepo,shar_hdepo,shar_evrak_seri,shar_evrak_sira,shar_tevkifat,shar_otv,shar_tevkifat_tip) VALUES (@shar_sira, @shar_cins, @shar_tip, @shar_satir," & _
                                                "@shar_tarih, @shar_stk_id, @shar_stk_miktar," & _
                                                "@shar_fiyat, @shar_isk1, @shar_isk2, @shar_isk3, @shar_isk4," & _
                                                "@shar_isk5, @shar_tutar, @shar_kdv_oran, @shar_sk_id, @shar_doviz_ad, @shar_doviz_kur, @shar_doviz_tutar, @shar_ara_tutar," & _
                                                " @shar_kdv_tutar, @shar_isk_tutar,@shar_kdepo,@shar_hdepo,@evrak_seri,@evrak_sira,@shar_tevkifat,@shar_otv,@shar_tevkifat_tip)", prmRepColl.ToArray)

                    ' For the first cins 2 line only, the new row's shar_id is found again by its
                    ' document and line numbers and stored in WT_FATURABARKOD together with the
                    ' quantity. Setting _fatKayit afterwards means later calls add no further link
                    ' while it stays True. The lookup relies on sira and satir picking out a
                    ' single row.
                    If (_fatKayit = False) Then
                        Dim sharID As Integer = 0

                        sharID = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  shar_id FROM WT_SHAREKET WHERE  (shar_sira = {0}) AND (shar_satir = {1})", sira, satir))
                        Factory.Nesne.ExecQuery(String.Format("INSERT INTO WT_FATURABARKOD (f_sira, f_sid, f_miktar,f_fid) VALUES ({0}, {1}, @miktar, {2})", sira, stok_id, sharID), Prm.Get("@miktar", miktar, SqlDbType.Money))
                        _fatKayit = True
                    End If

                    Dim depozito_id As Integer = 0
                    Dim depozito_miktar As Integer = 0
                    Dim miktar_cesit As Integer = 0
                    ' Reads the stock's deposit definition: the deposit item's stock id, its
                    ' amount and how that amount is counted. When several rows match, the last one
                    ' read wins. With no match, depozito_id stays 0 and the whole deposit block is
                    ' skipped.
                    Dim depoRdr As DataReader = Factory.Nesne.ReadData(String.Format("SELECT sd_dp_stk_id, sd_miktar, sd_cesit FROM WT_STOKDEPOZITO WHERE (sd_stk_id = {0})", stok_id))
                    Try
                        While depoRdr.Read
                            depozito_id = Cevir.Parse(Of Integer)(depoRdr(0))
                            ' The amount is parsed as text and converted to Integer on assignment,
                            ' so a fractional amount is rounded.
                            depozito_miktar = Cevir.Parse(Of String)(depoRdr(1))
                            miktar_cesit = Cevir.Parse(Of String)(depoRdr(2))
                        End While
                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    Finally
                        If Not depoRdr Is Nothing Then
                            depoRdr.Dispose()
                        End If
                    End Try
                    ' Deposit bookkeeping for the account named by _cariKod. csmmiktar is the
                    ' quantity of the deposit line already present in this document, or 0 when
                    ' there is none or the lookup fails.
                    If depozito_id <> 0 Then
                        Dim cariid As Integer = 0
                        Dim csmmiktar As Decimal = 0
                        Dim verilen As Decimal = 0
                        Dim alinan As Decimal = 0
                        Dim kalan As Decimal = 0
                        ' The account is found by cr_kod; its cr_id keys the balance row handled
                        ' further down.
                        cariid = Factory.Nesne.ExecScalar(Of Integer)("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = @cariKod)", Prm.Get("@cariKod", _cariKod, SqlDbType.NVarChar))
                        Try
                            csmmiktar = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT  shar_stk_miktar FROM WT_SHAREKET WHERE (shar_stk_id = {0}) AND (shar_sira = {1})", depozito_id, sira))
                        Catch ex As Exception
                            Logging.GetLog.ErrorLog(ex)
                        End Try
                        Dim hesaplanmiktar As Decimal = 0
                        ' miktar_cesit 1 scales the deposit amount by the line quantity, 0 uses it
                        ' once per line, and any other value leaves 0. With an amount of 2 and a
                        ' line of 6, cesit 1 gives 12 and cesit 0 gives 2.
                        If miktar_cesit = 1 Then
                            hesaplanmiktar = depozito_miktar * miktar
                        ElseIf miktar_cesit = 0 Then
                            hesaplanmiktar = depozito_miktar
                        End If
                        ' Format turns the value into text with _maximumDigitFormat, and the
                        ' assignment converts that text back to Decimal. The quantity therefore
                        ' keeps only what that format prints.
                        hesaplanmiktar = Format(hesaplanmiktar, _maximumDigitFormat)
                        ' No deposit line exists yet, so a new one is added after the current last
                        ' line (a last line of 3 gives 4). It gets cins 2, tip 1, zero prices and
                        ' taxes, shar_sk_id -1 and shar_isk5 0, with tarih as its date.
                        If csmmiktar = 0 And depozito_id <> 0 Then
                            satir = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT max(shar_satir) FROM WT_SHAREKET WHERE shar_sira ={0}", sira))
                            prmRepColl.ClearItems()
                            prmRepColl.AddItem(Prm.Get("@evrak_seri", evrak_seri, SqlDbType.NVarChar))
                            prmRepColl.AddItem(Prm.Get("@evrak_sira", evrak_sira, SqlDbType.Int))
                            prmRepColl.AddItem(Prm.Get("@tarih", tarih, SqlDbType.DateTime))
                            prmRepColl.AddItem(Prm.Get("@miktar", hesaplanmiktar, SqlDbType.Money))
                            Factory.Nesne.ExecQuery("INSERT INTO WT_SHAREKET (shar_sira, shar_cins, shar_tip, shar_satir, shar_tarih, shar_stk_id, shar_stk_miktar," & _
                                                    "shar_fiyat, shar_isk1, shar_isk2, shar_isk3, shar_isk4," & _
                                                    "shar_isk5, shar_tutar, shar_kdv_oran," & _
                                                    "shar_sk_id, shar_doviz_ad, shar_doviz_kur, shar_doviz_tutar, shar_ara_tutar," & _
                                                    " shar_kdv_tutar, shar_isk_tutar,shar_evrak_seri,shar_evrak_sira) VALUES (" & sira & ", " & 2 & ", " & 1 & _
                                                    ", " & (satir + 1) & ", @tarih, '" & depozito_id & "', @miktar" & _
                                                    ", 0 ,0,0,0,0,0,0,0,-1,'',0, 0,0,0,0,@evrak_seri,@evrak_sira)", prmRepColl.ToArray)
                        ElseIf depozito_id <> 0 Then 'depozito miktar ve stok miktar varsa
                            ' A deposit line already exists: its line number is looked up and the
                            ' new amount is added to its quantity, so 12 already there plus 6
                            ' gives 18. satir is a ByVal copy, so reusing it here does not reach
                            ' the caller.
                            satir = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  shar_satir FROM WT_SHAREKET WHERE (shar_stk_id = {0}) AND (shar_sira = {1})", depozito_id, sira))
                            csmmiktar += hesaplanmiktar
                            Factory.Nesne.ExecQuery(String.Format("UPDATE WT_SHAREKET SET shar_stk_miktar = @miktar WHERE shar_sira= {0} and shar_satir ={1}", sira, satir), Prm.Get("@miktar", csmmiktar, SqlDbType.Money))
                        End If

                        Dim csmid As Integer = 0

                        ' Counting cms_kalan shows whether this account already has a balance row
                        ' for the deposit item; only the zero case inserts one.
                        csmid = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT COUNT(cms_kalan) FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id = {0}) AND (csm_cari_id = {1})", depozito_id, cariid))
                        If csmid = 0 Then
                            verilen = hesaplanmiktar
                            alinan = 0
                            kalan = hesaplanmiktar
                        Else
                            ' Reads the current balance. Only verilen and alinan feed the update
                            ' below, because kalan is recomputed there.
                            Dim rdr As DataReader = Factory.Nesne.ReadData(String.Format("SELECT csm_verilen, csm_alinan, cms_kalan FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id = {0}) AND (csm_cari_id = {1})", depozito_id, cariid))
                            Try
                                While rdr.Read
                                    verilen = Cevir.Parse(Of Decimal)(rdr(0))
                                    alinan = Cevir.Parse(Of Decimal)(rdr(1))
                                    kalan = Cevir.Parse(Of String)(rdr(2))
                                End While
                            Catch ex As Exception
                                Logging.GetLog.ErrorLog(ex)
                            Finally
                                If Not rdr Is Nothing Then
                                    rdr.Dispose()
                                End If
                            End Try
                        End If
                        Dim sorgu As String = String.Empty
                        ' A new balance row starts with given and remaining both equal to the new
                        ' amount and nothing taken back. An existing row has the amount added to
                        ' csm_verilen, and cms_kalan is recomputed as given minus taken: given 10,
                        ' taken 4 and a new 6 give 16 and 12.
                        If csmid = 0 Then 'insert
                            sorgu = String.Format("INSERT INTO WT_CARISTOKMIKTAR(csm_cari_id, csm_stok_id, csm_verilen, csm_alinan, cms_kalan) VALUES ({0}, {1},@miktar,0,@miktar)", cariid, depozito_id)
                            Factory.Nesne.ExecQuery(sorgu, Prm.Get("@miktar", hesaplanmiktar, SqlDbType.Money))
                        Else
                            verilen += hesaplanmiktar
                            kalan = verilen - alinan
                            sorgu = String.Format("UPDATE WT_CARISTOKMIKTAR SET  csm_verilen= @verilen, csm_alinan=@alinan, cms_kalan= @kalan WHERE csm_cari_id = {0} AND csm_stok_id= {1}", cariid, depozito_id)
                            Factory.Nesne.ExecQuery(sorgu, Prm.Get("@verilen", verilen, SqlDbType.Money), Prm.Get("@alinan", alinan, SqlDbType.Money), Prm.Get("@kalan", kalan, SqlDbType.Money))
                        End If
                    End If
                End If
            Else
                ' Lines with any cins other than 2 are written exactly as given, with tarih as
                ' shar_tarih, and touch no other table.
                Dim prmRepColl As ParameterCollection = New ParameterCollection
                prmRepColl.AddItem(Prm.Get("@shar_sira", sira, SqlDbType.Int))
                prmRepColl.AddItem(Prm.Get("@shar_cins", cins, SqlDbType.Int))
                prmRepColl.AddItem(Prm.Get("@shar_tip", tip, SqlDbType.Int))
                prmRepColl.AddItem(Prm.Get("@shar_satir", satir, SqlDbType.Int))
                prmRepColl.AddItem(Prm.Get("@shar_tarih", tarih, SqlDbType.DateTime))
                prmRepColl.AddItem(Prm.Get("@shar_stk_id", stok_id, SqlDbType.Int))
                prmRepColl.AddItem(Prm.Get("@shar_stk_miktar", miktar, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_fiyat", fiyat, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_isk1", isk1, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_isk2", isk2, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_isk3", isk3, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_isk4", isk4, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_isk5", isk5, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_tutar", tutar, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_kdv_oran", kdvOran, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_sk_id", stokKampanya, SqlDbType.Int))
                prmRepColl.AddItem(Prm.Get("@shar_doviz_ad", dovizAd, SqlDbType.NVarChar))
                prmRepColl.AddItem(Prm.Get("@shar_doviz_kur", dovizKur, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_doviz_tutar", dovizTutar, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_ara_tutar", araTutar, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_kdv_tutar", kdvTutar, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_isk_tutar", iskTutar, SqlDbType.Money))

                prmRepColl.AddItem(Prm.Get("@shar_kdepo", kaynakDepo, SqlDbType.NVarChar))
                prmRepColl.AddItem(Prm.Get("@shar_hdepo", hedefDepo, SqlDbType.NVarChar))
                prmRepColl.AddItem(Prm.Get("@evrak_seri", evrak_seri, SqlDbType.NVarChar))
                prmRepColl.AddItem(Prm.Get("@evrak_sira", evrak_sira, SqlDbType.Int))
                prmRepColl.AddItem(Prm.Get("@shar_tevkifat", tevkifat, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_otv", otv, SqlDbType.Money))
                prmRepColl.AddItem(Prm.Get("@shar_tevkifat_tip", tevkifatTip, SqlDbType.Int))
                Factory.Nesne.ExecQuery("INSERT INTO WT_SHAREKET(shar_sira, shar_cins, shar_tip, shar_satir, shar_tarih, shar_stk_id, shar_stk_miktar," & _
                                            "shar_fiyat, shar_isk1, shar_isk2, shar_isk3, shar_isk4," & _
                                            "shar_isk5, shar_tutar, shar_kdv_oran, shar_sk_id, shar_doviz_ad, shar_doviz_kur, shar_doviz_tutar, shar_ara_tutar," & _
                                            " shar_kdv_tutar, shar_isk_tutar, shar_kdepo, shar_hdepo,shar_evrak_seri,shar_evrak_sira,shar_tevkifat,shar_otv,shar_tevkifat_tip) VALUES (@shar_sira, @shar_cins, @shar_tip, @shar_satir, @shar_tarih, @shar_stk_id, @shar_stk_miktar," & _
                                            "@shar_fiyat, @shar_isk1, @shar_isk2, @shar_isk3, @shar_isk4," & _
                                            "@shar_isk5, @shar_tutar, @shar_kdv_oran, @shar_sk_id, @shar_doviz_ad, @shar_doviz_kur, @shar_doviz_tutar, @shar_ara_tutar," & _
                                            " @shar_kdv_tutar, @shar_isk_tutar, @shar_kdepo, @shar_hdepo,@evrak_seri,@evrak_sira,@shar_tevkifat,@shar_otv,@shar_tevkifat_tip)", prmRepColl.ToArray)

            End If

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the shar_id of line satir in document sira, so callers can tell whether that line
    ''' has been stored. A failed query returns 0.
    ''' </summary>
    Public Function hareketKontrol(ByVal sira As Integer, ByVal satir As Integer) As Integer
        Dim shar_id As Integer = 0
        Try
            shar_id = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT shar_id FROM WT_SHAREKET WHERE (shar_sira = {0}) AND (shar_satir = {1})", sira, satir))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return shar_id
    End Function

    ''' <summary>
    ''' Builds the display grid of a document's lines, with ready-to-show column names. The inner
    ''' joins to WT_STOK and WT_BARKOD keep only lines whose stock exists and has at least one
    ''' barcode. Grouping with MAX(b_barkod) leaves one row per line when a stock has several
    ''' barcodes. The right outer join to WT_KAMPANYA keeps lines without a campaign, leaving their
    ''' Kampanya Adı empty. Returns Nothing on failure.
    ''' </summary>
    Public Function hareketListe(ByVal sira As Integer) As DataTable
        Dim halist As DataTable = Nothing
        Try
            Dim sb As New System.Text.StringBuilder
            sb.Append(" SELECT     shar.shar_satir AS Sıra, shar.shar_tarih AS Tarih, MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS [Stok Adı],shar.shar_stk_miktar AS Miktar,shar_koli_adedi as [Koli], shar.shar_fiyat AS Fiyat, shar.shar_kdv_oran AS Kdv,shar.shar_ara_tutar AS [Ara Toplam], shar.shar_kdv_tutar AS [Kdv Toplam], shar.shar_isk_tutar AS [İsk Toplam],shar.shar_tutar AS Toplam, WT_KAMPANYA.kmp_ad AS [Kampanya Adı],shar.shar_isk1 as isk1 ,shar.shar_isk2 as isk2 ,shar.shar_isk3 as isk3 ,shar.shar_isk4 as isk4 ,shar.shar_isk5 as isk5,shar.shar_tevkifat as Tevkifat ")
            sb.Append(" FROM         WT_KAMPANYA RIGHT OUTER JOIN WT_SHAREKET AS shar INNER JOIN WT_BARKOD INNER JOIN WT_STOK ON WT_BARKOD.b_stk_id = WT_STOK.stk_id ON shar.shar_stk_id = WT_STOK.stk_id ON WT_KAMPANYA.kmp_id = shar.shar_sk_id ")
            ' String.Format fills {0} with the Integer sira, so only a number lands in the query.
            sb.Append(" WHERE      (shar.shar_sira = {0}) ")
            sb.Append(" GROUP BY shar.shar_satir, shar.shar_tarih, WT_STOK.stk_ad, shar.shar_stk_miktar, shar.shar_fiyat,shar.shar_kdv_oran, shar.shar_ara_tutar, shar.shar_kdv_tutar, " & _
                      "shar.shar_isk_tutar, shar.shar_tutar,WT_KAMPANYA.kmp_ad,shar.shar_isk1,shar.shar_isk2,shar.shar_isk3,shar.shar_isk4,shar.shar_isk5,shar.shar_tevkifat,shar_koli_adedi ")
            halist = Factory.Nesne.FillData(String.Format(sb.ToString, sira))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return halist
    End Function

    ''' <summary>
    ''' Deletes a whole document. When _aracStok is 0, it first reverses each line's effect:
    ''' ordinary stock goes back into the warehouse named by _depoID, and deposit items are taken
    ''' off the account's balance. The barcode links and the lines are then deleted whatever
    ''' _aracStok is.
    ''' </summary>
    Public Sub hareketSil(ByVal sira As Integer)
        Try
            Dim Sayac As Integer = 0
            If _aracStok = 0 Then
                Dim somestack As New Stack

                ' All lines are read into a stack first, so the reader is disposed before the
                ' per-line queries run. Three values are pushed per row and popped in reverse
                ' order, so each round of pops yields one row's shar_id, stock id and quantity.
                Using rd As DataReader = Factory.Nesne.ReadData(String.Format("SELECT shar_id,shar_stk_miktar, shar_stk_id FROM WT_SHAREKET WHERE (shar_sira = {0}) ", sira))
                    Try
                        While rd.Read
                            somestack.Push(rd(1))
                            somestack.Push(rd(2))
                            somestack.Push(rd(0))
                        End While
                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    End Try
                End Using

                Dim shr_id As Integer = 0
                Dim depozito As Integer = 0
                Dim mikt As Decimal
                Dim mikt_diger As Decimal
                While somestack.Count > 0
                    shr_id = Val(somestack.Pop)
                    depozito = Val(somestack.Pop)
                    mikt = Val(somestack.Pop)
                    ' A non-zero result means the line's stock is itself the deposit item of some
                    ' stock.
                    Sayac = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT sd_dp_stk_id FROM WT_STOKDEPOZITO WHERE (sd_dp_stk_id = {0})", depozito))
                    If Sayac = 0 Then
                        mikt_diger = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE (sm_stok_id = '{0}') AND (sm_depo_id = '{1}')", depozito, _depoID))
                        ' An existing row, even one at 0, is added to; only a missing row is
                        ' inserted. For example, 40 in stock plus a line of 5 gives 45.
                        If Factory.Nesne.ExecScalar(Of Integer)("SELECT COUNT(*) FROM WT_STOKMIKTAR WHERE sm_stok_id = @stok AND sm_depo_id = @depo", Prm.Get("@stok", depozito, SqlDbType.Int), Prm.Get("@depo", _depoID, SqlDbType.Int)) > 0 Then
                            ' The invariant culture keeps the decimal separator a dot in the SQL
                            ' text, whatever the machine's locale.
                            Factory.Nesne.ExecQuery(String.Format(Globalization.CultureInfo.InvariantCulture, "UPDATE   WT_STOKMIKTAR SET sm_miktar = '{0}' WHERE     (sm_stok_id = '{1}') AND (sm_depo_id = '{2}')", mikt + mikt_diger, depozito, _depoID))
                        Else
                            Factory.Nesne.ExecQuery(String.Format(Globalization.CultureInfo.InvariantCulture, "INSERT INTO WT_STOKMIKTAR(sm_depo_id, sm_stok_id, sm_miktar)VALUES ('{0}', '{1}', '{2}')", _depoID, depozito, mikt))
                        End If
                    Else
                        ' Deposit lines reduce the account's balance instead. Given and remaining
                        ' both drop by the line quantity while taken stays the same, so given 16,
                        ' remaining 12 and a line of 6 leave 10 and 6. With no balance row, the
                        ' values start at 0 and the update matches nothing.
                        Dim verilen As Decimal = 0
                        Dim alinan As Decimal = 0
                        Dim kalan As Decimal = 0
                        Dim depozito_mktr_sabit As Decimal = mikt
                        Dim cariid As Integer = 0

                        cariid = Factory.Nesne.ExecScalar(Of Integer)("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = @cariKod)", Prm.Get("@cariKod", _cariKod, SqlDbType.NVarChar))

                        Using rdr As DataReader = Factory.Nesne.ReadData(String.Format("SELECT csm_verilen, csm_alinan, cms_kalan FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id = {0}) AND (csm_cari_id = {1})", depozito, cariid))
                            Try
                                While rdr.Read
                                    verilen = Cevir.Parse(Of Decimal)(rdr(0))
                                    alinan = Cevir.Parse(Of Decimal)(rdr(1))
                                    kalan = Cevir.Parse(Of Decimal)(rdr(2))
                                End While
                            Catch ex As Exception
                                Logging.GetLog.ErrorLog(ex)
                            End Try
                        End Using

                        verilen = verilen - depozito_mktr_sabit
                        alinan = alinan
                        kalan = kalan - depozito_mktr_sabit

                        Factory.Nesne.ExecQuery(String.Format("UPDATE WT_CARISTOKMIKTAR SET  csm_verilen= @verilen, csm_alinan=@alinan, cms_kalan= @kalan WHERE csm_cari_id = {0} AND csm_stok_id= {1}", cariid, depozito), Prm.Get("@verilen", verilen, SqlDbType.Money), Prm.Get("@alinan", alinan, SqlDbType.Money), Prm.Get("@kalan", kalan, SqlDbType.Money))

                    End If
                End While
            End If

            ' These run whether or not _aracStok is 0, so stock and balances are restored only in
            ' the 0 case, but the rows are always removed. The links go first, then the lines.
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_FATURABARKOD WHERE (f_sira = {0})", sira))
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_SHAREKET WHERE (shar_sira = {0})", sira))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try

    End Sub

    Public Sub hareketGuncelle(ByVal sira As Integer, ByVal satir As Integer, ByVal cariIsk As Decimal, ByVal stokIsk As Decimal, ByVal kdvTutar As Decimal, ByVal iskTutar As Decimal, ByVal genelTutar As Decimal, ByVal eskisira As Integer, ByVal tevkifat As Decimal)
        Try
            Dim p1 As New SqlCeParameter("@prm1", SqlDbType.Money) : p1.Value = stokIsk
            Dim p2 As New SqlCeParameter("@prm2", SqlDbType.Money) : p2.Value = sira
            Dim p3 As New SqlCeParameter("@prm3", SqlDbType.Money) : p3.Value = cariIsk
            Dim p4 As New SqlCeParameter("@prm4", SqlDbType.Money) : p4.Value = kdvTutar
            Dim p5 As New SqlCeParameter("@prm5", SqlDbType.Money) : p5.Value = iskTutar
            Dim p6 As New SqlCeParameter("@prm6", SqlDbType.Money) : p6.Value = genelTutar
            Dim p7 As New SqlCeParameter("@prm7", SqlDbType.Money) : p7.Value = satir
            Factory.Nesne.ExecQuery("UPDATE WT_SHAREKET SET shar_isk1 = @prm1, shar_isk2 = @prm3, shar_kdv_tutar = @prm4, shar_isk_tutar = @prm5," & _
            " shar_tutar = @prm6 WHERE (shar_sira = @prm2) AND (shar_satir = @prm7)", p1, p2, p3, p4, p5, p6, p7)

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every line of document eskisira to number sira. Lines already under sira are left as
    ''' they are, so both sets then share one number and their shar_satir values can repeat.
    ''' </summary>
    Public Sub hareketGuncelle2(ByVal sira As Integer, ByVal eskisira As Integer)
        Try
            Factory.Nesne.ExecQuery(String.Format("UPDATE WT_SHAREKET SET shar_sira={0} WHERE (shar_sira = {1})", sira, eskisira))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the free-goods line tied to line sharId up to date. Such a line is marked by
    ''' shar_sk_id -1 and carries sharId in shar_isk5. Returns True when no such line exists, so the
    ''' caller can insert one, and False after handling an existing one. An exception before a line
    ''' is found leaves the result True.
    ''' </summary>
    Public Function kampanyaHareketEkle(ByVal stokKod As String, ByVal sharId As Integer, ByVal miktr As Decimal) As Boolean
        Dim insertFlag As Boolean = True
        Try
            Dim stokID As Integer = -1
            Dim hedef_stokID As Integer = -1
            Dim stok_miktarı As Decimal = 0

            ' hedef_stokID is the stock that the free line should now carry, found by its code.
            hedef_stokID = Factory.Nesne.ExecScalar(Of Integer)("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = @stokKod)", Prm.Get("@stokKod", stokKod, SqlDbType.NVarChar))
            ' If several lines match, the last one read decides stokID and stok_miktarı.
            Using shareRdr As DataReader = _
            Factory.Nesne.ReadData(String.Format("SELECT shar_stk_id, shar_stk_miktar FROM WT_SHAREKET WHERE (shar_sk_id = - 1) AND (shar_isk5 = {0})", sharId))
                Try
                    While shareRdr.Read
                        stokID = Cevir.Parse(Of Integer)(shareRdr(0))
                        stok_miktarı = Cevir.Parse(Of Decimal)(shareRdr(1))
                    End While
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                End Try
            End Using
            If stokID <> -1 Then
                insertFlag = False
                ' The same stock with a different quantity updates only the quantity, and a
                ' different stock replaces stock and quantity together. The same stock and
                ' quantity writes nothing. For example, an existing 2 of stock 10 and a request
                ' for 3 of stock 10 becomes 3.
                If stokID = hedef_stokID And miktr <> stok_miktarı Then
                    Factory.Nesne.ExecQuery(String.Format("UPDATE WT_SHAREKET SET  shar_stk_miktar = @miktar WHERE (shar_sk_id = - 1) AND (shar_isk5 = {0})", sharId), Prm.Get("@miktar", miktr, SqlDbType.Money))
                ElseIf stokID <> hedef_stokID Then
                    Factory.Nesne.ExecQuery(String.Format("UPDATE WT_SHAREKET SET  shar_stk_id = '{0}',shar_stk_miktar = @miktar WHERE (shar_sk_id = - 1) AND (shar_isk5 = {1})", hedef_stokID, sharId), Prm.Get("@miktar", miktr, SqlDbType.Money))
                End If
            End If
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return insertFlag
    End Function

    ''' <summary>
    ''' Undoes the free-goods line tied to sharId. Its quantity goes back into the warehouse when
    ''' _aracStok is 0, any deposit it caused is removed from the document and from the account
    ''' balance, and the line itself is deleted. siraId, the document of that line, comes from the
    ''' same row and stays -1 when no row matches.
    ''' </summary>
    Public Sub bedelsizKontrol(ByVal sharId As Integer)
        Try
            Dim stkId As Integer = -1
            Dim stkMikt As Decimal = 0
            Dim siraId As Integer = -1
            Dim stok_miktarı As Decimal = 0 'depodaki stok miktarı
            Using shareRdr As DataReader = _
            Factory.Nesne.ReadData(String.Format("SELECT  shar_stk_id,  shar_stk_miktar, shar_sira FROM WT_SHAREKET WHERE (shar_sk_id = - 1) AND (shar_isk5 = {0})", sharId))
                Try
                    While shareRdr.Read
                        stkId = Cevir.Parse(Of Integer)(shareRdr(0))
                        stkMikt = Cevir.Parse(Of Decimal)(shareRdr(1))
                        siraId = Cevir.Parse(Of Integer)(shareRdr(2))
                    End While
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                End Try
            End Using

            ' Adds the free quantity back: an existing warehouse row, even one at 0, is increased,
            ' so 40 plus 3 gives 43. A missing row is inserted holding just the free quantity.
            If _aracStok = 0 Then
                stok_miktarı = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE (sm_stok_id = '{0}') AND (sm_depo_id = '{1}')", stkId, _depoID))
                If Factory.Nesne.ExecScalar(Of Integer)("SELECT COUNT(*) FROM WT_STOKMIKTAR WHERE sm_stok_id = @stok AND sm_depo_id = @depo", Prm.Get("@stok", stkId, SqlDbType.Int), Prm.Get("@depo", _depoID, SqlDbType.Int)) > 0 Then
                    Factory.Nesne.ExecQuery(String.Format(Globalization.CultureInfo.InvariantCulture, "UPDATE   WT_STOKMIKTAR SET sm_miktar = {0} WHERE     (sm_stok_id = '{1}') AND (sm_depo_id = '{2}')", stkMikt + stok_miktarı, stkId, _depoID))
                Else
                    Factory.Nesne.ExecQuery(String.Format(Globalization.CultureInfo.InvariantCulture, "INSERT INTO WT_STOKMIKTAR(sm_depo_id, sm_stok_id, sm_miktar)VALUES ('{0}', '{1}', {2})", _depoID, stkId, stkMikt))
                End If
            End If

            Dim depozito_id As Integer = 0
            Dim depozito_miktar As Integer = 0
            Dim miktar_cesit As Integer = 0

            Using depoRdr As DataReader = Factory.Nesne.ReadData(String.Format("SELECT sd_dp_stk_id, sd_miktar, sd_cesit FROM WT_STOKDEPOZITO WHERE (sd_stk_id = {0})", stkId))
                Try
                    While depoRdr.Read
                        depozito_id = Cevir.Parse(Of Integer)(depoRdr(0))
                        ' Unlike hareketEkle, the amount and the counting type are parsed straight
                        ' to Integer here.
                        depozito_miktar = Cevir.Parse(Of Integer)(depoRdr(1))
                        miktar_cesit = Cevir.Parse(Of Integer)(depoRdr(2))
                    End While
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                End Try
            End Using
            If depozito_id <> 0 Then
                Dim cariid As Integer = 0
                Dim csmmiktar As Decimal = depozito_miktar
                Dim verilen As Decimal = 0
                Dim alinan As Decimal = 0
                Dim kalan As Decimal = 0
                cariid = Factory.Nesne.ExecScalar(Of Integer)("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = @cariKod)", Prm.Get("@cariKod", _cariKod, SqlDbType.NVarChar))
                ' csmmiktar is the quantity of the deposit line in the free line's document.
                csmmiktar = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT shar_stk_miktar FROM WT_SHAREKET WHERE shar_sira ={0} and shar_stk_id= {1}", siraId, depozito_id))
                Dim hesaplanmiktar As Decimal = 0
                ' Here any miktar_cesit other than 0 multiplies by the free quantity, whereas
                ' hareketEkle multiplies only for 1. With an amount of 2 and 3 free, the deposit
                ' share is 6.
                If miktar_cesit = 0 Then  'Birim İse
                    hesaplanmiktar = depozito_miktar
                Else
                    hesaplanmiktar = depozito_miktar * stkMikt
                End If

                Dim deleteQRY As String = String.Empty

                ' If the deposit line holds exactly this share, it is deleted; if it holds more,
                ' the share is subtracted, so 18 less 6 leaves 12.
                If hesaplanmiktar = csmmiktar Then
                    deleteQRY = String.Format("DELETE FROM WT_SHAREKET WHERE shar_sira ={0} and shar_stk_id= {1}", siraId, depozito_id)
                ElseIf hesaplanmiktar < csmmiktar Then 'Fazla ise cariden geri almak gerekir
                    ' The amount is formatted with the invariant culture so that the SQL literal
                    ' uses a dot.
                    deleteQRY = "UPDATE WT_SHAREKET SET shar_stk_miktar =" & (csmmiktar - hesaplanmiktar).ToString(Globalization.CultureInfo.InvariantCulture) & " WHERE shar_sira =" & siraId & " and shar_stk_id= " & depozito_id
                End If

                Factory.Nesne.ExecQuery(deleteQRY)

                Dim rdr As DataReader = Factory.Nesne.ReadData(String.Format("SELECT csm_verilen, csm_alinan, cms_kalan FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id = {0}) AND (csm_cari_id = {1})", depozito_id, cariid))
                Try
                    While rdr.Read
                        verilen = Cevir.Parse(Of Decimal)(rdr(0))
                        alinan = Cevir.Parse(Of Decimal)(rdr(1))
                        kalan = Cevir.Parse(Of Decimal)(rdr(2))
                    End While
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                Finally
                    If Not rdr Is Nothing Then
                        rdr.Dispose()
                    End If
                End Try

                ' The share comes off the account's given and remaining amounts, while the amount
                ' taken back is left as it was.
                verilen = verilen - hesaplanmiktar
                alinan = alinan
                kalan = kalan - hesaplanmiktar

                Try
                    Factory.Nesne.ExecQuery(String.Format("UPDATE WT_CARISTOKMIKTAR SET  csm_verilen= @verilen, csm_alinan=@alinan, cms_kalan= @kalan WHERE csm_cari_id = {0} AND csm_stok_id= {1}", cariid, depozito_id), Prm.Get("@verilen", verilen, SqlDbType.Money), Prm.Get("@alinan", alinan, SqlDbType.Money), Prm.Get("@kalan", kalan, SqlDbType.Money))
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                End Try
            End If
            ' The free line is deleted only when the row read above had a non-zero quantity. With
            ' no matching row, stkMikt stays 0 and nothing is deleted.
            If stkMikt <> 0 Then
                Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_SHAREKET WHERE (shar_sk_id = - 1) AND (shar_isk5 = {0})", sharId))
            End If
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one line. Only lines with cins 2 and tip 1 also reverse their side effects, in this
    ''' order: the deposit share comes off the document and the account, the quantity goes back into
    ''' the warehouse when _aracStok is 0, and the WT_FATURABARKOD row whose f_fid is this line's id
    ''' is removed, matching how hareketEkle stores it. If the document is then empty, its
    ''' WT_CHAREKET rows are deleted too.
    ''' </summary>
    Public Sub hareketSil(ByVal sira As Integer, ByVal satir As Integer)
        Try
            Dim shr_id As Integer = 0
            Dim shr_miktar As Decimal = 0
            Dim shrcins As Integer = 0
            Dim shrtip As Integer = 0
            Dim stkid As Integer = -1

            ' Reads the line's id, quantity, kind, type and stock. With no matching row, shr_id
            ' stays 0 and stkid stays -1.
            Using rd As DataReader = Factory.Nesne.ReadData(String.Format("SELECT shar_id, shar_stk_miktar,shar_cins, shar_tip,shar_stk_id FROM WT_SHAREKET WHERE (shar_sira = {0}) AND (shar_satir = {1})", sira, satir))
                Try
                    While rd.Read
                        shr_id = Cevir.Parse(Of Integer)(rd(0))
                        shr_miktar = Cevir.Parse(Of Decimal)(rd(1))
                        shrcins = Cevir.Parse(Of Integer)(rd(2))
                        shrtip = Cevir.Parse(Of Integer)(rd(3))
                        stkid = Cevir.Parse(Of Integer)(rd(4))
                    End While
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                End Try
            End Using

            If shrcins = 2 And shrtip = 1 Then
                Dim depozito_id As Integer = 0
                Dim depozito_miktar As Integer = 0
                Dim miktar_cesit As Integer = 0

                Using depoRdr As DataReader = Factory.Nesne.ReadData(String.Format("SELECT sd_dp_stk_id, sd_miktar, sd_cesit FROM WT_STOKDEPOZITO WHERE (sd_stk_id = {0})", stkid))
                    Try
                        While depoRdr.Read
                            depozito_id = Cevir.Parse(Of Integer)(depoRdr(0))
                            depozito_miktar = Cevir.Parse(Of Integer)(depoRdr(1))
                            miktar_cesit = Cevir.Parse(Of Integer)(depoRdr(2))
                        End While
                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    End Try
                End Using
                If depozito_id <> 0 Then
                    Dim carId As Integer = 0
                    Dim csmmiktar As Decimal = 0
                    Dim verilen As Decimal = 0
                    Dim alinan As Decimal = 0
                    Dim kalan As Decimal = 0
                    ' The account comes from _cariKod, and csmmiktar is the deposit line's current
                    ' quantity in this document.
                    carId = Factory.Nesne.ExecScalar(Of Integer)("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = @cariKod)", Prm.Get("@cariKod", _cariKod, SqlDbType.NVarChar))
                    csmmiktar = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT  shar_stk_miktar FROM WT_SHAREKET WHERE (shar_stk_id = {0}) AND (shar_sira = {1})", depozito_id, sira))
                    Dim hesaplanmiktar As Decimal = 0
                    ' cesit 1 scales the amount by the deleted quantity, and any other value uses
                    ' the amount once. The result is passed through _maximumDigitFormat the same
                    ' way hareketEkle does.
                    If miktar_cesit = 1 Then
                        hesaplanmiktar = depozito_miktar * shr_miktar
                    Else
                        hesaplanmiktar = depozito_miktar
                    End If
                    hesaplanmiktar = Format(hesaplanmiktar, _maximumDigitFormat)
                    Dim sorgu As String = String.Empty
                    ' Equal amounts delete the deposit line, while a larger deposit line is
                    ' reduced, so 18 with a share of 6 leaves 12.
                    If csmmiktar = hesaplanmiktar Then 'kayıt siliyor.
                        sorgu = String.Format("DELETE FROM WT_SHAREKET WHERE (shar_stk_id = {0}) AND (shar_sira = {1})", depozito_id, sira)
                    ElseIf csmmiktar > hesaplanmiktar Then
                        sorgu = "UPDATE WT_SHAREKET SET shar_stk_miktar =" & (csmmiktar - hesaplanmiktar).ToString(Globalization.CultureInfo.InvariantCulture) & " WHERE shar_sira =" & sira & " and shar_stk_id= " & depozito_id
                    End If
                    Try
                        Factory.Nesne.ExecQuery(sorgu)
                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    End Try

                    Dim rdr As DataReader = Factory.Nesne.ReadData(String.Format("SELECT csm_verilen, csm_alinan, cms_kalan FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id = {0}) AND (csm_cari_id = {1})", depozito_id, carId))
                    Try
                        While rdr.Read
                            verilen = Cevir.Parse(Of Decimal)(rdr(0))
                            alinan = Cevir.Parse(Of Decimal)(rdr(1))
                            kalan = Cevir.Parse(Of Decimal)(rdr(2))
                        End While
                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    Finally
                        If Not rdr Is Nothing Then
                            rdr.Dispose()
                        End If
                    End Try
                    ' Given and remaining drop by the share, and the amount taken back stays the
                    ' same.
                    verilen = verilen - hesaplanmiktar
                    alinan = alinan
                    kalan = kalan - hesaplanmiktar

                    Try
                        Factory.Nesne.ExecQuery(String.Format("UPDATE WT_CARISTOKMIKTAR SET  csm_verilen= @verilen, csm_alinan=@alinan, cms_kalan= @kalan WHERE csm_cari_id = {0} AND csm_stok_id= {1}", carId, depozito_id), Prm.Get("@verilen", verilen, SqlDbType.Money), Prm.Get("@alinan", alinan, SqlDbType.Money), Prm.Get("@kalan", kalan, SqlDbType.Money))
                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    End Try
                End If
                ' Warehouse stock is restored only when _aracStok is 0. The deleted line's
                ' quantity is added to an existing row, so 40 plus 5 gives 45; a missing row is
                ' created holding that quantity.
                If _aracStok = 0 Then
                    Dim stok_miktarı As Decimal = 0
                    stok_miktarı = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE (sm_stok_id = '{0}') AND (sm_depo_id = '{1}')", stkid, _depoID))
                    If Factory.Nesne.ExecScalar(Of Integer)("SELECT COUNT(*) FROM WT_STOKMIKTAR WHERE sm_stok_id = @stok AND sm_depo_id = @depo", Prm.Get("@stok", stkid, SqlDbType.Int), Prm.Get("@depo", _depoID, SqlDbType.Int)) > 0 Then
                        Factory.Nesne.ExecQuery(String.Format(Globalization.CultureInfo.InvariantCulture, "UPDATE   WT_STOKMIKTAR SET sm_miktar = {0} WHERE     (sm_stok_id = '{1}') AND (sm_depo_id = '{2}')", shr_miktar + stok_miktarı, stkid, _depoID))
                    Else
                        Factory.Nesne.ExecQuery(String.Format(Globalization.CultureInfo.InvariantCulture, "INSERT INTO WT_STOKMIKTAR(sm_depo_id, sm_stok_id, sm_miktar)VALUES ('{0}', '{1}', {2})", _depoID, stkid, shr_miktar))
                    End If
                End If
                Try
                    Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_FATURABARKOD WHERE (f_fid = {0})", shr_id))
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                End Try
            End If
            ' The line is deleted for every cins and tip, using the shar_id read above.
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_SHAREKET WHERE (shar_id = {0})", shr_id))
            Dim Sayac As Integer = -1
            Sayac = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT COUNT(*) FROM WT_SHAREKET WHERE (shar_sira = {0})", sira))
            ' Once no line is left in the document, the WT_CHAREKET rows with that char_sira are
            ' removed as well.
            If Sayac = 0 Then Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_CHAREKET WHERE (char_sira = {0})", sira))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the shar_sk_id of one line, which is the value hareketListe joins to WT_KAMPANYA.
    ''' The free-goods and deposit lines written by this class hold -1 there, and 0 comes back on
    ''' failure.
    ''' </summary>
    Public Function hareketKampanya(ByVal sira As Integer, ByVal satir As Integer) As Integer
        Dim math_id As Integer = 0
        Try
            math_id = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT shar_sk_id FROM WT_SHAREKET WHERE (shar_sira = {0}) AND (shar_satir = {1})", sira, satir))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return math_id
    End Function

    ''' <summary>
    ''' Returns the line quantity as an Integer. Convert.ToInt32 rounds half to even, so 2.5 gives
    ''' 2, 3.5 gives 4 and 2.6 gives 3.
    ''' </summary>
    Public Function hareketMiktar(ByVal sira As Integer, ByVal satir As Integer) As Integer
        Dim math_id As Decimal = 0
        Try
            math_id = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT shar_stk_miktar FROM WT_SHAREKET WHERE (shar_sira = {0}) AND (shar_satir = {1})", sira, satir))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return Convert.ToInt32(math_id)
    End Function

    ''' <summary>
    ''' Returns shar_isk1, the value hareketGuncelle writes from stokIsk, or 0 on failure.
    ''' </summary>
    Public Function stokIskonto(ByVal sira As Integer, ByVal satir As Integer) As Decimal
        Dim math_id As Decimal = 0
        Try
            math_id = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT shar_isk1 FROM WT_SHAREKET WHERE (shar_sira = {0}) AND (shar_satir = {1})", sira, satir))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return math_id
    End Function

    ''' <summary>
    ''' Removes VAT and withholding from every line of a document. The rate, the VAT amount and the
    ''' withholding are zeroed, and the total becomes subtotal minus discount, so 100 and 10 give
    ''' 90. This method has no Try, so a failing query reaches the caller.
    ''' </summary>
    Public Sub kdvCikar(ByVal sira As Integer)
        Dim shrDt As DataTable = Factory.Nesne.FillData(String.Format("SELECT     shar_ara_tutar,shar_isk_tutar,shar_satir FROM         WT_SHAREKET WHERE     (shar_sira = {0})", sira))
        Dim p1 As New SqlCeParameter("@prm1", SqlDbType.Money)
        Dim p2 As New SqlCeParameter("@prm2", SqlDbType.Money)
        Dim p3 As New SqlCeParameter("@prm3", SqlDbType.Int)
        ' The same three parameter objects are reused for every row; only the amount and the line
        ' number change on each pass.
        p1.Value = sira

        For I As Integer = 0 To shrDt.Rows.Count - 1
            p2.Value = shrDt.Rows(I)("shar_ara_tutar") - shrDt.Rows(I)("shar_isk_tutar")
            p3.Value = shrDt.Rows(I)("shar_satir")
            Factory.Nesne.ExecQuery("UPDATE    WT_SHAREKET SET " & _
            "             shar_kdv_oran = 0, shar_kdv_tutar = 0, shar_tutar = @prm2,shar_tevkifat=0,shar_tevkifat_tip=0 " & _
            " WHERE     (shar_sira = @prm1) AND (shar_satir = @prm3)", p1, p2, p3)
        Next

    End Sub
End Class
