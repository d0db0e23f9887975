/*
 * Runs CommDynoBase and SendReceive against a device played by the test over a socat
 * pseudo-terminal pair, so socat must be on the path. PtyPair starts socat, waits for both link
 * paths and opens the device end, which the test writes and reads while the port under test opens
 * the other end. DynoPort queues the packets and receive errors it gets, so a test can wait on
 * them with a timeout. MasterPort exposes the reply type of the last send. Frame builds the bytes
 * the tests send and expect: the 0x0A marker, the packet with every 0x0A doubled, and a one-byte
 * checksum.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Torrenix.CommBase;
using Xunit;

public class CommBaseTests
{
    /// <summary>
    /// A socat pty pair: the port under test opens Port, the test plays the device on the other end.
    /// </summary>
    private sealed class PtyPair : IDisposable
    {
        /// <summary>
        /// A new directory per pair, so two pairs never share link paths.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "commbase-" + Guid.NewGuid().ToString("N"));
        private readonly Process socat;
        // Two streams: a Mono FileStream that reads and writes a tty sends its read bytes again.
        private readonly FileStream deviceIn, deviceOut;
        public readonly string Port;

        public PtyPair()
        {
            Directory.CreateDirectory(dir);
            Port = Path.Combine(dir, "port");
            string end = Path.Combine(dir, "device");
            // raw and echo=0 let bytes through unchanged and send nothing back; link= puts each
            // pty at a known path.
            socat = Process.Start(new ProcessStartInfo("socat",
                "pty,raw,echo=0,link=" + Port + " pty,raw,echo=0,link=" + end) { UseShellExecute = false });
            Stopwatch sw = Stopwatch.StartNew();
            // Polls every 20 ms for up to 5 s; if the links never appear, the FileStream opens
            // below throw.
            while (!(File.Exists(Port) && File.Exists(end)) && sw.ElapsedMilliseconds < 5000)
                Thread.Sleep(20);
            deviceIn = new FileStream(end, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
            deviceOut = new FileStream(end, FileMode.Open, FileAccess.Write, FileShare.ReadWrite);
        }

        public void Write(params byte[] bytes)
        {
            // Flush puts the bytes on the pty at once rather than leaving them buffered.
            deviceOut.Write(bytes, 0, bytes.Length);
            deviceOut.Flush();
        }

        public byte[] Read(int count)
        {
            byte[] bytes = new byte[count];
            for (int got = 0; got < count;)
                got += deviceIn.Read(bytes, got, count - got);
            return bytes;
        }

        public void Dispose()
        {
            // Kill throws InvalidOperationException if socat has already exited.
            try { socat.Kill(); } catch (InvalidOperationException) { }
            socat.WaitForExit(5000);
            socat.Dispose();
            // Closing the device end once socat is gone may throw IOException; catching it still
            // lets the directory be deleted.
            try { deviceIn.Dispose(); deviceOut.Dispose(); } catch (IOException) { }
            Directory.Delete(dir, true);
        }
    }

    private class DynoPort : CommDynoBase
    {
        /// <summary>
        /// Blocking collections let a test wait on TryTake with a timeout for what the overrides
        /// add.
        /// </summary>
        public readonly BlockingCollection<byte[]> Packets = new BlockingCollection<byte[]>();
        public readonly BlockingCollection<RxError> Errors = new BlockingCollection<RxError>();
        protected override void OnRxPacket(byte[] packet) { Packets.Add(packet); }
        protected override void OnRxCharError(RxError rxError) { Errors.Add(rxError); }
    }

    private class MasterPort : SendReceive
    {
        /// <summary>
        /// Exposes the protected RxType to the tests.
        /// </summary>
        public RxTypes Reply { get { return RxType; } }
    }

    /// <summary>
    /// The 29-byte status packet 0x11, 1, 2, ... 28; its data byte 10 is the marker 0x0A.
    /// </summary>
    private static readonly byte[] Status = new byte[] { 0x11 }.Concat(Enumerable.Range(1, 28).Select(i => (byte)i)).ToArray();

    /// <summary>
    /// The marker, the packet with each 0x0A doubled, and the checksum plus checkDelta.
    /// </summary>
    private static byte[] Frame(byte[] packet, int checkDelta)
    {
        List<byte> frame = new List<byte> { 0x0A };
        foreach (byte b in packet)
        {
            // Each 0x0A in the data goes out twice, so it cannot be read as a new marker.
            if (b == 0x0A) frame.Add(b);
            frame.Add(b);
        }
        // The complement of the sum of the unescaped packet, cut to one byte. For { 0x15, 0x0A,
        // 0x02 } the sum is 0x21, giving 0xDE, so the frame is 0A 15 0A 0A 02 DE, six bytes. A
        // checkDelta of 1 gives a wrong checksum.
        frame.Add((byte)(~packet.Sum(b => b) + checkDelta));
        return frame.ToArray();
    }

    private static DynoPort OpenDyno(PtyPair pty)
    {
        DynoPort port = new DynoPort();
        // The port path must be set before Open.
        port.Port = pty.Port;
        Assert.True(port.Open());
        return port;
    }

    [Fact]
    public void DynoPortTakesAFrameWithAnEscapedMarker()
    {
        using (PtyPair pty = new PtyPair())
        {
            DynoPort port = OpenDyno(pty);
            // Status holds a 0x0A, so the frame also checks the doubling.
            pty.Write(Frame(Status, 0));
            byte[] packet;
            Assert.True(port.Packets.TryTake(out packet, 5000));
            Assert.Equal(Status, packet);
            Assert.Empty(port.Errors);
            port.Close();
        }
    }

    [Fact]
    public void DynoPortRejectsABadChecksum()
    {
        using (PtyPair pty = new PtyPair())
        {
            DynoPort port = OpenDyno(pty);
            // The checksum is off by one, so the frame must end in BccCheckFail and deliver no
            // packet.
            pty.Write(Frame(Status, 1));
            CommDynoBase.RxError error;
            Assert.True(port.Errors.TryTake(out error, 5000));
            Assert.Equal(CommDynoBase.RxError.BccCheckFail, error);
            Assert.Empty(port.Packets);
            port.Close();
        }
    }

    private static MasterPort OpenMaster(PtyPair pty)
    {
        MasterPort port = new MasterPort();
        port.Port = pty.Port;
        // Sets up the entries at index 0 and 1, which TxMessage then takes as its command index.
        port.MessageSetup(new[] { new SendReceive.MessageStruct(0, 0, 0), new SendReceive.MessageStruct(1, 4, 3) });
        Assert.True(port.Open());
        return port;
    }

    private static void SendAndReply(byte reply, SendReceive.RxTypes expected)
    {
        using (PtyPair pty = new PtyPair())
        {
            MasterPort port = OpenMaster(pty);
            // Holds a 0x0A, so the frame on the wire is the six bytes worked out in Frame.
            byte[] packet = { 0x15, 0x0A, 0x02 };
            // The device reads the whole frame first and only then answers with the marker and the
            // reply byte.
            Task<byte[]> device = Task.Run(() =>
            {
                byte[] got = pty.Read(6);
                pty.Write(0x0A, reply);
                return got;
            });
            // Returns true once a reply has come within 5000 ms.
            Assert.True(port.TxMessage(1, packet, 5000));
            Assert.True(device.Wait(5000));
            // Also checks that the sent bytes are exactly the escaped frame.
            Assert.Equal(Frame(packet, 0), device.Result);
            Assert.Equal(expected, port.Reply);
            port.Close();
        }
    }

    [Fact]
    public void SendReceiveTakesAReplyThatComesWhileTheSendIsStillGoingOut()
    {
        using (PtyPair pty = new PtyPair())
        {
            MasterPort port = OpenMaster(pty);
            // More than the ptys hold, so the send lasts until the device has read it all.
            byte[] packet = new byte[300000];
            // The same check for command index 1 and then 0.
            foreach (int commandIdx in new[] { 1, 0 })
            {
                Task device = Task.Run(() =>
                {
                    // The device answers after the first byte, while most of the packet has not
                    // gone out, then waits 300 ms before draining the rest.
                    pty.Read(1);
                    pty.Write(0x0A, 0x06);
                    Thread.Sleep(300);
                    // The zero-filled packet has no 0x0A to double. The device reads length + 2
                    // bytes in all for index 1 (marker, packet, checksum) and exactly length bytes
                    // for index 0.
                    pty.Read(packet.Length + (commandIdx == 1 ? 1 : -1));
                });
                // The send must return true within 2000 ms, although its reply came before the
                // send finished.
                Assert.True(port.TxMessage(commandIdx, packet, 2000));
                Assert.True(device.Wait(5000));
            }
            port.Close();
        }
    }

    [Fact]
    public void SendReceiveSendIsAcknowledged()
    {
        SendAndReply(0x06, SendReceive.RxTypes.ACK);
    }

    [Fact]
    public void SendReceiveSendIsRefused()
    {
        SendAndReply(0x07, SendReceive.RxTypes.NAK);
    }
}
