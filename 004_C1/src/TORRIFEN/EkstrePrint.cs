/*
 * Builds a plain-text account statement from a DataTable and sends it to a printer whose port
 * comes from a .HED file beside the executable. An empty table produces nothing. Otherwise each
 * row is padded into fixed-width columns with Strings.SagSpace and SolSpace, and a running total
 * is kept. The port is then looked up and the whole text goes to Printing, with failures in that
 * step logged rather than rethrown.
 */
using System;
using System.Text;
using System.Data;
using System.Windows.Forms;

namespace TORRIFEN
{
    public class EkstrePrint
    {
        public static void Print(DataTable dt)
        {
            if (dt.Rows.Count > 0)
            {
                DateTime tarih2 = DateTime.Now;

                // The heading range runs from one month before now up to now; tarih and tarih2
                // share one Now call, while the printed date comes from a second one.
                DateTime tarih = tarih2.AddMonths(-1);
                DateTime tarih1 = DateTime.Now;

                string trh = tarih1.Day.ToString("00") + "/" + tarih1.Month.ToString("00") + "/" + tarih1.Year.ToString("0000");

                StringBuilder sb = new StringBuilder();
                for (int k = 0; k < 10; k++)
                    sb.Append("\r\n");

                sb.Append(String.Format("HESAP EKSTRESI ({0}/{1}/{2} - {3}/{4}/{5})\r\n", tarih.Day, tarih.Month, tarih.Year, tarih2.Day, tarih2.Month, tarih2.Year));

                sb.Append("Tarih   : " + trh + "\r\n");
                sb.Append("Müşteri : " + dt.Rows[0]["cariKodu"].ToString() + "\r\n");
                sb.Append("--------------------------------\r\n");
                decimal toplam = 0;

                // Each line is date 10, document number 5 and type 20 wide, then debit, credit and
                // running total right-aligned in 10 each. Over-long values are not cut, so they
                // widen the line. The running total sums the tutar column, not borc or alacak.
                // These conversions sit outside the try, so a failure here reaches the caller.
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    toplam += Convert.ToDecimal(dt.Rows[i]["tutar"]);
                    string satir = Strings.SagSpace(dt.Rows[i]["tarih"].ToString(), 10) + Strings.SagSpace(dt.Rows[i]["belgeNo"].ToString(), 5) + Strings.SagSpace(dt.Rows[i]["evrakCinsi"].ToString(),20) +
                        Strings.SolSpace(Convert.ToDecimal(dt.Rows[i]["borc"]).ToString("n2"), 10) +   Strings.SolSpace(Convert.ToDecimal(dt.Rows[i]["alacak"]).ToString("n2"), 10) +  Strings.SolSpace(toplam.ToString("n2"), 10);
                    sb.Append(satir + "\r\n");
                }

                try
                {
                    string FileP = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
                    // Only the first file GetFiles returns is read; with no .HED file the
                    // statement is silently not printed.
                    string[] filse = System.IO.Directory.GetFiles(FileP, "*.HED");
                    if (filse.Length > 0)
                    {
                        string port = "";
                        using (System.IO.StreamReader streamReader = new System.IO.StreamReader(filse[0]))
                        {
                            streamReader.ReadLine();
                            streamReader.ReadLine();
                            streamReader.ReadLine();
                            streamReader.ReadLine();
                            // The port is the fifth line, trimmed, from character 21 on; a missing
                            // fifth line or a shorter one throws and is logged by the catch below.
                            port = streamReader.ReadLine().Trim().Substring(21);
                            streamReader.Close();
                        }
                        Printing yazici = new Printing();
                        yazici.Port = port;
                        yazici.Print(sb.ToString());
                    }
                }
                catch (Exception e)
                {
                    TORRIFEN.Functions.Logging.GetLog.ErrorLog(e);
                }
            }
        }
    }
}
