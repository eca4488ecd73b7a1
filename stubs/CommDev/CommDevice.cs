// Stand-in for CommDev.dll (CFPrinting2.CommDevice), the serial port the print engine writes to in
// COM mode (ProBAR_DorveNia/frmPrintPreview.vb, PrintTextPage). No port is opened: the bytes sent
// are appended, unchanged, to a file per port, <PRILA_DEVICE_OUT or the program folder's
// "device-out">/<port without ':'>.txt (Port "COM1:" -> COM1.txt), so that a print can be read.
using System;
using System.IO;

namespace CFPrinting2
{
    public class CommDevice : IDisposable
    {
        private FileStream stream;

        // The baud rate means nothing to a file.
        public CommDevice(int baudRate) { }

        public string Port { get; set; }

        public void Init()
        {
            ClosePort();
            string name = (Port ?? "").Trim().TrimEnd(':');
            if (name.Length == 0) throw new InvalidOperationException("CommDevice: no port set");
            foreach (char c in Path.GetInvalidFileNameChars()) name = name.Replace(c, '_');
            string dir = Environment.GetEnvironmentVariable("PRILA_DEVICE_OUT");
            if (string.IsNullOrEmpty(dir)) dir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "device-out");
            Directory.CreateDirectory(dir);
            stream = new FileStream(Path.Combine(dir, name + ".txt"), FileMode.Append, FileAccess.Write, FileShare.Read);
        }

        public void SendByteArray(byte[] data)
        {
            Open().Write(data, 0, data.Length);
            stream.Flush();
        }

        public void Send(byte b)
        {
            Open().WriteByte(b);
            stream.Flush();
        }

        public void ClosePort()
        {
            if (stream != null) { stream.Dispose(); stream = null; }
        }

        public void Dispose()
        {
            ClosePort();
        }

        private FileStream Open()
        {
            if (stream == null) throw new InvalidOperationException("CommDevice: port not open (call Init)");
            return stream;
        }
    }
}
