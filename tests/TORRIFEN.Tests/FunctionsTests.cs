/*
 * Tests the TORRIFEN.Functions helpers: Cevir conversions that turn null into defaults, date text
 * round trips, amounts written in words, Config persistence to Config.ini in the test binary's
 * base directory, and ISql providers whose SQL consumes the Filter values queued on them.
 * Config.GetConfig is a shared instance, so values added here stay in it for the rest of the run.
 */
using System;
using System.IO;
using TORRIFEN.Functions;
using Xunit;

namespace TORRIFEN.Tests
{
    public class FunctionsTests
    {
        [Fact]
        public void CevirTurnsNullsIntoDefaultsAndDatesRoundTrip()
        {
            // Both DBNull and null give the target type's default, and Parse<int> accepts a boxed
            // long.
            Assert.Equal("", Cevir.Parse<string>(DBNull.Value));
            Assert.Equal(0m, Cevir.Parse<decimal>(null));
            Assert.Equal(7, Cevir.Parse<int>(7L));
            // The second argument replaces the type default for a null-like input.
            Assert.Equal(2.5m, Cevir.Parse<decimal>(DBNull.Value, 2.5m));
            DateTime now = new DateTime(2026, 12, 15, 9, 30, 5);
            // DateToString keeps seconds, and its output parses back to the same value with
            // StringToDate and with Convert.ToDateTime.
            Assert.Equal(now, Cevir.StringToDate(Cevir.DateToString(now)));
            Assert.Equal(now, Convert.ToDateTime(Cevir.DateToString(now)));
        }

        [Fact]
        public void AmountsAreWrittenInWordsWithTheirKurus()
        {
            // Trim only strips the ends; the expected texts keep their inner double spaces, and
            // 106.2 has an empty word before YÜZ.
            Assert.Equal("YANLIZ  İKİ YÜZ YETMİŞ ÜÇ TL YİRMİ  KR", Strings.SayiyiYaziyaCevir(273.2, "TL", "KR").Trim());
            Assert.Equal("YANLIZ   YÜZ ALTI TL YİRMİ  KR", Strings.SayiyiYaziyaCevir(106.2, "TL", "KR").Trim());
        }

        [Fact]
        public void ConfigAddsOrReplacesAndSavesBesideTheProgram()
        {
            Config config = Config.GetConfig;
            config.Add(CParams.FaturaSira, 5);
            // Adding an existing key replaces its value, and values are kept as strings.
            config.Add(CParams.FaturaSira, "6");
            config.Add(CParams.FaturaTarih, new DateTime(2026, 12, 15));
            Assert.Equal("6", config.GetValue(CParams.FaturaSira));
            // A missing key reads as "", or as the given default turned to text.
            Assert.Equal("", config.GetValue(CParams.y1));
            Assert.Equal("1", config.GetValue(CParams.y1, 1));
            config.Save();
            // Passing true lets Activator call a non-public constructor, giving a second instance
            // that reads what Save wrote.
            Config read = (Config)Activator.CreateInstance(typeof(Config), true);
            Assert.Equal("6", read.GetValue(CParams.FaturaSira));
            Assert.Equal(new DateTime(2026, 12, 15), Convert.ToDateTime(read.GetValue(CParams.FaturaTarih)));
            Assert.Contains("FaturaSira=6", File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config.ini")));
        }

        [Fact]
        public void SqlFiltersAreTakenInTheOrderTheyWereQueued()
        {
            ISql mikro = new MikroV15Sql();
            // Each assignment queues one value; BarkodSql uses the first as a date literal and the
            // second as a LIKE prefix with its quote doubled.
            mikro.Filter = "2026.12.01";
            mikro.Filter = "S'1";
            string sql = mikro.BarkodSql;
            Assert.Contains("CONVERT(DATETIME, '2026.12.01', 102)", sql);
            Assert.Contains("like 'S''1%'", sql);
            mikro.Filter = "abc";
            // TerminalAyarSql needs a numeric filter, so "abc" throws FormatException.
            Assert.Throws<FormatException>(() => mikro.TerminalAyarSql);
            mikro.Filter = "12";
            Assert.Contains("(DEVICE_ID = 12)", mikro.TerminalAyarSql);

            ISql work = new WorkSql();
            // Table names come from FirmaKod at the time each SQL property is read, so changing it
            // to "002" changes the next query.
            work.FirmaKod = "001";
            work.Filter = "x";
            work.Filter = "";
            Assert.Contains("PW_001_BARKOD", work.BarkodSql);
            Assert.Contains("CONVERT(DATETIME, '', 102)", work.BarkodSql);
            work.FirmaKod = "002";
            Assert.Contains("PW_002_BANKA", work.BankaSql);
        }
    }
}
