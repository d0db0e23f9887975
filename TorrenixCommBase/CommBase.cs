using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Threading;

namespace Torrenix.CommBase
{
    /// <summary>
    /// Flow control of the line. The dyno link runs without any.
    /// </summary>
    public enum Handshake { none }

    public class CommBaseSettings
    {
        /// <summary>
        /// The port used when the owner has set none.
        /// </summary>
        public string port = "COM1:";
        public int baudRate = 19200;

        /// <summary>
        /// 8 data bits, no parity, one stop bit at the given baud rate. Handshake.none, the only
        /// one there is, leaves the line without flow control.
        /// </summary>
        public void SetStandard(string Port, int Baud, Handshake Hs)
        {
            port = Port;
            baudRate = Baud;
        }
    }

    public class CommPortException : Exception
    {
        public CommPortException(string desc, Exception inner) : base(desc, inner) { }
    }

    /// <summary>
    /// A serial port opened as its device file, with one reader thread that hands every byte
    /// received, in order, to OnRxChar. "COMn" and "COMn:" name /dev/ttyS(n-1); any other name is
    /// taken as the device path itself. The line is set up with stty.
    /// </summary>
    public abstract class CommBase
    {
        private FileStream mfsRx;
        private FileStream mfsTx;
        private Thread mthRx;
        private volatile bool mbClosing;
        private volatile bool mbPurge;

        [DllImport("libc")]
        private static extern int tcflush(int fd, int queue);
        [DllImport("libc")]
        private static extern int tcdrain(int fd);
        private const int TCIFLUSH = 0;

        public string Port { get; set; }
        public int BaudRate { get; set; }
        public Handshake CommsHandShake { get; set; }

        /// <summary>
        /// True while the port is open.
        /// </summary>
        public virtual bool Online
        {
            get { return mfsTx != null; }
        }

        /// <summary>
        /// Takes the settings from CommSettings on every call, so a changed Port is used. An open
        /// port is closed first. Returns False when the device can't be set up or opened.
        /// </summary>
        public bool Open()
        {
            CloseQuietly();
            try
            {
                CommBaseSettings settings = CommSettings();
                string device = DevicePath(settings.port);
                // min 0 time 1: a read returns after 0.1 s without data, so the reader can stop.
                // clocal: the open does not wait for a carrier.
                if (!Stty(String.Format("-F {0} raw -echo min 0 time 1 cs8 -parenb -cstopb -crtscts clocal {1}",
                    device, settings.baudRate)))
                    return false;
                mfsRx = new FileStream(device, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                mfsTx = new FileStream(device, FileMode.Open, FileAccess.Write, FileShare.ReadWrite);
                mbClosing = false;
                mthRx = new Thread(ReceiveThread);
                mthRx.IsBackground = true;
                mthRx.Name = "CommBase Rx " + device;
                mthRx.Start();
                return true;
            }
            catch (Exception)
            {
                CloseQuietly();
                return false;
            }
        }

        private void CloseQuietly()
        {
            try { Close(); }
            catch (CommPortException) { }
        }

        public void Close()
        {
            mbClosing = true;
            if (mthRx != null && mthRx != Thread.CurrentThread)
                mthRx.Join(2000);
            mthRx = null;
            try
            {
                if (mfsRx != null) mfsRx.Dispose();
                if (mfsTx != null) mfsTx.Dispose();
            }
            catch (Exception ex)
            {
                throw new CommPortException("Closing the port failed", ex);
            }
            finally
            {
                mfsRx = null;
                mfsTx = null;
            }
        }

        /// <summary>
        /// "COM3" and "COM3:" give /dev/ttyS2; other names are returned unchanged.
        /// </summary>
        private static string DevicePath(string port)
        {
            Match m = Regex.Match(port, @"^COM(\d+):?$", RegexOptions.IgnoreCase);
            if (m.Success)
                return "/dev/ttyS" + (int.Parse(m.Groups[1].Value) - 1);
            return port;
        }

        private static bool Stty(string args)
        {
            ProcessStartInfo psi = new ProcessStartInfo("stty", args);
            psi.UseShellExecute = false;
            using (Process p = Process.Start(psi))
            {
                return p.WaitForExit(5000) && p.ExitCode == 0;
            }
        }

        private void ReceiveThread()
        {
            byte[] buffer = new byte[256];
            FileStream rx = mfsRx;
            try
            {
                while (!mbClosing)
                {
                    int count = rx.Read(buffer, 0, buffer.Length);
                    mbPurge = false;
                    for (int i = 0; i < count && !mbPurge && !mbClosing; i++)
                        OnRxChar(buffer[i]);
                }
            }
            catch (Exception ex)
            {
                if (!mbClosing) OnRxException(ex);
            }
        }

        protected void Send(byte[] toSend)
        {
            if (mfsTx == null) throw new CommPortException("Port not open", null);
            mfsTx.Write(toSend, 0, toSend.Length);
            mfsTx.Flush();
        }

        /// <summary>
        /// Waits until what was sent has left the port.
        /// </summary>
        protected void Flush()
        {
            if (mfsTx == null) throw new CommPortException("Port not open", null);
            mfsTx.Flush();
            tcdrain(mfsTx.SafeFileHandle.DangerousGetHandle().ToInt32());
        }

        /// <summary>
        /// Drops the received bytes not yet handed to OnRxChar.
        /// </summary>
        protected void PurgeRx()
        {
            if (mfsRx == null) throw new CommPortException("Port not open", null);
            mbPurge = true;
            tcflush(mfsRx.SafeFileHandle.DangerousGetHandle().ToInt32(), TCIFLUSH);
        }

        protected virtual CommBaseSettings CommSettings()
        {
            return new CommBaseSettings();
        }

        /// <summary>
        /// Called on the reader thread for each byte received, in order.
        /// </summary>
        protected virtual void OnRxChar(byte ch) { }

        /// <summary>
        /// Called on the reader thread when reading fails, e.g. the device is gone; the reader
        /// stops then.
        /// </summary>
        protected virtual void OnRxException(Exception e) { }
    }
}
