-- Back-office data of the SyncService stand-in (see README.md): the Mikro V15 tables and columns
-- that TORRIFEN.Functions.MikroSql reads and the back office (001 syncMikroV12) writes, the TORRIFEN
-- server tables, and the upload tables that the back office (001 Synchronizer.EvrakAktar) reads.
-- Plain SQLite, a few rows each; dates are text 'yyyy-MM-dd HH:mm:ss'. The dbo.fn_* functions are
-- computed from these tables by the service.

CREATE TABLE STOK_ANA_GRUPLARI (san_RECno INTEGER, san_kod TEXT, san_isim TEXT);
INSERT INTO STOK_ANA_GRUPLARI VALUES (1, 'ICE', 'İçecek'), (2, 'GDA', 'Gıda');

-- sto_birimN_katsayi: one base unit in unit N (a box of 24: 1/24); MikroSql.BirimSql divides sto_birim1_katsayi by it.
CREATE TABLE STOKLAR (sto_RECno INTEGER, sto_kod TEXT, sto_isim TEXT, sto_toptan_vergi INTEGER, sto_anagrup_kod TEXT,
  sto_lastup_date DATETIME, sto_birim1_ad TEXT, sto_birim1_katsayi REAL, sto_birim2_ad TEXT, sto_birim2_katsayi REAL,
  sto_birim3_ad TEXT, sto_birim3_katsayi REAL, sto_birim4_ad TEXT, sto_birim4_katsayi REAL,
  sto_KasaIskontoOrani REAL, sto_Tevkifat_turu INTEGER, sto_otvuygulama INTEGER, sto_otvtutar REAL);
INSERT INTO STOKLAR VALUES
  (101, 'S001', 'Maden Suyu 200 ml', 2, 'ICE', '2024-01-10 09:00:00', 'Adet', 1, 'Koli', 1.0 / 24, '', 0, '', 0, 0, 0, 0, 0),
  (102, 'S002', 'Meyve Suyu 1 L', 3, 'ICE', '2024-01-10 09:00:00', 'Adet', 1, 'Koli', 1.0 / 12, '', 0, '', 0, 0, 0, 0, 0),
  (103, 'S003', 'Bisküvi', 2, 'GDA', '2024-02-01 12:00:00', 'Paket', 1, '', 0, '', 0, '', 0, 5, 0, 0, 0),
  (104, 'X001', 'Barkodsuz Ürün', 2, 'GDA', '2024-02-01 12:00:00', 'Adet', 1, '', 0, '', 0, '', 0, 0, 0, 0, 0);

CREATE TABLE BARKOD_TANIMLARI (bar_kodu TEXT, bar_stokkodu TEXT, bar_birimpntr INTEGER, bar_lastup_date DATETIME);
INSERT INTO BARKOD_TANIMLARI VALUES
  ('8690000000011', 'S001', 1, '2024-01-10 09:00:00'), ('8690000000028', 'S001', 2, '2024-01-10 09:00:00'),
  ('8690000000035', 'S002', 1, '2024-01-10 09:00:00'), ('8690000000042', 'S003', 1, '2024-02-01 12:00:00');

CREATE TABLE VERGI_ORANLARI (vrg_no INTEGER, vrg_isim TEXT, vrg_yuzde REAL);
INSERT INTO VERGI_ORANLARI VALUES (1, 'KDV %0', 0), (2, 'KDV %1', 1), (3, 'KDV %10', 10), (4, 'KDV %20', 20);

CREATE TABLE DOVIZ_TANIMLARI (dov_no INTEGER, dov_sembol TEXT);
INSERT INTO DOVIZ_TANIMLARI VALUES (0, 'TL'), (1, 'USD'), (2, 'EUR');

CREATE TABLE DOVIZ_KURLARI (dov_no INTEGER, dov_tarih DATETIME, dov_fiyat2 REAL);
INSERT INTO DOVIZ_KURLARI VALUES (1, '2024-02-01 00:00:00', 30.5), (2, '2024-02-01 00:00:00', 33.25);

CREATE TABLE STOK_SATIS_FIYAT_LISTE_TANIMLARI (sfl_sirano INTEGER, sfl_kdvdahil INTEGER);
INSERT INTO STOK_SATIS_FIYAT_LISTE_TANIMLARI VALUES (1, 1), (2, 0);

CREATE TABLE STOK_SATIS_FIYAT_LISTELERI (sfiyat_stokkod TEXT, sfiyat_listesirano INTEGER, sfiyat_deposirano INTEGER,
  sfiyat_fiyati REAL, sfiyat_doviz INTEGER, sfiyat_iskontokod TEXT);
INSERT INTO STOK_SATIS_FIYAT_LISTELERI VALUES
  ('S001', 1, 0, 10, 0, 'A1'), ('S001', 2, 0, 9.5, 0, 'A1'), ('S001', 1, 2, 11, 0, 'A1'),
  ('S002', 1, 0, 25.75, 0, ''), ('S003', 1, 0, 1.5, 1, 'B2');

CREATE TABLE STOK_HAREKETLERI (sth_tarih DATETIME, sth_stok_kod TEXT, sth_tip INTEGER, sth_giris_depo_no INTEGER,
  sth_cikis_depo_no INTEGER, sth_miktar REAL, sth_tutar REAL,
  sth_cins INTEGER, sth_evraktip INTEGER, sth_evrakno_seri TEXT, sth_evrakno_sira INTEGER, sth_satirno INTEGER,
  sth_odeme_op INTEGER, sth_plasiyer_kodu TEXT, sth_stok_srm_merkezi TEXT, sth_iskonto1 REAL, sth_iskonto2 REAL,
  sth_iskonto3 REAL, sth_iskonto4 REAL, sth_iskonto5 REAL, sth_vergi_pntr INTEGER, sth_belge_no TEXT, sth_firmano INTEGER,
  sth_subeno INTEGER, sth_adres_no INTEGER, sth_tevkifat_turu INTEGER, sth_har_doviz_cinsi INTEGER, sth_har_doviz_kuru REAL,
  sth_cari_kodu TEXT, sth_normal_iade INTEGER);
  -- sth_tip: 0 in (purchase, or a return with sth_normal_iade 1), 1 out (sale), 2 transfer
INSERT INTO STOK_HAREKETLERI (sth_tarih, sth_stok_kod, sth_tip, sth_giris_depo_no, sth_cikis_depo_no, sth_miktar, sth_tutar, sth_cari_kodu,
  sth_normal_iade) VALUES
  ('2024-01-11 08:00:00', 'S001', 0, 1, 0, 240, 1680, '', 0), ('2024-01-12 08:00:00', 'S001', 2, 2, 1, 48, 0, '', 0),
  ('2024-01-13 08:00:00', 'S001', 1, 0, 2, 6, 60, 'C001', 0), ('2024-01-11 08:00:00', 'S002', 0, 1, 0, 120, 2160, '', 0),
  ('2024-01-12 08:00:00', 'S002', 2, 2, 1, 24, 0, '', 0), ('2024-02-02 08:00:00', 'S003', 0, 1, 0, 500, 500, '', 0),
  ('2024-01-14 08:00:00', 'S001', 0, 1, 0, 1, 10, 'C001', 1);

CREATE TABLE DEPOLAR (dep_RECno INTEGER, dep_no INTEGER, dep_adi TEXT);
INSERT INTO DEPOLAR VALUES (1, 1, 'Merkez Depo'), (2, 2, 'Araç 34 ABC 01');

CREATE TABLE CARI_HESAPLAR (cari_RECno INTEGER, cari_kod TEXT, cari_unvan1 TEXT, cari_unvan2 TEXT, cari_vdaire_adi TEXT,
  cari_vdaire_no TEXT, cari_satis_fk INTEGER, cari_satis_isk_kod TEXT, cari_odemeplan_no INTEGER, cari_temsilci_kodu TEXT);
INSERT INTO CARI_HESAPLAR VALUES
  (201, 'C001', 'Yıldız Market', 'Ltd. Şti.', 'Kadıköy', '1234567890', 1, 'A1', 30, 'P01'),
  (202, 'C002', 'Güneş Bakkal', '', 'Üsküdar', '9876543210', 2, '', 0, 'P02');

CREATE TABLE CARI_HESAP_ADRESLERI (adr_cari_kod TEXT, adr_adres_no INTEGER, adr_cadde TEXT, adr_sokak TEXT, adr_il TEXT,
  adr_ilce TEXT, adr_tel_no1 TEXT, adr_tel_faxno TEXT, adr_ozel_not TEXT, adr_lastup_date DATETIME);
INSERT INTO CARI_HESAP_ADRESLERI VALUES
  ('C001', 1, 'Bağdat Cad.', 'No 5', 'İstanbul', 'Kadıköy', '2161112233', '', 'Sabah teslim', '2024-01-05 10:00:00'),
  ('C002', 1, 'Hal Yolu', 'No 12', 'İstanbul', 'Üsküdar', '2164445566', '', '', '2024-01-05 10:00:00');

CREATE TABLE CARI_HESAP_HAREKETLERI (cha_tarihi DATETIME, cha_kod TEXT, cha_belge_no TEXT, cha_cinsi INTEGER,
  cha_tip INTEGER, cha_meblag REAL, cha_depo_no INTEGER, cha_evrak_tip INTEGER, cha_normal_Iade INTEGER,
  cha_evrakno_seri TEXT, cha_evrakno_sira INTEGER, cha_satir_no INTEGER, cha_aratoplam REAL, cha_ft_iskonto1 REAL,
  cha_ft_iskonto2 REAL, cha_ft_iskonto3 REAL, cha_ft_iskonto4 REAL, cha_ft_iskonto5 REAL, cha_ft_iskonto6 REAL,
  cha_vergi1 REAL, cha_vergi2 REAL, cha_vergi3 REAL, cha_vergi4 REAL, cha_vergi5 REAL, cha_vergi6 REAL,
  cha_firmano INTEGER, cha_subeno INTEGER, cha_vade INTEGER, cha_srmrkkodu TEXT, cha_satici_kodu TEXT, cha_kasa_hizkod TEXT,
  cha_aciklama TEXT, cha_yazdirildi INTEGER, cha_trefno TEXT, cha_cekode_vade DATETIME, cha_banhavale_banka TEXT,
  cha_banhavale_sube TEXT, cha_banhavale_hesap TEXT, cha_cekode TEXT, cha_kredi_kuonto TEXT, cha_ceksenet_no TEXT,
  cha_tevkifat131 REAL, cha_tevkifat191 REAL, cha_tevkifat121 REAL, cha_tevkifat132 REAL, cha_tevkifat161 REAL, cha_tevkifat145 REAL,
  cha_tevkifat231 REAL, cha_tevkifat291 REAL, cha_tevkifat221 REAL, cha_tevkifat232 REAL, cha_tevkifat261 REAL, cha_tevkifat245 REAL,
  cha_tevkifat331 REAL, cha_tevkifat391 REAL, cha_tevkifat321 REAL, cha_tevkifat332 REAL, cha_tevkifat361 REAL, cha_tevkifat345 REAL);
  -- cha_tip: 0 debit, 1 credit; cha_cinsi: 6 invoice, 0 cash; cha_evrak_tip: 63 sales invoice, 1 collection, 0 return or purchase
INSERT INTO CARI_HESAP_HAREKETLERI (cha_tarihi, cha_kod, cha_belge_no, cha_cinsi, cha_tip, cha_meblag, cha_depo_no, cha_evrak_tip) VALUES
  (datetime('now', '-40 days'), 'C001', 'F-0900', 6, 0, 500, 1, 63),
  (datetime('now', '-5 days'), 'C001', 'F-1001', 6, 0, 1200, 2, 63),
  (datetime('now', '-2 days'), 'C001', 'T-0501', 0, 1, 700, 2, 1),
  (datetime('now', '-3 days'), 'C002', 'F-1002', 6, 0, 150.5, 2, 63);

CREATE VIEW CARI_FOY AS SELECT h.cha_tarihi AS tarih, h.cha_kod AS cariKodu, c.cari_unvan1 AS cariAdi,
  h.cha_belge_no AS belgeNo, CASE WHEN h.cha_evrak_tip = 63 THEN 'Satış Faturası' WHEN h.cha_evrak_tip = 1 THEN 'Tahsilat'
  WHEN h.cha_normal_Iade = 1 THEN 'İade Faturası' ELSE 'Alış Faturası' END AS evrakCinsi, CASE WHEN h.cha_tip = 0 THEN h.cha_meblag ELSE 0 END AS borc,
  CASE WHEN h.cha_tip = 1 THEN h.cha_meblag ELSE 0 END AS alacak,
  CASE WHEN h.cha_tip = 0 THEN h.cha_meblag ELSE -h.cha_meblag END AS tutar, d.dep_adi AS depoAdi
  FROM CARI_HESAP_HAREKETLERI h JOIN CARI_HESAPLAR c ON c.cari_kod = h.cha_kod LEFT JOIN DEPOLAR d ON d.dep_no = h.cha_depo_no;

CREATE TABLE SATIS_SARTLARI (sat_cari_kod TEXT, sat_stok_kod TEXT, sat_depo_no INTEGER, sat_brut_fiyat REAL,
  sat_det_isk_yuzde1 REAL, sat_det_isk_yuzde2 REAL, sat_det_isk_yuzde3 REAL, sat_det_isk_yuzde4 REAL);
INSERT INTO SATIS_SARTLARI VALUES ('C001', 'S002', 0, 24, 5, 0, 0, 0);

CREATE TABLE STOK_CARI_ISKONTO_TANIMLARI (isk_RECno INTEGER, isk_stok_kod TEXT, isk_cari_kod TEXT, isk_isk1_yuzde REAL,
  isk_isk2_yuzde REAL, isk_isk3_yuzde REAL, isk_isk4_yuzde REAL, isk_isk5_yuzde REAL);
INSERT INTO STOK_CARI_ISKONTO_TANIMLARI VALUES (1, 'A1', 'A1', 10, 5, 0, 0, 0);

CREATE TABLE BANKALAR (ban_RECno INTEGER, ban_kod TEXT, ban_ismi TEXT);
INSERT INTO BANKALAR VALUES (1, 'B01', 'Ziraat Bankası'), (2, 'B02', 'İş Bankası');

-- orders and depot orders, which the back office writes (001 syncMikroV12)
CREATE TABLE SIPARISLER (sip_tip INTEGER, sip_cins INTEGER, sip_tarih DATETIME, sip_evrakno_seri TEXT, sip_evrakno_sira INTEGER,
  sip_satirno INTEGER, sip_stok_kod TEXT, sip_musteri_kod TEXT, sip_miktar REAL, sip_depono INTEGER, sip_satici_kod TEXT,
  sip_stok_sormerk TEXT, sip_tutar REAL, sip_iskonto_1 REAL, sip_iskonto_2 REAL, sip_iskonto_3 REAL, sip_iskonto_4 REAL,
  sip_iskonto_5 REAL, sip_vergi_pntr INTEGER, sip_b_fiyat REAL, sip_belgeno TEXT, sip_firmano INTEGER, sip_subeno INTEGER,
  sip_adresno INTEGER, sip_doviz_cinsi INTEGER, sip_doviz_kuru REAL);
CREATE TABLE DEPOLAR_ARASI_SIPARISLER (ssip_tarih DATETIME, ssip_evrakno_seri TEXT, ssip_evrakno_sira INTEGER, ssip_satirno INTEGER,
  ssip_stok_kod TEXT, ssip_miktar REAL, ssip_b_fiyat REAL, ssip_tutar REAL, ssip_girdepo INTEGER, ssip_cikdepo INTEGER, ssip_aciklama TEXT);

-- TORRIFEN server tables
CREATE TABLE MERCHANT (ID INTEGER, CODE TEXT, NAME TEXT);
INSERT INTO MERCHANT VALUES (1, 'P01', 'Ahmet Satıcı'), (2, 'P02', 'Mehmet Satıcı');
CREATE TABLE VEHICLE (ID INTEGER, CODE TEXT, MERCHANT_ID INTEGER);
INSERT INTO VEHICLE VALUES (1, '34ABC01', 1), (2, '34XYZ02', 2);
CREATE TABLE MERCHANT_ROUTE (ID INTEGER PRIMARY KEY AUTOINCREMENT, MERCHANT_ID INTEGER, CUSTOMER_ID INTEGER, ADDRESS_ID INTEGER, VISIT_NO INTEGER,
  WEEK_NO INTEGER, DAY_NO INTEGER);
INSERT INTO MERCHANT_ROUTE VALUES (1, 1, 201, 1, 1, 1, 1), (2, 1, 202, 1, 2, 1, 1), (3, 1, 201, 1, 1, 1, 3),
  (4, 2, 202, 1, 1, 1, 2), (5, 1, 201, 1, 1, 1, 2), (6, 1, 201, 1, 1, 1, 4), (7, 1, 201, 1, 1, 1, 5), (8, 1, 201, 1, 1, 1, 6),
  (9, 1, 201, 1, 1, 1, 7);
CREATE TABLE VISIT_CLOSE_REASON (CODE INTEGER, NAME TEXT);
INSERT INTO VISIT_CLOSE_REASON VALUES (1, 'Satış Yapıldı'), (2, 'Sipariş Alındı'), (3, 'Müşteri Kapalı'), (4, 'İhtiyaç Yok');
CREATE TABLE DEVICE_PARAMETERS (DEVICE_ID INTEGER, PARAMETER_CODE TEXT, PARAMETER_VALUE TEXT);
-- the codes the back office writes a device's documents with (001 Synchronizer.TerminalBilgi)
INSERT INTO DEVICE_PARAMETERS VALUES (1, 'Store', '2'), (1, 'checkCode', '101'), (1, 'billCode', '102'), (1, 'creditcardCode', 'B01'),
  (1, 'transferorderCode', 'B02'), (2, 'Store', '1'), (2, 'cashCode', '100'), (2, 'checkCode', '101'), (2, 'billCode', '102'),
  (2, 'creditcardCode', 'B01'), (2, 'transferorderCode', 'B02');
INSERT INTO DEVICE_PARAMETERS VALUES
  (1, 'PlasiyerNo', 'P01'), (1, 'Depo', '2'), (1, 'CikisSifresi', '4321'), (1, 'RouteBaglantisi', 'Plasiyere Bagli'),
  (1, 'AracStok', 'Evet'), (1, 'OndalikBasamakSayisi', '2'), (1, 'Responsibility', 'SRM1'),
  (1, 'cashCode', '100'), (1, 'SiparisMiktar', 'Uyar & Devam et'), (1, 'KmKontrol', 'True'), (2, 'PlasiyerNo', 'P02'), (2, 'Depo', '1');
CREATE TABLE PROMOTION_HEADER (CODE INTEGER, NAME TEXT, TYPE INTEGER, DISCOUNT_RATE REAL, DISCOUNT_TOTAL REAL, "LIMIT" REAL,
  AMOUNT INTEGER, PROMOTION_AMOUNT INTEGER);
INSERT INTO PROMOTION_HEADER VALUES (1, '10 Alana 1 Bedava', 1, 0, 0, 0, 10, 1);
CREATE TABLE PRODUCT_PROMOTION (ID INTEGER, PROMOTION_ID INTEGER, PRODUCT_ID INTEGER, PRM_PRODUCT_ID INTEGER, CUSTOMER_ID INTEGER);
INSERT INTO PRODUCT_PROMOTION VALUES (1, 1, 101, 101, NULL);
CREATE TABLE CUSTOMER_PROMOTION (ID INTEGER, CUSTOMER_ID INTEGER, PROMOTION_ID INTEGER);
INSERT INTO CUSTOMER_PROMOTION VALUES (1, 201, 1);

-- Uploaded documents, as the back office reads them (SENT_FLAG = 1 AND SAVED_FLAG = 0 awaits transfer)
CREATE TABLE INVOICE_HEADER (ID INTEGER PRIMARY KEY AUTOINCREMENT, CREATE_DATE DATETIME, TERMINAL_ID INTEGER,
  DOCUMENT_TYPE INTEGER, INVOICE_SERIES TEXT, INVOICE_NUMBER INTEGER, CUSTOMER_CODE TEXT, DOCUMENT_DATE DATETIME,
  SUBTOTAL REAL, VAT_TOTAL REAL, DISCOUNT_TOTAL REAL, GENERAL_TOTAL REAL, STORE_CODE TEXT, RESPONSIBILITY_CODE TEXT,
  EXPLANATION TEXT, BELGE_NO TEXT, PRINTED INTEGER, ADRES_NO INTEGER, SENT_FLAG INTEGER, SAVED_FLAG INTEGER, DESCRIPTION TEXT);
CREATE TABLE INVOICE_DETAILS (ID INTEGER PRIMARY KEY AUTOINCREMENT, HEADER_ID INTEGER, LINE_NUMBER INTEGER, PROMO_ID INTEGER,
  PRODUCT_CODE TEXT, AMOUNT REAL, PRICE REAL, DISCOUNT_RATE_1 REAL, DISCOUNT_RATE_2 REAL, DISCOUNT_RATE_3 REAL,
  DISCOUNT_RATE_4 REAL, DISCOUNT_RATE_5 REAL, VAT_RATE REAL, DISCOUNT_TOTAL REAL, LINE_TOTAL REAL, LINE_NET_TOTAL REAL,
  CURRENCY INTEGER, CURRENCY_RATE REAL, TEVKIFAT_TURU INTEGER, TEVKIFAT_TUTARI REAL);
CREATE TABLE RECEIVING (ID INTEGER PRIMARY KEY AUTOINCREMENT, HEADER_ID INTEGER, DOCUMENT_TYPE INTEGER, CARD_NO TEXT,
  DRAFT_TYPE INTEGER, BANK TEXT, BRANCH TEXT, DRAW_DATE DATETIME, DRAWER TEXT, DRAFT_NO TEXT, ACCOUNT_CODE TEXT, TOTAL REAL);
CREATE TABLE STOCK_MOVEMENT (ID INTEGER PRIMARY KEY AUTOINCREMENT, CREATE_DATE DATETIME, TERMINAL_ID INTEGER,
  DOCUMENT_TYPE INTEGER, DOCUMENT_SERIAL TEXT, DOCUMENT_NUMBER INTEGER, LINE_NUMBER INTEGER, PRODUCT_CODE TEXT,
  AMOUNT REAL, PRICE REAL, CUSTOMER_CODE TEXT, STORE_ID TEXT, LOADING_STORE TEXT, DOCUMENT_DATE DATETIME,
  ISKONTO1 REAL, ISKONTO2 REAL, ISKONTO3 REAL, ISKONTO4 REAL, ISKONTO5 REAL, VAT_RATE REAL, ADRES_NO INTEGER,
  SENT_FLAG INTEGER, SAVED_FLAG INTEGER, DESCRIPTION TEXT);
