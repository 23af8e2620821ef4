/*
 * Each test builds a fresh SQL CE database file in the temp folder and points the shared
 * Factory.Nesne at it. It then runs the schema statements and seeds two stock rows. Against that
 * database the tests exercise commands, typed scalars, filled tables, readers, result sets,
 * transactions, the QueryEngine's SELECT text and Column value handling. The factory is a single
 * shared instance whose CnnStr each Db call replaces, so Db must run before any query in a test.
 * The "Factory" collection keeps these tests from running in parallel with others in the same
 * xUnit collection.
 */
using System;
using System.Data;
using System.Data.SqlServerCe;
using System.IO;
using TORRIFEN;
using TORRIFEN.Data;
using Xunit;

namespace TORRIFEN.Tests
{
    /// <summary>
    /// TORRIFEN.Data's Factory, Column and QueryEngine on a database made with statements of the
    /// handheld's own schema (FrmAnaMenu.database_olustur).
    /// </summary>
    [Collection("Factory")]
    public class DataTests
    {
        /// <summary>
        /// The statements run in array order, so each table exists before its index or primary-key
        /// constraint is added. char_id is an identity column starting at 1, and char_sira is the
        /// primary key that the transaction test relies on.
        /// </summary>
        static readonly string[] Schema =
        {
            "CREATE TABLE WT_STOK (stk_id int NOT NULL ,stk_kod nvarchar (25) NOT NULL PRIMARY KEY,stk_ad nvarchar  (50) NOT NULL ,stk_kdv int NOT NULL ,stk_fiyat money NULL , stk_doviz_kisa_ad nvarchar (5) NULL ,stk_uretici_id int NULL ,stk_anagrup_id int NULL)",
            "CREATE  INDEX WT_STOK_003 ON WT_STOK (stk_ad)",
            "CREATE TABLE WT_STOKMIKTAR (sm_stok_id int NOT NULL ,sm_depo_id int NOT NULL ,sm_miktar money NULL)",
            "ALTER TABLE WT_STOKMIKTAR ADD CONSTRAINT PK_WT_STOKMIKTAR PRIMARY KEY (sm_stok_id, sm_depo_id)",
            "CREATE TABLE WT_BARKOD(b_barkod nvarchar (20) NOT NULL PRIMARY KEY ,b_stk_id int NOT NULL ,b_brm_id int NOT NULL )",
            "CREATE TABLE WT_CHAREKET ( char_id int IDENTITY (1, 1) NOT NULL ,char_cr_id int NOT NULL ,char_sira int NOT NULL PRIMARY KEY ,char_seri nvarchar (10) NULL ,char_cins int NOT NULL ,char_tip int NOT NULL ,char_tarih datetime NOT NULL ,char_ara_tutar money NOT NULL ,char_kdv_tutar money NULL ,char_iskonto_tutar money NULL ,char_meblag money NOT NULL ,char_ck_id int NULL ,char_send_state bit NULL DEFAULT 0)",
        };

        /// <summary>
        /// Each call gets a new GUID-named .sdf, so no test sees another's rows. Row 1 is seeded
        /// with price 12.5 and row 2 with a NULL price, which the scalar tests read back.
        /// </summary>
        static Factory Db()
        {
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".sdf");
            using (SqlCeEngine engine = new SqlCeEngine("Data Source = " + file)) engine.CreateDatabase();
            // From here on, every Factory.Nesne call in the test goes to this new file.
            Factory.Nesne.CnnStr = "Data Source = " + file;
            foreach (string sql in Schema) Factory.Nesne.ExecQuery(sql);
            Factory.Nesne.ExecQuery("INSERT INTO WT_STOK (stk_id, stk_kod, stk_ad, stk_kdv, stk_fiyat) VALUES (1, 'S1', N'Çay', 8, 12.5)");
            Factory.Nesne.ExecQuery("INSERT INTO WT_STOK (stk_id, stk_kod, stk_ad, stk_kdv, stk_fiyat) VALUES (2, 'S2', N'Şeker', 18, NULL)");
            return Factory.Nesne;
        }

        /// <summary>
        /// Only char_sira varies between calls, and it is the primary key, so passing a number
        /// already committed makes the insert fail. The result is the affected-row count.
        /// </summary>
        static int Insert(Factory db, SqlCeTransaction trn, int sira)
        {
            return db.ExecQuery("INSERT INTO WT_CHAREKET (char_cr_id, char_sira, char_cins, char_tip, char_tarih, char_ara_tutar, char_meblag) VALUES (1, @sira, 2, 1, @tarih, 10, 11.8)", trn,
                Prm.Get("@sira", sira, SqlDbType.Int), Prm.Get("@tarih", new DateTime(2026, 12, 15), SqlDbType.DateTime));
        }

        [Fact]
        public void FactoryQueriesAndScalarsReturnTheSchemasTypes()
        {
            Factory db = Db();
            // The lowercase 's1' is expected to match the row stored as 'S1', and the UPDATE
            // reports one affected row.
            Assert.Equal(1, db.ExecQuery("UPDATE WT_STOK SET stk_kdv = @kdv WHERE stk_kod = @kod", Prm.Get("@kdv", 10, SqlDbType.Int), Prm.Get("@kod", "s1", SqlDbType.NVarChar)));
            Assert.Equal(10, db.ExecScalar<int>("SELECT stk_kdv FROM WT_STOK WHERE stk_kod = 'S1'"));
            // The untyped ExecScalar is expected to hand back the money column as a decimal.
            Assert.Equal(12.5m, db.ExecScalar("SELECT stk_fiyat FROM WT_STOK WHERE stk_id = 1"));
            // NULL results give each type's default: 0, "" and false.
            Assert.Equal(0m, db.ExecScalar<decimal>("SELECT stk_fiyat FROM WT_STOK WHERE stk_id = 2"));
            // No row has stk_id 3, so the result is empty rather than NULL, yet the same default
            // comes back.
            Assert.Equal("", db.ExecScalar<string>("SELECT stk_ad FROM WT_STOK WHERE stk_id = 3"));
            Assert.False(db.ExecScalar<bool>("SELECT stk_ad FROM WT_STOK WHERE stk_id = 3"));

            // The filled table's column types follow the schema: int stays int and money becomes
            // decimal.
            DataTable t = db.FillData("SELECT stk_id, stk_ad, stk_fiyat FROM WT_STOK ORDER BY stk_id");
            Assert.Equal(2, t.Rows.Count);
            Assert.Equal(typeof(int), t.Columns["stk_id"].DataType);
            Assert.Equal(typeof(decimal), t.Columns["stk_fiyat"].DataType);
            // ORDER BY stk_id puts the second seeded row at index 1.
            Assert.Equal("Şeker", t.Rows[1]["stk_ad"]);
            // FillData swallows errors and returns an empty table.
            Assert.Equal(0, db.FillData("SELECT * FROM WT_YOK").Rows.Count);
            Assert.Equal(0, db.FillData("SELECT * FROM WT_YOK", Prm.Get("@x", 1, SqlDbType.Int)).Rows.Count);
            // Unlike FillData, ExecQuery lets the error reach the caller.
            Assert.ThrowsAny<Exception>(() => db.ExecQuery("SELECT * FROM WT_YOK"));
        }

        [Fact]
        public void ReadersAndResultSetsScrollTheRows()
        {
            Factory db = Db();
            // The lowercase 'ş%' pattern is expected to match only 'Şeker', so exactly one row is
            // read.
            using (DataReader rd = db.ReadData("SELECT stk_kod, stk_ad FROM WT_STOK WHERE stk_ad LIKE @ad", Prm.Get("@ad", "ş%", SqlDbType.NVarChar)))
            {
                Assert.True(rd.Read());
                Assert.Equal("S2", rd[0]);
                Assert.Equal("Şeker", rd["stk_ad"]);
                Assert.False(rd.Read());
            }
            // Left open, as MdlMain leaves it, while the next write goes on.
            SqlCeResultSet rs = db.ReadResultset("WT_STOK", "WT_STOK_003");
            Assert.True(rs.Read());
            Assert.Equal("Çay", rs["stk_ad"]);
            Assert.Equal(1, db.ExecQuery("DELETE FROM WT_STOK WHERE stk_id = 2"));
            Assert.Equal(1, db.ExecScalar<int>("SELECT COUNT(*) FROM WT_STOK"));
        }

        [Fact]
        public void TransactionsCommitOrRollBackAndIdentitiesNumberThemselves()
        {
            Factory db = Db();
            // The transaction carries its own connection, which the test closes after each commit
            // or rollback.
            SqlCeTransaction trn = db.OpenTrn();
            Insert(db, trn, 1);
            Insert(db, trn, 2);
            // Passing trn lets the scalar see the uncommitted rows. Identity (1, 1) numbered the
            // two inserts 1 and 2, so MAX is 2.
            Assert.Equal(2, db.ExecScalar<int>("SELECT MAX(char_id) FROM WT_CHAREKET", trn, null));
            // A write on another connection while the transaction is open, as FrmFaturaAna does.
            db.ExecQuery("UPDATE WT_STOK SET stk_kdv = 1");
            trn.Commit();
            trn.Connection.Close();

            trn = db.OpenTrn();
            Insert(db, trn, 3);
            // Rolling back discards the row with char_sira 3, so only two rows remain below.
            trn.Rollback();
            trn.Connection.Close();
            // A date literal as frmYeniTahsilat writes a cheque's date: month/day/year.
            db.ExecQuery("UPDATE WT_CHAREKET SET char_tarih = '12/1/2026 10:30:00' WHERE char_sira = 2");
            DataTable t = db.FillData("SELECT char_id, char_sira, char_tarih, char_meblag, char_send_state FROM WT_CHAREKET ORDER BY char_sira");
            Assert.Equal(2, t.Rows.Count);
            Assert.Equal(new DateTime(2026, 12, 15), t.Rows[0]["char_tarih"]);
            Assert.Equal(11.8m, t.Rows[1]["char_meblag"]);
            Assert.Equal(new DateTime(2026, 12, 1, 10, 30, 0), t.Rows[1]["char_tarih"]);
            // Insert never sets char_send_state, so DEFAULT 0 is stored and read back as false.
            Assert.Equal(false, t.Rows[1]["char_send_state"]);
            // char_sira 1 is already committed, so the primary key rejects the insert.
            Assert.ThrowsAny<Exception>(() => Insert(db, db.OpenTrn(), 1));
        }

        [Fact]
        public void QueryEngineBuildsTheSelectAndLoadSingleFillsTheColumns()
        {
            // Only the side effect matters here: Factory.Nesne now points at a seeded database.
            Db();
            dbStok stok = dbStok.GetNew();
            dbBarkod barkod = dbBarkod.GetNew();
            using (QueryEngine q = new QueryEngine())
            {
                // The Where column's DbAdi is raw condition text, and the expected SQL shows it
                // placed in the WHERE clause unchanged.
                q.Select(stok.Kod, stok.Adi, stok.Fiyat).From(stok).LeftJoin(stok.Id, barkod.StokId).Where(new Column { DbAdi = "stk_id = 1" });
                // In the expected text, CRLFs come before the column list, FROM and the joined
                // table, and the condition is wrapped in two pairs of parentheses.
                Assert.Equal("SELECT \r\nstk_kod,stk_ad,stk_fiyat \r\nFROM WT_STOK LEFT OUTER JOIN \r\nWT_BARKOD ON stk_id = b_stk_id\r\n WHERE ((stk_id = 1))", q.ToString());
                // LoadSingle reports a found row and writes its values into the selected Column
                // objects, which are read after the engine is disposed.
                Assert.True(q.LoadSingle());
            }
            Assert.Equal("S1", stok.Kod.Read());
            Assert.Equal("Çay", stok.Adi.Read());
            Assert.Equal(12.5m, stok.Fiyat.Read());
        }

        [Fact]
        public void ColumnSetValueKeepsItsTypeAndIgnoresWhatItCannotTake()
        {
            Column c = new Column(SqlDbType.Money, "stk_fiyat");
            // The text "12,5", with a comma as the decimal mark, is expected to become 12.5.
            c.SetValue("12,5");
            Assert.Equal(12.5m, c.Read());
            c.SetValue("-3");
            // Neither null nor "" changes the stored value, so -3 from the line above survives
            // both.
            c.SetValue(null);
            c.SetValue("");
            Assert.Equal(-3m, c.Read());
            Speedy.Column tutar = new Speedy.Column(typeof(decimal), "AMOUNT");
            tutar.SetValue(-3.5m);
            Assert.Equal(-3.5m, tutar.Read());
            Column t = new Column(SqlDbType.NVarChar, "stk_ad", 50, false, false);
            // An int put into an NVarChar column is kept as the text "12", as the parameter value
            // shows.
            t.SetValue(12);
            // The parameter name is "@" followed by the column's DbAdi.
            SqlCeParameter p = t.CreateParameter();
            Assert.Equal("@stk_ad", p.ParameterName);
            Assert.Equal("12", p.Value);
        }
    }
}
