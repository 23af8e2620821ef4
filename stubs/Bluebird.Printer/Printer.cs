// Stand-in for the handheld's built-in printer SDK (Bluebird.Printer.Printer). These machines have
// no such printer: what is printed is appended to BluebirdPrinter.txt beside the program.
using System;
using System.IO;

namespace Bluebird.Printer
{
    public class Printer
    {
        public static readonly string OutputFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BluebirdPrinter.txt");
        bool open;

        public bool Open(int port)
        {
            open = true;
            return true;
        }

        public void RegisterFontType(int type)
        {
        }

        public void RegisterFontFromSet(int set, int type)
        {
        }

        public void PrintText(string text, int font)
        {
            if (!open) throw new InvalidOperationException("Printer is not open.");
            File.AppendAllText(OutputFile, text);
        }

        /// <summary>
        /// 3 means still printing; the text is written at once, so printing has always ended.
        /// </summary>
        public uint WaitUntilPrintEnd()
        {
            return 0;
        }

        public void Close()
        {
            open = false;
        }
    }
}
