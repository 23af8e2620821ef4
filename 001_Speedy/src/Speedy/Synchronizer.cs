/*
 * Moves documents that handheld terminals have sent but that are not yet saved into an accounting
 * package, reading them from the INVOICE_HEADER, INVOICE_DETAILS, STOCK_MOVEMENT and RECEIVING
 * tables, and then builds customer visit routes. The constructor picks an ISynchronizer
 * implementation from the EntegrasyonPaketi setting and stores it in instance, and the posting
 * steps write through that object. EvrakAktar is the entry point. It loads the VAT order map from
 * instance, reads pending invoice headers and then grouped stock movements, and asks
 * instance.EvrakVarmi whether each document already exists. It posts each new one with the handler
 * for its type code and then flags it with EvrakBitir or AyniEvrakMevcut. The handlers read
 * terminal settings through TerminalBilgi, apply five discount rates in cascade with iskoto_tutar
 * and group VAT by the order that kdvSirasi returns. After both phases, TemsilciBazindaAtama
 * writes route rows for day numbers 1 to 7.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data.SqlClient;
using System.Data;
using TORRIFEN.Functions;

namespace Speedy
{
    /// <summary>
    /// Holds the package object chosen at construction and the VAT order map that EvrakAktar loads.
    /// The document handlers are private and are reached only through EvrakAktar, so they always
    /// run after that map has been filled.
    /// </summary>
    public class Synchronizer : IDisposable
    {
        #region EvrakCinsi
        /// <summary>
        /// Byte-backed document kind codes. EvrakAktar switches on the raw DOCUMENT_TYPE integers,
        /// not on these members, so changing a value here does not change which handler a document
        /// reaches.
        /// </summary>
        enum EvrakCinsi : byte
        {
            SatisFaturasi = 21,
            AlinanSiparis = 10,
            SatisIadeFaturasi = 20,
            DepoSevk = 24,
            Tahsilat = 31,
            IadeFaturasi = 0
        }
        #endregion

        #region TerminalBilgiTip
        /// <summary>
        /// Selects which DEVICE_PARAMETERS entry TerminalBilgi reads for a terminal. Each member is
        /// mapped to its PARAMETER_CODE text in the switch there, so a new member also needs a case
        /// there, or the query runs with string.Empty as the code.
        /// </summary>
        enum TerminalBilgiTip
        {
            NakitKasaKodu,
            CekKasaKodu,
            SenetKasaKodu,
            KrediKartiBankaKodu,
            HavaleBankaKodu,
            SorumlulukMerkezi,
            DepoNo,
            PlasiyerNo
        }
        #endregion

        #region Properties
        /// <summary>
        /// Package-specific writer set by the constructor. It stays null when EntegrasyonPaketi
        /// matches none of the three known names. The first use of it, instance.KdvSira at the
        /// start of EvrakAktar, then throws a NullReferenceException. Because the field is public,
        /// callers can also replace it after construction.
        /// </summary>
        public ISynchronizer instance;

        #region kdv_oranlari
        /// <summary>
        /// Kdv oranı ve kdv sırası öğrenmek için kullanılan özellik
        /// </summary>
        Dictionary<int, int> _kdv_oranlari;
        /// <summary>
        /// Kdv oranı ve kdv sırası öğrenmek için kullanılan özellik
        /// </summary>
        Dictionary<int, int> kdv_oranlari
        {
            get { return _kdv_oranlari; }
            set { _kdv_oranlari = value; }
        }
        /// <summary>
        /// Kdv sırasını döndürür
        /// </summary>
        /// <param name="oran">Kdv oranı</param>
        /// <returns>Kdv oranına karşılık kdv sırası</returns>
        int kdvSirasi(int oran)
        {
            // Stays 0 when no entry matches, so a rate missing from the map is treated as VAT
            // order 0 by every caller.
            int sira = 0;
            // This is a reverse lookup: the map is keyed by VAT order and holds the rate, so the
            // loop returns the first key whose value equals oran. Example: if the map held {1:0,
            // 2:1, 3:8, 4:18}, a rate of 18 gives 4 and a rate of 20 gives 0. If two orders share
            // a rate, the one enumerated first wins. kdv_oranlari is assigned only in EvrakAktar,
            // and calling this while it is null throws.
            foreach (int key in kdv_oranlari.Keys)
            {
                if (kdv_oranlari[key] == oran)
                {
                    sira = key;
                    break;
                }
            }
            return sira;
        }
        #endregion

        #endregion

        #region CTOR
        /// <summary>
        /// Yapılandırma dosyasında belirtilen entegrasyon paketi için Synchronizer sınıfı oluşturur
        /// </summary>
        public Synchronizer()
        {
            try
            {
                string ep = "";
                // The setting is compared by exact, case-sensitive string equality and read once
                // for each comparison. Any other value, including another spelling or case, leaves
                // ep empty and instance null without an exception.
                if (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi) == "Mikro V15") ep = "Mikro V15";
                else if (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi) == "WorkGroup") ep = "WorkGroup";
                else if (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi) == "Mikro V14") ep = "Mikro V14";
                // Only the WorkGroup object gets the company and period codes from configuration.
                // Mikro V15 maps to syncMikroV12 and Mikro V14 to syncMikroV14, and both are
                // created without those codes.
                if (ep == "WorkGroup")
                {
                    instance = new syncWorkGrup();
                    instance.FrimaKod = Config.GetConfig.GetValue(CParams.MikroFirmaKodu);
                    instance.DonemKod = Config.GetConfig.GetValue(CParams.MikroDonemNo);
                }
                else if (ep == "Mikro V15") instance = new syncMikroV12();
                else if (ep == "Mikro V14") instance = new syncMikroV14();
            }
            catch (Exception ex)
            {
                // Any failure while reading configuration or creating the package object is logged
                // first. The bare throw then rethrows it with its original stack trace, so the
                // caller still sees the exception and gets no half-built object.
                Logging.GetLog.ErrorLog(ex);
                throw;
            }
        }
        #endregion

        #region Methods
        
        /// <summary>
        /// Patron ekranını başlatır
        /// </summary>
        public void PatronEkrani()
        {
            BossScreen scr ;
            // Unlike the constructor, this reads the setting directly and never leaves the screen
            // unset. Both Mikro names select the Mikro program type, while WorkGroup, an empty
            // value and any unknown value all fall back to WorkGroup.
            switch (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi))
            {
                case "Mikro V15":
                case "Mikro V14":
                    scr = new BossScreen(ProgramType.Mikro);
                    break;
                case "WorkGroup":
                    scr = new BossScreen(ProgramType.WorkGroup);
                    break;
                case "":
                    scr = new BossScreen(ProgramType.WorkGroup);
                    break;
                default:
                    scr = new BossScreen(ProgramType.WorkGroup);
                    break;
            }
            // Baslat runs whatever package was configured, because this method does not touch
            // instance.
            scr.Baslat();
        }
        #region TemsilciBazindaAtama
        /// <summary>
        /// Temsilci bazlı atama işlemlerini gerçekleştirir
        /// </summary>
        void TemsilciBazindaAtama()
        {
            // HaftaSonu defaults to "5" when absent. Convert.ToInt32 throws a FormatException if
            // the stored text is not a whole number. The value is used both as the argument to
            // RouteOlmayanCariler and as the week number written to the routes it returns.
            int hafta = Convert.ToInt32(Config.GetConfig.GetValue(CParams.HaftaSonu, "5"));
            DataTable rd;
            //Route'u olmayan carilerin route'u oluşturulur
            if (Config.GetConfig.GetValue(CParams.OlmayanCariEkle, "false").ToLower() == "true")
            {
                // Runs only when OlmayanCariEkle is "true" in any letter case, and it is off by
                // default. The SQL text comes from instance and DataLayer runs it. Its column
                // order must match the positions that RouteOlmanyanCariEkle reads.
                rd = DataLayer.GetLayer.FillData(instance.RouteOlmayanCariler(hafta));
                RouteOlmanyanCariEkle(hafta, rd);
            }
            //Routeları temsilcilere göre atanır
            if (Config.GetConfig.GetValue(CParams.TemsilciBazindaCalis, "true").ToLower() == "true")
            {
                // This pass is on by default and always writes week number 1, whatever HaftaSonu
                // holds. Both passes use the same writer, so a customer returned by both queries
                // gets route rows from each pass.
                rd = DataLayer.GetLayer.FillData(instance.TemsilciBazindaRoute());
                RouteOlmanyanCariEkle(1, rd);
            }
        }
        /// <summary>
        /// Writes one dbRoute per input row for each day number from 1 to 7, so n rows lead to 7·n
        /// Save calls. Columns are read by position: 0 is the customer id, 1 the merchant id, 2 the
        /// address id and 3 the starting visit number. This method does not check for existing
        /// routes and opens no transaction around the saves.
        /// </summary>
        void RouteOlmanyanCariEkle(int hafta, DataTable rd)
        {
            // Maps each merchant id to the last visit number given to it during the current day.
            Dictionary<int, int> visitList = new Dictionary<int, int>();
            // j runs from 1 to 7 inclusive and is written as day_no.
            for (int j = 1; j < 8; j++)
            {
                // Cleared for each day, so visit numbering starts again from each merchant's
                // column-3 value on every day.
                visitList.Clear();
                for (int i = 0; i < rd.Rows.Count; i++)
                {
                    dbRoute route = new dbRoute();
                    route.day_no.SetValue(j);
                    // Column 1 is the merchant id. It is also the key for visit numbering below,
                    // so rows are numbered per merchant, not per customer.
                    route.merchant_id.SetValue(Convert.ToInt32(rd.Rows[i][1]));
                    route.week_no.SetValue(hafta);
                    int visitNo ;
                    // The first row seen for a merchant on a day uses its own column-3 value. Each
                    // later row for the same merchant takes the previous number plus one and
                    // ignores its own column 3. Example: three rows for merchant 7 whose column 3
                    // holds 2, 9 and 4 get visit numbers 2, 3 and 4, so the numbers depend on the
                    // row order of rd.
                    if (visitList.ContainsKey(Convert.ToInt32(rd.Rows[i][1])))
                    {
                        visitList[Convert.ToInt32(rd.Rows[i][1])] += 1;
                        visitNo = visitList[Convert.ToInt32(rd.Rows[i][1])];
                    }
                    else
                    {
                        visitList.Add(Convert.ToInt32(rd.Rows[i][1]), Convert.ToInt32(rd.Rows[i][3]));
                        visitNo = Convert.ToInt32(rd.Rows[i][3]);
                    }
                    // Customer and address come from columns 0 and 2 of the same row.
                    // Convert.ToInt32 throws if either is DBNull.
                    int customer_id = Convert.ToInt32(rd.Rows[i][0]);
                    int address_id = Convert.ToInt32(rd.Rows[i][2]);
                    route.address_id.SetValue(address_id);
                    route.customer_id.SetValue(customer_id);
                    route.visit_no.SetValue(visitNo);
                    // One Save per row per day. An exception here stops the remaining rows and
                    // days, and the caller in EvrakAktar does not catch it.
                    route.Save();
                }
            }

        }
        #endregion
        #region AyniEvrakMevcut
        /// <summary>
        /// IntegrasyonWay'den gelen faturalar için <c>ayni evrak mevcut</c> hatası tespit edildiğinde emin olmak için faturanın durumunu günceller
        /// </summary>
        /// <param name="header_id">Kontrol edilecek faturanın ID'si</param>
        void AyniEvrakMevcut(int header_id)
        {
            // Setting SAVED_FLAG to 1 takes the header out of the SAVED_FLAG = 0 selection in
            // EvrakAktar, so a document found to be a duplicate is not tried again on later runs.
            // header_id is an int, so formatting it into the SQL text yields only digits.
            DataLayer.GetLayer.ExecQuery(string.Format("UPDATE    INVOICE_HEADER SET SAVED_FLAG = 1, DESCRIPTION = N'Aynı Evrak Mevcut'  WHERE     (ID = {0})", header_id));
        }
        /// <summary>
        /// IntegrasyonWay'den gelen sevkiyat,depo iade ve sipariş evrakları için <c>ayni evrak mevcut</c> hatası tespit edildiğinde emin olmak için linelardaki evrakların durumunu günceller
        /// </summary>
        /// <param name="terminal_id">Sevkiyatın gönderildiği terminal numarası</param>
        /// <param name="evrak_tipi">Sevkiyat tipi</param>
        /// <param name="evrak_seri">Sevkiyat seri</param>
        /// <param name="evrak_sira">Sevkiyat sira no</param>
        void AyniEvrakMevcut(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira)
        {
            // @seri is VarChar with no size set, so ADO.NET infers the size from the value it is
            // given.
            SqlParameter term = new SqlParameter("@terminal", SqlDbType.Int); term.Value = terminal_id;
            SqlParameter tip = new SqlParameter("@tip", SqlDbType.Int); tip.Value = evrak_tipi;
            SqlParameter seri = new SqlParameter("@seri", SqlDbType.VarChar); seri.Value = evrak_seri;
            SqlParameter sira = new SqlParameter("@sira", SqlDbType.Int); sira.Value = evrak_sira;
            // Flags every STOCK_MOVEMENT row of the document. These documents are stored as
            // several rows that share terminal, type, serial and number, and those four values
            // match the GROUP BY key in EvrakAktar.
            DataLayer.GetLayer.ExecQuery("UPDATE    STOCK_MOVEMENT SET SAVED_FLAG = 1, DESCRIPTION = N'Aynı Evrak Mevcut'  WHERE      (TERMINAL_ID = @terminal) AND (DOCUMENT_TYPE = @tip) AND (DOCUMENT_SERIAL = @seri) AND (DOCUMENT_NUMBER = @sira)", term, tip, seri, sira);
        }

        #endregion

        #region EvrakBitir
        /// <summary>
        /// Aktarımı tamamlanan evrakların durumunu günceller
        /// </summary>
        /// <param name="header_id">Evrak ID'si</param>
        void EvrakBitir(int header_id)
        {
            // Sets the same flag as AyniEvrakMevcut. Only the DESCRIPTION text tells a transferred
            // header apart from one skipped as a duplicate.
            DataLayer.GetLayer.ExecQuery(string.Format("UPDATE    INVOICE_HEADER SET SAVED_FLAG = 1, DESCRIPTION = N'Aktarıldı'  WHERE     (ID = {0})", header_id));
        }
        /// <summary>
        /// Aktarımı tamamlanan evrakların satır durumunu günceller
        /// </summary>
        /// <param name="terminal_id">Sevkiyatın gönderildiği terminal numarası</param>
        /// <param name="evrak_tipi">Sevkiyat tipi</param>
        /// <param name="evrak_seri">Sevkiyat seri</param>
        /// <param name="evrak_sira">Sevkiyat sira no</param>
        void EvrakBitir(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira)
        {
            SqlParameter term = new SqlParameter("@terminal", SqlDbType.Int); term.Value = terminal_id;
            SqlParameter tip = new SqlParameter("@tip", SqlDbType.Int); tip.Value = evrak_tipi;
            SqlParameter seri = new SqlParameter("@seri", SqlDbType.VarChar); seri.Value = evrak_seri;
            SqlParameter sira = new SqlParameter("@sira", SqlDbType.Int); sira.Value = evrak_sira;
            // Uses the same four-part key as the grouped query in EvrakAktar, so all lines of the
            // stock document are closed together.
            DataLayer.GetLayer.ExecQuery("UPDATE    STOCK_MOVEMENT SET SAVED_FLAG = 1, DESCRIPTION = N'Aktarıldı'  WHERE   (TERMINAL_ID = @terminal) AND (DOCUMENT_TYPE = @tip) AND (DOCUMENT_SERIAL = @seri) AND (DOCUMENT_NUMBER = @sira) ", term, tip, seri, sira);
        }
        #endregion
        #region EvrakAktar
        /// <summary>
        /// Integrasyon way'de onaylanmış geçici evrakları muhasebe şirketine gönderir
        /// </summary>
        public void EvrakAktar()
        {
            // The first phase reads headers that terminals have sent (SENT_FLAG = 1) but that are
            // not yet posted (SAVED_FLAG = 0). A header whose DOCUMENT_TYPE has no case below
            // keeps SAVED_FLAG 0 and is read again on every run.
            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT     TERMINAL_ID, DOCUMENT_TYPE, INVOICE_SERIES, INVOICE_NUMBER, CUSTOMER_CODE, DOCUMENT_DATE, SUBTOTAL, VAT_TOTAL, DISCOUNT_TOTAL,GENERAL_TOTAL,STORE_CODE,RESPONSIBILITY_CODE,ID,EXPLANATION,BELGE_NO \r\n");
            sb.Append(" FROM         INVOICE_HEADER \r\n");
            sb.Append(" WHERE     (SENT_FLAG = 1) AND (SAVED_FLAG = 0) \r\n");

            int term, et;
            string seri, bno;
            int sira;
            string cari;
            DateTime bTar;
            decimal ara_topla, kdv_topla, iskontoTop, genelTop;
            string dktp, srm;
            int header_id;
            string acklma;
            // All pending headers are loaded into memory first. The flags written during the loop
            // do not change this table, which is already filled.
            DataTable DTevraklar = DataLayer.GetLayer.FillData(sb.ToString());
            // Must come before the loop, because every handler calls kdvSirasi and it reads this
            // map. The map is reloaded from instance on each run.
            kdv_oranlari = instance.KdvSira;
            // Documents are handled one after another with no try around them. An exception from a
            // handler ends the method, leaves that document and every later one unflagged, and
            // skips the route step at the end.
            for (int i = 0; i < DTevraklar.Rows.Count; i++)
            {
                // Convert.ToInt32, ToDecimal and ToDateTime throw on DBNull, so a pending header
                // with a null numeric or date column stops the whole run at this point.
                term = Convert.ToInt32(DTevraklar.Rows[i]["TERMINAL_ID"]);
                et = Convert.ToInt32(DTevraklar.Rows[i]["DOCUMENT_TYPE"]);
                seri = DTevraklar.Rows[i]["INVOICE_SERIES"].ToString();
                sira = Convert.ToInt32(DTevraklar.Rows[i]["INVOICE_NUMBER"]);
                cari = DTevraklar.Rows[i]["CUSTOMER_CODE"].ToString();
                bTar = Convert.ToDateTime(DTevraklar.Rows[i]["DOCUMENT_DATE"]);
                bno = DTevraklar.Rows[i]["BELGE_NO"].ToString();//muhasebe_lines.cha_belge_no
                ara_topla = Convert.ToDecimal(DTevraklar.Rows[i]["SUBTOTAL"]);
                kdv_topla = Convert.ToDecimal(DTevraklar.Rows[i]["VAT_TOTAL"]);
                iskontoTop = Convert.ToDecimal(DTevraklar.Rows[i]["DISCOUNT_TOTAL"]);
                genelTop = Convert.ToDecimal(DTevraklar.Rows[i]["GENERAL_TOTAL"]);
                dktp = DTevraklar.Rows[i]["STORE_CODE"].ToString();
                srm = DTevraklar.Rows[i]["RESPONSIBILITY_CODE"].ToString();
                header_id = Convert.ToInt32(DTevraklar.Rows[i]["ID"]);
                acklma = DTevraklar.Rows[i]["EXPLANATION"].ToString();

                // Dispatch is on the raw type code. In every branch the duplicate check comes
                // first, then the handler, then EvrakBitir. Handler return values are not
                // examined, so a document is marked Aktarıldı as soon as its handler returns
                // without throwing.
                switch (et)
                {
                    //Satış Faturası
                    case 21:
                        // EvrakVarmi receives only the serial, the number and a kind. The terminal
                        // and the customer are not passed to the duplicate test.
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.SatisFaturasi))
                        {
                            // The raw EXPLANATION text is passed on, and SatisFaturasiEkle splits
                            // a package number out of it.
                            SatisFaturasiEkle(term, et, seri, sira, bno, cari, bTar, ara_topla, kdv_topla, iskontoTop, genelTop, dktp, srm, header_id, acklma);
                            EvrakBitir(header_id);
                        }
                        else AyniEvrakMevcut(header_id);
                        break;
                    //Alış Faturası
                    case 22:
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.SatisFaturasi))
                        {
                            AlisFaturasiEkle(term, et, seri, sira, bno, cari, bTar, ara_topla, kdv_topla, iskontoTop, genelTop, dktp, srm, header_id, acklma);
                            EvrakBitir(header_id);
                        }
                        else
                            AyniEvrakMevcut(header_id);
                        break;
                    //Alınan Sipariş
                    case 10:
                        // Received orders are passed without the belge number or the explanation,
                        // and they are checked against the AlinanSiparis kind.
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.AlinanSiparis))
                        {
                            SiparisEkle(term, et, seri, sira, cari, bTar, ara_topla, kdv_topla, iskontoTop, genelTop, dktp, srm, header_id);
                            EvrakBitir(header_id);
                        }
                        else
                            AyniEvrakMevcut(header_id);
                        break;
                    //Verilen Sipariş
                    case 11:
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.AlinanSiparis))
                        {
                            VerilenSiparisEkle(term, et, seri, sira, cari, bTar, ara_topla, kdv_topla, iskontoTop, genelTop, dktp, srm, header_id);
                            EvrakBitir(header_id);
                        }
                        else
                            AyniEvrakMevcut(header_id);
                        break;
                    //Tahsilat
                    case 30:
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.Tahsilat))
                        {
                            // TahsilatKayit returns false when the header has no RECEIVING rows.
                            // EvrakBitir still runs, so such a collection is flagged as
                            // transferred with nothing posted.
                            TahsilatKayit(header_id, term, bTar, seri, sira, bno, cari, genelTop);
                            EvrakBitir(header_id);
                        }
                        else
                            AyniEvrakMevcut(header_id);
                        break;
                    //Tediye
                    case 31:
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.Tahsilat))
                        {
                            // Gets the same header fields as the collection branch. Only the
                            // package method called inside the handler differs.
                            TediyeKayit(header_id, term, bTar, seri, sira, bno, cari, genelTop);
                            EvrakBitir(header_id);
                        }
                        else
                            AyniEvrakMevcut(header_id);
                        break;
                }
            }
            // The second phase covers stock-movement documents, which are stored as one row per
            // line. They are grouped into one row per terminal, type, serial and number before
            // dispatch, so each document is handled once.
            sb = new StringBuilder();
            sb.Append("SELECT     TERMINAL_ID, DOCUMENT_TYPE, DOCUMENT_SERIAL, DOCUMENT_NUMBER  FROM         STOCK_MOVEMENT  WHERE     (SENT_FLAG = 1) AND (SAVED_FLAG = 0)  GROUP BY TERMINAL_ID, DOCUMENT_TYPE, DOCUMENT_SERIAL, DOCUMENT_NUMBER");
            DataTable DTOzetEvrak = DataLayer.GetLayer.FillData(sb.ToString());
            for (int i = 0; i < DTOzetEvrak.Rows.Count; i++)
            {
                // Only the grouping key is read here. Each handler queries the document's lines
                // itself with the same four values.
                term = Convert.ToInt32(DTOzetEvrak.Rows[i]["TERMINAL_ID"]);
                et = Convert.ToInt32(DTOzetEvrak.Rows[i]["DOCUMENT_TYPE"]);
                seri = DTOzetEvrak.Rows[i]["DOCUMENT_SERIAL"].ToString();
                sira = Convert.ToInt32(DTOzetEvrak.Rows[i]["DOCUMENT_NUMBER"]);
                // Type codes with no case here are skipped and stay pending, so they are read
                // again on the next run.
                switch (et)
                {
                    //İade
                    case 0:
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.IadeFaturasi))
                        {
                            // Return documents are posted with an empty belge number.
                            IadeEkle(term, et, seri, sira, "");
                            EvrakBitir(term, et, seri, sira);
                        }
                        else
                            AyniEvrakMevcut(term, et, seri, sira);
                        break;
                    //Toptan iade
                    case 1:
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.IadeFaturasi))
                        {
                            AlisIadeEkle(term, et, seri, sira, "");
                            EvrakBitir(term, et, seri, sira);
                        }
                        else
                            AyniEvrakMevcut(term, et, seri, sira);
                        break;
                    // Codes 40 and 51 both go to the transfer handler and share the Transfer
                    // duplicate check.
                    case 40:
                    case 51:
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.Transfer))
                        {
                            SevkEkle(term, et, seri, sira);
                            EvrakBitir(term, et, seri, sira);
                        }
                        else
                            AyniEvrakMevcut(term, et, seri, sira);
                        break;
                    //Depo Sipariş
                    case 99:
                        // Warehouse orders are checked against the DepoSiarpis kind before
                        // DepoSiparis posts their lines.
                        if (!instance.EvrakVarmi(seri, sira, SyncEvrakTipi.DepoSiarpis))
                        {
                            DepoSiparis(term, et, seri, sira);
                            EvrakBitir(term, et, seri, sira);
                        }
                        else
                            AyniEvrakMevcut(term, et, seri, sira);
                        break;
                }
            }
            // Runs only after both phases finish without an exception, so route creation follows
            // every transfer run that completes.
            TemsilciBazindaAtama();
        }
        #endregion
        #region iskonto_tutar
        /// <summary>
        /// Returns oran percent of tutar, with no rounding. Example: 250 at 12 gives 30. The
        /// handlers call it in a cascade in which each rate applies to what is left after the
        /// earlier discounts.
        /// </summary>
        decimal iskoto_tutar(decimal tutar, decimal oran)
        {
            return (tutar * oran) / 100;
        }
        #endregion
        #region TerminalBilgi
        string TerminalBilgi(TerminalBilgiTip islem, int terminal)
        {
            string mikroAlanKodu = string.Empty;
            switch (islem)
            {
                case TerminalBilgiTip.NakitKasaKodu:
                    mikroAlanKodu = "cashCode";
                    break;
                case TerminalBilgiTip.CekKasaKodu:
                    mikroAlanKodu = "checkCode";
                    break;
                case TerminalBilgiTip.SenetKasaKodu:
                    mikroAlanKodu = "billCode";
                    break;
                case TerminalBilgiTip.KrediKartiBankaKodu:
                    mikroAlanKodu = "creditcardCode";
                    break;
                case TerminalBilgiTip.HavaleBankaKodu:
                    mikroAlanKodu = "transferorderCode";
                    break;
                case TerminalBilgiTip.SorumlulukMerkezi:
                    mikroAlanKodu = "Responsibility";
                    break;
                case TerminalBilgiTip.DepoNo:
                    mikroAlanKodu = "Store";
                    break;
                case TerminalBilgiTip.PlasiyerNo:
                    mikroAlanKodu = "PlasiyerNo";
                    break;
            }
            // Each call is a separate query. The handlers call this several times per document,
            // and the payment handlers read their settings once per document before their row
            // loops.
            object data = DataLayer.GetLayer.ExecScalar(string.Format("SELECT     PARAMETER_VALUE  FROM         DEVICE_PARAMETERS  WHERE     (DEVICE_ID = @term) AND (PARAMETER_CODE = '{0}')",mikroAlanKodu), Prm.Get("@term", terminal));
            // ExecScalar gives null when no row matches, and that becomes an empty string. Callers
            // pass the result on to the package without checking it.
            if (data != null) return data.ToString();
            else return "";
        }
        #endregion
        #region Tevkifat 
        /// <summary>
        /// Kdv sırası ve tevkifat tipine bakarak tevkifat alan texti oluşturur.
        /// </summary>
        /// <param name="kdvSira">Kdv sırası</param>
        /// <param name="tevkifatTip">Tevkifat tipi</param>
        string GetTevkifatText(int kdvSira, int tevkifatTip)
        {
            // The key is "cha_tevkifat", then the VAT order, then a two-digit suffix chosen by the
            // withholding type. Example: order 4 with type 2 gives "cha_tevkifat491". Type 0, 7 or
            // any other unlisted value gets the same suffix as type 1. The invoice handlers group
            // withholding amounts under these keys before passing them to CariHarKaydet.
            string sonuc = "cha_tevkifat" + kdvSira.ToString();
            switch (tevkifatTip)
            {
                case 1:
                    sonuc += "31";
                    break;
                case 2:
                    sonuc += "91";
                    break;
                case 3:
                    sonuc += "21";
                    break;
                case 4:
                    sonuc += "32";
                    break;
                case 5:
                    sonuc += "61";
                    break;
                case 6:
                    sonuc += "45";
                    break;
                default:
                    sonuc += "31";
                    break;
            }
            return sonuc;
        }
        #endregion
        #region Tahsilat and Tediye

        /// <summary>
        /// Posts one package record per RECEIVING row of the header and uses the row's zero-based
        /// index as the line number. Returns false without posting when there are no rows, and true
        /// after the last row. A row that fails to convert throws out of the loop after the earlier
        /// rows are already posted.
        /// </summary>
        bool TahsilatKayit(int headerId, int terminalId, DateTime belgeTarihi, string seri, int sira, string belgeNo, string cariKod, decimal tutar)
        {
            SqlParameter id = new SqlParameter("@id", SqlDbType.Int); id.Value = headerId;
            // Rows are read by HEADER_ID, so one collection can carry several payment rows, each
            // with its own type and amount.
            DataTable dt = DataLayer.GetLayer.FillData("SELECT    DOCUMENT_TYPE, CARD_NO, DRAFT_TYPE, BANK, BRANCH, DRAW_DATE, DRAWER, DRAFT_NO, ACCOUNT_CODE, TOTAL FROM         RECEIVING  WHERE     (HEADER_ID = @id)", id);
            if (dt.Rows.Count == 0) return false;
            else
            {
                TahsilatTipi tip;
                string kartNo;
                int draftTip;
                string bank, sube;
                DateTime tarih;
                string drawer, cekNo, hesapKodu;
                decimal tutaR;

                string kasaKodu = string.Empty;
                string refno = string.Empty;
                // The three terminal settings are read once, before the loop, and every row shares
                // them.
                string srm = TerminalBilgi(TerminalBilgiTip.SorumlulukMerkezi, terminalId);
                string dpo = TerminalBilgi(TerminalBilgiTip.DepoNo, terminalId);
                string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminalId);

                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    // Enum.Parse accepts a member name or a numeric string. Text that is neither
                    // throws an ArgumentException and stops the run.
                    tip = (TahsilatTipi)Enum.Parse(typeof(TahsilatTipi), dt.Rows[i]["DOCUMENT_TYPE"].ToString());
                    kartNo = dt.Rows[i]["CARD_NO"].ToString();//cha_kredi_kuonto
                    draftTip = Convert.ToInt32(dt.Rows[i]["DRAFT_TYPE"]);
                    bank = dt.Rows[i]["BANK"].ToString();//cha_banhavale_banka
                    sube = dt.Rows[i]["BRANCH"].ToString();//cha_banhavale_sube
                    tarih = Convert.ToDateTime(dt.Rows[i]["DRAW_DATE"]);//cha_cekode_vade
                    drawer = dt.Rows[i]["DRAWER"].ToString();//cha_cekode
                    cekNo = dt.Rows[i]["DRAFT_NO"].ToString();//cha_ceksenet_no
                    hesapKodu = dt.Rows[i]["ACCOUNT_CODE"].ToString();
                    // The amount posted for each row is that row's TOTAL.
                    tutaR = Convert.ToDecimal(dt.Rows[i]["TOTAL"]);//cha_meblag
                    // Cash, card and transfer rows take the document date as their date, while
                    // cheque and note rows keep DRAW_DATE as their due date. Cash gets an empty
                    // reference. Every other type asks the package for a new reference number, one
                    // request per row.
                    switch (tip)
                    {
                        case TahsilatTipi.Nakit:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.NakitKasaKodu, terminalId);
                            refno = "";
                            tarih = belgeTarihi;
                            break;
                        case TahsilatTipi.Cek:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.CekKasaKodu, terminalId);
                            refno = instance.TahsilatReferansNo(TahsilatTipi.Cek);
                            break;
                        case TahsilatTipi.Senet:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.SenetKasaKodu, terminalId);
                            refno = instance.TahsilatReferansNo(TahsilatTipi.Senet);
                            break;
                        case TahsilatTipi.KrediKarti:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.KrediKartiBankaKodu, terminalId);
                            refno = instance.TahsilatReferansNo(TahsilatTipi.KrediKarti);
                            tarih = belgeTarihi;
                            break;
                        case TahsilatTipi.Havale:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.HavaleBankaKodu, terminalId);
                            refno = instance.TahsilatReferansNo(TahsilatTipi.Havale);
                            tarih = belgeTarihi;
                            break;
                    }
                    instance.TahsilatEkle(tip, belgeTarihi, seri, sira, i, belgeNo, cariKod, kasaKodu, tutaR, refno, srm, tarih, bank, sube, hesapKodu, drawer, kartNo, cekNo,dpo,plasiyer);
                }
                return true;
            }
        }
        /// <summary>
        /// Follows TahsilatKayit row for row and reads the same RECEIVING columns by HEADER_ID, but
        /// posts each row through TediyeEkle. It returns false with nothing posted when the header
        /// has no rows.
        /// </summary>
        bool TediyeKayit(int headerId, int terminalId, DateTime belgeTarihi, string seri, int sira, string belgeNo, string cariKod, decimal tutar)
        {
            SqlParameter id = new SqlParameter("@id", SqlDbType.Int); id.Value = headerId;
            DataTable dt = DataLayer.GetLayer.FillData("SELECT    DOCUMENT_TYPE, CARD_NO, DRAFT_TYPE, BANK, BRANCH, DRAW_DATE, DRAWER, DRAFT_NO, ACCOUNT_CODE, TOTAL FROM         RECEIVING  WHERE     (HEADER_ID = @id)", id);
            if (dt.Rows.Count == 0) return false;
            else
            {
                TahsilatTipi tip;
                string kartNo;
                int draftTip;
                string bank, sube;
                DateTime tarih;
                string drawer, cekNo, hesapKodu;
                decimal tutaR;

                string kasaKodu = string.Empty;
                string refno = string.Empty;
                // As in the collection path, the settings are read once per document.
                string srm = TerminalBilgi(TerminalBilgiTip.SorumlulukMerkezi, terminalId);
                string dpo = TerminalBilgi(TerminalBilgiTip.DepoNo, terminalId);
                string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminalId);

                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    tip = (TahsilatTipi)Enum.Parse(typeof(TahsilatTipi), dt.Rows[i]["DOCUMENT_TYPE"].ToString());
                    kartNo = dt.Rows[i]["CARD_NO"].ToString();//cha_kredi_kuonto
                    draftTip = Convert.ToInt32(dt.Rows[i]["DRAFT_TYPE"]);
                    bank = dt.Rows[i]["BANK"].ToString();//cha_banhavale_banka
                    sube = dt.Rows[i]["BRANCH"].ToString();//cha_banhavale_sube
                    tarih = Convert.ToDateTime(dt.Rows[i]["DRAW_DATE"]);//cha_cekode_vade
                    drawer = dt.Rows[i]["DRAWER"].ToString();//cha_cekode
                    cekNo = dt.Rows[i]["DRAFT_NO"].ToString();//cha_ceksenet_no
                    hesapKodu = dt.Rows[i]["ACCOUNT_CODE"].ToString();
                    tutaR = Convert.ToDecimal(dt.Rows[i]["TOTAL"]);//cha_meblag
                    // Uses the same rules as TahsilatKayit: cash has no reference and uses the
                    // document date, while cheque and note keep DRAW_DATE.
                    switch (tip)
                    {
                        case TahsilatTipi.Nakit:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.NakitKasaKodu, terminalId);
                            refno = "";
                            tarih = belgeTarihi;
                            break;
                        case TahsilatTipi.Cek:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.CekKasaKodu, terminalId);
                            refno = instance.TahsilatReferansNo(TahsilatTipi.Cek);
                            break;
                        case TahsilatTipi.Senet:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.SenetKasaKodu, terminalId);
                            refno = instance.TahsilatReferansNo(TahsilatTipi.Senet);
                            break;
                        case TahsilatTipi.KrediKarti:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.KrediKartiBankaKodu, terminalId);
                            refno = instance.TahsilatReferansNo(TahsilatTipi.KrediKarti);
                            tarih = belgeTarihi;
                            break;
                        case TahsilatTipi.Havale:
                            kasaKodu = TerminalBilgi(TerminalBilgiTip.HavaleBankaKodu, terminalId);
                            refno = instance.TahsilatReferansNo(TahsilatTipi.Havale);
                            tarih = belgeTarihi;
                            break;
                    }
                    // Posting happens one row at a time, and no separate header call is made for
                    // the payment.
                    instance.TediyeEkle(tip, belgeTarihi, seri, sira, i, belgeNo, cariKod, kasaKodu, tutaR, refno, srm, tarih, bank, sube, hesapKodu, drawer, kartNo, cekNo, dpo, plasiyer);
                }
                return true;
            }
        }

        #endregion

        #region SatisFaturasiEkle
        /// <summary>
        /// IntegrasyonWay'den gelen Satış Faturasını muhasebe şirketine ekler.
        /// </summary>
        /// <param name="terminal_id">faturanın gönderildiği terminal numarası</param>
        /// <param name="evrak_tipi">Fatura tipi</param>
        /// <param name="evrak_seri">Fatura seri</param>
        /// <param name="evrak_sira">Fatura sıra no</param>
        /// <param name="belgeNo">Belge no</param>
        /// <param name="cari_kod">Fatura kesilen cari</param>
        /// <param name="belge_tarihi">Fatura tarihi</param>
        /// <param name="ara_toplam">Faturanın ara toplamı</param>
        /// <param name="kdv_toplam">Faturanın kdv toplamı</param>
        /// <param name="indirim_toplam">Faturanın indirim toplamı</param>
        /// <param name="genel_toplam">Faturanın genel toplamı</param>
        /// <param name="depoKod">Depo kodu</param>
        /// <param name="srmKod">Sorumluluk merkezi kodu</param>
        /// <param name="header_id">Faturanın id'si</param>
        /// <returns>İşlemin başarılı olup olmadığı bilgisi</returns>
        bool SatisFaturasiEkle(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira, string belgeNo,
            string cari_kod, DateTime belge_tarihi, decimal ara_toplam, decimal kdv_toplam, decimal indirim_toplam,
            decimal genel_toplam, string depoKod, string srmKod, int header_id, string aciklama)
        {
            // Reads every line of the invoice joined to its header, so each row also carries the
            // header's PRINTED flag.
            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT     detail.LINE_NUMBER,detail.PROMO_ID, detail.PRODUCT_CODE, detail.AMOUNT, detail.PRICE, detail.DISCOUNT_RATE_1,  \r\n");
            sb.Append(" detail.DISCOUNT_RATE_2, detail.DISCOUNT_RATE_3, detail.DISCOUNT_RATE_4, detail.DISCOUNT_RATE_5,detail.VAT_RATE, detail.DISCOUNT_TOTAL, detail.LINE_TOTAL, detail.LINE_NET_TOTAL,detail.CURRENCY, detail.CURRENCY_RATE,header.PRINTED,detail.TEVKIFAT_TURU,detail.TEVKIFAT_TUTARI \r\n");
            sb.Append(" FROM         INVOICE_HEADER as header INNER JOIN INVOICE_DETAILS as detail ON header.ID = detail.HEADER_ID \r\n");
            sb.Append(" WHERE      (detail.HEADER_ID = @id) \r\n");
            SqlParameter ID = new SqlParameter("@id", SqlDbType.Int); ID.Value = header_id;
            DataTable dt = DataLayer.GetLayer.FillData(sb.ToString(), ID);

            int stkHrkt_KOD;
            decimal indirim1;
            decimal indirim2;
            decimal indirim3;
            decimal indirim4;
            decimal indirim5;
            int kdv;
            decimal indirim1Tutar;
            decimal indirim2Tutar;
            decimal indirim3Tutar;
            decimal indirim4Tutar;
            decimal indirim5Tutar;
            decimal topIndirim1 = 0;
            decimal topIndirim2 = 0;
            decimal topIndirim3 = 0;
            decimal topIndirim4 = 0;
            decimal topIndirim5 = 0;
            decimal toplam;
            int line;
            // The terminal settings and the customer's due days are fetched once and reused for
            // every line and for the header call.
            string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminal_id);
            string bankaKodu = TerminalBilgi(TerminalBilgiTip.NakitKasaKodu, terminal_id);
            int vade_gun = instance.CariVade(cari_kod);
            // Overwritten with each line's PRINTED value. PRINTED is a header column, so all rows
            // carry the same value, and it stays false for an invoice with no lines.
            bool sevkFlag = false;
            int paketNo = 1;
            string ackls;
            
            #region Açıklama kesme
            // The description can carry a package number between colons, in the form
            // "text:number:text". The middle part becomes paketNo and is removed from the text
            // that is sent. With fewer than two colons, or a middle part that is not numeric,
            // paketNo stays 1 and the text is used as is.
            int paketOku;
            if (aciklama.Split(':').Length > 2 && int.TryParse(aciklama.Replace("null", "1").Split(':')[1].Trim(), out paketOku))
            {
                // The literal "null" is turned into "1" before parsing, so a package number
                // written as null becomes 1 instead of failing to parse. The "null"
                // replacement applies only to the number; the text halves are taken from the
                // original string.
                paketNo = paketOku;
                // Only the first three colon-separated parts are looked at. Example: "A:3:B:C"
                // gives paketNo 3 and the text "A:B", and the C part is dropped.
                ackls = aciklama.Split(':')[0].Trim() + ':' + aciklama.Split(':')[2].Trim();
            }
            else
                ackls = aciklama;
            #endregion
            Dictionary<int, decimal> kdvLister = new Dictionary<int, decimal>();
            // Slots 0 to 9 start at zero, so the header call can read slots 0 to 5 without a
            // missing-key exception, even for an invoice that has no line at a given VAT order.
            for (int k = 0; k < 10; k++) kdvLister.Add(k, 0);
            int[] stokHarEvrak;
            // MikroSevkiyat decides between two modes. In one, lines are written with the waybill
            // type codes and the account posting after the loop is skipped. In the other, lines
            // use the invoice type codes and the account posting is made.
            if (Config.GetConfig.GetValue(CParams.MikroSevkiyat).ToLower()== "true")
            {
                stokHarEvrak = instance.SatisIrsaliyesi_StokHar_EvrakTipi;
            }
            else
            {
                stokHarEvrak = instance.SatisFaturasi_StokHar_EvrakTipi;
            }
            
            // Read in both modes, but only the account posting after the loop uses it.
            int[] cariHarEvrak = instance.SatisFaturasi_CariHar_EvrakTipi;
            // Withholding totals keyed by GetTevkifatText, with one entry for each combination of
            // VAT order and withholding type found on the lines.
            Dictionary<string, decimal> tevkifat = new Dictionary<string, decimal>();
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                line = Convert.ToInt32(dt.Rows[i]["LINE_NUMBER"]);
                stkHrkt_KOD =Convert.ToInt32(dt.Rows[i]["PROMO_ID"]);
                string line_stock_no = dt.Rows[i]["PRODUCT_CODE"].ToString();
                decimal amount = Convert.ToDecimal(dt.Rows[i]["AMOUNT"]);
                decimal line_price = Convert.ToDecimal(dt.Rows[i]["PRICE"]);
                indirim1 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_1"]);
                indirim2 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_2"]);
                indirim3 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_3"]);
                indirim4 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_4"]);
                indirim5 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_5"]);
                kdv = Convert.ToInt32(dt.Rows[i]["VAT_RATE"]);
                decimal line_discount = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_TOTAL"]);
                // Gross line amount before discounts. It is the base for the discount cascade and
                // the VAT slot below.
                toplam = amount * line_price;
                int currency = Convert.ToInt32(dt.Rows[i]["CURRENCY"]);
                decimal currency_rate = Convert.ToDecimal(dt.Rows[i]["CURRENCY_RATE"]);
                sevkFlag = Convert.ToBoolean(dt.Rows[i]["PRINTED"]);
                int tevkifatTurKod = Convert.ToInt32(dt.Rows[i]["TEVKIFAT_TURU"]);
                decimal tevkifatTutar = Convert.ToDecimal(dt.Rows[i]["TEVKIFAT_TUTARI"]);
                // Withholding is collected only for lines with a positive VAT rate. Two 18% lines
                // with type 1 add their TEVKIFAT_TUTARI values into one entry, whose key uses the
                // order that kdvSirasi returns for 18.
                if (kdv > 0)
                {
                    if (tevkifat.ContainsKey(GetTevkifatText(kdvSirasi(kdv), tevkifatTurKod)))
                    {
                        tevkifat[GetTevkifatText(kdvSirasi(kdv), tevkifatTurKod)] += tevkifatTutar;
                    }
                    else
                    {
                        tevkifat.Add(GetTevkifatText(kdvSirasi(kdv), tevkifatTurKod), tevkifatTutar);
                    }
                }
                // Discounts cascade: each rate applies to the remainder after the earlier ones.
                // Example: toplam 200 with rates 10 and 5 gives 20 and then 9, a net of 171. Rates
                // 3 to 5 at zero add nothing.
                indirim1Tutar = iskoto_tutar(toplam, indirim1);
                indirim2Tutar = iskoto_tutar((toplam - indirim1Tutar), indirim2);
                indirim3Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar), indirim3);
                indirim4Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar), indirim4);
                indirim5Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar), indirim5);

                // Sums of each discount stage across all lines, sent as the five discount totals
                // of the header call.
                topIndirim1 += indirim1Tutar;
                topIndirim2 += indirim2Tutar;
                topIndirim3 += indirim3Tutar;
                topIndirim4 += indirim4Tutar;
                topIndirim5 += indirim5Tutar;



                // Every line adds its amount after all five discounts times rate / 100 to its VAT
                // slot. Example: 10 units at 5.00 with 18% VAT and no discount add 9.00 to the
                // slot. Only slots 0 to 5 are passed on to
                // CariHarKaydet, so a VAT order above 5 is accumulated but never sent.
                if (kdvLister.ContainsKey(kdvSirasi(kdv))) kdvLister[kdvSirasi(kdv)] += ((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * kdv) / 100;
                else kdvLister.Add(kdvSirasi(kdv), ((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * kdv) / 100);

                // stokHarEvrak must hold at least four entries; the first four are passed as the
                // stock movement type codes for each line.
                instance.SharEkle(stokHarEvrak[0], stokHarEvrak[1], stokHarEvrak[2], stokHarEvrak[3],
                    belge_tarihi, evrak_seri, evrak_sira,
                    line, line_stock_no, cari_kod, amount, depoKod, depoKod, vade_gun, plasiyer, srmKod, "", toplam,
                    indirim1Tutar, indirim2Tutar, indirim3Tutar, indirim4Tutar, indirim5Tutar,
                    kdvSirasi(kdv), "0", "0", line_price, "", "0", "0", paketNo, tevkifatTurKod, currency,
                    currency_rate);
            }
            // Only this path posts the invoice header to the current account. It is skipped when
            // MikroSevkiyat is "true", matching the choice of stokHarEvrak above. GetValue must not
            // return null here, or ToLower throws.
            if (Config.GetConfig.GetValue(CParams.MikroSevkiyat).ToLower()!="true")
            {
                // ara_toplam and genel_toplam come straight from INVOICE_HEADER, while the
                // discount totals and VAT slots are recomputed from the lines, so this call mixes
                // the two sources. The third entry of cariHarEvrak is turned into a bool: 0 is
                // false and any other value is true.
                instance.CariHarKaydet(cariHarEvrak[0], cariHarEvrak[1], Convert.ToBoolean(cariHarEvrak[2]), cariHarEvrak[3],
                evrak_seri, evrak_sira,
                belge_tarihi, belgeNo, cari_kod,
                ara_toplam, genel_toplam,
                topIndirim1, topIndirim2, topIndirim3, topIndirim4, topIndirim5, 0,
                kdvLister[0], kdvLister[1], kdvLister[2], kdvLister[3], kdvLister[4], kdvLister[5],
                "0", "0", vade_gun, srmKod, depoKod, plasiyer, bankaKodu, ackls, sevkFlag, tevkifat);
            }
            // Returns true whenever no exception occurs, and the caller in EvrakAktar does not
            // read it.
            return true;
        }
        #endregion
        #region DepoSiparis
        /// <summary>
        /// Depo müdürü cihazından gönderilen siparişi muhasebe şirketine gönderir
        /// </summary>
        /// <param name="terminal_id">Sevkiyatın gönderildiği terminal numarası</param>
        /// <param name="evrak_tipi">Sevkiyat tipi</param>
        /// <param name="evrak_seri">Sevkiyat seri</param>
        /// <param name="evrak_sira">Sevkiyat sira no</param>
        /// <returns>İşlemin başarılı olup olmadığı bilgisi</returns>
        bool DepoSiparis(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira)
        {
            // Reads every line of the warehouse order by its four-part key.
            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT    * FROM         STOCK_MOVEMENT \r\n");
            sb.Append(" WHERE     (TERMINAL_ID = @terminal) AND (DOCUMENT_TYPE = @tip) AND (DOCUMENT_SERIAL = @seri) AND (DOCUMENT_NUMBER = @sira) \r\n");
            SqlParameter term = new SqlParameter("@terminal", SqlDbType.Int); term.Value = terminal_id;
            SqlParameter tip = new SqlParameter("@tip", SqlDbType.Int); tip.Value = evrak_tipi;
            SqlParameter seri = new SqlParameter("@seri", SqlDbType.VarChar); seri.Value = evrak_seri;
            SqlParameter sira = new SqlParameter("@sira", SqlDbType.Int); sira.Value = evrak_sira;
            DataTable dt = DataLayer.GetLayer.FillData(sb.ToString(), term, tip, seri, sira);
            string srm = TerminalBilgi(TerminalBilgiTip.SorumlulukMerkezi, terminal_id);
            string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminal_id);
            string bankaKodu = TerminalBilgi(TerminalBilgiTip.NakitKasaKodu, terminal_id);
            decimal indirim1Top = 0;
            decimal indirim2Top = 0;
            decimal indirim3Top = 0;
            decimal indirim4Top = 0;
            decimal indirim5Top = 0;
            Dictionary<int, decimal> kdvLister = new Dictionary<int, decimal>();
            for (int k = 0; k < 10; k++) kdvLister.Add(k, 0);
            decimal ara_toplam = 0;
            decimal genel_toplam = 0;
            string cari_kod = "";
            string depo_kod = "";
            string depo_kodKodu = "";
            DateTime t = DateTime.Now;
            decimal line_price_kdvsiz = 0;
            decimal line_price_kdv = 0;
            int[] stokHarEvrak = instance.IadeFaturasi_StokHar_EvrakTipi;
            int[] cariHarEvrak = instance.IadeFaturasi_CariHar_EvrakTipi;
            Dictionary<string, decimal> tevkifat = new Dictionary<string, decimal>();
            for (int i = 0; i < dt.Rows.Count; i++)
            {

                int line_no = Convert.ToInt32(dt.Rows[i]["LINE_NUMBER"]);
                int stkHrkt_kod = 0;//Iskonto_Turu=0 ise iskonto yok anlamına gelir
                string line_stock_no = dt.Rows[i]["PRODUCT_CODE"].ToString();
                decimal amount = Convert.ToDecimal(dt.Rows[i]["AMOUNT"]);
                // Here LOADING_STORE goes into depo_kodKodu and STORE_ID into depo_kod, the
                // reverse of how SevkEkle assigns these two columns.
                depo_kodKodu = dt.Rows[i]["LOADING_STORE"].ToString();
                decimal line_price = Convert.ToDecimal(dt.Rows[i]["PRICE"]);
                cari_kod = dt.Rows[i]["CUSTOMER_CODE"].ToString();
                depo_kod = dt.Rows[i]["STORE_ID"].ToString();
                t = Convert.ToDateTime(dt.Rows[i]["DOCUMENT_DATE"]);
                // The time of day is dropped, so the date sent is midnight of the document's day.
                t = new DateTime(t.Year, t.Month, t.Day, 0, 0, 0);
                decimal indirim1 = Convert.ToDecimal(dt.Rows[i]["ISKONTO1"]);
                decimal indirim2 = Convert.ToDecimal(dt.Rows[i]["ISKONTO2"]);
                decimal indirim3 = Convert.ToDecimal(dt.Rows[i]["ISKONTO3"]);
                decimal indirim4 = Convert.ToDecimal(dt.Rows[i]["ISKONTO4"]);
                decimal indirim5 = Convert.ToDecimal(dt.Rows[i]["ISKONTO5"]);
                int kdv = Convert.ToInt32(dt.Rows[i]["VAT_RATE"]);
                decimal line_discount = 0;
                int currency = 0;//tl
                decimal currency_rate = 1;
                decimal toplam = amount * line_price;
                ara_toplam += toplam;
                // As in the return handlers, ADRES_NO is read into paketNo.
                int paketNo = Convert.ToInt32(dt.Rows[i]["ADRES_NO"]);
                if (kdvLister.ContainsKey(kdvSirasi(kdv))) kdvLister[kdvSirasi(kdv)] += (toplam * kdv) / 100;
                else kdvLister.Add(kdvSirasi(kdv), (toplam * kdv) / 100);
                decimal indirim1Tutar = iskoto_tutar(toplam, indirim1);
                decimal indirim2Tutar = iskoto_tutar((toplam - indirim1Tutar), indirim2);
                decimal indirim3Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar), indirim3);
                decimal indirim4Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar), indirim4);
                decimal indirim5Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar), indirim5);

                indirim1Top += indirim1Tutar;
                indirim2Top += indirim2Tutar;
                indirim3Top += indirim3Tutar;
                indirim4Top += indirim4Tutar;
                indirim5Top += indirim5Tutar;
                // The (decimal) cast keeps the division in decimals. With kdv 18 the factor is
                // 1.18, so a net of 100 adds 118.
                line_price_kdv += (toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * ((((decimal)kdv) + 100) / 100);

                // Each row is written through a new syncMikroV12 object rather than through
                // instance, so the configured package does not choose the writer on this path. i,
                // the zero-based row index, is sent as the line number.
                syncMikroV12 vr = new syncMikroV12();
                vr.DepoSipari(t, i, evrak_seri, evrak_sira, line_stock_no,  cari_kod, amount, line_price, depo_kod,depo_kodKodu);

            }
            // Returns true after all rows, and also right away for a document with no rows.
            return true;
        }

        #endregion
        #region AlisFaturasiEkle
        /// <summary>
        /// IntegrasyonWay'den gelen alış faturasını muhasebe şirketine ekler.
        /// </summary>
        /// <param name="terminal_id">faturanın gönderildiği terminal numarası</param>
        /// <param name="evrak_tipi">Fatura tipi</param>
        /// <param name="evrak_seri">Fatura seri</param>
        /// <param name="evrak_sira">Fatura sıra no</param>
        /// <param name="belgeNo">Belge no</param>
        /// <param name="cari_kod">Fatura kesilen cari</param>
        /// <param name="belge_tarihi">Fatura tarihi</param>
        /// <param name="ara_toplam">Faturanın ara toplamı</param>
        /// <param name="kdv_toplam">Faturanın kdv toplamı</param>
        /// <param name="indirim_toplam">Faturanın indirim toplamı</param>
        /// <param name="genel_toplam">Faturanın genel toplamı</param>
        /// <param name="depoKod">Depo kodu</param>
        /// <param name="srmKod">Sorumluluk merkezi kodu</param>
        /// <param name="header_id">Faturanın id'si</param>
        /// <returns>İşlemin başarılı olup olmadığı bilgisi</returns>
        bool AlisFaturasiEkle(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira, string belgeNo,
            string cari_kod, DateTime belge_tarihi, decimal ara_toplam, decimal kdv_toplam, decimal indirim_toplam,
            decimal genel_toplam, string depoKod, string srmKod, int header_id, string aciklama)
        {
            // Uses the same line query as the sales invoice, including the header's PRINTED flag
            // and the withholding columns.
            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT     detail.LINE_NUMBER,detail.PROMO_ID, detail.PRODUCT_CODE, detail.AMOUNT, detail.PRICE, detail.DISCOUNT_RATE_1,  \r\n");
            sb.Append(" detail.DISCOUNT_RATE_2, detail.DISCOUNT_RATE_3, detail.DISCOUNT_RATE_4, detail.DISCOUNT_RATE_5,detail.VAT_RATE, detail.DISCOUNT_TOTAL, detail.LINE_TOTAL, detail.LINE_NET_TOTAL,detail.CURRENCY, detail.CURRENCY_RATE,header.PRINTED,detail.TEVKIFAT_TURU,detail.TEVKIFAT_TUTARI \r\n");
            sb.Append(" FROM         INVOICE_HEADER as header INNER JOIN INVOICE_DETAILS as detail ON header.ID = detail.HEADER_ID \r\n");
            sb.Append(" WHERE      (detail.HEADER_ID = @id) \r\n");
            SqlParameter ID = new SqlParameter("@id", SqlDbType.Int); ID.Value = header_id;
            DataTable dt = DataLayer.GetLayer.FillData(sb.ToString(), ID);

            int stkHrkt_KOD;
            decimal indirim1;
            decimal indirim2;
            decimal indirim3;
            decimal indirim4;
            decimal indirim5;
            int kdv;
            decimal indirim1Tutar;
            decimal indirim2Tutar;
            decimal indirim3Tutar;
            decimal indirim4Tutar;
            decimal indirim5Tutar;
            decimal topIndirim1 = 0;
            decimal topIndirim2 = 0;
            decimal topIndirim3 = 0;
            decimal topIndirim4 = 0;
            decimal topIndirim5 = 0;
            decimal toplam;
            int line;
            string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminal_id);
            string bankaKodu = TerminalBilgi(TerminalBilgiTip.NakitKasaKodu, terminal_id);
            // The due days come from the customer's account in the package, as for sales, and are
            // sent with every line and with the header.
            int vade_gun = instance.CariVade(cari_kod);
            bool sevkFlag = false;
            int paketNo = 1;
            string ackls;
            
            #region Açıklama kesme
            int paketOku;
            if (aciklama.Split(':').Length > 2 && int.TryParse(aciklama.Replace("null", "1").Split(':')[1].Trim(), out paketOku))
            {
                // As in the sales version, "null" is read as 1, and a middle part that is not
                // numeric leaves paketNo at 1 and the text as is.
                paketNo = paketOku;
                // As in the sales version, anything after the third colon-separated part is
                // dropped.
                ackls = aciklama.Split(':')[0].Trim() + ':' + aciklama.Split(':')[2].Trim();
            }
            else
                ackls = aciklama;
            #endregion
            Dictionary<int, decimal> kdvLister = new Dictionary<int, decimal>();
            for (int k = 0; k < 10; k++) kdvLister.Add(k, 0);
            int[] stokHarEvrak;
            
            // When MikroSevkiyat is "true", the waybill stock codes are chosen here and the
            // account posting further down is skipped.
            if (Config.GetConfig.GetValue(CParams.MikroSevkiyat).ToLower() == "true")
            {
                stokHarEvrak = instance.SatisIrsaliyesi_StokHar_EvrakTipi;
            }
            else
            {
                stokHarEvrak = instance.AlisFaturasi_StokHar_EvrakTipi;
            }
            int[] cariHarEvrak = instance.AlisFaturasi_CariHar_EvrakTipi;
            Dictionary<string, decimal> tevkifat = new Dictionary<string, decimal>();
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                line = Convert.ToInt32(dt.Rows[i]["LINE_NUMBER"]);
                stkHrkt_KOD = Convert.ToInt32(dt.Rows[i]["PROMO_ID"]);
                string line_stock_no = dt.Rows[i]["PRODUCT_CODE"].ToString();
                decimal amount = Convert.ToDecimal(dt.Rows[i]["AMOUNT"]);
                decimal line_price = Convert.ToDecimal(dt.Rows[i]["PRICE"]);
                indirim1 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_1"]);
                indirim2 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_2"]);
                indirim3 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_3"]);
                indirim4 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_4"]);
                indirim5 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_5"]);
                kdv = Convert.ToInt32(dt.Rows[i]["VAT_RATE"]);
                decimal line_discount = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_TOTAL"]);
                toplam = amount * line_price;
                int currency = Convert.ToInt32(dt.Rows[i]["CURRENCY"]);
                decimal currency_rate = Convert.ToDecimal(dt.Rows[i]["CURRENCY_RATE"]);
                sevkFlag = Convert.ToBoolean(dt.Rows[i]["PRINTED"]);
                int tevkifatTurKod = Convert.ToInt32(dt.Rows[i]["TEVKIFAT_TURU"]);
                decimal tevkifatTutar = Convert.ToDecimal(dt.Rows[i]["TEVKIFAT_TUTARI"]);
                // Withholding is summed per VAT order and type only for lines whose VAT is above
                // zero.
                if (kdv > 0)
                {
                    if (tevkifat.ContainsKey(GetTevkifatText(kdvSirasi(kdv), tevkifatTurKod)))
                    {
                        tevkifat[GetTevkifatText(kdvSirasi(kdv), tevkifatTurKod)] += tevkifatTutar;
                    }
                    else
                    {
                        tevkifat.Add(GetTevkifatText(kdvSirasi(kdv), tevkifatTurKod), tevkifatTutar);
                    }
                }
                // The same cascade as for sales: each rate applies to what remains after the
                // earlier discounts.
                indirim1Tutar = iskoto_tutar(toplam, indirim1);
                indirim2Tutar = iskoto_tutar((toplam - indirim1Tutar), indirim2);
                indirim3Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar), indirim3);
                indirim4Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar), indirim4);
                indirim5Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar), indirim5);
                // VAT is taken on the net after all five discounts, unlike the order handlers,
                // which use the gross amount.
                if (kdvLister.ContainsKey(kdvSirasi(kdv))) kdvLister[kdvSirasi(kdv)] += ((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * kdv) / 100;
                else kdvLister.Add(kdvSirasi(kdv), ((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * kdv) / 100);

                topIndirim1 += indirim1Tutar;
                topIndirim2 += indirim2Tutar;
                topIndirim3 += indirim3Tutar;
                topIndirim4 += indirim4Tutar;
                topIndirim5 += indirim5Tutar;

                // The first two type codes are fixed to 0 and 6 here instead of being read from
                // stokHarEvrak. Only entries 2 and 3 of the chosen array are used.
                instance.SharEkle(0, 6, stokHarEvrak[2], stokHarEvrak[3],
                    belge_tarihi, evrak_seri, evrak_sira,
                    line, line_stock_no, cari_kod, amount, depoKod, depoKod, vade_gun, plasiyer, srmKod, "", toplam,
                    indirim1Tutar, indirim2Tutar, indirim3Tutar, indirim4Tutar, indirim5Tutar,
                    kdvSirasi(kdv), "0", "0", line_price, "", "0", "0", paketNo, tevkifatTurKod, currency,
                    currency_rate);
            }

            // The header posting is skipped when MikroSevkiyat is "true", so in that mode only
            // stock lines are written for the purchase invoice.
            if (Config.GetConfig.GetValue(CParams.MikroSevkiyat).ToLower() !="true")
            {
                // As in the stock lines above, the first two codes are fixed to 0 and 6, and only
                // entries 2 and 3 of cariHarEvrak are used.
                instance.CariHarKaydet(0, 6, Convert.ToBoolean(cariHarEvrak[2]), cariHarEvrak[3],
                evrak_seri, evrak_sira,
                belge_tarihi, belgeNo, cari_kod,
                ara_toplam, genel_toplam,
                topIndirim1, topIndirim2, topIndirim3, topIndirim4, topIndirim5, 0,
                kdvLister[0], kdvLister[1], kdvLister[2], kdvLister[3], kdvLister[4], kdvLister[5],
                "0", "0", vade_gun, srmKod, depoKod, plasiyer, bankaKodu, ackls, sevkFlag, tevkifat);
            }
            return true;
        }
        
        #endregion

        #region SiparisEkle
        /// <summary>
        /// IntegrasyonWay'den gelen Alınan siparişi muhasebe şirketine ekler.
        /// </summary>
        /// <param name="terminal_id">Siparişin gönderildiği terminal numarası</param>
        /// <param name="evrak_tipi">Sipariş tipi (10)</param>
        /// <param name="evrak_seri">Sipariş seri</param>
        /// <param name="evrak_sira">Sipariş sıra no</param>
        /// <param name="cari_kod">Sipariş verilen cari</param>
        /// <param name="belge_tarihi">Sipariş tarihi</param>
        /// <param name="ara_toplam">Siparişin ara toplamı</param>
        /// <param name="kdv_toplam">Siparişin kdv toplamı</param>
        /// <param name="indirim_toplam">Siparişin indirim toplamı</param>
        /// <param name="genel_toplam">Siparişin genel toplamı</param>
        /// <param name="depoKod">Depo kodu</param>
        /// <param name="srmKod">Sorumluluk merkezi kodu</param>
        /// <param name="header_id">Siparişin id'si</param>
        /// <returns>İşlemin başarılı olup olmadığı bilgisi</returns>
        bool SiparisEkle(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira,
            string cari_kod, DateTime belge_tarihi, decimal ara_toplam, decimal kdv_toplam, decimal indirim_toplam,
            decimal genel_toplam, string depoKod, string srmKod, int header_id)
        {
            // Orders read the header's ADRES_NO instead of PRINTED and the withholding columns.
            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT     detail.LINE_NUMBER,detail.PROMO_ID, detail.PRODUCT_CODE, detail.AMOUNT, detail.PRICE, detail.DISCOUNT_RATE_1,  \r\n");
            sb.Append(" detail.DISCOUNT_RATE_2, detail.DISCOUNT_RATE_3, detail.DISCOUNT_RATE_4, detail.DISCOUNT_RATE_5,detail.VAT_RATE, detail.DISCOUNT_TOTAL, detail.LINE_TOTAL, detail.LINE_NET_TOTAL,detail.CURRENCY, detail.CURRENCY_RATE,header.ADRES_NO \r\n");
            sb.Append(" FROM         INVOICE_HEADER as header INNER JOIN INVOICE_DETAILS as detail ON header.ID = detail.HEADER_ID \r\n");
            sb.Append(" WHERE     (detail.HEADER_ID = @id) \r\n");
            SqlParameter ID = new SqlParameter("@id", SqlDbType.Int); ID.Value = header_id;
            DataTable dt = DataLayer.GetLayer.FillData(sb.ToString(), ID);


            int stkHrkt_KOD;
            decimal indirim1;
            decimal indirim2;
            decimal indirim3;
            decimal indirim4;
            decimal indirim5;
            int kdv;
            decimal indirim1Tutar;
            decimal indirim2Tutar;
            decimal indirim3Tutar;
            decimal indirim4Tutar;
            decimal indirim5Tutar;
            decimal topIndirim1 = 0;
            decimal topIndirim2 = 0;
            decimal topIndirim3 = 0;
            decimal topIndirim4 = 0;
            decimal topIndirim5 = 0;
            decimal toplam;
            int line;
            // Only the salesperson setting is read from the terminal for orders.
            string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminal_id);
            string bankaKodu = string.Empty;
            string seri = string.Empty;
            Dictionary<int, decimal> kdvLister = new Dictionary<int, decimal>();
            for (int k = 0; k < 10; k++) kdvLister.Add(k, 0);
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                line = Convert.ToInt32(dt.Rows[i]["LINE_NUMBER"]);
                stkHrkt_KOD = Convert.ToInt32(dt.Rows[i]["PROMO_ID"]);
                string line_stock_no = dt.Rows[i]["PRODUCT_CODE"].ToString();
                decimal amount = Convert.ToDecimal(dt.Rows[i]["AMOUNT"]);
                decimal line_price = Convert.ToDecimal(dt.Rows[i]["PRICE"]);
                indirim1 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_1"]);
                indirim2 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_2"]);
                indirim3 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_3"]);
                indirim4 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_4"]);
                indirim5 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_5"]);
                kdv = Convert.ToInt32(dt.Rows[i]["VAT_RATE"]);
                decimal line_discount = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_TOTAL"]);
                toplam = amount * line_price;
                int currency = Convert.ToInt32(dt.Rows[i]["CURRENCY"]);
                decimal currency_rate = Convert.ToDecimal(dt.Rows[i]["CURRENCY_RATE"]);
                // ADRES_NO comes from the header, so every line of the order carries the same
                // package number.
                int paketNo = Convert.ToInt32(dt.Rows[i]["ADRES_NO"]);
                // In this handler VAT is taken on the gross amount, before discounts.
                if (kdvLister.ContainsKey(kdvSirasi(kdv))) kdvLister[kdvSirasi(kdv)] += (toplam * kdv) / 100;
                else kdvLister.Add(kdvSirasi(kdv), (toplam * kdv) / 100);
                indirim1Tutar = iskoto_tutar(toplam, indirim1);
                indirim2Tutar = iskoto_tutar((toplam - indirim1Tutar), indirim2);
                indirim3Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar), indirim3);
                indirim4Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar), indirim4);
                indirim5Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar), indirim5);

                topIndirim1 += indirim1Tutar;
                topIndirim2 += indirim2Tutar;
                topIndirim3 += indirim3Tutar;
                topIndirim4 += indirim4Tutar;
                topIndirim5 += indirim5Tutar;

                bankaKodu = string.Empty;
                seri = string.Empty;

                // For received orders the account code goes out in the bankaKodu position and the
                // serial is unchanged. Unlike VerilenSiparisEkle, no currency suffix is added.
                bankaKodu = cari_kod;
                seri = evrak_seri;

                // The rates indirim1 to indirim5 are sent, not the computed amounts, and the
                // currency with its rate is passed twice. Each line is one package call, and no
                // separate header step is made.
                instance.AlinanSipEkle(belge_tarihi, seri, evrak_sira,
                    line, line_stock_no, bankaKodu, amount, depoKod, depoKod, plasiyer, srmKod, "0", toplam,
                    indirim1, indirim2, indirim3, indirim4, indirim5, kdvSirasi(kdv), line_price, "", "0", "0",
                    currency, currency_rate, currency, currency_rate, paketNo);
            }
            
            return true;
        }

        #endregion

        #region VerilenSiparisEkle
        /// <summary>
        /// IntegrasyonWay'den gelen Verilen siparişi muhasebe şirketine ekler.
        /// </summary>
        /// <param name="terminal_id">Siparişin gönderildiği terminal numarası</param>
        /// <param name="evrak_tipi">Sipariş tipi (11)</param>
        /// <param name="evrak_seri">Sipariş seri</param>
        /// <param name="evrak_sira">Sipariş sıra no</param>
        /// <param name="cari_kod">Sipariş verilen cari</param>
        /// <param name="belge_tarihi">Sipariş tarihi</param>
        /// <param name="ara_toplam">Siparişin ara toplamı</param>
        /// <param name="kdv_toplam">Siparişin kdv toplamı</param>
        /// <param name="indirim_toplam">Siparişin indirim toplamı</param>
        /// <param name="genel_toplam">Siparişin genel toplamı</param>
        /// <param name="depoKod">Depo kodu</param>
        /// <param name="srmKod">Sorumluluk merkezi kodu</param>
        /// <param name="header_id">Siparişin id'si</param>
        /// <returns>İşlemin başarılı olup olmadığı bilgisi</returns>
        bool VerilenSiparisEkle(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira,
            string cari_kod, DateTime belge_tarihi, decimal ara_toplam, decimal kdv_toplam, decimal indirim_toplam,
            decimal genel_toplam, string depoKod, string srmKod, int header_id)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT     detail.LINE_NUMBER,detail.PROMO_ID, detail.PRODUCT_CODE, detail.AMOUNT, detail.PRICE, detail.DISCOUNT_RATE_1,  \r\n");
            sb.Append(" detail.DISCOUNT_RATE_2, detail.DISCOUNT_RATE_3, detail.DISCOUNT_RATE_4, detail.DISCOUNT_RATE_5,detail.VAT_RATE, detail.DISCOUNT_TOTAL, detail.LINE_TOTAL, detail.LINE_NET_TOTAL,detail.CURRENCY, detail.CURRENCY_RATE,header.ADRES_NO \r\n");
            sb.Append(" FROM         INVOICE_HEADER as header INNER JOIN INVOICE_DETAILS as detail ON header.ID = detail.HEADER_ID \r\n");
            sb.Append(" WHERE     (detail.HEADER_ID = @id) \r\n");
            SqlParameter ID = new SqlParameter("@id", SqlDbType.Int); ID.Value = header_id;
            DataTable dt = DataLayer.GetLayer.FillData(sb.ToString(), ID);


            int stkHrkt_KOD;
            decimal indirim1;
            decimal indirim2;
            decimal indirim3;
            decimal indirim4;
            decimal indirim5;
            int kdv;
            decimal indirim1Tutar;
            decimal indirim2Tutar;
            decimal indirim3Tutar;
            decimal indirim4Tutar;
            decimal indirim5Tutar;
            decimal topIndirim1 = 0;
            decimal topIndirim2 = 0;
            decimal topIndirim3 = 0;
            decimal topIndirim4 = 0;
            decimal topIndirim5 = 0;
            decimal toplam;
            int line;
            string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminal_id);
            string bankaKodu = string.Empty;
            string seri = string.Empty;
            Dictionary<int, decimal> kdvLister = new Dictionary<int, decimal>();
            for (int k = 0; k < 10; k++) kdvLister.Add(k, 0);
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                line = Convert.ToInt32(dt.Rows[i]["LINE_NUMBER"]);
                stkHrkt_KOD = Convert.ToInt32(dt.Rows[i]["PROMO_ID"]);
                string line_stock_no = dt.Rows[i]["PRODUCT_CODE"].ToString();
                decimal amount = Convert.ToDecimal(dt.Rows[i]["AMOUNT"]);
                decimal line_price = Convert.ToDecimal(dt.Rows[i]["PRICE"]);
                indirim1 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_1"]);
                indirim2 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_2"]);
                indirim3 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_3"]);
                indirim4 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_4"]);
                indirim5 = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_RATE_5"]);
                kdv = Convert.ToInt32(dt.Rows[i]["VAT_RATE"]);
                decimal line_discount = Convert.ToDecimal(dt.Rows[i]["DISCOUNT_TOTAL"]);
                toplam = amount * line_price;
                int currency = Convert.ToInt32(dt.Rows[i]["CURRENCY"]);
                decimal currency_rate = Convert.ToDecimal(dt.Rows[i]["CURRENCY_RATE"]);
                int paketNo = Convert.ToInt32(dt.Rows[i]["ADRES_NO"]);
                if (kdvLister.ContainsKey(kdvSirasi(kdv))) kdvLister[kdvSirasi(kdv)] += (toplam * kdv) / 100;
                else kdvLister.Add(kdvSirasi(kdv), (toplam * kdv) / 100);
                indirim1Tutar = iskoto_tutar(toplam, indirim1);
                indirim2Tutar = iskoto_tutar((toplam - indirim1Tutar), indirim2);
                indirim3Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar), indirim3);
                indirim4Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar), indirim4);
                indirim5Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar), indirim5);

                topIndirim1 += indirim1Tutar;
                topIndirim2 += indirim2Tutar;
                topIndirim3 += indirim3Tutar;
                topIndirim4 += indirim4Tutar;
                topIndirim5 += indirim5Tutar;

                // Reset on each line, so a currency code with no case cannot carry over the
                // previous line's values.
                bankaKodu = string.Empty;
                seri = string.Empty;

                // The currency picks the account and serial variant. 1 adds ".USD" to the account
                // and "U" to the serial, 2 adds ".EUR" and "E", and 0 uses both unchanged.
                // Example: account "120.01", serial "A" and currency 2 give "120.01.EUR" and "AE".
                // Any other code leaves both as empty strings from the reset above.
                switch (currency)
                {
                    case 1:
                        bankaKodu = cari_kod + ".USD";
                        seri = evrak_seri + "U";
                        break;
                    case 2:
                        bankaKodu = cari_kod + ".EUR";
                        seri = evrak_seri + "E";
                        break;
                    case 0:
                        bankaKodu = cari_kod;
                        seri = evrak_seri;
                        break;
                }

                // Sent rates rather than amounts, like the received-order call, but without the
                // currency pair. One package call is made per line.
                instance.NormalSipEkle(belge_tarihi, seri, evrak_sira,
                    line, line_stock_no, bankaKodu, amount, depoKod, depoKod, plasiyer, srmKod, "0", toplam,
                    indirim1, indirim2, indirim3, indirim4, indirim5, kdvSirasi(kdv), line_price, "", "0", "0",
                    paketNo);

            }
            
            return true;
        }
        #endregion

        #region SevkEkle
        /// <summary>
        /// IntegrasyonWay'den gelen sipariş bazlı sevkiyatı muhasebe şirketine ekler.
        /// </summary>
        /// <param name="terminal_id">Sevkiyatın gönderildiği terminal numarası</param>
        /// <param name="evrak_tipi">Sevkiyat tipi</param>
        /// <param name="evrak_seri">Sevkiyat seri</param>
        /// <param name="evrak_sira">Sevkiyat sira no</param>
        /// <returns>İşlemin başarılı olup olmadığı bilgisi</returns>
        bool SevkEkle(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira)
        {
            // Reads every line of the transfer document. cari_kod, depo_kod, depo_kodKodu and t
            // are overwritten on each row.
            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT    * FROM         STOCK_MOVEMENT \r\n");
            sb.Append(" WHERE     (TERMINAL_ID = @terminal) AND (DOCUMENT_TYPE = @tip) AND (DOCUMENT_SERIAL = @seri) AND (DOCUMENT_NUMBER = @sira) \r\n");
            SqlParameter term = new SqlParameter("@terminal", SqlDbType.Int); term.Value = terminal_id;
            SqlParameter tip = new SqlParameter("@tip", SqlDbType.Int); tip.Value = evrak_tipi;
            SqlParameter seri = new SqlParameter("@seri", SqlDbType.VarChar); seri.Value = evrak_seri;
            SqlParameter sira = new SqlParameter("@sira", SqlDbType.Int); sira.Value = evrak_sira;
            DataTable dt = DataLayer.GetLayer.FillData(sb.ToString(), term, tip, seri, sira);
            string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminal_id);
            decimal indirim1Top = 0;
            decimal indirim2Top = 0;
            decimal indirim3Top = 0;
            decimal indirim4Top = 0;
            decimal indirim5Top = 0;
            Dictionary<int, decimal> kdvLister = new Dictionary<int, decimal>();
            for (int k = 0; k < 10; k++) kdvLister.Add(k, 0);
            decimal ara_toplam = 0;
            decimal genel_toplam = 0;
            string cari_kod="";
            string depo_kod="";
            string depo_kodKodu="";
            DateTime t=DateTime.Now;
            decimal line_price_kdvsiz = 0;
            decimal line_price_kdv = 0;
            bool bitti = false;
            // sevkEvrak must have at least four entries, and all four go with every line.
            int[] sevkEvrak = instance.DepoSevkEvrakTipi;
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                int line_no = Convert.ToInt32(dt.Rows[i]["LINE_NUMBER"]);
                int stkHrkt_kod = 0;//Iskonto_Turu=0 ise iskonto yok anlamına gelir
                string line_stock_no = dt.Rows[i]["PRODUCT_CODE"].ToString();
                decimal amount = Convert.ToDecimal(dt.Rows[i]["AMOUNT"]);
                decimal line_price = Convert.ToDecimal(dt.Rows[i]["PRICE"]);
                cari_kod = dt.Rows[i]["CUSTOMER_CODE"].ToString();
                // LOADING_STORE is sent as the first store argument and STORE_ID as the second.
                depo_kod = dt.Rows[i]["LOADING_STORE"].ToString();
                depo_kodKodu = dt.Rows[i]["STORE_ID"].ToString();
                t = Convert.ToDateTime(dt.Rows[i]["DOCUMENT_DATE"]);
                // Transfers carry no discounts, so the cascade below always gives zero amounts.
                decimal indirim1 =0;
                decimal indirim2 =0;
                decimal indirim3 =0;
                decimal indirim4 =0;
                decimal indirim5 =0;
                int kdv = Convert.ToInt32(dt.Rows[i]["VAT_RATE"]);
                decimal line_discount = 0;
                // The currency is fixed at 0 with rate 1 for every line.
                int currency = 0;//tl
                decimal currency_rate = 1;
                decimal toplam = amount * line_price;
                ara_toplam += toplam;
                genel_toplam += toplam * (((kdv) + 100) / 100);
                if (kdvLister.ContainsKey(kdvSirasi(kdv))) kdvLister[kdvSirasi(kdv)] += (toplam * kdv) / 100;
                else kdvLister.Add(kdvSirasi(kdv), (toplam * kdv) / 100);
                decimal indirim1Tutar = iskoto_tutar(toplam, indirim1);
                decimal indirim2Tutar = iskoto_tutar((toplam - indirim1Tutar), indirim2);
                decimal indirim3Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar), indirim3);
                decimal indirim4Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar), indirim4);
                decimal indirim5Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar), indirim5);

                indirim1Top += indirim1Tutar;
                indirim2Top += indirim2Tutar;
                indirim3Top += indirim3Tutar;
                indirim4Top += indirim4Tutar;
                indirim5Top += indirim5Tutar;
                // bitti is true only on the last row, which tells the package that the document is
                // complete. Example: with three rows the calls pass false, false, true. A document
                // with no rows makes no call at all.
                if (dt.Rows.Count - 1 == i) bitti = true;
                // Sends zero due days and an empty responsibility and description. The date t
                // keeps its time part, unlike in the return handlers.
                instance.DepoSevkEkle(sevkEvrak[0], sevkEvrak[1], sevkEvrak[2], sevkEvrak[3],
                    t, evrak_seri, evrak_sira, line_no, line_stock_no, cari_kod, amount,
                    depo_kod, depo_kodKodu, 0, plasiyer, "", "",
                    toplam, indirim1Tutar,
                    indirim2Tutar, indirim3Tutar, indirim4Tutar, indirim5Tutar, kdvSirasi(kdv), "0", "0", line_price, "", "0", "0", bitti
                    );
            }
            return true;
        }
        #endregion
        #region IadeEkle
        /// <summary>
        /// IntegrasyonWay'den gelen iade faturasını muhasebe şirketine ekler.
        /// </summary>
        /// <param name="terminal_id">İade faturasının gönderildiği terminal numarası</param>
        /// <param name="evrak_tipi">iade faturası tipi</param>
        /// <param name="evrak_seri">iade faturası seri</param>
        /// <param name="evrak_sira">iade faturası sıra no</param>
        /// <param name="belgeNo">Belge no</param>
        /// <returns>İşlemin başarılı olup olmadığı bilgisi</returns>
        bool IadeEkle(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira, string belgeNo)
        {
            // Reads the return lines. Customer, store and date come from the rows, and the header
            // call after the loop uses the values from the last row.
            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT    * FROM         STOCK_MOVEMENT \r\n");
            sb.Append(" WHERE     (TERMINAL_ID = @terminal) AND (DOCUMENT_TYPE = @tip) AND (DOCUMENT_SERIAL = @seri) AND (DOCUMENT_NUMBER = @sira) \r\n");
            SqlParameter term = new SqlParameter("@terminal", SqlDbType.Int); term.Value = terminal_id;
            SqlParameter tip = new SqlParameter("@tip", SqlDbType.Int); tip.Value = evrak_tipi;
            SqlParameter seri = new SqlParameter("@seri", SqlDbType.VarChar); seri.Value = evrak_seri;
            SqlParameter sira = new SqlParameter("@sira", SqlDbType.Int); sira.Value = evrak_sira;
            DataTable dt = DataLayer.GetLayer.FillData(sb.ToString(), term, tip, seri, sira);
            string srm = TerminalBilgi(TerminalBilgiTip.SorumlulukMerkezi, terminal_id);
            string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminal_id);
            string bankaKodu = TerminalBilgi(TerminalBilgiTip.NakitKasaKodu, terminal_id);
            decimal indirim1Top = 0;
            decimal indirim2Top = 0;
            decimal indirim3Top = 0;
            decimal indirim4Top = 0;
            decimal indirim5Top = 0;
            Dictionary<int, decimal> kdvLister = new Dictionary<int, decimal>();
            for (int k = 0; k < 10; k++) kdvLister.Add(k, 0);
            decimal ara_toplam = 0;
            decimal genel_toplam = 0;
            string cari_kod = "";
            string depo_kod = "";
            DateTime t = DateTime.Now;
            decimal line_price_kdvsiz = 0;
            decimal line_price_kdv = 0;
            // Both type-code arrays need at least four entries.
            int[] stokHarEvrak = instance.IadeFaturasi_StokHar_EvrakTipi;
            int[] cariHarEvrak = instance.IadeFaturasi_CariHar_EvrakTipi;
            Dictionary<string, decimal> tevkifat = new Dictionary<string, decimal>();
            for (int i = 0; i < dt.Rows.Count; i++)
            {

                int line_no = Convert.ToInt32(dt.Rows[i]["LINE_NUMBER"]);
                int stkHrkt_kod = 0;//Iskonto_Turu=0 ise iskonto yok anlamına gelir
                string line_stock_no = dt.Rows[i]["PRODUCT_CODE"].ToString();
                decimal amount = Convert.ToDecimal(dt.Rows[i]["AMOUNT"]);
                decimal line_price = Convert.ToDecimal(dt.Rows[i]["PRICE"]);
                cari_kod = dt.Rows[i]["CUSTOMER_CODE"].ToString();
                depo_kod = dt.Rows[i]["STORE_ID"].ToString();
                t = Convert.ToDateTime(dt.Rows[i]["DOCUMENT_DATE"]);
                // The time of day is dropped, so lines and header use midnight of the document
                // date.
                t = new DateTime(t.Year, t.Month, t.Day, 0, 0, 0);
                decimal indirim1 = Convert.ToDecimal(dt.Rows[i]["ISKONTO1"]);
                decimal indirim2 = Convert.ToDecimal(dt.Rows[i]["ISKONTO2"]);
                decimal indirim3 = Convert.ToDecimal(dt.Rows[i]["ISKONTO3"]);
                decimal indirim4 = Convert.ToDecimal(dt.Rows[i]["ISKONTO4"]);
                decimal indirim5 = Convert.ToDecimal(dt.Rows[i]["ISKONTO5"]);
                int kdv = Convert.ToInt32(dt.Rows[i]["VAT_RATE"]);
                decimal line_discount = 0;
                int currency = 0;//tl
                decimal currency_rate = 1;
                decimal toplam = amount * line_price;
                ara_toplam += toplam;
                // ADRES_NO gives each line's package number.
                int paketNo = Convert.ToInt32(dt.Rows[i]["ADRES_NO"]);
                decimal indirim1Tutar = iskoto_tutar(toplam, indirim1);
                decimal indirim2Tutar = iskoto_tutar((toplam - indirim1Tutar), indirim2);
                decimal indirim3Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar), indirim3);
                decimal indirim4Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar), indirim4);
                decimal indirim5Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar), indirim5);
                // VAT is taken on the net after discounts, as in the invoice handlers.
                if (kdvLister.ContainsKey(kdvSirasi(kdv))) kdvLister[kdvSirasi(kdv)] += ((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * kdv) / 100;
                else kdvLister.Add(kdvSirasi(kdv), ((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * kdv) / 100);

                indirim1Top += indirim1Tutar;
                indirim2Top += indirim2Tutar;
                indirim3Top += indirim3Tutar;
                indirim4Top += indirim4Tutar;
                indirim5Top += indirim5Tutar;
                // Adds up the gross including VAT, which becomes the general total of the header
                // call. Example: a net of 100 at 18% adds 118, because the decimal cast makes the
                // factor 1.18.
                line_price_kdv += (toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * ((((decimal)kdv) + 100) / 100);

                // Returns send zero for the due days, withholding type, currency and currency
                // rate.
                instance.SharEkle(stokHarEvrak[0], stokHarEvrak[1], stokHarEvrak[2], stokHarEvrak[3],
                            t, evrak_seri, evrak_sira,
                            line_no, line_stock_no, cari_kod, amount, depo_kod, depo_kod, 0, plasiyer, "", "", toplam,
                            indirim1Tutar, indirim2Tutar, indirim3Tutar, indirim4Tutar, indirim5Tutar,
                            kdvSirasi(kdv), "0", "0", line_price, "", "0", "0", paketNo, 0, 0, 0);
            }
            // Posted once after all lines, even when the document has no rows. In that case
            // cari_kod and depo_kod are empty and t is the current time. The withholding
            // dictionary is always empty here, and the due days are 0.
            instance.CariHarKaydet(cariHarEvrak[0], cariHarEvrak[1], Convert.ToBoolean(cariHarEvrak[2]), cariHarEvrak[3],
            evrak_seri, evrak_sira,
            t, belgeNo, cari_kod, ara_toplam, line_price_kdv,
            indirim1Top, indirim2Top, indirim3Top, indirim4Top, indirim5Top, 0,
            kdvLister[0], kdvLister[1], kdvLister[2], kdvLister[3], kdvLister[4], kdvLister[5],
            "0", "0", 0, srm, depo_kod, plasiyer, bankaKodu, "", false, tevkifat);

            return true;
        }
        #endregion

        #region AlisIadeEkle
        /// <summary>
        /// Purchase return: the same steps as IadeEkle, but with the purchase-return type codes,
        /// and the line number is the zero-based row index instead of LINE_NUMBER.
        /// </summary>
        bool AlisIadeEkle(int terminal_id, int evrak_tipi, string evrak_seri, int evrak_sira, string belgeNo)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(" SELECT    * FROM         STOCK_MOVEMENT \r\n");
            sb.Append(" WHERE     (TERMINAL_ID = @terminal) AND (DOCUMENT_TYPE = @tip) AND (DOCUMENT_SERIAL = @seri) AND (DOCUMENT_NUMBER = @sira) \r\n");
            SqlParameter term = new SqlParameter("@terminal", SqlDbType.Int); term.Value = terminal_id;
            SqlParameter tip = new SqlParameter("@tip", SqlDbType.Int); tip.Value = evrak_tipi;
            SqlParameter seri = new SqlParameter("@seri", SqlDbType.VarChar); seri.Value = evrak_seri;
            SqlParameter sira = new SqlParameter("@sira", SqlDbType.Int); sira.Value = evrak_sira;
            DataTable dt = DataLayer.GetLayer.FillData(sb.ToString(), term, tip, seri, sira);
            string srm = TerminalBilgi(TerminalBilgiTip.SorumlulukMerkezi, terminal_id);
            string plasiyer = TerminalBilgi(TerminalBilgiTip.PlasiyerNo, terminal_id);
            string bankaKodu = TerminalBilgi(TerminalBilgiTip.NakitKasaKodu, terminal_id);
            decimal indirim1Top = 0;
            decimal indirim2Top = 0;
            decimal indirim3Top = 0;
            decimal indirim4Top = 0;
            decimal indirim5Top = 0;
            Dictionary<int, decimal> kdvLister = new Dictionary<int, decimal>();
            for (int k = 0; k < 10; k++) kdvLister.Add(k, 0);
            decimal ara_toplam = 0;
            decimal genel_toplam = 0;
            string cari_kod = "";
            string depo_kod = "";
            DateTime t = DateTime.Now;
            decimal line_price_kdvsiz = 0;
            decimal line_price_kdv = 0;
            // Purchase-return codes from the package, with at least four entries in each array.
            int[] stokHarEvrak = instance.AlisIadeFaturasi_StokHar_EvrakTipi;
            int[] cariHarEvrak = instance.AlisIadeFaturasi_CariHar_EvrakTipi;
            Dictionary<string, decimal> tevkifat = new Dictionary<string, decimal>();
            for (int i = 0; i < dt.Rows.Count; i++)
            {

                int line_no = i;
                int stkHrkt_kod = 0;//Iskonto_Turu=0 ise iskonto yok anlamına gelir
                string line_stock_no = dt.Rows[i]["PRODUCT_CODE"].ToString();
                decimal amount = Convert.ToDecimal(dt.Rows[i]["AMOUNT"]);
                decimal line_price = Convert.ToDecimal(dt.Rows[i]["PRICE"]);
                cari_kod = dt.Rows[i]["CUSTOMER_CODE"].ToString();
                depo_kod = dt.Rows[i]["STORE_ID"].ToString();
                t = Convert.ToDateTime(dt.Rows[i]["DOCUMENT_DATE"]);
                // Midnight of the document date, as in IadeEkle.
                t = new DateTime(t.Year, t.Month, t.Day, 0, 0, 0);
                decimal indirim1 = Convert.ToDecimal(dt.Rows[i]["ISKONTO1"]);
                decimal indirim2 = Convert.ToDecimal(dt.Rows[i]["ISKONTO2"]);
                decimal indirim3 = Convert.ToDecimal(dt.Rows[i]["ISKONTO3"]);
                decimal indirim4 = Convert.ToDecimal(dt.Rows[i]["ISKONTO4"]);
                decimal indirim5 = Convert.ToDecimal(dt.Rows[i]["ISKONTO5"]);
                int kdv = Convert.ToInt32(dt.Rows[i]["VAT_RATE"]);
                decimal line_discount = 0;
                int currency = 0;//tl
                decimal currency_rate = 1;
                decimal toplam = amount * line_price;
                ara_toplam += toplam;
                int paketNo = Convert.ToInt32(dt.Rows[i]["ADRES_NO"]);
                decimal indirim1Tutar = iskoto_tutar(toplam, indirim1);
                decimal indirim2Tutar = iskoto_tutar((toplam - indirim1Tutar), indirim2);
                decimal indirim3Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar), indirim3);
                decimal indirim4Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar), indirim4);
                decimal indirim5Tutar = iskoto_tutar((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar), indirim5);
                // VAT is taken on the net after the five cascaded discounts.
                if (kdvLister.ContainsKey(kdvSirasi(kdv))) kdvLister[kdvSirasi(kdv)] += ((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * kdv) / 100;
                else kdvLister.Add(kdvSirasi(kdv), ((toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * kdv) / 100);

                indirim1Top += indirim1Tutar;
                indirim2Top += indirim2Tutar;
                indirim3Top += indirim3Tutar;
                indirim4Top += indirim4Tutar;
                indirim5Top += indirim5Tutar;
                // Gross including VAT per line, summed into the header's general total. The
                // decimal cast keeps the factor at, for example, 1.18 for 18%.
                line_price_kdv += (toplam - indirim1Tutar - indirim2Tutar - indirim3Tutar - indirim4Tutar - indirim5Tutar) * ((((decimal)kdv) + 100) / 100);

                instance.SharEkle(stokHarEvrak[0], stokHarEvrak[1], stokHarEvrak[2], stokHarEvrak[3],
                            t, evrak_seri, evrak_sira,
                            line_no, line_stock_no, cari_kod, amount, depo_kod, depo_kod, 0, plasiyer, "", "", toplam,
                            indirim1Tutar, indirim2Tutar, indirim3Tutar, indirim4Tutar, indirim5Tutar,
                            kdvSirasi(kdv), "0", "0", line_price, "", "0", "0", paketNo, 0, 0, 0);
            }
            // Posted once, even for a document with no rows, and uses the customer, store and date
            // from the last row.
            instance.CariHarKaydet(cariHarEvrak[0], cariHarEvrak[1], Convert.ToBoolean(cariHarEvrak[2]), cariHarEvrak[3],
            evrak_seri, evrak_sira,
            t, belgeNo, cari_kod, ara_toplam, line_price_kdv,
            indirim1Top, indirim2Top, indirim3Top, indirim4Top, indirim5Top, 0,
            kdvLister[0], kdvLister[1], kdvLister[2], kdvLister[3], kdvLister[4], kdvLister[5],
            "0", "0", 0, srm, depo_kod, plasiyer, bankaKodu, "", false, tevkifat);

            return true;
        }
        #endregion
        #region IDisposable Members

        public void Dispose()
        {
            // Only suppresses finalization. Nothing is closed here, and instance is not disposed.
            GC.SuppressFinalize(this);
        }

        #endregion
       
        #endregion
    }

   
}
