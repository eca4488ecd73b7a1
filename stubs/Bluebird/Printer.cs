// Stand-in for the Bluebird printer library (Bluebird.Printer.Printer), the built-in printer of the
// PIDION handheld (print engine mode PIDIONBIP1300, ProBAR_DorveNia/frmPrintPreview.vb PrintTextPage).
// No printer: the printed text is appended (UTF-8) to <PRILA_DEVICE_OUT or the program folder's
// "device-out">/Bluebird.txt.
using System;
using System.IO;
using System.Text;

namespace Bluebird.Printer
{
    public class Printer
    {
        private StreamWriter writer;

        // Line spacing and font shape printed paper; a text file has neither.
        public void SetLineSpacing(int spacing) { }
        public void RegisterFontType(int fontType) { }
        public void Init() { }

        // Opens the printer; False when it cannot be opened.
        public bool Open(int port)
        {
            Close();
            try
            {
                string dir = Environment.GetEnvironmentVariable("PRILA_DEVICE_OUT");
                if (string.IsNullOrEmpty(dir)) dir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "device-out");
                Directory.CreateDirectory(dir);
                writer = new StreamWriter(Path.Combine(dir, "Bluebird.txt"), true, new UTF8Encoding(false));
                return true;
            }
            catch (IOException) { return false; }
            catch (UnauthorizedAccessException) { return false; }
        }

        // False when the printer is not open.
        public bool PrintText(string text, int option)
        {
            if (writer == null) return false;
            writer.Write(text);
            writer.Flush();
            return true;
        }

        // Printing is written through at once, so it has always ended: 0.
        public int WaitUntilPrintEnd() { return 0; }

        public void Close()
        {
            if (writer != null) { writer.Dispose(); writer = null; }
        }
    }
}
