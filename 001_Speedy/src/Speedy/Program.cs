using System;
using System.IO;
using System.Windows.Forms;
using TORRIFEN.Functions;

namespace Speedy
{
    /// <summary>
    /// Starts one job: "aktar" transfers the field documents into the accounting package,
    /// "patron" shows the boss screen, "evrak" opens document management and "dizayn" the print
    /// designer. Errors are logged to Speedy.log beside the program.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            Logging.GetLog.LogFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Speedy.log");
            switch (args.Length > 0 ? args[0] : "")
            {
                case "aktar": using (Synchronizer s = new Synchronizer()) s.EvrakAktar(); break;
                case "patron": using (Synchronizer s = new Synchronizer()) s.PatronEkrani(); break;
                case "evrak": Application.Run(new frmEvrakYonetim()); break;
                case "dizayn": Application.Run(new frmDosDizayn()); break;
                default: Console.WriteLine("Speedy aktar | patron | evrak | dizayn"); break;
            }
        }
    }
}
