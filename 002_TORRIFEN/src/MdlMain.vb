Imports System.Data.SqlServerCe
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports TORRIFEN.Functions
Imports TORRIFEN.Data
Imports System.Runtime.InteropServices


Module MdlMain
#Region "Windows Structures"
    ''' <summary>
    ''' Windows CE call from coredll that shows or hides the on-screen input panel according to
    ''' dwFlag.
    ''' </summary>
    Public Declare Function SipShowIM Lib "coredll.dll" (ByVal dwFlag As Int32) As Boolean
#End Region

    ''' <summary>
    ''' Database file path used as the SQL CE Data Source by GetBakiye and RiskLimitKontrol.
    ''' </summary>
    Public _dbAd As String
    Public _depoID As Int32

    ''' <summary>
    ''' RouteHaftasi=1 bir hafta, 2 iki hafta 3 üç hafta route değişimi, yeni version
    ''' </summary>
    Public _RouteHaftasi As Integer

    Public _cikis_sifresi As String = ""
    ''' <summary>
    ''' Cihaz seri no
    ''' </summary>
    Public _seriNo As String = ""
    Public _detayli As Boolean = False
    ''' <summary>
    ''' Set by InitSettings: 1 when the route setting is exactly "Plasiyere Bagli", otherwise 0.
    ''' </summary>
    Public _route As Integer = 1
    ''' <summary>
    ''' Inverted relative to the setting: 0 when AracStok is "Evet", 1 for any other value.
    ''' </summary>
    Public _aracStok As Integer = 1
    ''' <summary>
    ''' 0, 1 or 2 according to the SiparisMiktar text; any other text leaves the previous value in
    ''' place.
    ''' </summary>
    Public _siparisMiktar As Integer = 0
    Public _sipKayit As Boolean = False
    Public _fatKayit As Boolean = False
    Public _kmKontrol As Boolean = False
    Public _syncTime As Integer
    Public _tahKayit As Boolean = False
    Public _CariRouteListesi As DataTable
    Public _PlasiyerNo As String
    ''' <summary>
    ''' Number format strings built by InitSettings with the configured count of decimal places.
    ''' </summary>
    Public _maximumDigitFormat As String
    Public _maximumDigitFormat2 As String
    ''' <summary>
    ''' Must run before code that reads the settings fields. Every Config value is read again on
    ''' each call, so calling it again refreshes them. Entries in kdvDahilHaricList are overwritten
    ''' but never removed.
    ''' </summary>
    Public Sub InitSettings()
        Dim _control As System.IO.StreamReader
        If Config.GetConfig.GetValue(CParams.RouteBaglantisi) = "Plasiyere Bagli" Then
            _route = 1
        Else
            _route = 0
        End If

        If Config.GetConfig.GetValue(CParams.AracStok) = "Evet" Then
            _aracStok = 0
        Else
            _aracStok = 1
        End If

        _maximumDigitFormat = "#,###,##0."
        _maximumDigitFormat2 = "##0."
        ' With the default "2" the loop runs twice, giving "#,###,##0.00" and "##0.00". With "0"
        ' it does not run, and both formats end in the bare point.
        For i As Integer = 1 To Config.GetConfig.GetValue(CParams.OndalikBasamakSayisi, "2")
            _maximumDigitFormat &= "0"
            _maximumDigitFormat2 &= "0"
        Next

        ' Only these three exact texts are recognised; spelling, case and the ampersand spacing
        ' must match.
        Dim siping As String = Config.GetConfig.GetValue(CParams.SiparisMiktar)
        If siping = "Uyarma" Then
            _siparisMiktar = 0
        ElseIf siping = "Uyar & Devam et" Then
            _siparisMiktar = 1
        ElseIf siping = "Uyar & İşlemi Durdur" Then
            _siparisMiktar = 2
        End If

        _cikis_sifresi = Config.GetConfig.GetValue(CParams.CikisSifresi)
        _PlasiyerNo = Config.GetConfig.GetValue(CParams.PlasiyerNo)
        _depoKod = Config.GetConfig.GetValue(CParams.Depo)

        '_YazdirilanlarDegistirilmesin
        _YazdirilanlarDegistirilmesin = CBool(Config.GetConfig.GetValue(CParams.TahsilatListesi, False))

        '_YazdirilmadanCikilmansin
        _YazdirilmadanCikilmansin = CBool(Config.GetConfig.GetValue(CParams.SipFatListesi, False))
        _kmKontrol = CBool(Config.GetConfig.GetValue(CParams.KmKontrol, False))

        ' Same directory that DizaynListele searches; kdvlist is looked for here.
        ApplicationStartupPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        If (File.Exists(ApplicationStartupPath & "\kdvlist")) Then
            _control = New System.IO.StreamReader(ApplicationStartupPath & "\kdvlist")
            Try
            Dim str As String
            While (_control.Peek() > -1)
                str = _control.ReadLine()
                ' Each line is "<int>-<bool>", for example "8-True"; a key read by an earlier call
                ' takes the new value.
                kdvDahilHaricList(CInt(str.Split("-"c)(0))) = CBool(str.Split("-"c)(1))
            End While
            Finally
                ' Closing in Finally releases the file even when a line fails to parse. That
                ' exception then leaves InitSettings before Config.Save runs.
                _control.Close()
            End Try
        End If


        Config.GetConfig.Save()
    End Sub

    ''' <summary>
    ''' Current-customer fields. They keep -1, empty or zero until a routeBul overload finds a
    ''' matching row, and then hold the last customer loaded.
    ''' </summary>
    Public _routeId As Int32 = -1
    Public _cariKod As String = ""
    Public _cariAd As String = ""
    Public _cariAdres As String = ""
    Public _cariAdresNo As Integer = -1
    Public _cariTel As String = ""
    Public _cariEski As Decimal = 0
    Public _cariYeni As Decimal = 0
    Public _crIsk1 As Decimal = 0
    Public _crIsk2 As Decimal = 0
    Public _crIsk3 As Decimal = 0
    Public _crIsk4 As Decimal = 0
    Public _crIsk5 As Decimal = 0
    Public _crOzelNot As String = ""
    Public _crFiyatNo As Int32 = 1
    Public _crIskontoKod As String = ""
    Public _crRiskLimiti As Decimal = 0

    ''' <summary>
    ''' Used by RiskLimitKontrol: the original amount is taken off the balance and the current
    ''' amount added, so only the change on an edited invoice counts.
    ''' </summary>
    Public AktifFaturaTutari As Decimal
    Public AktifFaturaOrjinalTutari As Decimal


#Region "Stok Değişkenleri"
    Public _secilmisBarkod As String = ""
#End Region
#Region "Klavye"
    Public _klavye As Boolean = False
#End Region

    Public _agirlikli As Boolean = False
    ''' <summary>
    ''' A stored rate of zero or less gives 1, so amounts multiplied by the result stay unchanged.
    ''' Single quotes in ad are doubled before being placed in the query text.
    ''' </summary>
    Public Function DovizKur(ByVal ad As String) As Decimal
        Dim tutar As Decimal = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT doviz_kur  FROM  WT_DOVIZ  WHERE (doviz_kisa_ad = '{0}')", Replace(ad, "'", "''")))
        If tutar <= 0 Then Return 1
        Return tutar
    End Function
    Public _saticiId As Int32 = -1
    Public _saticiKod As String = ""
    Public _saticiAd As String = ""

    ''' <summary>
    ''' Barkodları Kategorize edildiği yerler.
    ''' </summary>
    Public BarkodTipleri As New List(Of BarkodTipi)
    ''' <summary>
    ''' Splits the scan at carriage returns. Five or more parts mark a 2D code, whose fifth part is
    ''' the usable barcode with "|03" turned into "I" and "|06" into "U". For example "a", "b", "c",
    ''' "d", "X|03" gives kullBarkod "XI" and True. Otherwise kullBarkod is the whole input and the
    ''' result is False.
    ''' </summary>
    Public Function _Barkod_2D_Kontrol(ByVal barkod As String, ByRef kullBarkod As String) As Boolean
        Dim barkodVeriler() As String = barkod.Split(vbCr)

        ' Eğer değerler 4 taneden büyükse 2D olduğuna karar veriliyor.
        If barkodVeriler.Length > 4 Then
            kullBarkod = barkodVeriler(4).Replace("|03", "I").Replace("|06", "U")
            Return True
        End If
        kullBarkod = barkod
        Return False
    End Function

    ''' <summary>
    ''' Returns a three-slot array: slot 0 is the product code, slot 1 the quantity as text, and
    ''' slot 2 is left empty. Without a matching layout the whole barcode is the code and the
    ''' quantity is "1". Every matching layout overwrites the result, so the last match in
    ''' BarkodTipleri wins.
    ''' </summary>
    Public Function BarkodDuzenle(ByVal barkod As String) As String()
        Dim sondegerler(2) As String
        sondegerler(0) = barkod
        sondegerler(1) = 1
        For Each b As BarkodTipi In BarkodTipleri
            If (b.Bayrak.ToString.Equals(Mid(barkod, 1, 2))) Then
                If b.Tipi = BarkodTipi.Tip.Adetli Then
                    ' The product code is taken from position 1, so it includes the flag digits.
                    sondegerler(0) = Mid(barkod, 1, CInt(b.UrunUzunlugu))
                    sondegerler(1) = Val(Mid(barkod, CInt(b.UrunUzunlugu) + 1, CInt(b.MiktarUzunlugu)))
                Else
                    sondegerler(0) = Mid(barkod, 1, CInt(b.UrunUzunlugu))
                    ' For a weighted layout with flag 27, product length 7 and quantity length 5,
                    ' "2712345012505" gives code "2712345". Val("01250") is 1250, which divided by
                    ' 1000 gives 1.25. Val of non-numeric or empty text is 0.
                    sondegerler(1) = Val(Mid(barkod, CInt(b.UrunUzunlugu) + 1, CInt(b.MiktarUzunlugu))) / 1000
                End If
            End If
        Next
        Return sondegerler
    End Function

    ''' <summary>
    ''' Loads the first route row whose column 12 is 0 into the current-customer fields. If no row
    ''' matches, the fields keep their previous values. Of the columns read, only column 14 is
    ''' checked for null.
    ''' </summary>
    Public Sub routeBul()
        Dim reader As SqlCeResultSet
        Dim db As New DbRoute
        reader = db.tumRouteListe()
        Try

        While (reader.Read())
            If reader.GetInt32(12) = 0 Then
                _routeId = CType(reader(0), Int32)
                _cariKod = CType(reader(1), String)
                _cariAd = CType(reader(2), String)
                _cariEski = CType(reader(3), Decimal)
                _cariYeni = CType(reader(4), Decimal)
                _cariAdres = CType(reader(5), String)
                _cariTel = CType(reader(6), String)
                _crIsk1 = CType(reader(7), Decimal)
                _crIsk2 = CType(reader(8), Decimal)
                _crIsk3 = CType(reader(9), Decimal)
                _crIsk4 = CType(reader(10), Decimal)
                _crIsk5 = CType(reader(11), Decimal)
                _cariAdresNo = CType(reader(13), Integer)
                If reader(14) IsNot DBNull.Value Then _crOzelNot = CType(reader(14), String)
                _crFiyatNo = CType(reader(15), Integer)
                _crIskontoKod = CType(reader(16), String)
                _crRiskLimiti = CType(reader(17), Decimal)
                Exit While
            End If
        End While
        Finally
            ' The result set is closed in Finally, whether a row matched, none did or a cast
            ' failed.
            reader.Close()
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' Loads the row of the route list for customer ckod. DoEvents first lets the UI handle pending
    ''' messages before the query runs.
    ''' </summary>
    Public Sub routeBul(ByVal ckod As String, ByVal rutDisi As Boolean)
        Application.DoEvents()
        Dim reader As SqlCeResultSet
        Dim db As New DbRoute
        reader = db.tumRouteListe(ckod, rutDisi)
        Try
        While (reader.Read())
            If reader(1) = ckod Then
                _routeId = CType(reader(0), Int32)
                _cariKod = ckod
                _cariAd = CType(reader(2), String)
                _cariEski = CType(reader(3), Decimal)
                _cariYeni = CType(reader(4), Decimal)
                ' Columns 5, 6, 13 and 14 are checked for null; a null leaves the value from the
                ' previously loaded customer in place.
                If Not reader(5) Is DBNull.Value Then _cariAdres = CType(reader(5), String)
                If Not reader(6) Is DBNull.Value Then _cariTel = CType(reader(6), String)
                _crIsk1 = CType(reader(7), Decimal)
                _crIsk2 = CType(reader(8), Decimal)
                _crIsk3 = CType(reader(9), Decimal)
                _crIsk4 = CType(reader(10), Decimal)
                _crIsk5 = CType(reader(11), Decimal)
                If Not reader(13) Is DBNull.Value Then _cariAdresNo = CType(reader(13), Integer)
                If Not reader(14) Is DBNull.Value Then _crOzelNot = CType(reader(14), String)
                _crFiyatNo = CType(reader(15), Integer)
                _crIskontoKod = CType(reader(16), String)
                _crRiskLimiti = CType(reader(17), Decimal)
                Exit While
            End If
        End While
        Finally
            reader.Close()
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' islem 0 looks the customer up by code. Any other value looks it up by id, with kod parsed as
    ''' an integer. The result is old balance, current balance and current balance again.
    ''' </summary>
    Public Function GetBakiye(ByVal islem As Integer, ByVal kod As String) As Decimal()
        Dim values As Decimal() = {0, 0, 0}
        Dim strSQL As String
        Dim myCon As SqlCeConnection
        Dim myAdapter As SqlCeDataAdapter
        Dim myTable As New DataTable

        Try
            myCon = New SqlCeConnection(String.Format("Data Source = {0}", _dbAd))

            strSQL = "SELECT cr_eski_bakiye, cr_anlik_bakiye FROM WT_CARI WHERE (cr_id = @kod)"
            If islem = 0 Then strSQL = "SELECT cr_eski_bakiye, cr_anlik_bakiye FROM WT_CARI WHERE (cr_kod = @kod)"

            myAdapter = New SqlCeDataAdapter(strSQL, myCon)
            If islem = 0 Then
                myAdapter.SelectCommand.Parameters.AddWithValue("@kod", If(kod, ""))
            Else
                myAdapter.SelectCommand.Parameters.AddWithValue("@kod", CInt(kod))
            End If
            ' Fill opens the closed connection itself and closes it afterwards. No row, a
            ' non-numeric kod or any database error leaves all three values at zero, and errors
            ' are logged.
            myAdapter.Fill(myTable)
            If (myTable.Rows.Count > 0) Then
                values(0) = CType(myTable.Rows(0).Item(0), Decimal)
                values(1) = CType(myTable.Rows(0).Item(1), Decimal)
                values(2) = values(1)
            End If
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try

        Return values
    End Function

    ''' <summary>
    ''' Risk Limitini Kontrol eder. Limit ulaşılmışsa False döndürür.
    ''' </summary>
    Public Function RiskLimitKontrol() As Boolean
        ' A limit of zero or less means no limit, so the check always passes.
        If _crRiskLimiti <= 0 Then Return True
        Dim cariBakiye As Decimal = 0

        Try
            Using myCon As New SqlCeConnection(String.Format("Data Source = {0}", _dbAd))

            myCon.Open()

            Dim strSQL As String = "SELECT cr_eski_bakiye, cr_anlik_bakiye FROM WT_CARI WHERE (cr_kod = @kod)"
            Dim cmd As New SqlCeCommand(strSQL, myCon)
            cmd.Parameters.AddWithValue("@kod", If(_cariKod, ""))
            Using reader As SqlCeDataReader = cmd.ExecuteReader()
            While (reader.Read())
                ' The current balance is used unless it is exactly zero, in which case the old
                ' balance is used. If reading fails, the error is logged and the check goes on
                ' with a balance of 0.
                If reader.GetDecimal(1) = 0 Then
                    cariBakiye = reader.GetDecimal(0)
                Else
                    cariBakiye = reader.GetDecimal(1)
                End If
            End While

            reader.Close()
            End Using
            myCon.Close()
            End Using
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try

        ' Example: balance 1000, invoice originally 200 and now 350, limit 1100. Then 1000 - 200 +
        ' 350 = 1150, which is above 1100, so False is returned.
        If cariBakiye - AktifFaturaOrjinalTutari + AktifFaturaTutari > _crRiskLimiti Then Return False
        Return True
    End Function


    ''' <summary>
    ''' Stok için satış şartı fiyatı ve iskontolar. Şart fiyat olmadan sadece iskonto için kullanılabilir.
    ''' [Fiyat, İskonto1, İskonto2, İskonto3, İskonto4, İskonto5]
    ''' </summary>
    Public Function SatisSartiFiyati(ByVal stokkod As String, Optional ByVal fiyat As Decimal = 0) As Decimal()
        ' Seven slots are allocated; slot 0 holds the price, slots 1 to 5 the five discounts, and
        ' slot 6 stays 0.
        Dim dizi(6) As Decimal, i As Integer
        For i = 0 To dizi.Length - 1
            dizi(i) = 0
        Next

        ' Customer price rules take precedence over the discount matrix. When neither setting is
        ' "true", the passed price is returned with zero discounts.
        If Config.GetConfig.GetValue(CParams.SatisSarti, "false").ToLower = "true" Then

            ' Only the first row of the customer-and-stock price match is used.
            Dim sorgu As String = String.Format("SELECT     WT_CARIFIYAT.cf_fiyat,WT_CARIFIYAT.cf_isk1,WT_CARIFIYAT.cf_isk2,WT_CARIFIYAT.cf_isk3,WT_CARIFIYAT.cf_isk4,WT_CARIFIYAT.cf_isk5  FROM WT_CARI INNER JOIN  WT_CARIFIYAT ON WT_CARI.cr_id = WT_CARIFIYAT.cf_cari_id INNER JOIN WT_STOK ON WT_CARIFIYAT.cf_stok_id = WT_STOK.stk_id WHERE     (WT_STOK.stk_kod = '{0}') AND (WT_CARI.cr_kod = '{1}')", Replace(stokkod, "'", "''"), Replace(_cariKod, "'", "''"))
            Dim dt As DataTable = Factory.Nesne.FillData(sorgu)
            If Not (dt Is Nothing) Then
                If dt.Rows.Count > 0 Then
                    dizi(0) = CType(dt.Rows(0).Item(0), Decimal)
                    dizi(1) = CType(dt.Rows(0).Item(1), Decimal)
                    dizi(2) = CType(dt.Rows(0).Item(2), Decimal)
                    dizi(3) = CType(dt.Rows(0).Item(3), Decimal)
                    dizi(4) = CType(dt.Rows(0).Item(4), Decimal)
                    dizi(5) = CType(dt.Rows(0).Item(5), Decimal)
                End If
            End If

            ' With no customer price row, or a zero price, the stock list price is used instead.
            ' The fiyat argument is ignored on this branch.
            If dizi(0) = 0 Then
                Dim sorgu2 As String = String.Format("Select stk_fiyat From WT_STOK Where stk_kod = '{0}' ", Replace(stokkod, "'", "''"))
                Dim dt2 As DataTable = Factory.Nesne.FillData(sorgu2)
                If Not (dt2 Is Nothing) Then
                    If dt2.Rows.Count > 0 Then
                        dizi(0) = CType(dt2.Rows(0).Item(0), Decimal)
                    End If
                End If
            End If
        ElseIf Config.GetConfig.GetValue(CParams.IskontoMatris, "false").ToLower = "true" Then
            Dim sorgu As String = String.Empty
            ' With a customer discount code, the matrix rows for that code are matched. Otherwise
            ' the rows with a null or empty customer code apply.
            If Not String.IsNullOrEmpty(_crIskontoKod) Then
                sorgu = String.Format("SELECT iskonto1,iskonto2,iskonto3,iskonto4,iskonto5 FROM WT_ISKONTOMATRIS INNER JOIN WT_STOK ON WT_ISKONTOMATRIS.isk_stok_kod = WT_STOK.stk_isk_kod WHERE (WT_ISKONTOMATRIS.isk_cari_kod = '{0}') AND (WT_STOK.stk_kod = '{1}')", Replace(_crIskontoKod, "'", "''"), Replace(stokkod, "'", "''"))
            Else
                sorgu = String.Format("SELECT iskonto1,iskonto2,iskonto3,iskonto4,iskonto5 FROM WT_ISKONTOMATRIS INNER JOIN WT_STOK ON WT_ISKONTOMATRIS.isk_stok_kod = WT_STOK.stk_isk_kod WHERE (WT_ISKONTOMATRIS.isk_cari_kod is null OR WT_ISKONTOMATRIS.isk_cari_kod = '') AND (WT_STOK.stk_kod = '{0}')", Replace(stokkod, "'", "''"))
            End If
            Dim dt As DataTable = Factory.Nesne.FillData(sorgu)
            ' The matrix supplies only the discounts; the price is always the one passed in.
            dizi(0) = fiyat
            If dt.Rows.Count > 0 Then
                dizi(1) = CType(dt.Rows(0)(0), Decimal)
                dizi(2) = CType(dt.Rows(0)(1), Decimal)
                dizi(3) = CType(dt.Rows(0)(2), Decimal)
                dizi(4) = CType(dt.Rows(0)(3), Decimal)
                dizi(5) = CType(dt.Rows(0)(4), Decimal)
            End If
        Else
            dizi(0) = fiyat
        End If

        Return dizi
    End Function


    ''' <summary>
    ''' _depoKod is set from the Depo setting by InitSettings.
    ''' </summary>
    Public _depoKod As String = ""
    Public _depoAd As String = ""

    Public ApplicationStartupPath As String
    ''' <summary>
    ''' Filled by InitSettings from kdvlist, where the number before the dash is the key and the
    ''' text after it the value.
    ''' </summary>
    Public kdvDahilHaricList As Dictionary(Of Integer, Boolean) = New Dictionary(Of Integer, Boolean)
    Public _YazdirilanlarDegistirilmesin As Boolean = False
    Public _YazdirilmadanCikilmansin As Boolean = False
    ''' <summary>
    ''' Lists the *.HED files in the program directory and drops the last four characters from each
    ''' name. For example "A.HED" becomes "A". The order is whatever Directory.GetFiles returns.
    ''' </summary>
    Public Function DizaynListele() As String()
        Dim klasor As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        Dim list As New List(Of String)
        Dim tmp As String
        For Each s As String In Directory.GetFiles(klasor, "*.HED")
            tmp = Path.GetFileName(s)
            list.Add(tmp.Substring(0, tmp.Length - 4))
        Next
        Return list.ToArray
    End Function

End Module
