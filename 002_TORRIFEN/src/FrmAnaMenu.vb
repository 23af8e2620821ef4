' Main terminal menu: on load it points the data layers at a local SQL Server CE file, creates
' that file with the full table set when it is absent, and reads barcode type definitions. It then
' routes menu pictures and the 1–3 keys to the customer, loading, unloading, report, count and
' data exchange screens. The loading, unloading, customer and report actions share one guard:
' _depoKod must be non-empty and no customer may be open. Timer1 and the worker alternate to call
' Synchronizer.Get.EvrakGonder in the background. Each tick stops the timer and starts the worker,
' completion restarts the timer, and Activated and Deactivate limit this to while the menu is the
' active form. Every close passes through programCikis, which asks for the exit password and
' cancels the close when it does not match.
Imports TORRIFEN.Data
Imports System.IO
Imports System.Data.SqlServerCe
Imports TORRIFEN.Functions
''' <summary>
''' Main menu. Load wires the connection strings, builds TORRIFEN.sdf if it is missing, reads barcode
''' sections from ayarlar.ini, and starts the send timer when SRV_SYNC is "True". Leaving the form
''' needs the exit password.
''' </summary>
Public Class FrmAnaMenu

    ''' <summary>
    ''' Set once the exit password has matched. The Close that programCikis then calls re-enters
    ''' programCikis through Closing, and this flag keeps that second pass from opening the password
    ''' dialog again.
    ''' </summary>
    Dim sifrealindi As Boolean = False
    ''' <summary>
    ''' Compared with _cikis_sifresi in programCikis after the password dialog closes. This class
    ''' assigns it only in this initializer, so the value tested there is written from outside the
    ''' class, and it keeps that value between attempts.
    ''' </summary>
    Public sifre As String = ""
    ''' <summary>
    ''' Declared WithEvents so do_work and worker_complete attach through Handles; the same instance
    ''' is reused for every run that Timer1_Tick starts.
    ''' </summary>
    Private WithEvents worker As New TORRIFEN.Functions.BackgroundWorker
    ''' <summary>
    ''' True from Timer1_Tick until worker_complete. FrmAnaMenu_Activated checks it so that
    ''' returning to the menu during a run does not re-enable Timer1, whose next tick would start
    ''' the worker again.
    ''' </summary>
    Dim _worker_running As Boolean = False

    ''' <summary>
    ''' Re-enables the send timer whenever the menu becomes active again, for example when a form in
    ''' front of it closes; FrmAnaMenu_Deactivate stops it. During a run the timer is left off
    ''' because worker_complete restarts it.
    ''' </summary>
    Private Sub FrmAnaMenu_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Config.GetConfig.GetValue(CParams.SRV_SYNC, "") = "True" AndAlso Not _worker_running Then
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub FrmAnaMenu_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Any exception from CancelAsync is swallowed so that the settings save below still runs.
        Try
            worker.CancelAsync()
        Catch ex As Exception
        End Try
        ' Runs on every close of the menu, after the worker has been asked to stop.
        Config.GetConfig.Save()
    End Sub

    ''' <summary>
    ''' Keys 1, 2 and 3 run the customer, loading and unloading actions with their own depot and
    ''' open-customer checks. Keys 2 and 3 call aracYukleme and aracBosaltma directly, without the
    ''' FrmCikisEkran dialog that PicYukleme_Click and PicBosaltma_Click show first. Other keys do
    ''' nothing.
    ''' </summary>
    Private Sub FrmAnaMenu_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.D1 Then
            musteriAcilis()
        ElseIf e.KeyCode = Keys.D2 Then
            aracYukleme()
        ElseIf e.KeyCode = Keys.D3 Then
            aracBosaltma()
        End If

    End Sub

    Private Sub FrmAnaMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' TORRIFEN.sdf and ayarlar.ini are looked up next to the executing assembly, not in the working
        ' directory.
        Dim appPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' _dbAd keeps the full file path, and the same path becomes a "Data Source = path"
        ' connection string for both Synchronizer and Factory. For example, a folder \App gives
        ' Data Source = \App\TORRIFEN.sdf.
        _dbAd = String.Format("{0}\TORRIFEN.sdf", appPath)
        Synchronizer.Get.CnnStr = String.Format("Data Source = {0}", _dbAd)
        ' Same directory as appPath, computed again from the executing assembly.
        Synchronizer.Get.AppPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Synchronizer.Get.Hafta = 1
        ' TerminalAyarYukle and Initialize run in this order, and both run before the file check
        ' below, so on a first start they run while no TORRIFEN.sdf exists yet.
        Synchronizer.Get.TerminalAyarYukle()
        Synchronizer.Get.Initialize()
        Factory.Nesne.CnnStr = String.Format("Data Source = {0}", _dbAd)
        ' picVeriAl_Click calls this again after data is received. On a first start this call also
        ' comes before the database is created.
        MdlMain.InitSettings()

        ' Synchronizer and Factory already point at this path, so they use the file created here.
        ' An existing file is never rebuilt, so schema changes in database_olustur reach only
        ' devices that have no TORRIFEN.sdf yet.
        If Not File.Exists(String.Format("{0}\TORRIFEN.sdf", appPath)) Then
            database_olustur(String.Format("{0}\TORRIFEN.sdf", appPath))
        Else
            ' Only an existing database is read through saticiOzellikler here; a just-created file
            ' has empty tables. picVeriAl_Click makes the same call after data arrives.
            Dim sat As New DbSatici
            sat.saticiOzellikler()

        End If

        ' A missing ayarlar.ini is not an error; BarkodTipleri then gets nothing added here.
        If File.Exists(String.Format("{0}\ayarlar.ini", appPath)) Then

            ' The reader is closed in the Finally, also when a parse error ends the loop early.
            Dim ini As New StreamReader(String.Format("{0}\ayarlar.ini", appPath))
            Try
            Dim satir As String = ""
            Dim btip As Byte
            Dim bbas As Byte
            Dim buz As Byte
            Dim ayric As String()

            ' Peek returns -1 at end of file, so reading goes on line by line until then. Lines
            ' other than the two headers are skipped. Only the header text is trimmed, so "
            ' [ADETLI]  " matches but "[adetli]" does not.
            While ini.Peek > -1
                satir = ini.ReadLine
                ' A [AGIRLIKLI] header must be followed by exactly three "name:value" lines. From
                ' each, the segment after the first colon is converted by CByte, so it must be
                ' 0–255; for example "x:12" splits into {"x","12"} and gives 12. A value of 300, a
                ' line without a colon, or a file that ends early throws. An early end throws
                ' because ReadLine returns Nothing and Split fails on it. The exception leaves
                ' Load after the reader is closed.
                If satir.Trim = "[AGIRLIKLI]" Then
                    satir = ini.ReadLine
                    ayric = satir.Split(CChar(":"))
                    btip = CByte(ayric(1))

                    satir = ini.ReadLine
                    ayric = satir.Split(CChar(":"))
                    bbas = CByte(ayric(1))

                    satir = ini.ReadLine
                    ayric = satir.Split(CChar(":"))
                    buz = CByte(ayric(1))

                    ' Each section found adds one entry in file order, so a repeated section adds
                    ' a second entry; the three bytes go to BarkodTipi in the order they were
                    ' read.
                    BarkodTipleri.Add(New BarkodTipi(BarkodTipi.Tip.Agirlikli, btip, bbas, buz))
                ElseIf satir.Trim = "[ADETLI]" Then
                    satir = ini.ReadLine
                    ayric = satir.Split(CChar(":"))
                    btip = CByte(ayric(1))

                    satir = ini.ReadLine
                    ayric = satir.Split(CChar(":"))
                    bbas = CByte(ayric(1))

                    satir = ini.ReadLine
                    ayric = satir.Split(CChar(":"))
                    buz = CByte(ayric(1))

                    BarkodTipleri.Add(New BarkodTipi(BarkodTipi.Tip.Adetli, btip, bbas, buz))
                End If
            End While

            Finally
                ini.Close()
            End Try
        End If

        ' A blank exit password is replaced here by a built-in default before programCikis
        ' compares against it.
        If _cikis_sifresi = "" Then _cikis_sifresi = "1981"

        If Config.GetConfig.GetValue(CParams.SRV_SYNC, "") = "True" Then
            ' SRV_AUPD_TIME is in seconds and may be fractional: the default "10" gives 10000 ms,
            ' and "2.5" gives 2500 ms. A value CDbl cannot parse throws out of Load.
            Timer1.Interval = CInt(CDbl(Config.GetConfig.GetValue(CParams.SRV_AUPD_TIME, "10")) * 1000)
            ' The interval is set before the timer is enabled, so the first tick waits the
            ' configured time. FrmAnaMenu_Activated enables the same timer later.
            Timer1.Enabled = True
        End If

    End Sub

#Region "Database"

    ''' <summary>
    ''' Builds a fresh TORRIFEN.sdf with the full schema. An existing file is deleted first, because
    ''' SqlCeEngine.CreateDatabase fails when the file is already there.
    ''' </summary>
    Private Sub database_olustur(ByVal dbname As String)

        If IO.File.Exists(dbname) Then
            IO.File.Delete(dbname)
        End If

        Using engine As New SqlCeEngine(String.Format("Data Source = {0}", dbname))
            engine.CreateDatabase()
        End Using

        Using cnn As New SqlCeConnection(String.Format("Data Source = {0}", dbname))

            ' Statements run in list order, so each CREATE TABLE must come before the ALTER TABLE
            ' and CREATE INDEX statements for that table.
            Dim list As New List(Of String)
            ' stk_kod is the primary key. stk_id is only indexed (WT_STOK_002, WT_STOK_004), so
            ' the database itself does not make it unique.
            list.Add("CREATE TABLE WT_STOK (stk_id int NOT NULL ,stk_kod nvarchar (25) NOT NULL PRIMARY KEY,stk_ad nvarchar  (50) NOT NULL ,stk_kdv int NOT NULL ,stk_fiyat money NULL , stk_doviz_kisa_ad nvarchar (5) NULL ,stk_uretici_id int NULL ,stk_anagrup_id int NULL,stk_fiyat2 money NULL DEFAULT 0,stk_fiyat3 money NULL DEFAULT 0,stk_fiyat4 money NULL DEFAULT 0,stk_fiyat5 money NULL DEFAULT 0,stk_fiyat6 money NULL DEFAULT 0,stk_fiyat7 money NULL DEFAULT 0,stk_fiyat8 money NULL DEFAULT 0,stk_fiyat9 money NULL DEFAULT 0,stk_fiyat10 money NULL DEFAULT 0,stk_iskonto money NULL DEFAULT 0,stk_isk_kod nvarchar(4) NULL,stk_tevkifat int NULL DEFAULT 0,stk_otvuygulama int NULL DEFAULT 0,stk_otvtutar money NULL DEFAULT 0,stk_kategori nvarchar(20) NULL,special1 nvarchar(25) NULL,special2 nvarchar(25) NULL,special3 nvarchar(25) NULL,special4 nvarchar(25) NULL,special5 nvarchar(25) NULL, stk_altgrup_id int NULL)")
            list.Add("CREATE  INDEX WT_STOK_001 ON WT_STOK (stk_anagrup_id, stk_ad)")
            list.Add("CREATE  INDEX WT_STOK_002 ON WT_STOK (stk_id , stk_ad)")
            list.Add("CREATE  INDEX WT_STOK_003 ON WT_STOK (stk_ad)")
            list.Add("CREATE  INDEX WT_STOK_004 ON WT_STOK (stk_id , stk_kod)")

            list.Add("CREATE TABLE WT_ANAGRUP (anagrup_id int NOT NULL ,anagrup_kod nvarchar (25) NOT NULL PRIMARY KEY , anagrup_ad nvarchar (30) NOT NULL) ")
            list.Add("CREATE  INDEX WT_ANAGRUP_002 ON WT_ANAGRUP(anagrup_kod,anagrup_ad)")

            list.Add("CREATE TABLE WT_DEPO (depo_id int NULL ,depo_kod nvarchar (25) NOT NULL PRIMARY KEY ,depo_ad nvarchar (35) NOT NULL)")
            list.Add("CREATE  INDEX WT_DEPO_001 ON WT_DEPO (depo_id)")
            list.Add("CREATE  INDEX WT_DEPO_002 ON WT_DEPO (depo_id,depo_kod)")

            ' The composite key added next allows one quantity row per (sm_stok_id, sm_depo_id)
            ' pair.
            list.Add("CREATE TABLE WT_STOKMIKTAR (sm_stok_id int NOT NULL ,sm_depo_id int NOT NULL ,sm_miktar money NULL)")
            list.Add("ALTER TABLE WT_STOKMIKTAR ADD CONSTRAINT PK_WT_STOKMIKTAR PRIMARY KEY (sm_stok_id, sm_depo_id)")
            list.Add("CREATE  INDEX WT_STOKMIKTAR_001 ON WT_STOKMIKTAR (sm_stok_id, sm_depo_id)")
            list.Add("CREATE  INDEX WT_STOKMIKTAR_002 ON WT_STOKMIKTAR (sm_stok_id)")
            list.Add("CREATE  INDEX WT_STOKMIKTAR_003 ON WT_STOKMIKTAR (sm_depo_id) ")

            list.Add("CREATE TABLE WT_BANKA(banka_id int NOT NULL  ,banka_kod nvarchar (50) NOT NULL PRIMARY KEY,banka_ad nvarchar (250) NOT NULL )")
            list.Add("CREATE  INDEX WT_BANKA_001 ON WT_BANKA(banka_kod)")
            list.Add("CREATE  INDEX WT_BANKA_002 ON WT_BANKA(banka_kod, banka_ad)")

            ' birim_id is an IDENTITY counter, but the key is (birim_kod, birim_stk_id), so each
            ' unit code may occur once per stock id.
            list.Add("CREATE TABLE WT_BIRIM (birim_id int IDENTITY (1, 1) NOT NULL ,birim_kod int NOT NULL ,birim_stk_id int NOT NULL ,birim_ad nvarchar (25) NOT NULL ,birim_katsayi money NOT NULL)")
            list.Add("ALTER TABLE WT_BIRIM ADD CONSTRAINT PK_WT_BIRIM PRIMARY KEY (birim_kod, birim_stk_id)")
            list.Add("CREATE INDEX WT_BIRIM_001 ON WT_BIRIM(birim_kod)")
            list.Add("CREATE INDEX WT_BIRIM_002 ON WT_BIRIM(birim_kod, birim_ad)")
            list.Add("CREATE INDEX WT_BIRIM_003 ON WT_BIRIM(birim_id, birim_kod, birim_ad)")

            list.Add("CREATE TABLE WT_BARKOD(b_barkod nvarchar (20) NOT NULL PRIMARY KEY ,b_stk_id int NOT NULL ,b_brm_id int NOT NULL )")
            list.Add("CREATE INDEX WT_BARKOD_001 ON WT_BARKOD(b_stk_id)")
            list.Add("CREATE INDEX WT_BARKOD_002 ON WT_BARKOD(b_barkod)")
            list.Add("CREATE INDEX WT_BARKOD_003 ON WT_BARKOD(b_stk_id,b_barkod)")

            list.Add("CREATE TABLE WT_CARI (cr_id int NOT NULL ,cr_kod nvarchar (25) NOT NULL PRIMARY KEY ,cr_ad nvarchar (200) NOT NULL ,cr_vergi_daire nvarchar (30) NULL ,cr_vergi_no nvarchar (30) NULL ,cr_isk1 money NULL ,cr_isk2 money NULL ,cr_isk3 money NULL ,cr_isk4 money NULL ,cr_isk5 money NULL ,cr_eski_bakiye money NULL ,cr_anlik_bakiye money NULL,cr_fiyatno int NULL DEFAULT 1,cr_isk_kod nvarchar(4) null,cr_risk_limiti money null DEFAULT 0)")
            list.Add("CREATE INDEX WT_CARI_001 ON WT_CARI(cr_id)")
            list.Add("CREATE INDEX WT_CARI_002 ON WT_CARI(cr_id, cr_ad)")
            list.Add("CREATE INDEX WT_CARI_003 ON WT_CARI(cr_id, cr_kod)")

            list.Add("CREATE TABLE WT_CADRES ( ca_id int NOT NULL , ca_no int NOT NULL , ca_adres nvarchar (500) NOT NULL , ca_tel nvarchar (20) NULL , ca_fax nvarchar (20) NULL,ca_not nvarchar(60) )")
            list.Add("ALTER  TABLE WT_CADRES ADD CONSTRAINT PK_WT_CADRES PRIMARY KEY (ca_id,ca_no)")
            list.Add("CREATE INDEX WT_CADRES_001 ON WT_CADRES(ca_id, ca_no)")

            list.Add("CREATE TABLE WT_SATICI ( s_id int NOT NULL , s_kod nvarchar (25) NOT NULL PRIMARY KEY ,s_ad nvarchar (35) NOT NULL ,s_depoKod nvarchar (15) NOT NULL ) ")
            list.Add("CREATE INDEX WT_SATICI_001 ON WT_SATICI (s_id, s_kod, s_ad, s_depoKod)")

            ' The key includes km_saat, so the same salesman, customer and address may have one
            ' row per timestamp.
            list.Add("CREATE TABLE WT_KM (km_s_id int NOT NULL ,km_cr_id int NOT NULL ,km_cr_aid int NOT NULL ,km_saat datetime NOT NULL ,km_statu int NOT NULL ,km money NOT NULL ) ")
            list.Add("ALTER TABLE WT_KM ADD CONSTRAINT PK_WT_KM PRIMARY KEY (km_s_id,km_cr_id,km_cr_aid,km_saat)")
            list.Add("CREATE INDEX WT_KM_001 ON WT_KM (km_s_id, km_cr_id,km_cr_aid) ")
            list.Add("CREATE INDEX WT_KM_002 ON WT_KM (km_s_id)")
            list.Add("CREATE INDEX WT_KM_003 ON WT_KM (km_cr_id)")
            list.Add("CREATE INDEX WT_KM_004 ON WT_KM (km_s_id, km_cr_id,km_cr_aid,km_statu, km_saat)")

            list.Add("CREATE TABLE WT_KAMPANYA ( kmp_id int NOT NULL PRIMARY KEY ,kmp_ad nvarchar (50) NOT NULL , kmp_cesit int NOT NULL ,kmp_yuzde_indirim money NULL , kmp_tutar_indirim money NULL , kmp_limit money NULL , kmp_adet int NULL ,kmp_promosyon_adet int NULL ) ")
            list.Add("CREATE INDEX WT_KAMPANYA_001 ON WT_KAMPANYA (kmp_id)")
            list.Add("CREATE INDEX WT_KAMPANYA_002 ON WT_KAMPANYA (kmp_id, kmp_ad)")

            list.Add("CREATE TABLE WT_STOKKAMPANYA ( sk_id int IDENTITY (1, 1) NOT NULL ,sk_kmp_id int NOT NULL ,sk_stk_id int NOT NULL ,sk_prm_stk_id int NULL , sk_cr_id int NULL ) ")
            list.Add("ALTER TABLE WT_STOKKAMPANYA  ADD CONSTRAINT PK_WT_STOKKAMPANYA  PRIMARY KEY (sk_kmp_id,sk_stk_id)")
            list.Add("CREATE  INDEX WT_STOKKAMPANYA_001 ON WT_STOKKAMPANYA (sk_stk_id, sk_cr_id)")
            list.Add("CREATE  INDEX WT_STOKKAMPANYA_002 ON WT_STOKKAMPANYA (sk_kmp_id, sk_stk_id)")
            list.Add("CREATE  INDEX WT_STOKKAMPANYA_003 ON WT_STOKKAMPANYA (sk_kmp_id, sk_stk_id, sk_cr_id)")
            list.Add("CREATE  INDEX WT_STOKKAMPANYA_004 ON WT_STOKKAMPANYA (sk_stk_id)")
            list.Add("CREATE  INDEX WT_STOKKAMPANYA_005 ON WT_STOKKAMPANYA (sk_cr_id)")

            list.Add("CREATE TABLE WT_CARIKAMPANYA  ( ck_id int IDENTITY (1, 1) NOT NULL ,ck_cr_id int NOT NULL ,ck_kmp_id int NOT NULL ) ")
            list.Add("ALTER TABLE WT_CARIKAMPANYA  ADD CONSTRAINT PK_WT_CARIKAMPANYA  PRIMARY KEY (ck_cr_id,ck_kmp_id)")
            list.Add("CREATE  INDEX WT_CARIKAMPANYA_001 ON WT_CARIKAMPANYA(ck_kmp_id)")
            list.Add("CREATE  INDEX WT_CARIKAMPANYA_002 ON WT_CARIKAMPANYA(ck_kmp_id,ck_cr_id)")
            list.Add("CREATE  INDEX WT_CARIKAMPANYA_003 ON WT_CARIKAMPANYA(ck_cr_id)")

            list.Add("CREATE TABLE WT_DOVIZ ( doviz_id int IDENTITY (1, 1) NOT NULL ,doviz_kisa_ad nvarchar (5) NOT NULL PRIMARY KEY,doviz_kur money NOT NULL ) ")
            list.Add("CREATE  INDEX WT_DOVIZ_001 ON WT_DOVIZ(doviz_kisa_ad)")

            list.Add("CREATE TABLE WT_CARIFOY ( tarih nvarchar(25) NULL ,cariKodu nvarchar(50) NULL ,cariAdi nvarchar(100) NULL ,belgeNo nvarchar(10) NULL , evrakCinsi nvarchar(25) NULL,borc money not null default 0,alacak money not null default 0,tutar money not null default 0, depoAdi nvarchar(25) NULL) ")
            list.Add("CREATE INDEX WT_CARIFOY_001 ON WT_CARIFOY(cariKodu)")

            ' char_sira is the primary key, while the IDENTITY column char_id is not.
            ' char_send_state and char_yazdirildi default to 0 when an insert leaves them out.
            list.Add("CREATE TABLE WT_CHAREKET ( char_id int IDENTITY (1, 1) NOT NULL ,char_cr_id int NOT NULL ,char_sira int NOT NULL PRIMARY KEY ,char_seri nvarchar (10) NULL ,char_cins int NOT NULL ,char_tip int NOT NULL ,char_tarih datetime NOT NULL ,char_ara_tutar money NOT NULL ,char_kdv_tutar money NULL ,char_iskonto_tutar money NULL ,char_meblag money NOT NULL ,char_ck_id int NULL ,char_send_state bit NULL DEFAULT 0,char_evr_seri nvarchar (10) NULL,char_evr_sira int NULL,char_aciklama nvarchar(250),char_yazdirildi bit NULL DEFAULT 0,char_tevkifat money null default 0,char_otv money null default 0,char_belgeno nvarchar(20) null )")
            list.Add("CREATE  INDEX WT_CHAREKET_001 ON WT_CHAREKET(char_sira)")
            list.Add("CREATE  INDEX WT_CHAREKET_002 ON WT_CHAREKET(char_cr_id)")
            list.Add("CREATE  INDEX WT_CHAREKET_003 ON WT_CHAREKET(char_cr_id,char_cins, char_tip)")
            list.Add("CREATE  INDEX WT_CHAREKET_004 ON WT_CHAREKET(char_ck_id)")

            list.Add("CREATE TABLE WT_IADE ( iade_id int IDENTITY (1, 1) NOT NULL ,iade_sira int NOT NULL ,iade_cesit nvarchar (5)  NOT NULL , iade_stk_id int NOT NULL ,iade_miktar money NOT NULL ,iade_fiyat money  NOT NULL ,iade_cid int  NOT NULL,iade_evrak_seri nvarchar(5) ,iade_evrak_sira int , iade_belge_tarihi datetime , iade_send_state bit NULL DEFAULT 0,iade_adres_no int NULL DEFAULT 1,iade_isk1 money NOT NULL DEFAULT 0,iade_isk2 money NOT NULL DEFAULT 0,iade_isk3 money NOT NULL DEFAULT 0,iade_isk4 money NOT NULL DEFAULT 0,iade_isk5 money NOT NULL DEFAULT 0,iade_netfiyat money NOT NULL DEFAULT 0)")
            list.Add("ALTER TABLE WT_IADE ADD CONSTRAINT PK_WT_IADE PRIMARY KEY  (iade_sira) ")
            list.Add("CREATE  INDEX WT_IADE_001 ON WT_IADE(iade_sira)")
            list.Add("CREATE  INDEX WT_IADE_002 ON WT_IADE (iade_cid)")
            list.Add("CREATE  INDEX WT_IADE_003 ON WT_IADE (iade_stk_id)")
            list.Add("CREATE  INDEX WT_IADE_004 ON WT_IADE (iade_stk_id, iade_cid)")

            ' Lines are keyed by (shar_sira, shar_satir): one document number with many line
            ' numbers. WT_TAHSILAT and WT_SIPARIS below use the same pattern.
            list.Add("CREATE TABLE WT_SHAREKET ( shar_id int IDENTITY (1, 1) NOT NULL,shar_sira int NOT NULL ,shar_cins int NOT NULL ,shar_tip int NOT NULL ,shar_satir int NOT NULL ,shar_tarih datetime NOT NULL ,shar_stk_id int NOT NULL ,shar_stk_miktar money NOT NULL ,shar_fiyat money NOT NULL ,shar_isk1 money NULL ,shar_isk2 money NULL , shar_isk3 money NULL , shar_isk4 money NULL , shar_isk5 money NULL ,shar_kdv_oran money NOT NULL ,shar_sk_id int NULL ,shar_doviz_ad nvarchar (5) NULL ,shar_doviz_kur money NULL ,shar_doviz_tutar money NULL , shar_ara_tutar money NOT NULL ,shar_kdv_tutar money NOT NULL , shar_isk_tutar money NULL , shar_tutar money NOT NULL , shar_kdepo nvarchar (25) NULL  , shar_hdepo nvarchar (25) NULL,shar_evrak_seri nvarchar(5),shar_evrak_sira int,shar_send_state bit NULL DEFAULT 0,shar_tevkifat_tip int null default 0,shar_tevkifat money null default 0,shar_otv money null default 0,shar_koli_adedi int null default 1) ")
            list.Add("ALTER TABLE WT_SHAREKET  ADD CONSTRAINT PK_WT_SHAREKET PRIMARY KEY  (shar_sira,shar_satir) ")
            list.Add("CREATE  INDEX WT_SHAREKET_001 ON WT_SHAREKET (shar_sira)")
            list.Add("CREATE  INDEX WT_SHAREKET_002 ON WT_SHAREKET (shar_sira, shar_satir)")
            list.Add("CREATE  INDEX WT_SHAREKET_003 ON WT_SHAREKET (shar_isk5, shar_sk_id)")

            list.Add("CREATE TABLE WT_TAHSILAT ( tah_id int IDENTITY (1, 1) NOT NULL , tah_sira int NOT NULL , tah_satir int NOT NULL , tah_cesit nvarchar (11)  NOT NULL , tah_kart_no nvarchar (25) NULL , tah_cek_tip int NULL , tah_banka_ad nvarchar (25) NULL , tah_sube_ad nvarchar (25) NULL , tah_keside_tarih datetime NULL , tah_keside_eden nvarchar (50) NULL , tah_cek_no nvarchar (25) NULL ,  tah_hesap_no nvarchar (25) NULL ,tah_tutar money NOT NULL )")
            list.Add("ALTER TABLE WT_TAHSILAT  ADD CONSTRAINT PK_WT_TAHSILAT PRIMARY KEY  (tah_sira,tah_satir) ")
            list.Add("CREATE  INDEX WT_TAHSILAT_001 ON WT_TAHSILAT (tah_sira, tah_satir) ")
            list.Add("CREATE  INDEX WT_TAHSILAT_002 ON WT_TAHSILAT (tah_sira) ")

            list.Add("CREATE TABLE WT_SIPARIS ( sip_id int IDENTITY (1, 1) NOT NULL,sip_sira int NOT NULL ,sip_satir int NOT NULL ,sip_tarih datetime NOT NULL ,sip_stk_id int NOT NULL ,sip_stk_miktar money NOT NULL ,sip_fiyat money NOT NULL ,sip_isk1 money NULL ,sip_isk2 money NULL , sip_isk3 money NULL , sip_isk4 money NULL , sip_isk5 money NULL ,sip_kdv_oran money NOT NULL ,sip_sk_id int NULL ,sip_doviz_ad nvarchar (5) NULL ,sip_doviz_kur money NULL ,sip_doviz_tutar money NULL , sip_ara_tutar money NOT NULL ,sip_kdv_tutar money NOT NULL , sip_isk_tutar money NULL , sip_tutar money NOT NULL ) ")
            list.Add("ALTER TABLE WT_SIPARIS  ADD CONSTRAINT PK_WT_SIPARIS PRIMARY KEY  (sip_sira,sip_satir) ")
            list.Add("CREATE  INDEX WT_SIPARIS_001 ON WT_SIPARIS(sip_sira, sip_satir)")
            list.Add("CREATE  INDEX WT_SIPARIS_002 ON WT_SIPARIS (sip_sira)")
            list.Add("CREATE  INDEX WT_SIPARIS_003 ON WT_SIPARIS (sip_satir)")
            list.Add("CREATE  INDEX WT_SIPARIS_004 ON WT_SIPARIS (sip_isk5, sip_sk_id)")

            ' The key (c_id, ca_id, c_hafta, c_gun) allows one row per customer address for each
            ' c_hafta and c_gun value.
            list.Add("CREATE TABLE WT_ROUTE ( r_id int NOT NULL ,c_id int NOT NULL ,ca_id int NOT NULL ,c_statu int NOT NULL, c_eski_bakiye money NULL ,c_yeni_bakiye money NULL,c_hafta int NOT NULL,c_gun int NOT NULL)")
            list.Add("ALTER TABLE WT_ROUTE  ADD CONSTRAINT PK_WT_ROUTE PRIMARY KEY  (c_id,ca_id,c_hafta,c_gun) ")
            list.Add("CREATE  INDEX WT_ROUTE_001 ON WT_ROUTE (c_id, c_statu,c_hafta,c_gun)")
            list.Add("CREATE  INDEX WT_ROUTE_002 ON WT_ROUTE (r_id, c_id, c_statu,c_hafta,c_gun)")
            list.Add("CREATE  INDEX WT_ROUTE_003 ON WT_ROUTE (r_id, c_id, ca_id,c_hafta,c_gun)")

            list.Add("CREATE TABLE WT_SATICIDEPO ( sd_skod nvarchar (25) NOT NULL , sd_dkod nvarchar (25) NOT NULL ) ")
            list.Add("ALTER TABLE WT_SATICIDEPO  ADD CONSTRAINT PK_WT_SATICIDEPO PRIMARY KEY (sd_skod,sd_dkod)")
            list.Add("CREATE  INDEX WT_SATICIDEPO_001 ON WT_SATICIDEPO (sd_skod, sd_dkod)")

            list.Add("CREATE TABLE WT_KAPAMASEBEP ( kapama_kod int NOT NULL PRIMARY KEY , kapama_ad nvarchar (25) NOT NULL ) ")
            list.Add("CREATE  INDEX WT_KAPAMA_001 ON WT_KAPAMASEBEP (kapama_kod, kapama_ad)")
            list.Add("CREATE  INDEX WT_KAPAMA_002 ON WT_KAPAMASEBEP (kapama_kod)")
            list.Add("CREATE  INDEX WT_KAPAMA_003 ON WT_KAPAMASEBEP (kapama_ad)")

            list.Add("CREATE TABLE WT_CARISTOKMIKTAR( csm_cari_id int NOT NULL, csm_stok_id int NOT NULL, csm_verilen money NOT NULL, csm_alinan money NOT NULL, cms_kalan money NOT NULL )")
            list.Add("ALTER TABLE WT_CARISTOKMIKTAR ADD CONSTRAINT PK_WT_CARISTOKMIKTAR PRIMARY KEY (csm_stok_id, csm_cari_id)")
            list.Add("CREATE  INDEX WT_CARISTOKMIKTAR_001 ON WT_CARISTOKMIKTAR (csm_stok_id, csm_cari_id)")
            list.Add("CREATE  INDEX WT_CARISTOKMIKTAR_002 ON WT_CARISTOKMIKTAR (csm_stok_id)")
            list.Add("CREATE  INDEX WT_CARISTOKMIKTAR_003 ON WT_CARISTOKMIKTAR (csm_cari_id)")

            list.Add("CREATE TABLE WT_FATURABARKOD( f_id int IDENTITY NOT NULL, f_fid int NOT NULL, f_sira int NOT NULL, f_sid int NOT NULL, f_miktar money NOT NULL) ")
            list.Add("ALTER TABLE WT_FATURABARKOD ADD CONSTRAINT PK_WT_FATURABARKOD PRIMARY KEY (f_id)")
            list.Add("CREATE  INDEX WT_FATURABARKOD_001 ON WT_FATURABARKOD (f_sira)")
            list.Add("CREATE  INDEX WT_FATURABARKOD_002 ON WT_FATURABARKOD (f_sira,f_sid)")
            list.Add("CREATE  INDEX WT_FATURABARKOD_003 ON WT_FATURABARKOD (f_sira,f_sid,f_miktar)")
            list.Add("CREATE  INDEX WT_FATURABARKOD_004 ON WT_FATURABARKOD (f_fid)")

            list.Add("CREATE TABLE WT_SIPARISBARKOD( s_id int IDENTITY NOT NULL, s_sd int NOT NULL, s_sira int NOT NULL, s_sid int NOT NULL, s_miktar money NOT NULL) ")
            list.Add("ALTER TABLE WT_SIPARISBARKOD ADD CONSTRAINT PK_WT_SIPARISBARKOD PRIMARY KEY (s_id)")
            list.Add("CREATE  INDEX WT_SIPARISBARKOD_001 ON WT_SIPARISBARKOD (s_sira)")
            list.Add("CREATE  INDEX WT_SIPARISBARKOD_002 ON WT_SIPARISBARKOD (s_sira,s_sid)")
            list.Add("CREATE  INDEX WT_SIPARISBARKOD_003 ON WT_SIPARISBARKOD (s_sira,s_sid, s_miktar)")
            list.Add("CREATE  INDEX WT_SIPARISBARKOD_004 ON WT_SIPARISBARKOD (s_sd)")

            list.Add("CREATE TABLE WT_CARIFIYAT( cf_stok_id int NOT NULL,cf_cari_id int NOT NULL,cf_fiyat money NOT NULL,cf_isk1 money NOT NULL DEFAULT 0,cf_isk2 money NOT NULL DEFAULT 0,cf_isk3 money NOT NULL DEFAULT 0,cf_isk4 money NOT NULL DEFAULT 0,cf_isk5 money NOT NULL DEFAULT 0) ")
            list.Add("ALTER TABLE WT_CARIFIYAT ADD CONSTRAINT PK_WT_CARIFIYAT PRIMARY KEY (cf_stok_id , cf_cari_id)")

            list.Add("CREATE TABLE WT_STOKDEPOZITO (sd_stk_id int NOT NULL ,sd_dp_stk_id int NOT NULL,sd_miktar int NOT NULL,sd_cesit int NOT NULL )")
            list.Add("ALTER TABLE WT_STOKDEPOZITO ADD CONSTRAINT PK_WT_STOKDEPOZITO PRIMARY KEY (sd_stk_id , sd_dp_stk_id)")

            list.Add("CREATE TABLE WT_CARISAYIM (stk_id int NOT NULL ,cari_id int NOT NULL,kalan money NOT NULL,raf money NOT NULL,satis money NOT NULL,musteriye_satis money NOT NULL)")
            list.Add("ALTER TABLE WT_CARISAYIM ADD CONSTRAINT PK_WT_CARISAYIM PRIMARY KEY (stk_id , cari_id)")

            list.Add("CREATE TABLE WT_CARISATIS (stk_kod nvarchar(25) NOT NULL ,cari_kod nvarchar(25) NOT NULL,miktar money NOT NULL )")
            list.Add("ALTER TABLE WT_CARISATIS ADD CONSTRAINT PK_WT_CARISATIS PRIMARY KEY (stk_kod , cari_kod)")

            ' WT_VERGI, WT_KATEGORI and WT_ALTGRUP get neither a primary key nor an index, so
            ' duplicate rows are accepted.
            list.Add("CREATE TABLE WT_VERGI (vergi_id int IDENTITY NOT NULL ,vergi_tanim nvarchar(25) NOT NULL,vergi_oran money NOT NULL )")

            list.Add("CREATE TABLE WT_ISKONTOMATRIS (isk_id int NOT NULL PRIMARY KEY,isk_stok_kod nvarchar(4) NULL,isk_cari_kod nvarchar(4) NULL,iskonto1 money not null,iskonto2 money not null,iskonto3 money not null,iskonto4 money not null,iskonto5 money not null )")
            list.Add("CREATE TABLE WT_KATEGORI (stk_kategori int NULL,kategori_kod nvarchar(20) NULL,kategori_ad nvarchar(25) NULL)")
            list.Add("CREATE TABLE WT_ALTGRUP (stk_alt_grup int NULL,stk_ana_grup_id int NULL,alt_grup_kod nvarchar(20) NULL, alt_grup_ad nvarchar(25) NULL)")

            ' One command object is reused, with its CommandText replaced for each statement, and
            ' no transaction wraps them. A failing statement throws out of the loop while the
            ' earlier tables stay in the file. Because the file then exists, Load does not call
            ' this method on the next start.
            cnn.Open()

            Using cmd As New SqlCeCommand("", cnn)

                For i As Integer = 0 To list.Count - 1

                    cmd.CommandText = list.Item(i)
                    cmd.ExecuteNonQuery()

                Next
            End Using

            cnn.Close()
        End Using


    End Sub

#End Region
    ''' <summary>
    ''' ShowDialog blocks until frmMikroSend in VeriAl mode closes, so the refresh below runs after
    ''' it.
    ''' </summary>
    Private Sub picVeriAl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picVeriAl.Click

        Dim f As New frmMikroSend
        f.Islem = frmMikroSend.Tip.VeriAl
        f.ShowDialog()
        ' The settings, salesman and depot Veri Alma brought are taken into use as Load does.
        MdlMain.InitSettings()
        Call New DbSatici().saticiOzellikler()

    End Sub
 
    ''' <summary>
    ''' FrmCikisEkran is shown modally with this form as Owner. Only an OK result goes on to
    ''' aracYukleme, which still applies its own checks.
    ''' </summary>
    Private Sub PicYukleme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicYukleme.Click

        Dim f As New FrmCikisEkran
        f.Owner = Me
       
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            aracYukleme()
        End If

    End Sub

    ''' <summary>
    ''' Needs a non-empty _depoKod, otherwise it shows the no-data message. It also needs no open
    ''' customer, meaning both _cariAd and _cariKod empty; if either is set, the close-customer
    ''' message appears. After frmBelgeGiris in Sevk mode returns OK, frmDepoSevk opens in Giris
    ''' mode with kaynakDepo preset to _depoAd.
    ''' </summary>
    Private Sub aracYukleme()

        If Not _depoKod = String.Empty And Not _depoKod = String.Empty Then
            If _cariAd = String.Empty And _cariKod = String.Empty Then

                Dim f As New frmBelgeGiris
                f.EvrakTipi = frmBelgeGiris.Evrak.Sevk
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Try
                        Dim fc As New frmDepoSevk
                        fc.EvrakTipi = frmDepoSevk.Tip.Giris
                        fc.kaynakDepo.Text = _depoAd
                        ' Show does not block, so the Finally resets the cursor while frmDepoSevk
                        ' is still open. Errors while creating or showing it are logged, not shown
                        ' to the user.
                        fc.Show()
                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    Finally
                        Cursor.Current = Cursors.Default
                    End Try

                End If

            Else
                MsgBox("Müşteri İşlemlerini Kapatmadan Araç Yükleyemezsiniz")
            End If
        Else
            MsgBox("Sistemde Veri Yok.")
        End If

    End Sub

    ''' <summary>
    ''' The same frmMikroSend as picVeriAl_Click, here in VeriBosalt mode; nothing is reloaded after
    ''' it closes.
    ''' </summary>
    Private Sub PicVeriBosalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicVeriBosalt.Click

        Dim f As New frmMikroSend
        f.Islem = frmMikroSend.Tip.VeriBosalt
        f.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same FrmCikisEkran step as PicYukleme_Click, leading to aracBosaltma on OK.
    ''' </summary>
    Private Sub PicBosaltma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicBosaltma.Click

        Dim f As New FrmCikisEkran
        f.Owner = Me
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            aracBosaltma()

        End If

    End Sub

    ''' <summary>
    ''' Mirrors aracYukleme with the same guards and message pattern, but opens frmDepoSevk in Cikis
    ''' mode and sets the wait cursor before creating it.
    ''' </summary>
    Private Sub aracBosaltma()

        If Not _depoKod = String.Empty And Not _depoKod = String.Empty Then

            If _cariAd = String.Empty And _cariKod = String.Empty Then
                Dim f As New frmBelgeGiris
                f.EvrakTipi = frmBelgeGiris.Evrak.Sevk
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Try
                        Cursor.Current = Cursors.WaitCursor
                        Dim fc As New frmDepoSevk
                        fc.kaynakDepo.Text = _depoAd
                        fc.EvrakTipi = frmDepoSevk.Tip.Cikis
                        fc.Show()
                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    Finally
                        Cursor.Current = Cursors.Default
                    End Try
                End If
            Else
                MsgBox("Müşteri İşlemlerini Kapatmadan Araç Boşaltamazsınız.")
            End If
        Else
            MsgBox("Sistemde Veri Yok.")
        End If

    End Sub

    Private Sub PicMusteriAcilis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicMusteriAcilis.Click

        musteriAcilis()

    End Sub

    ''' <summary>
    ''' Same depot and open-customer guards as aracYukleme. FrmCariList is shown with Show, so the
    ''' cursor is reset as soon as the form is displayed.
    ''' </summary>
    Private Sub musteriAcilis()

        If Not _depoKod = String.Empty And Not _depoKod = String.Empty Then
            If _cariAd = String.Empty And _cariKod = String.Empty Then
                Cursor.Current = Cursors.WaitCursor
                Dim f As New FrmCariList
                f.Show()
                Cursor.Current = Cursors.Default
            Else
                MsgBox("Müşteri İşlemlerini Kapatmadan Yeni Müşteri Açılışı Yapamazsınız.")
            End If

        Else
            MsgBox("Sistemde Veri Yok.")
        End If

    End Sub

    ''' <summary>
    ''' Same guards as the other actions. FrmRaporAnaSayfa opens non-modally, and creation errors
    ''' are logged.
    ''' </summary>
    Private Sub report_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles report.Click

        If Not _depoKod = String.Empty And Not _depoKod = String.Empty Then
            If _cariAd = String.Empty And _cariKod = String.Empty Then

                Try
                    Cursor.Current = Cursors.WaitCursor
                    Dim fr As New FrmRaporAnaSayfa
                    fr.Show()
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                Finally
                    Cursor.Current = Cursors.Default
                End Try

            Else
                MsgBox("Müşteri İşlemlerini Kapatmadan Rapor Kontrolü Yapamazsınız.")
            End If

        Else
            MsgBox("Sistemde Veri Yok.")
        End If

    End Sub

    ''' <summary>
    ''' FrmSayim opens without the depot and open-customer checks that the other screens use.
    ''' </summary>
    Private Sub PictureBox2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim f As New FrmSayim
            f.Show()
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The close is cancelled unless programCikis accepts the password. This covers every close of
    ''' the menu, including the one programCikis itself requests.
    ''' </summary>
    Private Sub FrmAnaMenu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Not programCikis() Then
            e.Cancel = True
        End If


    End Sub

    ''' <summary>
    ''' The result is not used here; on a match programCikis closes the form itself.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        programCikis()

    End Sub

    ''' <summary>
    ''' Returns True when sifre equals _cikis_sifresi. From the exit picture, the dialog is shown
    ''' first, and a match sets sifrealindi and calls Me.Close. That Close raises Closing, which
    ''' calls this again; the nested call skips the dialog because of the flag, still matches, and
    ''' lets the close proceed. A mismatch clears sifrealindi and returns False, so Closing cancels
    ''' and the next attempt shows the dialog again.
    ''' </summary>
    Private Function programCikis() As Boolean

        If Not sifrealindi Then
            Dim f As New FrmCikisEkran
            f.Owner = Me
            f.ShowDialog()

        End If

        If sifre = _cikis_sifresi Then
            If Not sifrealindi Then
                sifrealindi = True
                Me.Close()
            End If
            Return True
        Else
            sifrealindi = False
            Return False
        End If
    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The timer is stopped before the worker starts and is restarted only in worker_complete.
        ' Ticks therefore cannot start a second run during one, and each interval counts from the
        ' end of a run.
        Timer1.Enabled = False
        ' Cancellation support is switched on before each run, matching the CancelAsync call in
        ' FrmAnaMenu_Closed.
        worker.WorkerSupportsCancellation = True
        _worker_running = True
        worker.RunWorkerAsync()


    End Sub

    ''' <summary>
    ''' Runs the work started by RunWorkerAsync. Every item of the sequence from
    ''' Synchronizer.Get.EvrakGonder is read and ignored, since only the enumeration is needed.
    ''' Exceptions are logged and not rethrown.
    ''' </summary>
    Private Sub do_work(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles worker.DoWork

        Try
            For Each i As String In Synchronizer.Get.EvrakGonder()
            Next
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
      

    End Sub

    ''' <summary>
    ''' Clears _worker_running and restarts Timer1, so the next run begins one interval after this
    ''' one ends. GC.Collect is wrapped so that a failure there cannot keep the timer off.
    ''' </summary>
    Private Sub worker_complete(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted

        Try
            GC.Collect()
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        _worker_running = False
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Stops new runs while another form is in front; FrmAnaMenu_Activated turns the timer back on.
    ''' A run that is already going continues, and its completion re-enables the timer.
    ''' </summary>
    Private Sub FrmAnaMenu_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate

        Timer1.Enabled = False

    End Sub
End Class
