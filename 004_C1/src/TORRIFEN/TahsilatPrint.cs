/*
 * Lays out collection receipts from a DataTable as lists of 32-column lines and hands them to
 * Printing. Header values come from the first row, and each row adds one payment line whose amount
 * is summed into a closing total line. Print reads the printer port from a .HED file beside the
 * executable, while Print2 uses fixed header text, an empty port and a different Printing method.
 * Both do nothing for an empty table and log failures inside their try blocks rather than
 * rethrowing.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace TORRIFEN
{
    public class TahsilatPrint
    {
        public static void Print(DataTable dt)
        {
            if (dt.Rows.Count > 0)
            {
                // Date, series and sequence come from the first row only; the date is written
                // dd/MM/yyyy and the number as series-sequence, both right-aligned to 32 columns.
                DateTime tarih = Convert.ToDateTime(dt.Rows[0]["char_tarih"]);
                string trh = tarih.Day.ToString("00") + "/" + tarih.Month.ToString("00") + "/" + tarih.Year.ToString("0000");
                string blno = dt.Rows[0]["char_evr_seri"].ToString() + "-" + dt.Rows[0]["char_evr_sira"].ToString();
                List<string> lst = new List<string>();

                for (int k = 0; k < 10; k++)
                    lst.Add("");

                lst.Add(Strings.Space(32 - trh.Length) + trh);
                lst.Add(Strings.Space(32 - blno.Length) + blno);

                lst.Add("SAYIN ;" + dt.Rows[0]["cr_ad"].ToString() + "  VD:" + dt.Rows[0]["cr_vergi_daire"].ToString() + "/" + dt.Rows[0]["cr_vergi_no"].ToString());
                lst.Add("");
                // #,##0.00 keeps the leading zero, so a balance of 0.5 shows 0.50 with the current
                // culture's separators.
                lst.Add(string.Format("Eski Bakiye={0}", Convert.ToDecimal(dt.Rows[0]["cr_eski_bakiye"]).ToString("#,##0.00")));
                lst.Add(string.Format("Yeni Bakiye={0}", Convert.ToDecimal(dt.Rows[0]["cr_anlik_bakiye"]).ToString("#,##0.00")));
                lst.Add("");
                lst.Add("");

                decimal btop = 0;
                // Each payment line puts the type, with Turkish letters made ASCII, on the left
                // and the amount on the right of 32 columns; if together they exceed 32, no
                // padding is added. #,###.00 drops the integer zero, so 0.5 prints as .50 in a
                // dot-separator culture.
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    string t1 = TORRIFEN.Strings.ConvertTurkisCharacter(dt.Rows[i]["tah_cesit"].ToString());
                    string t2 = Convert.ToDecimal(dt.Rows[i]["tah_tutar"]).ToString("#,###.00");
                    btop += Convert.ToDecimal(dt.Rows[i]["tah_tutar"]);
                    lst.Add(t1 + TORRIFEN.Strings.Space(32 - (t1.Length + t2.Length)) + t2);
                }
                string b12 = "Genel Toplam:" + btop.ToString("#,###.00");
                lst.Add(TORRIFEN.Strings.Space(32 - b12.Length) + b12);
                              
                try
                {
                    string FileP = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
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
                            // The port is the trimmed text between the first and second colon of
                            // the fifth line, e.g. "Port : COM1" gives "COM1"; a line without a
                            // colon throws and is logged.
                            port = streamReader.ReadLine().Trim().Split(':')[1].Trim();
                            streamReader.Close();
                        }
                        Printing yazici = new Printing();
                        yazici.Port = port;
                        yazici.PrintLines(lst);
                    }
                }
                catch (Exception e)
                {
                    TORRIFEN.Functions.Logging.GetLog.ErrorLog(e);
                }
            }
        }
        /// <summary>
        /// Variant receipt: five blank lines, then a date line whose three-character prefix plus
        /// 29-column padding keeps it at 32. Two fixed text lines follow, and only the customer
        /// name is printed. Payment types keep their Turkish letters.
        /// </summary>
        public static void Print2(DataTable dt)
        {
            if (dt.Rows.Count > 0)
            {
                DateTime tarih = Convert.ToDateTime(dt.Rows[0]["char_tarih"]);
                string trh = tarih.Day.ToString("00") + "/" + tarih.Month.ToString("00") + "/" + tarih.Year.ToString("0000");
                string blno = dt.Rows[0]["char_evr_seri"].ToString() + "-" + dt.Rows[0]["char_evr_sira"].ToString();
                List<string> lst = new List<string>();

                for (int k = 0; k < 5; k++)
                    lst.Add("");
                lst.Add("Q&Z" + Strings.Space(29 -  trh.Length) + trh);
                lst.Add(Strings.Space(32 - blno.Length) + blno);
                lst.Add("Ornek Universitesi,");
                lst.Add("Ogrenci Tasima ve Servis Hizmeti");
                lst.Add("");
                lst.Add("");
                lst.Add("");
                lst.Add("");

                lst.Add("SAYIN ;" + dt.Rows[0]["cr_ad"].ToString());
                lst.Add("");
                lst.Add(string.Format("Eski Bakiye={0}", Convert.ToDecimal(dt.Rows[0]["cr_eski_bakiye"]).ToString("#,##0.00")));
                lst.Add(string.Format("Yeni Bakiye={0}", Convert.ToDecimal(dt.Rows[0]["cr_anlik_bakiye"]).ToString("#,##0.00")));
                lst.Add("");
                lst.Add("");

                decimal btop = 0;
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    string t1 = dt.Rows[i]["tah_cesit"].ToString();
                    string t2 = Convert.ToDecimal(dt.Rows[i]["tah_tutar"]).ToString("#,###.00");
                    btop += Convert.ToDecimal(dt.Rows[i]["tah_tutar"]);
                    lst.Add(t1 + TORRIFEN.Strings.Space(32 - (t1.Length + t2.Length)) + t2);
                }
                // The total is followed by fixed currency text and right-aligned to 32 like the
                // other lines, then trailing blank lines are added.
                string b12 = btop.ToString("#,###.00")+" TL Tahsil Edilmistir.";
                lst.Add(TORRIFEN.Strings.Space(32 - b12.Length) + b12);
                lst.Add("");
                lst.Add("");
                lst.Add("");
                lst.Add("");
                lst.Add("");
                try
                {
                    // There is no .HED lookup here: Port is set empty and the list goes to a
                    // separate Printing method.
                    Printing yazici = new Printing();
                    yazici.Port = "";
                    yazici.PrintLinesBlueBird(lst);
                }
                catch (Exception e)
                {
                    TORRIFEN.Functions.Logging.GetLog.ErrorLog(e);
                }
            }
        }
    }
}
