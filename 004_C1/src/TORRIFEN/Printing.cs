/*
 * Prints a block of text, either through the handheld's printer SDK when Port is LPT5 or by
 * writing each line to the serial port named by Port. Print splits the text into lines for
 * PrintLines, which chooses the path.
 */
using System.Collections.Generic;
using System.IO.Ports;
using System.Text;
using System.Threading;

namespace TORRIFEN
{
    /// <summary>
    /// Sends text to the printer on Port: "LPT5" is the handheld's built-in printer, any other
    /// name a serial port.
    /// </summary>
    public class Printing
    {
        public string Port { get; set; }

        public void Print(string text)
        {
            // CRLF is turned into LF before splitting, so both endings give the same lines, and an
            // empty string still gives one empty line.
            PrintLines(new List<string>(text.Replace("\r\n", "\n").Split('\n')));
        }

        public void PrintLines(List<string> lines)
        {
            if (Port == "LPT5")
            {
                PrintLinesBlueBird(lines);
                return;
            }
            using (SerialPort port = new SerialPort(Port))
            {
                port.Open();
                foreach (string line in lines) port.WriteLine(line);
                port.Close();
            }
        }

        public void PrintLinesBlueBird(List<string> lines)
        {
            Bluebird.Printer.Printer printer = new Bluebird.Printer.Printer();
            StringBuilder text = new StringBuilder();
            foreach (string line in lines) text.Append(line + "\r\n");
            printer.Open(0);
            printer.RegisterFontType(1);
            printer.RegisterFontFromSet(0, 1);
            printer.PrintText(text.ToString(), 1);
            while (printer.WaitUntilPrintEnd() == 3) Thread.Sleep(1000);
            printer.Close();
        }
    }
}
