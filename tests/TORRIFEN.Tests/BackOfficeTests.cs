/*
 * Runs end-to-end tests of the back office against a SyncServer that each test instance starts in
 * its own temp folder, on two free loopback ports. The constructor points the web service client
 * and the connection setting at that server, and Dispose restores the settings and deletes the
 * folder. Upload posts a fixed set of documents through the SOAP methods, and Aktar moves them
 * into the accounting tables. Each test then checks the outcome by reading server.db directly
 * through Rows, or by driving forms through timers and reflection. xUnit builds a new instance for
 * each test, so no two tests share a port, folder or database.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using Mono.Data.Sqlite;
using Speedy;
using TORRIFEN.Functions;
using Xunit;
using Synchronizer = Speedy.Synchronizer;

namespace TORRIFEN.Tests
{
    /// <summary>
    /// The back office's jobs aktar, patron and evrak through its own classes (DataLayer over
    /// SqlClient) against the SyncService stand-in started here with its TDS port on a fresh
    /// server.db, after the handheld's upload through the service's SOAP methods; then the rules
    /// they rest on.
    /// </summary>
    public class BackOfficeTests : IDisposable
    {
        /// <summary>
        /// These are the two settings the tests overwrite. Field initializers run before the
        /// constructor body, so oldSettings holds their values from before the change, and Dispose
        /// writes them back in the same order.
        /// </summary>
        static readonly Enum[] Settings = { Speedy.CParams.ConnectionMikro, Speedy.CParams.EntegrasyonPaketi };
        readonly string folder = Path.Combine(Path.GetTempPath(), "BackOfficeTests-" + Guid.NewGuid().ToString("N"));
        readonly int port = FreePort();
        readonly SyncService.SyncServer server;
        readonly TORRIFEN.Functions.TorrifenService.WebService service;
        readonly string[] oldSettings = Array.ConvertAll(Settings, s => Config.GetConfig.GetValue(s));

        public BackOfficeTests()
        {
            // The TDS port is separate from the HTTP port; the connection string below reaches it
            // through SqlClient's "host,port" form of Data Source.
            int tds = FreePort();
            server = new SyncService.SyncServer(port, folder, tds);
            service = new TORRIFEN.Functions.TorrifenService.WebService { Url = "http://localhost:" + port + "/WebService.asmx" };
            Config.GetConfig.Add(Speedy.CParams.ConnectionMikro, "Data Source=127.0.0.1," + tds + ";User ID=sa;Password=sa");
            Config.GetConfig.Add(Speedy.CParams.EntegrasyonPaketi, "Mikro V15");
        }

        public void Dispose()
        {
            for (int i = 0; i < Settings.Length; i++) Config.GetConfig.Add(Settings[i], oldSettings[i]);
            // Pooled SqlClient connections to the TDS port are cleared before the server is
            // disposed and its folder deleted.
            SqlConnection.ClearAllPools();
            server.Dispose();
            Directory.Delete(folder, true);
        }

        static int FreePort()
        {
            // Port 0 lets the OS pick a free loopback port. The listener stops at once, so the
            // port is only free by chance when the server binds it later.
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int p = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return p;
        }

        static string Row(params object[] fields)
        {
            // The invariant culture keeps decimals such as 49.5 from becoming "49,5" under a
            // Turkish culture. Tabs match the tab-separated rows that DownloadData returns.
            return string.Join("\t", fields.Select(f => Convert.ToString(f, CultureInfo.InvariantCulture)));
        }

        /// <summary>
        /// What Veri Gönderme sends: an invoice of two lines (the second 10 % off, VAT 10: 160 - 5 +
        /// 15.5) whose note holds one colon, a collection of 100 cash and a 50.5 cheque, a return of two S002 and a load of the
        /// van (depot 2) from depot 1.
        /// </summary>
        void Upload()
        {
            // Every document is dated now, which is why the Patron test counts them as today's and
            // the Evrak list shows DateTime.Today.
            string now = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            // Invoice A 7 for C001. Its lines are 10 × 11 = 110 with 11 VAT, and 2 × 25 = 50 with
            // 5 off and 4.5 VAT. The header therefore holds 160 gross, 5 discount, 15.5 VAT and
            // 170.5 total, the figures later expected in the cari row.
            service.SaveInvoiceHeader(new[] { Row(1, 0, "S001", 10, 11, 0, 0, 0, 0, 0, 10, 0, 110, 121, 0, 1, 0, 0),
                Row(2, 0, "S002", 2, 25, 10, 0, 0, 0, 0, 10, 5, 50, 49.5, 0, 1, 0, 0) },
                new[] { Row(1, 21, "A", 7, "C001", now, 160, 15.5, 5, 170.5, "2", "SRM1", "Teslim: kapıda", "", 1, 1) });
            // Collection T 8 is made of 100 cash and a 50.5 cheque, which sum to the 150.5 header
            // total. Each becomes its own cari row, and only the cheque gets a reference number.
            service.SaveInvoiceHeader(new[] { Row(0, "", 0, "", "", now, "", "", "", 100), Row(2, "", 0, "Ziraat", "Kadıköy", now, "Yıldız", "CK-1", "", 50.5) },
                new[] { Row(1, 30, "T", 8, "C001", now, 0, 0, 0, 150.5, "2", "SRM1", "", "", 0, 1) });
            // Return I 9 is two S002 at 25.75. Stock expects 2 × 25.75 = 51.5, and cari expects
            // 51.5 plus 10 % VAT (5.15) = 56.65.
            service.SaveStockMovement(new[] { Row(1, 0, "I", 9, 1, "S002", 2, 25.75, "C001", "2", "", now, 0, 0, 0, 0, 0, 10, 1) });
            // Load Y 3 goes from depot "1" to "2", so the expected stock rows have entry depot 2
            // and exit depot 1. Amounts are 24 × 10 = 240 and 12 × 25 = 300, and the cari code is
            // empty.
            service.SaveStockMovement(new[] { Row(1, 40, "Y", 3, 1, "S001", 24, 10, "", "1", "2", now, 0, 0, 0, 0, 0, 10, 0),
                Row(1, 40, "Y", 3, 2, "S002", 12, 25, "", "1", "2", now, 0, 0, 0, 0, 0, 10, 0) });
        }

        /// <summary>
        /// Runs sql on server.db beside the service; each row comes back as its fields joined by spaces
        /// (REAL columns as the doubles they hold).
        /// </summary>
        string[] Rows(string sql)
        {
            // A new connection per call sees whatever the service has committed. Rows also serves
            // for INSERT, UPDATE and CREATE TRIGGER, which return an empty array.
            List<string> rows = new List<string>();
            using (SqliteConnection cnn = new SqliteConnection("Data Source=" + Path.Combine(folder, "server.db")))
            {
                cnn.Open();
                using (SqliteDataReader rd = new SqliteCommand(sql, cnn).ExecuteReader())
                    while (rd.Read())
                        rows.Add(string.Join(" ", Enumerable.Range(0, rd.FieldCount).Select(i =>
                            Convert.ToString(rd.GetValue(i) is float ? rd.GetDouble(i) : rd.GetValue(i), CultureInfo.InvariantCulture))));
            }
            return rows.ToArray();
        }

        static void Aktar()
        {
            using (Synchronizer s = new Synchronizer()) s.EvrakAktar();
        }

        [Fact]
        public void AktarMovesEachUploadedDocumentIntoMikroOnceAndMarksItSaved()
        {
            Upload();
            // A customer new in Mikro, whose representative is P01, gets P01's route on each day.
            Rows("INSERT INTO CARI_HESAPLAR (cari_RECno, cari_kod, cari_unvan1, cari_temsilci_kodu) VALUES (203, 'C003', 'Yeni Büfe', 'P01')");
            Aktar();

            string stok = "SELECT sth_evrakno_seri, sth_evrakno_sira, sth_evraktip, sth_tip, sth_normal_iade, sth_stok_kod, sth_miktar, sth_tutar, " +
                "sth_iskonto1, sth_vergi_pntr, sth_giris_depo_no, sth_cikis_depo_no, sth_cari_kodu FROM STOK_HAREKETLERI WHERE sth_evrakno_seri IS NOT NULL " +
                "ORDER BY sth_evrakno_seri, sth_satirno";
            // The fields follow the SELECT order. A load has no cari code, so its row ends in a
            // space.
            string[] stokSatirlari = { "A 7 4 1 0 S001 10 110 0 3 2 2 C001", "A 7 4 1 0 S002 2 50 5 3 2 2 C001", "I 9 3 0 1 S002 2 51.5 0 3 2 2 C001",
                "Y 3 2 2 0 S001 24 240 0 3 2 1 ", "Y 3 2 2 0 S002 12 300 0 3 2 1 " };
            string cari = "SELECT cha_evrakno_seri, cha_evrakno_sira, cha_evrak_tip, cha_tip, cha_cinsi, cha_normal_Iade, cha_meblag, cha_aratoplam, " +
                "cha_ft_iskonto1, cha_vergi3, cha_vade, cha_kasa_hizkod, cha_trefno FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_seri IS NOT NULL " +
                "ORDER BY cha_evrakno_seri, cha_satir_no";
            // Empty fields of the collection rows show as runs of spaces. The return's 56.65 is
            // 51.5 plus 5.15 VAT.
            string[] cariSatirlari = { "A 7 63 0 6 0 170.5 160 5 15.5 30 100 ", "I 9 0 1 6 1 56.65 51.5 0 5.15 0 100 ",
                "T 8 1 1 0 0 100     100 ", "T 8 1 1 2 0 50.5     101 Cek-000001" };
            Assert.Equal(stokSatirlari, Rows(stok));
            Assert.Equal(cariSatirlari, Rows(cari));
            Assert.Equal(new[] { "21 1 Aktarıldı", "30 1 Aktarıldı" }, Rows("SELECT DOCUMENT_TYPE, SAVED_FLAG, DESCRIPTION FROM INVOICE_HEADER ORDER BY ID"));
            Assert.Equal(new[] { "0 1 Aktarıldı", "40 1 Aktarıldı" }, Rows("SELECT DISTINCT DOCUMENT_TYPE, SAVED_FLAG, DESCRIPTION FROM STOCK_MOVEMENT ORDER BY 1"));
            // Seven distinct IDs over seven distinct days means one route row per day for customer
            // 203.
            Assert.Equal(new[] { "7 7" }, Rows("SELECT COUNT(DISTINCT ID), COUNT(DISTINCT DAY_NO) FROM MERCHANT_ROUTE WHERE CUSTOMER_ID = 203 AND MERCHANT_ID = 1"));
            // The next Veri Alma's van stock (depot 2): S001 48 - 6 before, 10 sold, 24 loaded; S002 24, 2 sold, 2 back, 12 loaded.
            ISql depo = new MikroV15Sql();
            depo.Filter = "2";
            depo.Filter = "2000.01.01";
            depo.Filter = "S";
            // Only the first two tab-separated fields of each downloaded row are compared.
            Assert.Equal(new[] { "101 56", "102 36", "103 0" }, service.DownloadData(depo.StokDepoMiktarSql).Select(r => string.Join(" ", r.Split('\t').Take(2))));

            // Uploaded again, the same series and numbers are found in Mikro and nothing is written twice.
            Rows("UPDATE INVOICE_HEADER SET SAVED_FLAG = 0");
            Rows("UPDATE STOCK_MOVEMENT SET SAVED_FLAG = 0");
            Aktar();
            Assert.Equal(stokSatirlari, Rows(stok));
            Assert.Equal(cariSatirlari, Rows(cari));
            // UNION drops duplicates, so this single row proves that every header and movement got
            // the same flag and text.
            Assert.Equal(new[] { "1 Aynı Evrak Mevcut" }, Rows("SELECT DISTINCT SAVED_FLAG, DESCRIPTION FROM INVOICE_HEADER UNION SELECT DISTINCT SAVED_FLAG, DESCRIPTION FROM STOCK_MOVEMENT"));
            // The count stays at 7, so the second transfer adds no route for the customer.
            Assert.Equal(new[] { "7" }, Rows("SELECT COUNT(*) FROM MERCHANT_ROUTE WHERE CUSTOMER_ID = 203"));
        }

        [Fact]
        public void PatronShowsTheFiguresOfMikroCsqlOnTodaysDocuments()
        {
            Upload();
            Aktar();
            List<string> figures = new List<string>();
            // Timer ticks need a message loop, so the handler runs while PatronEkrani shows its
            // form. It stops the timer before reading so the list is read once, then closes the
            // form so the call can go on.
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms)
                {
                    if (f.Text != "Patron Ekranı") continue;
                    timer.Stop();
                    foreach (ListViewItem item in ((ListView)f.Controls[0]).Items) figures.Add(item.Text + ": " + item.SubItems[1].Text);
                    f.Close();
                    return;
                }
            };
            timer.Start();
            using (Synchronizer s = new Synchronizer()) s.PatronEkrani();
            timer.Dispose();

            string[] labels = { "Günlük Satış", "Günlük Fatura Sayısı", "Günlük Tahsilat", "Günlük İade", "Günlük Satılan Miktar", "Günlük Araç Yükleme Miktarı" };
            // The expected figures are: sales 170.5, one invoice, collection 100 + 50.5, return
            // 56.65, sold quantity 10 + 2 = 12 and loaded 24 + 12 = 36. Each is formatted with N2
            // in the current culture, as the form shows it.
            decimal[] values = { 170.5m, 1, 150.5m, 56.65m, 12, 36 };
            Assert.Equal(labels.Select((l, i) => l + ": " + values[i].ToString("N2")), figures);
        }

        /// <summary>
        /// This looks up a non-public instance field by its exact name; if no field has that name,
        /// GetField returns null and the call throws.
        /// </summary>
        static T Field<T>(object form, string name)
        {
            return (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }

        /// <summary>
        /// Invoke wraps any exception from the method in a TargetInvocationException, so a test
        /// passes only when the method handles its own errors.
        /// </summary>
        static void Call(object form, string method, params object[] args)
        {
            form.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, args);
        }

        [Fact]
        public void EvrakListsRequeuesRenamesAndDeletesADocumentInOneTransaction()
        {
            Upload();
            Aktar();
            using (frmEvrakYonetim form = new frmEvrakYonetim())
            {
                form.Show();
                DevExpress.XtraGrid.GridControl grid = Field<DevExpress.XtraGrid.GridControl>(form, "gridControl1");
                DataTable list = (DataTable)grid.DataSource;
                // Row 0 is the collection and row 1 the invoice, and their IDs are taken from that
                // order.
                Assert.Equal(new[] { "30 T 8 Yıldız Market 150.5", "21 A 7 Yıldız Market 170.5" }, list.Rows.Cast<DataRow>().Select(r =>
                    string.Join(" ", r["Evrak Tipi"], r["Seri"], r["Sıra"], r["Cari Adı"], Convert.ToString(r["Tutar"], CultureInfo.InvariantCulture))));
                Assert.Equal(DateTime.Today, list.Rows[1]["Belge Tarihi"]);
                int fatura = Convert.ToInt32(list.Rows[1]["ID"]), tahsilat = Convert.ToInt32(list.Rows[0]["ID"]);

                grid.Rows[1].Selected = true;
                Call(form, "yeniden_aktar_Click", null, EventArgs.Empty);
                // A re-queued invoice has SAVED_FLAG 0 and a NULL or empty description, which Rows
                // prints as "0 ".
                Assert.Equal(new[] { "0 " }, Rows("SELECT SAVED_FLAG, DESCRIPTION FROM INVOICE_HEADER WHERE ID = " + fatura));

                // Evrak Seri: the dialog takes the new series and saves it.
                grid.CurrentCell = grid.Rows[1].Cells["Seri"];
                Timer timer = new Timer { Interval = 200 };
                timer.Tick += (s, e) =>
                {
                    frmSeriDegistir seri = Application.OpenForms.OfType<frmSeriDegistir>().FirstOrDefault();
                    if (seri == null) return;
                    timer.Stop();
                    // The first TextBox of the dialog takes the series, and its AcceptButton
                    // confirms it.
                    seri.Controls.OfType<TextBox>().First().Text = "ŞB";
                    seri.AcceptButton.PerformClick();
                };
                timer.Start();
                Call(form, "evrakSeriToolStripMenuItem_Click", null, EventArgs.Empty);
                timer.Dispose();
                Assert.Equal(new[] { "ŞB" }, Rows("SELECT INVOICE_SERIES FROM INVOICE_HEADER WHERE ID = " + fatura));
                // The grid's table must show the new series too, not just the database.
                Assert.Equal("ŞB", ((DataTable)grid.DataSource).Rows[1]["Seri"]);

                Call(form, "EvrakSil", fatura);
                // INVOICE_DETAILS ends up empty because the invoice's two lines were the only ones
                // uploaded.
                Assert.Equal(new[] { "0 0" }, Rows("SELECT (SELECT COUNT(*) FROM INVOICE_HEADER WHERE ID = " + fatura + "), (SELECT COUNT(*) FROM INVOICE_DETAILS)"));

                // When the last delete fails, the header's delete is rolled back with it.
                Rows("CREATE TRIGGER kilit BEFORE DELETE ON RECEIVING BEGIN SELECT RAISE(ABORT, 'kilitli'); END");
                Call(form, "EvrakSil", tahsilat);
                // The header and both receiving rows (100 and 50.5) are still there, so the
                // header's delete was rolled back.
                Assert.Equal(new[] { "1 2" }, Rows("SELECT (SELECT COUNT(*) FROM INVOICE_HEADER WHERE ID = " + tahsilat + "), (SELECT COUNT(*) FROM RECEIVING)"));
            }
        }

        [Fact]
        public void ParametersGoInWithTheirTypesAndComeBackAsTheCodeReadsThem()
        {
            DateTime when = new DateTime(2026, 12, 15, 9, 30, 5);
            // The values are typed decimal, byte, bool, null and int, with a non-ASCII code, to
            // check how each is stored.
            DataLayer.GetLayer.Insert("CARI_HESAP_HAREKETLERI", new Dictionary<string, object> { { "cha_tarihi", when }, { "cha_kod", "Ç001" },
                { "cha_meblag", 1234.56m }, { "cha_cinsi", (byte)2 }, { "cha_yazdirildi", true }, { "cha_aciklama", null }, { "cha_evrakno_sira", 42 } });
            DataTable dt = DataLayer.GetLayer.FillData("SELECT cha_tarihi, cha_meblag, cha_cinsi, cha_yazdirildi, cha_aciklama, cha_kod FROM CARI_HESAP_HAREKETLERI " +
                "WHERE (cha_kod = @kod) AND (cha_evrakno_sira = @sira)", new SqlParameter("@kod", SqlDbType.VarChar) { Value = "Ç001" }, new SqlParameter("@sira", SqlDbType.Int) { Value = 42 });
            // Money, byte and bool may come back in other numeric types, so they are converted
            // before comparing; the DateTime and string must match exactly.
            Assert.Equal(new object[] { when, 1234.56m, 2, 1, DBNull.Value, "Ç001" },
                new object[] { dt.Rows[0][0], Convert.ToDecimal(dt.Rows[0][1]), Convert.ToInt32(dt.Rows[0][2]), Convert.ToInt32(dt.Rows[0][3]), dt.Rows[0][4], dt.Rows[0][5] });
            Assert.Equal(1, dt.Rows.Count);
        }

        [Fact]
        public void AnErrorReachesTheCallerAndARolledBackTransactionLeavesNothing()
        {
            // A missing table must reach the caller as a SqlException whose message names the
            // table.
            SqlException error = Assert.Throws<SqlException>(() => DataLayer.GetLayer.ExecScalar("SELECT COUNT(*) FROM YOK_BOYLE_TABLO"));
            Assert.Contains("YOK_BOYLE_TABLO", error.Message);
            using (DataLayer.Transaction trn = DataLayer.GetLayer.OpenTransaction())
            {
                // Insert returns the affected row count, 1, inside the transaction.
                Assert.Equal(1, DataLayer.GetLayer.Insert("MERCHANT", new Dictionary<string, object> { { "ID", 9 }, { "CODE", "P09" }, { "NAME", "Geçici" } }, trn));
                trn.Rollback();
            }
            // No P09 remains after the rollback.
            Assert.Equal(0, Convert.ToInt32(DataLayer.GetLayer.ExecScalar("SELECT COUNT(*) FROM MERCHANT WHERE (CODE = @kod)", new SqlParameter("@kod", "P09"))));
        }
    }
}
