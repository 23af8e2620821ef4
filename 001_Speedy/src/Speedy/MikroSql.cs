/*
 * Reads Mikro.csql from the program's base directory, one "description;sql" pair per line with
 * @Tarih replaced by today's date, then clears a Mikro BossScreen and stores each description with
 * the value its query returns. Run fills mSqlList before clearing, and the list is never emptied,
 * so a second Run repeats every entry.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Collections.Generic;

namespace Speedy
{
    public class MikroSql
    {
        BossScreen bs = new BossScreen(ProgramType.Mikro);

        List<MikroSql> mSqlList = new List<MikroSql>();

        public string Aciklama;
        public string Sql;
        public void Run()
        {
            ReadTxt();

            bs.Temizle();
            foreach (MikroSql varMSql in mSqlList)          
                bs.Kaydet(varMSql.Aciklama, bs.Command(varMSql.Sql));
        }
        void ReadTxt()         
        {
            string path = null;
            path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Mikro.csql"); ;
            
            if (!File.Exists(path))
                MessageBox.Show("Dosya Bulunamadı.");
            else
            {
                try
                {
                    using (StreamReader reader = new StreamReader(path))
                    {
                        while (reader.Peek() > -1)
                        {
                            string strTarih = DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day;
                            MikroSql varSql = new MikroSql();

                            // A line without ';' makes sqlSira[1] throw; the empty catch ends
                            // reading and keeps the entries already added.
                            string[] sqlSira = reader.ReadLine().Split(';');
                            varSql.Aciklama = sqlSira[0];
                            varSql.Sql = sqlSira[1].Replace("@Tarih", strTarih);

                            mSqlList.Add(varSql);
                        }
                    }
                }catch(Exception)
                { }
            }
        }
    }
}
