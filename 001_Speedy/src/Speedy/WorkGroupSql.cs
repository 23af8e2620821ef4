/*
 * Builds SQL text for daily totals of movements, orders, cheques and cash, and Run passes each
 * query to a WorkGroup BossScreen's Command, adds the returned decimals where a figure spans
 * several queries, and stores each total under a label with Kaydet. Most date windows run from the
 * start of today to its end, or from two days back on a Monday. kasaNakitMevcudu is the exception:
 * it queries the database itself through its own connection and returns a string that Run
 * converts.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using TORRIFEN.Functions;

namespace Speedy
{
    public class WorkGroupSql
    {
        /// <summary>
        /// Expects six ';'-separated fields: date column, position, kind, type, comparison operator
        /// and an extra condition. For "char_create_date;0;8;1;=;;" the split gives seven parts,
        /// and Values[5] is empty. Fewer than six fields throws IndexOutOfRangeException, and a
        /// non-numeric number field throws FormatException.
        /// </summary>
        public string tahsilatToplam(string Value)
        {
            string[] Values = Value.Split(';');
            return tahsilatToplam(Values[0], int.Parse(Values[1]), int.Parse(Values[2]), int.Parse(Values[3]), Values[4], Values[5]);
        }
        /// <summary>
        /// str goes right after "where", so a non-empty str must end in "and". With date
        /// char_create_date, position 0, kind 8, type 1 and "=", the filter reads "char_cins_id =8
        /// and char_tip_id =1 and char_pozisyon = 0 and char_create_date between ...".
        /// </summary>
        public string tahsilatToplam(string date ,int pozisyon ,int cins,int tip,string islem,string str)
        {
            string BugunTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            string BirOnceGunuTarih = "";

            // DayOfWeek.ToString() gives the enum name, so the test does not depend on culture. On
            // a Monday the window starts on Saturday; on any other day it covers today only.
            if (DateTime.Now.DayOfWeek.ToString() == "Monday")
            {
                BirOnceGunuTarih = DateTime.Now.AddDays(-2.0).Year + "-" + DateTime.Now.AddDays(-2.0).Month + "-" + DateTime.Now.AddDays(-2.0).Day;
            }
            else
            {
                BirOnceGunuTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            }
            // Month and day are not zero-padded, so the fifth of March comes out as year-3-5, and
            // the window runs from 00:00:00 on the start day to 23:59:59 today.
            return "select isnull(sum(char_meblag),0) as Toplam from PW_001_001_CHAREKET where " + str + " char_cins_id =" + cins + " and char_tip_id =" + tip + " and  char_pozisyon " + islem + " " + pozisyon + " and " + date + " between '" + BirOnceGunuTarih + " 00:00:00' AND '" + BugunTarih + " 23:59:59'";
        }

        /// <summary>
        /// tip picks incoming (1) or outgoing (0) orders, as Run labels them. Each amount is
        /// grossed up by its tax rate, so an amount of 100 at rate 18 counts as 118; the float
        /// casts keep the division from truncating.
        /// </summary>
        public string SiparisToplam(int tip)
        {           
            string BugunTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            string BirOnceGunuTarih = "";

            if (DateTime.Now.DayOfWeek.ToString() == "Monday")
            {
                BirOnceGunuTarih = DateTime.Now.AddDays(-2.0).Year + "-" + DateTime.Now.AddDays(-2.0).Month + "-" + DateTime.Now.AddDays(-2.0).Day;
            }
            else
            {
                BirOnceGunuTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            }
            return "select  isnull(sum(sip_tutar * ((sip_vergi_oran + CAST(100 AS FLOAT)) / CAST(100 AS FLOAT))),0) as Toplam from dbo.PW_001_001_SIPARIS where sip_tip_id = " + tip + " and sip_cins_id = 0 and sip_state_id in (0,1) and sip_create_date between '" + BirOnceGunuTarih + " 00:00:00' and '" + BugunTarih + " 23:59:59'";

        }
        /// <summary>
        /// Sums sip_tutar without tax for type 1, kind 1, state 1 orders created in the usual
        /// window.
        /// </summary>
        public string AlinanProFormlar()
        {
            string BugunTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            string BirOnceGunuTarih = "";

            if (DateTime.Now.DayOfWeek.ToString() == "Monday")
            {
                BirOnceGunuTarih = DateTime.Now.AddDays(-2.0).Year + "-" + DateTime.Now.AddDays(-2.0).Month + "-" + DateTime.Now.AddDays(-2.0).Day;
            }
            else
            {
                BirOnceGunuTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            }
            return "select  isnull(Sum(sip_tutar),0) as Toplam from PW_001_001_SIPARIS where sip_tip_id = 1 and sip_cins_id = 1 and sip_state_id = 1 and sip_create_date between '" + BirOnceGunuTarih + " 00:00:00' AND '" + BugunTarih + " 23:59:59'";
        }
        /// <summary>
        /// Filters on the due date char_vade_tarihi rather than the creation date, for kind 16,
        /// type 1, position 1.
        /// </summary>
        public string OdenecekCekler()
        {
            string BugunTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            string BirOnceGunuTarih = "";

            if (DateTime.Now.DayOfWeek.ToString() == "Monday")
            {
                BirOnceGunuTarih = DateTime.Now.AddDays(-2.0).Year + "-" + DateTime.Now.AddDays(-2.0).Month + "-" + DateTime.Now.AddDays(-2.0).Day;
            }
            else
            {
                BirOnceGunuTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            }
            return "select isnull(sum(char_meblag),0) as Toplam from PW_001_001_CHAREKET where char_cins_id =16 and char_tip_id =1 and  char_pozisyon = 1 and char_vade_tarihi between '" + BirOnceGunuTarih + " 00:00:00' AND '" + BugunTarih + " 23:59:59'";

        }
        /// <summary>
        /// Only state 1 rows of kinds 8, 9 and 27 with type 1 and position 0 are counted.
        /// </summary>
        public string NakitTahsilatToplam()
        {            
            string BugunTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            string BirOnceGunuTarih = "";

            if (DateTime.Now.DayOfWeek.ToString() == "Monday")
            {
                BirOnceGunuTarih = DateTime.Now.AddDays(-2.0).Year + "-" + DateTime.Now.AddDays(-2.0).Month + "-" + DateTime.Now.AddDays(-2.0).Day;
            }
            else
            {
                BirOnceGunuTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            }
            return "select isnull(sum(char_meblag),0) as Toplam from PW_001_001_CHAREKET where char_state_id = 1 and char_cins_id in (8,9,27) and char_tip_id = 1  and  char_pozisyon = 0 and  char_create_date  between '" + BirOnceGunuTarih + " 00:00:00' AND '" + BugunTarih + " 23:59:59'";
        }
        /// <summary>
        /// Covers today only, with no Monday extension. Run treats whatever Command returns for
        /// this procedure call as the stored value.
        /// </summary>
        public string DegisiklikYapilan()
        {
            string BugunTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            return "EXEC PW_001_001_EVRAK_YONETIM @ISLEM='7',@P1='" + BugunTarih + " 00:00:00',@P2='" + BugunTarih + " 23:59:59',@dil=1";
        }
        /// <summary>
        /// Matches SonOdemeTarihi against the day of the month alone, so on the 15th the condition
        /// is "= 15"; no date range applies.
        /// </summary>
        public string OdencekKrediKarti()
        {
            return "Select isnull(sum(PW_001_001_CHAREKET.char_meblag),0) from PW_001_001_CHAREKET  LEFT OUTER JOIN  PW_001_FIRMA_KREDIKARTI_TANIMLARI ON PW_001_FIRMA_KREDIKARTI_TANIMLARI.ID = PW_001_001_CHAREKET.char_karsi_hes_id where char_tip_id = 1 and char_cins_id = 28 and char_pozisyon = 3 and SonOdemeTarihi = " + DateTime.Now.Day;
        }
        /// <summary>
        /// Counts every document dated from 1900-01-01 up to the end of the day six days ago; on
        /// the 10th of a month the cut-off is the 4th at 23:59:59.
        /// </summary>
        public string Irsaliyeler()
        {
            string AltiGunOnceTarih = DateTime.Now.AddDays(-6.0).Year + "-" + DateTime.Now.AddDays(-6.0).Month + "-" + DateTime.Now.AddDays(-6.0).Day;
            return "select isnull(sum(char_meblag),0) as Toplam from PW_001_001_CHAREKET where char_cins_id in(23,24,25,26) and char_tip_id  in(0,1) and char_belge_date between '1900-01-01 00:00:00' and '" + AltiGunOnceTarih + " 23:59:59'";
        }
        /// <summary>
        /// Uses kind 15, type 0 and the due date; the sum is aliased Tutar instead of Toplam.
        /// </summary>
        public string vadesiGelenCekler()
        {
            string BugunTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            string BirOnceGunuTarih = "";

            if (DateTime.Now.DayOfWeek.ToString() == "Monday")
            {
                BirOnceGunuTarih = DateTime.Now.AddDays(-2.0).Year + "-" + DateTime.Now.AddDays(-2.0).Month + "-" + DateTime.Now.AddDays(-2.0).Day;
            }
            else
            {
                BirOnceGunuTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            }
            return "select isnull(Sum(char_meblag),0) as Tutar from PW_001_001_CHAREKET where char_cins_id = 15 and char_tip_id = 0  and char_vade_tarihi between '" + BirOnceGunuTarih + " 00:00:00' AND '" + BugunTarih + " 23:59:59'";
        }
        public string kasaNakitMevcudu()
        {
            SqlConnection cnn = new SqlConnection(Config.GetConfig.GetValue(CParams.ConnectionMikro));
            cnn.Open();
            string BugunTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            SqlDataAdapter adpt = new SqlDataAdapter("EXEC PW_001_KASA_LIST @P1='',@P2=3,@P3='',@P4=0,@dil=1", cnn);
            SqlCommandBuilder bld = new SqlCommandBuilder(adpt);
            DataSet ds = new DataSet();
            adpt.Fill(ds, "Default");
            adpt.Dispose();

            decimal tutar = 0;
            if (ds.Tables[0].Rows.Count > 0)
            {
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    DataSet ds1 = new DataSet();
                    // The box code is bound as a parameter, while the end date is written into the
                    // text.
                    adpt = new SqlDataAdapter("SELECT [Döviz Tipi], SUM([Döviz Bakiye]) AS [Döviz Bakiye], SUM([TL Bakiye]) AS [TL Bakiye] FROM dbo.PW_001_001_Kasa_Foy(@KasaKodu, '1900-01-01 00:00:00' ,'" + BugunTarih + " 23:59:59',1) GROUP BY [Döviz Tipi]", cnn);
                    adpt.SelectCommand.Parameters.AddWithValue("@KasaKodu", Convert.ToString(ds.Tables[0].Rows[i][0]));
                    adpt.Fill(ds1, "Default");
                    adpt.Dispose();

                    for (int d = 0; d < ds1.Tables[0].Rows.Count; d++)
                    {
                        // A null TL Bakiye makes Convert.ToDecimal throw, and the exception leaves
                        // the method before the connection is closed.
                        tutar += Convert.ToDecimal(ds1.Tables[0].Rows[d]["TL Bakiye"]);
                    }
                }
            }

            cnn.Close();
            cnn.Dispose();

            adpt.Dispose();
            bld.Dispose();

            // The amount is written with the invariant culture, and Run reads it back the same
            // way, so the result does not depend on the machine's locale.
            return tutar.ToString(CultureInfo.InvariantCulture).Replace(",", ".");
        }
        /// <summary>
        /// Reads the SHAREKET table rather than CHAREKET: kind 20, type 1, filtered on the document
        /// date.
        /// </summary>
        public string YazarKasaSatislari()
        {
            string BugunTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            string BirOnceGunuTarih = "";

            if (DateTime.Now.DayOfWeek.ToString() == "Monday")
            {
                BirOnceGunuTarih = DateTime.Now.AddDays(-2.0).Year + "-" + DateTime.Now.AddDays(-2.0).Month + "-" + DateTime.Now.AddDays(-2.0).Day;
            }
            else
            {
                BirOnceGunuTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
            }
            return "select isnull(sum(shar_tutar),0) as Toplam from PW_001_001_SHAREKET where  shar_cins_id =20 and shar_tip_id =1 and  shar_belge_date between '" + BirOnceGunuTarih + " 00:00:00' AND '" + BugunTarih + " 23:59:59'";
        }

        /// <summary>
        /// Each call makes a new BossScreen and clears it before any Kaydet, so each label holds
        /// only this run's value.
        /// </summary>
        public void Run()
        {
            BossScreen bs = new BossScreen(ProgramType.WorkGroup);
            bs.Temizle();

            decimal value = 0;
            // Kinds 8, 9 and 20, all type 1 and position 0, are added into a single sales figure.
            value =
                bs.Command(tahsilatToplam("char_create_date;0;8;1;=;;")) +//satış Faturası
                bs.Command(tahsilatToplam("char_create_date;0;9;1;=;;")) +
                bs.Command(tahsilatToplam("char_create_date;0;20;1;=;;")); //yazar kasa
            bs.Kaydet("Satış Faturası", value);

            // Kind 6 with type 0 gives the purchase invoice total.
            value =
                bs.Command(tahsilatToplam("char_create_date;0;6;0;=;;"));
            bs.Kaydet("Alış Faturası", value);

            value = bs.Command(SiparisToplam(1));
            bs.Kaydet("Alınan Sipariş", value);

            value = bs.Command(SiparisToplam(0));
            bs.Kaydet("Verilen Sipariş", value);

            value = bs.Command(OdenecekCekler());
            bs.Kaydet("Ödenecek Çekler", value);

            // NakitTahsilatToplam adds 8, 9 and 27 on top of the kinds listed here.
            value =
            bs.Command(tahsilatToplam("char_create_date;0;15;0;<>;;")) +
            bs.Command(tahsilatToplam("char_create_date;3;27;0;=;;")) +
            bs.Command(tahsilatToplam("char_create_date;2;27;0;=;;")) +
            bs.Command(tahsilatToplam("char_create_date;4;27;0;=;;")) +
            bs.Command(tahsilatToplam("char_create_date;0;21;0;=;;")) +
            bs.Command(NakitTahsilatToplam()) +
            bs.Command(tahsilatToplam("char_create_date;0;27;0;=;;"));
            bs.Kaydet("Toplam Tahsilat", value);

            // A subset of the terms in the total above: kind 27 and kind 21 at position 0, plus
            // the type 1 cash sum.
            value =
                bs.Command(tahsilatToplam("char_create_date;0;27;0;=;;")) +
                bs.Command(tahsilatToplam("char_create_date;0;21;0;=;;")) +
                bs.Command(NakitTahsilatToplam());
            bs.Kaydet("Nakit Tahsilat Toplam", value);

            value = bs.Command(DegisiklikYapilan());
            bs.Kaydet("Değişen Evraklar", value);

            // Kind 25 with type 1, filtered on creation date.
            value =
                bs.Command(tahsilatToplam("char_create_date;0;25;1;=;;"));//satış  irsaliye
            bs.Kaydet("Satış İrsaliye Tutarı", value);

            value =
                bs.Command(tahsilatToplam("char_create_date;0;23;0;=;;"));// alış irsaliye
            bs.Kaydet("Alış İrsaliye Tutarı", value);

            value = bs.Command(YazarKasaSatislari());
            bs.Kaydet("Yazar Kasa Satışları", value);

            value = bs.Command(Irsaliyeler());
            bs.Kaydet("Faturalaştırılmamış İrsaliyeler", value);

            value = bs.Command(vadesiGelenCekler());
            bs.Kaydet("Vadesi Gelen M. Çekleri", value);

            // This figure skips Command; the string from kasaNakitMevcudu is parsed with the
            // invariant culture to match how it was written.
            value = Convert.ToDecimal(kasaNakitMevcudu(), CultureInfo.InvariantCulture);
            bs.Kaydet("Kasa Nakit Mevcudu", value);

            value = bs.Command(OdencekKrediKarti());
            bs.Kaydet("Ödenen Kredi Kartları", value);

            // Same kind 27 and position 3 as a term of the collections total, but filtered on the
            // document date char_belge_date instead of the creation date.
            bs.Kaydet("Alınan Kredi Kartları", bs.Command(tahsilatToplam("char_belge_date;3;27;0;=;;")));
        }
    }
}
