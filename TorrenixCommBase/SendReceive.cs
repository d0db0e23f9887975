/*
 * Frames, sends and parses packets on a serial link. Outgoing packets get a leading DLE byte,
 * doubled DLE data bytes and a trailing one's-complement sum checksum; OnRxChar undoes this one
 * byte at a time in a state machine. MessageSetup must run first: it builds one MessageControl per
 * MessageStruct slot. The indexed TxMessage arms a slot, sends, then blocks until the receive side
 * wakes that slot or the timeout ends. Reply type, packet, state, counters and the last exception
 * are handed across threads through CommsInfo, and slot 0 is a low-level mode that sends raw bytes
 * and passes every received byte to OnRxCharLowLevel.
 */
using System;
using System.Threading;

namespace Torrenix.CommBase
{
    public class SendReceive : CommBase
    {
        /// <summary>
        /// Receive parser states. RxNull starts at 1 and is the initial state; it drops every byte,
        /// so nothing is parsed until a send moves the state to RxStart or RxLowLevel.
        /// </summary>
        public enum RxStates
        {
            RxNull = 1, RxStart, RxGetAck, RxGetData, RxDLE, RxLowLevel
        }
        /// <summary>
        /// Kind of the last reply, set before the waiting sender is woken so it can read it on
        /// waking.
        /// </summary>
        public enum RxTypes
        {
            None,
            Packet,
            ACK,
            NAK
        }
        /// <summary>
        /// The receive side changes its own copy of these counters, then stores the whole struct
        /// into CommsInfo so other threads read a consistent snapshot.
        /// </summary>
        public struct RxCountStruct
        {
            /// <summary>
            /// Counts packets that pass the checksum and also each ACK or NAK byte.
            /// </summary>
            public int iRxMess;
            public int iFRErr;             // framing/timeout error
            public int iCSErr;             // checksum error
            public int iDLErr;             // unknown dle sequence
            public int iTooLongErr;        // trough buffer with more data before timeout
            public int iDLERync;           // dle retransmit
            public int iExcepErr;           // exception errors since rest of counts

            public override String ToString()
            {
                try
                {
                    // Placeholder indexes do not follow the argument order: {6} prints iExcepErr
                    // second, after iRxMess, and the rest follow as numbered.
                    return String.Format("RxMess:\t{0,5}\tExceptions:\t{6,4}\tFraming:\t{1,4}\tChecksum:\t{2,4}\tDLE:\t{3,4}\tWaited too:\t{4,4}\tResync:\t{5,4}",
                      iRxMess, iFRErr, iCSErr, iDLErr, iTooLongErr, iDLERync, iExcepErr);
                }
                catch { return null; }
            }
        }
        /// <summary>
        /// Send counters, published to CommsInfo the same way as the receive counters.
        /// </summary>
        public struct TxCountStruct
        {
            /// <summary>
            /// Incremented only by the framed TxMessage, so raw low-level sends through slot 0 are
            /// not counted.
            /// </summary>
            public int iTxMess;
            /// <summary>
            /// Counts indexed sends whose reply wait ran out.
            /// </summary>
            public int iTxTimeout;
            public int iExcepErr;           // exception errors since rest of counts

            public override String ToString()
            {
                try
                {
                    // Argument order is iExcepErr before iTxTimeout, matching {1} and {2} in the
                    // text.
                    return String.Format("TxMess:\t{0,5}\tExceptions:\t{1,4}\tTimeout:\t{2,4}",
                      iTxMess, iExcepErr, iTxTimeout);
                }
                catch { return null; }
            }
        }
        /// <summary>
        /// Describes one command slot; its position in the array passed to MessageSetup is the
        /// CommandIdx used by TxMessage, and position 0 also serves low-level traffic.
        /// </summary>
        public struct MessageStruct
        {
            /// <summary>
            /// Compared with the upper four bits of a received command byte, so 0x3 matches any
            /// command byte from 0x30 to 0x3F and values above 0x0F never match.
            /// </summary>
            public byte byCommand;
            /// <summary>
            /// The receive buffer is this plus one; with 4 the buffer holds 5 bytes: the command
            /// byte and 4 data bytes, followed on the wire by the checksum.
            /// </summary>
            public int iRxLength;			// not counting command byte for 1st byte
            public int iTxLength;

            public MessageStruct(byte Command, int RxLength, int TxLength)
            {
                byCommand = Command; iRxLength = RxLength; iTxLength = TxLength;
            }

            public override String ToString()
            {
                try
                {
                    // Prints the command in hex, left aligned in two columns.
                    return string.Format("Command: {0,-2:x} RxLength: {1,-2} TxLength: {2,-2}",
                      byCommand, iRxLength, iTxLength);
                }
                catch { return null; }
            }
        }

        /// <summary>
        /// One-shot handshake between the thread that sends and the thread that receives, one
        /// instance per command slot.
        /// </summary>
        private class MessageControl
        {
            private Object lockToken;
            private bool waiting;

            public MessageControl()
            {
                lockToken = new Object();
                waiting = false;
            }
            /// <summary>
            /// Called before the send, so a reply that comes before RxWait starts is kept.
            /// </summary>
            internal void Expect()
            {
                lock (lockToken) waiting = true;
            }
            /// <summary>
            /// Returns true when OnRx has come since Expect, at once or within iTimeout
            /// milliseconds.
            /// </summary>
            virtual internal bool RxWait(int iTimeout)
            {
                bool fStatus = false;
                lock (lockToken)
                {
                    // If OnRx has already cleared waiting, the wait is skipped. Otherwise
                    // Monitor.Wait gives up the lock so OnRx can enter, and returns false after
                    // iTimeout ms with waiting still set. A value of -1 waits with no limit.
                    if (!waiting || Monitor.Wait(lockToken, iTimeout))
                    {       //  signaled
                        fStatus = true;
                    }
                }
                return fStatus;
            }
            /// <summary>
            /// Runs on the receive side; a call when nothing is expected is dropped, so stray
            /// replies cannot release a later wait.
            /// </summary>
            virtual internal void OnRx()
            {
                lock (lockToken)
                {
                    // A reply counts only while one is expected; it clears waiting, so RxWait
                    // sees it even when it comes before the wait begins.
                    if (waiting)
                    {
                        waiting = false;
                        Monitor.Pulse(lockToken);       // awake blocked thread
                    }
                }
            }
        }
        /// <summary>
        /// Holds the values shared between the receive side and sending threads. Each value sits
        /// behind its own lock, and each get or set copies the value under that lock.
        /// </summary>
        private class CommsInfo
        {
            private RxStates meRxState = RxStates.RxNull;
            private RxTypes meRxType;
            private byte[] mbyRxPacket;
            private Exception mexLast;
            private RxCountStruct muRxCount;

            private int miTxCommandIdx;
            private TxCountStruct muTxCount;

            // instantiate a ReaderWriterLock.

            private ReaderWriterLock rwlState = new ReaderWriterLock();
            /// <summary>
            /// No lock spans two fields, so a reader taking Type and then Packet can see them from
            /// different replies.
            /// </summary>
            private ReaderWriterLock rwlType = new ReaderWriterLock();
            private ReaderWriterLock rwlPacket = new ReaderWriterLock();
            private ReaderWriterLock rwlException = new ReaderWriterLock();
            private ReaderWriterLock rwlRxCount = new ReaderWriterLock();
            private ReaderWriterLock rwlTxId = new ReaderWriterLock();
            private ReaderWriterLock rwlTxCount = new ReaderWriterLock();

            internal RxStates State
            {
                get
                {
                    // A timeout of -1 makes the acquire wait until the lock is free.
                    rwlState.AcquireReaderLock(-1);
                    RxStates value = meRxState;
                    rwlState.ReleaseReaderLock();
                    return value;
                }
                set
                {
                    rwlState.AcquireWriterLock(-1);
                    meRxState = value;
                    rwlState.ReleaseWriterLock();
                }
            }
            internal RxTypes Type
            {
                get
                {
                    rwlType.AcquireReaderLock(-1);
                    RxTypes value = meRxType;
                    rwlType.ReleaseReaderLock();
                    return value;
                }
                set
                {
                    rwlType.AcquireWriterLock(-1);
                    meRxType = value;
                    rwlType.ReleaseWriterLock();
                }
            }
            internal byte[] Packet
            {
                get
                {
                    rwlPacket.AcquireReaderLock(-1);
                    byte[] value = mbyRxPacket;
                    rwlPacket.ReleaseReaderLock();
                    return value;
                }
                set
                {
                    rwlPacket.AcquireWriterLock(-1);
                    mbyRxPacket = value;
                    rwlPacket.ReleaseWriterLock();
                }
            }
            internal Exception LastException
            {
                get
                {
                    rwlException.AcquireReaderLock(-1);
                    Exception value = mexLast;
                    rwlException.ReleaseReaderLock();
                    return value;
                }
                set
                {
                    rwlException.AcquireWriterLock(-1);
                    mexLast = value;
                    rwlException.ReleaseWriterLock();
                }
            }
            /// <summary>
            /// The struct is returned by value, so callers get a snapshot that later counts do not
            /// change.
            /// </summary>
            internal RxCountStruct RxCount
            {
                get
                {
                    rwlRxCount.AcquireReaderLock(-1);
                    RxCountStruct value = muRxCount;
                    rwlRxCount.ReleaseReaderLock();
                    return value;
                }
                set
                {
                    rwlRxCount.AcquireWriterLock(-1);
                    muRxCount = value;
                    rwlRxCount.ReleaseWriterLock();
                }
            }
            /// <summary>
            /// Slot that an incoming ACK or NAK wakes; set by the indexed TxMessage before each
            /// framed send.
            /// </summary>
            internal int TxCommandIdx
            {
                get
                {
                    rwlTxId.AcquireReaderLock(-1);
                    int value = miTxCommandIdx;
                    rwlTxId.ReleaseReaderLock();
                    return value;
                }
                set
                {
                    rwlTxId.AcquireWriterLock(-1);
                    miTxCommandIdx = value;
                    rwlTxId.ReleaseWriterLock();
                }
            }
            internal TxCountStruct TxCount
            {
                get
                {
                    rwlTxCount.AcquireReaderLock(-1);
                    TxCountStruct value = muTxCount;
                    rwlTxCount.ReleaseReaderLock();
                    return value;
                }
                set
                {
                    rwlTxCount.AcquireWriterLock(-1);
                    muTxCount = value;
                    rwlTxCount.ReleaseWriterLock();
                }
            }
        }

        protected const byte mcbyBROADCAST = 0xF;
        /// <summary>
        /// Right after a DLE, these bytes mean a reply of acknowledgement or refusal rather than
        /// the first byte of a packet.
        /// </summary>
        const byte mcbyACK = 6;
        const byte mcbyNAK = 7;
        /// <summary>
        /// Marks the start of a frame. Inside data it is sent twice, so one DLE followed by
        /// anything else begins a new frame.
        /// </summary>
        const byte mcbyDLE = 0x0A;
        /// <summary>
        /// Working copies of the counters; only this class changes them, and it stores each change
        /// into clsCommsInfo.
        /// </summary>
        private RxCountStruct muRxCount;
        private TxCountStruct muTxCount;

        private MessageStruct[] muMessage;
        /// <summary>
        /// Parallel to muMessage, same length and index, built by MessageSetup.
        /// </summary>
        private MessageControl[] clsMessControl;
        /// <summary>
        /// Slot of the packet being received, chosen from its command byte.
        /// </summary>
        private int miCommandIdx;
        /// <summary>
        /// Next write position in mbyInPacketWrk; equal to miPacketSize once the buffer is full and
        /// the checksum byte is due.
        /// </summary>
        private int miPacketByte;
        /// <summary>
        /// Length of the packet being received, including the command byte.
        /// </summary>
        private int miPacketSize;       // TX packet with WrapPacket
        private int miPacketStartTick;
        /// <summary>
        /// Holds the time the last complete packet took, in ms, not an end tick.
        /// </summary>
        private int miPacketEndTick;
        private byte[] mbyInPacketWrk;
        /// <summary>
        /// Running sum of the command and data bytes; only its low 8 bits are used in the checksum
        /// test.
        /// </summary>
        private int miBCC;

        protected RxStates RxState
        {
            get
            {
                if (clsCommsInfo == null) return RxStates.RxNull;
                return clsCommsInfo.State;
            }
            set
            {
                // Writes a console line on each move into or out of RxLowLevel, then stores the
                // state in every case.
                if (value != clsCommsInfo.State)
                {
                    // debugging lowlevel changes
                    if (clsCommsInfo.State == RxStates.RxLowLevel)
                    {       // out of lowlevel
                        Console.WriteLine("Comming Out of RxLowLevel");
                    }
                    else if (value == RxStates.RxLowLevel)
                    {            //  in lowlevel
                        Console.WriteLine("Going into RxLowLevel");
                    }
                }
                clsCommsInfo.State = value;
            }
        }
        protected RxTypes RxType
        {
            get
            {
                if (clsCommsInfo == null) return RxTypes.None;
                return clsCommsInfo.Type;
            }
            set { clsCommsInfo.Type = value; }
        }
        protected byte[] RxPacket
        {
            get
            {
                if (clsCommsInfo == null) return null;
                return clsCommsInfo.Packet;
            }
            set { clsCommsInfo.Packet = value; }
        }
        protected Exception LastException
        {
            get
            {
                if (clsCommsInfo == null) return null;
                return clsCommsInfo.LastException;
            }
            set { clsCommsInfo.LastException = value; }
        }
        /// <summary>
        /// Returns an all-zero struct when no CommsInfo exists; otherwise it returns a copy.
        /// </summary>
        public RxCountStruct RxCount
        {
            get
            {
                if (clsCommsInfo == null) return new RxCountStruct();
                return clsCommsInfo.RxCount;
            }
        }
        public TxCountStruct TxCount
        {
            get
            {
                if (clsCommsInfo == null) return new TxCountStruct();
                return clsCommsInfo.TxCount;
            }
        }

        /// <summary>
        /// Created with the object, so the shared state exists before any byte arrives.
        /// </summary>
        private CommsInfo clsCommsInfo = new CommsInfo();

        /// <summary>
        /// Fills in defaults: with no Port, the settings' own port is used, or "COM1:" if that is
        /// null too; a BaudRate of 0 becomes 19200.
        /// </summary>
        protected override CommBaseSettings CommSettings()
        {
            string port1;
            CommBaseSettings commSet = new CommBaseSettings();
            if (Port == null)
            {
                port1 = commSet.port;
                if (port1 == null) port1 = "COM1:";
            }
            else port1 = Port;

            int baudRate;
            if (BaudRate == 0) baudRate = 19200; else baudRate = BaudRate;

            commSet.SetStandard(port1, baudRate, CommsHandShake);
            return commSet;
        }
        /// <summary>
        /// Called once per received byte. It reads the state once at the top, and each case sets
        /// the next state.
        /// </summary>
        protected override void OnRxChar(byte byRx)
        {
            try
            {
                RxStates RxStateChk = RxState;

                switch (RxStateChk)
                {
                    // Drops everything until a DLE, which may start either a reply byte or a
                    // packet.
                    case RxStates.RxStart:
                        if (byRx == mcbyDLE)
                        {
                            RxState = RxStates.RxGetAck;
                        }
                        break;

                    case RxStates.RxGetAck:
                        {
                            // ACK and NAK are full replies on their own; no checksum follows.
                            if (byRx == mcbyACK) OnRxByte(RxTypes.ACK);
                            else if (byRx == mcbyNAK) OnRxByte(RxTypes.NAK);
                            else
                            {
                                // Any other byte is the command byte. CheckCommand also resets
                                // miPacketByte to 0 and sets miPacketSize.
                                miCommandIdx = CheckCommand(byRx, out miPacketByte, out miPacketSize);

                                if (miCommandIdx < 0)
                                {
                                    muRxCount.iDLErr++;
                                    clsCommsInfo.RxCount = muRxCount;
                                    RxState = RxStates.RxStart;
                                    break;
                                }
                                miPacketStartTick = Environment.TickCount;
                                mbyInPacketWrk = new byte[miPacketSize];
                                // The command byte is kept at index 0 and seeds the checksum sum,
                                // because the sender sums it too.
                                mbyInPacketWrk[miPacketByte++] = byRx;
                                miBCC = byRx;
                                RxState = RxStates.RxGetData;
                            }
                            break;
                        }
                    case RxStates.RxGetData:
                        {
                            // With the buffer full, this byte is the checksum rather than data.
                            if (miPacketByte == miPacketSize)
                            {
                                miPacketEndTick = Environment.TickCount - miPacketStartTick;
                                // Example: command 0x31 and data 0x02, 0x05 sum to 0x38, so the
                                // expected checksum is ~0x38 & 0xFF = 0xC7. This test runs before
                                // the DLE test, so a checksum whose value is 0x0A is accepted.
                                if ((byte)(~miBCC & 0xFF) == byRx)             //Checksum->one complement
                                {
                                    OnRxByteArray(miCommandIdx, mbyInPacketWrk);
                                }
                                else if (byRx == mcbyDLE)
                                {
                                    // A DLE where the checksum should be is taken as the start of
                                    // a new frame, and the partial packet is dropped.
                                    muRxCount.iDLERync++;
                                    clsCommsInfo.RxCount = muRxCount;
                                    RxState = RxStates.RxGetAck;
                                    break;
                                }
                                else
                                {
                                    muRxCount.iCSErr++;
                                    clsCommsInfo.RxCount = muRxCount;
                                    RxState = RxStates.RxStart;
                                    break;
                                }
                            }
                            else
                            {
                                // A DLE in data is held back until the next byte shows whether it
                                // is an escaped data byte or a new frame.
                                if (byRx == mcbyDLE)
                                {
                                    RxState = RxStates.RxDLE;
                                    break;
                                }
                                mbyInPacketWrk[miPacketByte++] = byRx;     //Buffer the data
                                miBCC += byRx;
                            }
                            break;
                        }
                    case RxStates.RxDLE:
                        {
                            // A doubled DLE is one data byte of value 0x0A, added to the sum once.
                            if (byRx == mcbyDLE)
                            {
                                mbyInPacketWrk[miPacketByte++] = byRx;         //Buffer the DLE as data
                                miBCC += byRx;
                                RxState = RxStates.RxGetData;
                            }
                            else
                            {
                                // A DLE followed by anything other than a DLE starts a new frame;
                                // this byte is its command byte, and the old partial packet is
                                // dropped.
                                miCommandIdx = CheckCommand(byRx, out miPacketByte, out miPacketSize);

                                if (miCommandIdx < 0)
                                {
                                    muRxCount.iDLErr++;
                                    clsCommsInfo.RxCount = muRxCount;
                                    RxState = RxStates.RxStart;
                                    break;
                                }
                                miPacketStartTick = Environment.TickCount;
                                mbyInPacketWrk = new byte[miPacketSize];
                                mbyInPacketWrk[miPacketByte++] = byRx;
                                miBCC = byRx;
                                RxState = RxStates.RxGetData;
                            }
                            break;
                        }
                    case RxStates.RxLowLevel:
                        // Every byte except 0x1B releases the sender waiting on slot 0. That
                        // happens before OnRxCharLowLevel sees the byte, so the two can run in
                        // either order.
                        if (byRx != 0x1B)
                        {
                            clsMessControl[0].OnRx();                   // if not start of packet
                        }
                        OnRxCharLowLevel(byRx);               // send to overriden handler
                        break;
                    case RxStates.RxNull:
                        break;
                }
            }
            catch (Exception e)
            {
                // Any exception, such as one from a missing MessageSetup, is counted and stored,
                // and the state stays as it was.
                muRxCount.iExcepErr++;
                clsCommsInfo.RxCount = muRxCount;
                LastException = e;
                Console.Write(e.Message + " " + e.StackTrace);
            }
        }
        public override bool Online
        {
            get
            {
                // Any exception from the base property reads as offline.
                try { return base.Online; }
                catch { return false; }
            }
        }
        /// <summary>
        /// Must run before any indexed send or parsed reply, since both index clsMessControl and
        /// muMessage; a null array is only logged.
        /// </summary>
        public void MessageSetup(MessageStruct[] Message)
        {
            try
            {
                muMessage = Message;                        // Setup Send and Rx array
                clsMessControl = new MessageControl[muMessage.Length];
                for (int iIdx = 0; iIdx < muMessage.Length; iIdx++)         // initialize array
                {   // control structure
                    clsMessControl[iIdx] = new MessageControl();
                }
            }
            catch (Exception exc)
            {
                Console.Write(exc.Message + " " + exc.StackTrace);
            }
        }
        /// <summary>
        /// Framed send with no wait; returns true unless sending threw.
        /// </summary>
        public bool TxMessage(byte[] TxPacket)
        {
            bool fStatus = false;
            try
            {
                // Arms the parser before the bytes go out, so a fast reply is not dropped in
                // RxNull or handed to the low-level handler.
                RxState = RxStates.RxStart;
                Send(WrapPacket(TxPacket));
                Flush();
                muTxCount.iTxMess++;
                clsCommsInfo.TxCount = muTxCount;
                fStatus = true;
            }
            catch (Exception exc)
            {
                muTxCount.iExcepErr++;
                clsCommsInfo.TxCount = muTxCount;
                LastException = exc;
                Console.Write(exc.Message + " " + exc.StackTrace);
            }
            return fStatus;
        }
        /// <summary>
        /// Sends on slot CommandIdx and waits up to Timeout ms for that slot's reply. It returns
        /// false on timeout, on any exception, or when the slot index is out of range.
        /// </summary>
        public bool TxMessage(int CommandIdx, byte[] TxPacket, int Timeout)
        {
            bool fStatus = false;

            try
            {
                // Armed before sending, so a reply that arrives before RxWait starts still counts.
                clsMessControl[CommandIdx].Expect();
                if (CommandIdx != 0)
                {
                    // ACK and NAK carry no command, so this index tells OnRxByte which slot to
                    // wake.
                    if (clsCommsInfo != null) clsCommsInfo.TxCommandIdx = CommandIdx;
                    if (TxMessage(TxPacket))
                    {
                        // The slot is released by a packet whose command matches this slot, or by
                        // an ACK or NAK.
                        if (!clsMessControl[CommandIdx].RxWait(Timeout))
                        {
                            muTxCount.iTxTimeout++;
                            clsCommsInfo.TxCount = muTxCount;
                            fStatus = false;
                        }
                        else
                        {
                            fStatus = true;
                        }
                    }
                }
                else                //  LowLevel TxMessage
                {
                    // Slot 0 sends the bytes unframed and sets the parser to pass every byte on
                    // raw.
                    RxState = RxStates.RxLowLevel;
                    Send(TxPacket);
                    Flush();
                    // A Timeout of 0 returns true without waiting.
                    if (Timeout == 0 || clsMessControl[CommandIdx].RxWait(Timeout)) fStatus = true;
                }
            }
            catch (Exception exc)
            {
                muTxCount.iExcepErr++;
                clsCommsInfo.TxCount = muTxCount;
                LastException = exc;
                Console.Write(exc.Message + " " + exc.StackTrace);
            }
            return fStatus;
        }
        /// <summary>
        /// Raw send with no reply wait, followed by a discard of whatever has been received.
        /// </summary>
        public bool TxMessagePurgeRx(byte[] TxPacket)
        {
            bool fStatus = false;
            try
            {
                fStatus = TxMessage(0, TxPacket, 0);      // Lowlevel command, no timeout required
                // Sleeps one millisecond per byte sent, so the bytes leave before the purge.
                System.Threading.Thread.Sleep(TxPacket.Length);       //Delay for Tx to go
                PurgeRx();                                      // throw out any break trash typically
            }
            catch (Exception exc)
            {
                muTxCount.iExcepErr++;
                clsCommsInfo.TxCount = muTxCount;
                LastException = exc;
                Console.Write(exc.Message + " " + exc.StackTrace);
            }
            return fStatus;
        }
        /// <summary>
        /// Returns the first slot whose byCommand equals the upper nybble; with no match it returns
        /// 0, the low-level slot.
        /// </summary>
        int IndexOfCommand(byte byCommand)
        {
            int iIdx;
            byte byCmdTmp = (byte)(byCommand >> 4);
            for (iIdx = 0; iIdx < muMessage.Length; iIdx++)
            {       // Upper nybble is command
                if (muMessage[iIdx].byCommand == byCmdTmp) break;
            }
            if (iIdx == muMessage.Length) iIdx = 0;             // 0 is return on low level read
            return iIdx;
        }
        /// <summary>
        /// Example: {0x31, 0x0A} becomes 0x0A 0x31 0x0A 0x0A 0xC4. The buffer starts at 4 bytes and
        /// grows to 5 for the doubled DLE, and the checksum is ~(0x31 + 0x0A) &amp; 0xFF = 0xC4.
        /// </summary>
        protected static byte[] WrapPacket(byte[] byPacket)
        {
            int iPacket;
            int iBCC;
            int iPktCount;
            byte byBcc;
            // Two extra bytes hold the leading DLE and the checksum. A null packet throws here,
            // outside the try, so the caller gets the exception.
            byte[] byTmpBuffer = new byte[byPacket.Length + 2];
            try
            {
                iPktCount = 1;
                iBCC = 0;              //Clear the checksum
                byTmpBuffer[0] = mcbyDLE;            //Begging of message
                for (iPacket = 0; iPacket < byPacket.Length; iPacket++)
                {
                    if (byPacket[iPacket] == mcbyDLE)        //If a data byte is a DLE,
                    {
                        // Grows by one byte for each data DLE found; iPktCount stays the write
                        // position in the larger buffer.
                        byTmpBuffer = ReAlloc(byTmpBuffer, byTmpBuffer.Length + 1);     //Make room for a second char
                        byTmpBuffer[iPktCount++] = mcbyDLE;				//the transmit it twice
                    }
                    byTmpBuffer[iPktCount++] = byPacket[iPacket];      //Buffer the data
                    // The sum uses the unescaped byte, matching the receiver, which adds a doubled
                    // DLE only once.
                    iBCC += byPacket[iPacket];                     //Acculumlate checksum
                }
                byBcc = (byte)(~iBCC & 0xFF);      //Checksum->one complement
                // The checksum is not escaped, even when its value equals a DLE.
                byTmpBuffer[iPktCount] = byBcc;
            }
            catch (Exception exc)
            {
                Console.WriteLine(exc.Message + " " + exc.StackTrace);
            }
            return byTmpBuffer;

        }
        /// <summary>
        /// Returns a new array of iNewLength holding the leading bytes of byList; it truncates when
        /// shorter.
        /// </summary>
        static private byte[] ReAlloc(byte[] byList, int iNewLength)
        {

            byte[] byNewList = new byte[iNewLength];
            int size = Math.Min(byList.Length, iNewLength);
            Array.Copy(byList, byNewList, size);
            return byNewList;
        }
        /// <summary>
        /// Maps a received command byte to a slot, resets the write position, and sizes the buffer
        /// as that slot's iRxLength plus one for the command byte; an unmatched byte is sized by
        /// slot 0.
        /// </summary>
        private int CheckCommand(byte byRx, out int piSendPacketCount, out int piPacketSize)
        {
            piSendPacketCount = 0;
            int iIdx = IndexOfCommand(byRx);
            if (iIdx >= 0)
            {           // valid Rx command
                piPacketSize = muMessage[iIdx].iRxLength + 1;
            }
            else
            {
                piPacketSize = 0;
                iIdx = -1;
            }
            return iIdx;

        }
        /// <summary>
        /// Publishes a checked packet: the type and packet are stored before the slot is woken, so
        /// the woken sender reads this packet.
        /// </summary>
        private void OnRxByteArray(int iCommandIdx, byte[] packet)
        {
            try
            {
                muRxCount.iRxMess++;
                clsCommsInfo.RxCount = muRxCount;
                RxType = RxTypes.Packet;
                RxPacket = packet;
                RxState = RxStates.RxStart;
                // Wakes the slot matching the received command, not necessarily the slot that
                // sent.
                clsMessControl[iCommandIdx].OnRx();
            }
            catch (Exception exc)
            {
                muRxCount.iExcepErr++;
                clsCommsInfo.RxCount = muRxCount;
                LastException = exc;
                Console.Write(exc.Message + " " + exc.StackTrace);
            }
        }
        /// <summary>
        /// Handles an ACK or NAK byte by waking the slot recorded by the last indexed send, or slot
        /// 0 if none.
        /// </summary>
        private void OnRxByte(RxTypes PacketType)
        {
            int iIdx = 0;
            if (clsCommsInfo != null) iIdx = clsCommsInfo.TxCommandIdx;
            try
            {
                muRxCount.iRxMess++;
                clsCommsInfo.RxCount = muRxCount;
                RxType = PacketType;
                // RxType is set before the wake; the parser returns to RxStart only after.
                clsMessControl[iIdx].OnRx();
                RxState = RxStates.RxStart;
            }
            catch (Exception exc)
            {
                muRxCount.iExcepErr++;
                clsCommsInfo.RxCount = muRxCount;
                LastException = exc;
                Console.Write(exc.Message + " " + exc.StackTrace);
            }
        }

        /// <summary>
        /// Empty hook that derived classes can override.
        /// </summary>
        virtual protected void OnRxPacket() { }
        /// <summary>
        /// Receives every byte while in RxLowLevel; the default does nothing.
        /// </summary>
        virtual protected void OnRxCharLowLevel(byte ch) { }
    }
}
