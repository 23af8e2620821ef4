/*
 * Shows an exception's date, time, message and source in a message box, then appends the same
 * report to the file at LogFile, through one shared instance made on first use.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace TORRIFEN.Functions
{
    public class Logging
    {
        private static Logging instance = null;
        private string _logFile;
        private Logging()
        {

        }

        public static Logging GetLog
        {
            get
            {
                if (instance == null)
                    instance = new Logging();
                return instance;
            }
        }

        #region Fields


        public string LogFile
        {
            get { return _logFile; }
            set { _logFile = value; }
        }


        #endregion

        public void ErrorLog(Exception error)
        {
            StringBuilder writer = new StringBuilder();
            writer.Append("Tarih        :" + DateTime.Now.ToShortDateString() + Environment.NewLine);
            writer.Append("Saat         :" + DateTime.Now.ToShortTimeString() + Environment.NewLine);
            writer.Append("Hata Mesajı  :" + error.Message + Environment.NewLine);
            writer.Append("Hata Kaynağı :" + error.Source + Environment.NewLine);

            // The box is shown before the dashed separator is added, so only the file separates
            // entries with it; the call waits until the box is closed.
            MessageBox.Show(writer.ToString());

            writer.Append("-------------------------------------------------------------------------" + Environment.NewLine);
            // LogFile must hold a path first; true opens the file for appending, so earlier
            // entries are kept.
            StreamWriter _writer = new StreamWriter(_logFile, true);
            _writer.Write(writer.ToString());
            _writer.Close();
        }
    }
}
