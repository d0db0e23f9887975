// Stand-in for the dyno: the dynamometer's controller at the far end of DynaTest's serial line,
// which can't be had here. It makes a socat pty pair, links the program's end at /dev/ttyS(n-1)
// so that COMn reaches it, enters COMn in the serial device map while it runs (the registry's
// HARDWARE\DEVICEMAP\SERIALCOMM, where Windows lists the ports present and the program's
// Tools, Serial Port menu reads them), and speaks the frame protocol of TorrenixCommBase's CommDynoBase and DynaTest's
// DynoState on its own end: the 0x11 status frame (29 bytes) on its own clock, and the 0x11
// control packet (13 bytes) that the program sends back. Speed, power and field follow the
// control mode and set-point with a plain first-order lag; in auto mode the dyno sweeps the load
// itself, as for the automatic test. It reports a printer: the print bit of the control packet
// makes it busy printing for a few seconds and writes the printed results to this console.
//
//     mono stubs/dyno/bin/Debug/net48/dyno.exe [COM number, default 10]     (Ctrl-C stops it)
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Threading;
using Microsoft.Win32;

namespace DynoStandIn
{
    public static class Program
    {
        private const byte mcbyDLE = 0x0A;
        private const byte mcbyCommand = 0x11;
        private const int mciControlSize = 13;      // command and data, without the checksum
        private const int mciTickMs = 150;
        private const int mciQuietMs = 1000;        // the program counts as gone after this

        private static readonly object mLock = new object();
        private static int miSetPoint;              // control bytes 9-10
        private static int miModeWord;              // control bytes 11-12
        private static int miHeardTick = Environment.TickCount - mciQuietMs;

        private static Process mSocat;
        private static string msLink, msEnd, msDevice;
        private const string mcsDeviceMap = @"HARDWARE\DEVICEMAP\SERIALCOMM";

        public static int Main(string[] args)
        {
            int com = args.Length > 0 ? int.Parse(args[0]) : 10;
            msLink = "/dev/ttyS" + (com - 1);
            msEnd = Path.Combine(Path.GetTempPath(), "dyno-ttyS" + (com - 1));
            if (File.Exists(msLink))
            {
                Console.Error.WriteLine(msLink + " is there already");
                return 1;
            }
            mSocat = Process.Start(new ProcessStartInfo("socat",
                "pty,raw,echo=0,link=" + msLink + " pty,raw,echo=0,link=" + msEnd) { UseShellExecute = false });
            Console.CancelKeyPress += (s, e) => CleanUp();
            try
            {
                Stopwatch sw = Stopwatch.StartNew();
                while (!(File.Exists(msLink) && File.Exists(msEnd)))
                {
                    if (mSocat.HasExited || sw.ElapsedMilliseconds > 5000)
                    {
                        Console.Error.WriteLine("socat made no " + msLink);
                        return 1;
                    }
                    Thread.Sleep(20);
                }
                // A Mono FileStream that both reads and writes a tty sends its read bytes again.
                FileStream rx = new FileStream(msEnd, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                FileStream tx = new FileStream(msEnd, FileMode.Open, FileAccess.Write, FileShare.ReadWrite);
                new Thread(() => Receive(rx)) { IsBackground = true }.Start();
                try
                {
                    using (RegistryKey key = Registry.LocalMachine.CreateSubKey(mcsDeviceMap))
                        key.SetValue(@"\Device\Serial" + (com - 1), "COM" + com);
                    msDevice = @"\Device\Serial" + (com - 1);
                }
                catch (UnauthorizedAccessException e)
                {
                    // Mono keeps the machine's registry under /etc/mono/registry.
                    Console.Error.WriteLine("COM{0} is not in the device map: {1}", com, e.Message);
                }
                Console.WriteLine("Dyno on COM{0} ({1}); Ctrl-C stops it.", com, msLink);

                Model model = new Model();
                int lastSent = 0;
                while (!mSocat.HasExited)
                {
                    Thread.Sleep(mciTickMs);
                    int setPoint, word;
                    bool heard;
                    lock (mLock)
                    {
                        setPoint = miSetPoint;
                        word = miModeWord;
                        heard = Environment.TickCount - miHeardTick < mciQuietMs;
                    }
                    // Without the program the load drops, and a frame goes out once a second only,
                    // since the pty keeps what no one reads for whoever opens the port next.
                    byte[] status = model.Step(word, heard, setPoint, mciTickMs / 1000.0);
                    if (heard || Environment.TickCount - lastSent >= mciQuietMs)
                    {
                        byte[] frame = Frame(status);
                        tx.Write(frame, 0, frame.Length);
                        tx.Flush();
                        lastSent = Environment.TickCount;
                    }
                }
                return 0;
            }
            finally
            {
                CleanUp();
            }
        }

        private static void CleanUp()
        {
            try
            {
                if (!mSocat.HasExited) mSocat.Kill();
                mSocat.WaitForExit(2000);
            }
            catch (InvalidOperationException) { }
            File.Delete(msLink);
            if (msDevice != null)
                using (RegistryKey key = Registry.LocalMachine.OpenSubKey(mcsDeviceMap, true))
                    if (key != null)
                    {
                        key.DeleteValue(msDevice, false);
                        key.Flush();
                    }
            File.Delete(msEnd);
        }

        /// <summary>
        /// Marker, the packet with each 0x0A sent twice, and the raw checksum: the one's
        /// complement of the low byte of the sum of the packet bytes.
        /// </summary>
        private static byte[] Frame(byte[] packet)
        {
            List<byte> frame = new List<byte> { mcbyDLE };
            int sum = 0;
            foreach (byte b in packet)
            {
                if (b == mcbyDLE) frame.Add(mcbyDLE);
                frame.Add(b);
                sum += b;
            }
            frame.Add((byte)~sum);
            return frame.ToArray();
        }

        /// <summary>
        /// Reads the program's control packets: a single marker starts a packet, a doubled marker
        /// is a data byte, and the byte after the 13th is the checksum.
        /// </summary>
        private static void Receive(FileStream rx)
        {
            List<byte> packet = null;
            bool marker = false;
            int sum = 0;
            int b;
            try
            {
                while ((b = rx.ReadByte()) >= 0)
                {
                    if (packet != null && packet.Count == mciControlSize)
                    {
                        if (b == (~sum & 0xFF) && packet[0] == mcbyCommand)
                        {
                            lock (mLock)
                            {
                                miSetPoint = packet[9] << 8 | packet[10];
                                miModeWord = packet[11] << 8 | packet[12];
                                miHeardTick = Environment.TickCount;
                            }
                        }
                        packet = null;
                    }
                    else if (b == mcbyDLE && !marker)
                    {
                        marker = true;
                    }
                    else
                    {
                        if (marker && b != mcbyDLE)
                        {
                            packet = new List<byte>();
                            sum = 0;
                        }
                        marker = false;
                        if (packet != null)
                        {
                            packet.Add((byte)b);
                            sum += b;
                        }
                    }
                }
            }
            catch (IOException) { }
        }
    }

    /// <summary>
    /// A tractor on the PTO shaft (1000 rpm PTO) and the dyno's field. Load (field, 0-100 %)
    /// pulls the governed speed down from the free speed; power = 2 kW per % field at free speed,
    /// scaled by speed. The field moves a fraction of the way to its target each step, and the
    /// speed follows it the same way. In auto mode the field rises steadily from 0 until the
    /// speed falls to the lugging limit; then the load comes off and stays off.
    /// </summary>
    internal class Model
    {
        private const double FreeSpeed = 1100;      // rpm with no load
        private const double Lag = 0.2;             // share of the gap closed per step
        private const double LugSpeed = 0.6 * FreeSpeed;    // the auto sweep lets go here
        private const double SweepRate = 4;         // % field a second in the auto sweep
        private const double PrintSeconds = 4;      // busy printing for this long

        private double mField, mSpeed = FreeSpeed, mPower;
        private double mMaxPower, mMaxPowerSpeed, mMaxTorque, mMaxTorqueSpeed;
        private double mIdleSpeed = FreeSpeed, mIdlePower;
        private bool mAsked, mLugged, mPrint;
        private double mSweep, mPrinting;

        /// <summary>
        /// Mode word: bit 0 enable, bits 5..3 control mode (0 field, 1 speed, 2 power, 3 torque,
        /// 4 auto; others hold the field), bit 7 print. Set-point units are those of the status
        /// frame: field in 1/320 %, speed in 0.1 rpm, power in 0.01 kW. Returns the 29-byte status
        /// packet. Unheard, the program's word counts as 0 (the load drops), but the maxima are
        /// cleared only when the program itself enables a test again.
        /// </summary>
        public byte[] Step(int modeWord, bool heard, int setPoint, double seconds)
        {
            bool asked = (modeWord & 1) != 0;
            if (asked && !mAsked)
                mMaxPower = mMaxPowerSpeed = mMaxTorque = mMaxTorqueSpeed = 0;
            mAsked = asked;
            if (!heard)
                modeWord = 0;
            bool enabled = (modeWord & 1) != 0;
            int mode = (modeWord >> 3) & 7;
            if (!enabled || mode != 4)
            {
                mSweep = 0;
                mLugged = false;
            }
            bool print = (modeWord & 0x80) != 0;
            if (print && !mPrint)
            {
                mPrinting = PrintSeconds;
                Console.WriteLine("Print: max power {0:0.0} kW at {1:0} rpm, max torque {2:0} N m at {3:0} rpm",
                    mMaxPower, mMaxPowerSpeed, mMaxTorque, mMaxTorqueSpeed);
            }
            mPrint = print;
            mPrinting = Math.Max(0, mPrinting - seconds);

            double target = mField;
            if (!enabled)
                target = 0;
            else
            {
                switch (mode)
                {
                    case 0: target = setPoint / 320.0; break;
                    case 1: target = 200 * (1 - setPoint / 10.0 / FreeSpeed); break;
                    case 2:
                    case 3:
                        double half = setPoint / 100.0 / 2;      // power = 2 (f - f^2 / 200)
                        target = half >= 50 ? 100 : 100 - Math.Sqrt(10000 - 200 * half);
                        break;
                    case 4:
                        mLugged |= mSpeed <= LugSpeed;
                        mSweep = mLugged ? 0 : mSweep + SweepRate * seconds;
                        target = mField = mSweep;
                        break;
                }
            }
            target = Math.Max(0, Math.Min(100, target));
            mField += (target - mField) * Lag;
            double targetSpeed = FreeSpeed * (1 - mField / 200);
            mSpeed += (targetSpeed - mSpeed) * Lag;
            mPower = 2 * mField * mSpeed / FreeSpeed;
            double torque = 9549 * mPower / mSpeed;         // N m

            if (mField < 0.5 && !mLugged)
            {
                mIdleSpeed = mSpeed;
                mIdlePower = mPower;
            }
            if (enabled && mPower > mMaxPower)
            {
                mMaxPower = mPower;
                mMaxPowerSpeed = mSpeed;
            }
            if (enabled && torque > mMaxTorque)
            {
                mMaxTorque = torque;
                mMaxTorqueSpeed = mSpeed;
            }
            double ratedTorque = mMaxPowerSpeed > 0 ? 9549 * mMaxPower / mMaxPowerSpeed : 0;
            double backup = ratedTorque > 0 ? (mMaxTorque - ratedTorque) / ratedTorque * 100 : 0;
            bool stable = Math.Abs(target - mField) < 0.5 && Math.Abs(targetSpeed - mSpeed) < 1
                || enabled && mode == 4;            // the sweep is slow enough to read

            byte[] p = new byte[29];
            p[0] = 0x11;
            Word(p, 1, backup * 100);
            Word(p, 3, mMaxTorqueSpeed * 10);
            Word(p, 5, mMaxTorque * 10);
            Word(p, 7, mSpeed * 10);                // PTO speed and power: the shaft is the PTO
            Word(p, 9, mPower * 100);
            Word(p, 11, mMaxPowerSpeed * 10);
            Word(p, 13, mMaxPower * 100);
            Word(p, 15, mIdleSpeed * 10);
            Word(p, 17, mIdlePower * 100);
            Word(p, 19, mPower * 100);
            Word(p, 21, mSpeed * 10);
            Word(p, 23, mField * 320);
            p[25] = 0x01 | 1 << 3 | 1 << 6;         // running OK, gearbox PTO, printer
            p[26] = (byte)((stable ? 0x01 : 0) | (mPrinting > 0 ? 0x04 : 0) | 1 << 3);  // stable, busy printing, PTO 1000
            return p;                               // bytes 27-28: no faults
        }

        private static void Word(byte[] p, int at, double value)
        {
            int v = (int)Math.Round(Math.Max(0, Math.Min(65535, value)));
            p[at] = (byte)(v >> 8);
            p[at + 1] = (byte)v;
        }
    }
}
