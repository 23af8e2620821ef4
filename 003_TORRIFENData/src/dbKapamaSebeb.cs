/*
 * Describes the WT_KAPAMASEBEP table as a Table with two columns, both not nullable: Kod, an Int
 * key column, and Adi, an NVarChar of size 25.
 */
using System;
using System.Windows.Forms;
using TORRIFEN.Data;
using System.Data.SqlServerCe;

namespace TORRIFEN.Data
{
    public class dbKapamaSebeb : Table
    {
        private static dbKapamaSebeb instance;

        /// <summary>
        /// Returns one lazily created shared instance. Its Column objects hold values, so every
        /// caller of Get shares them, while GetNew gives an independent instance.
        /// </summary>
        public static dbKapamaSebeb Get()
        {
            if (instance == null)
                instance = new dbKapamaSebeb();

            return instance;
        }

        public static dbKapamaSebeb GetNew()
        {
            return new dbKapamaSebeb();
        }

        /// <summary>
        /// The columns are built first and then registered with AddColumn in the order Kod, Adi.
        /// </summary>
        private dbKapamaSebeb()
        {
            TableName = "WT_KAPAMASEBEP";

            Kod = new Column(System.Data.SqlDbType.Int, "kapama_kod", 4, false, true);
            Adi = new Column(System.Data.SqlDbType.NVarChar, "kapama_ad", 25, false);
                     

            AddColumn(Kod);
            AddColumn(Adi);
        }

        Column kod;

        public Column Kod
        {
            get { return kod; }
            set { kod = value; }
        }

        Column adi;

        public Column Adi
        {
            get { return adi; }
            set { adi = value; }
        }
    }
}
