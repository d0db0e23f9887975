using System;

namespace Torrenix.CommBase
{
    public class CommDynoBase : CommBase    // Generic COM Port with Threading and Events
    {
        /// <summary>
        /// Must stay sorted ascending because CheckCommand uses Array.BinarySearch. Each entry
        /// pairs by index with miInPacketSize.
        /// </summary>
        private byte[] mbyInCommand = { 17 };
        /// <summary>
        /// Each size counts the command byte as well as the data bytes, but not the trailing
        /// checksum byte.
        /// </summary>
        private int[] miInPacketSize = { 29 };
        private enum CommsState { WaitDLE = 1, WaitCommand, GetData, WaitSecondDLE }
        private CommsState miState = CommsState.WaitDLE;

        private const int mciMaxPacketTicks = 600;
        private const byte mcbyDLE = 0x0A;
        private const int mciHistory = 100;
        private byte[] mbyHistory = new byte[mciHistory];
        private int miHistoryCount = 0;
        private int miPacketSize;
        private int miPacketByteCount;
        private byte[] mbyInPacketWrk;
        private int miBCC;
        private int miPacketStartTick;
        private int miPacketEndTick;

        //////////////////////////////////////////////////////////////////////////
        /// <summary>
        ///     Retrieves the initial configuration for the serial port. 
        /// </summary>
        /// <remarks>
        ///     The derived class uses the <see cref="CommBaseSettings.SetStandard"/> 
        ///     method to initialize the structure with its most common settings.
        /// </remarks>
        protected override CommBaseSettings CommSettings()
        {
            string spec;
            CommBaseSettings retVal = new CommBaseSettings();

            // With no Port set, the settings default is used, and COM1: if that is empty too.
            if (string.IsNullOrEmpty(Port))
            {
                spec = retVal.port;
                if (string.IsNullOrEmpty(spec))
                    spec = "COM1:";
            }
            else
            {
                spec = Port;
            }
            retVal.SetStandard(spec, 19200, Handshake.none);
            return retVal;
        }
        
        /// <summary>
        /// Byte-at-a-time framing state machine. An exception goes to OnRxCharEx and leaves miState
        /// as it was.
        /// </summary>
        protected override void OnRxChar(byte byRx)
        {
            try
            {
                // This is a ring of the last 100 received bytes. miHistoryCount is the next index
                // to write.
                if (miHistoryCount == mciHistory)
                    miHistoryCount = 0;
                mbyHistory[miHistoryCount++] = byRx;

                switch (miState)
                {
                    case CommsState.WaitDLE:
                        if (byRx == mcbyDLE)
                            miState = CommsState.WaitCommand;
                        break;

                    case CommsState.WaitCommand:
                        // Repeated DLEs before the command byte are skipped, and the state stays
                        // WaitCommand.
                        if (byRx != mcbyDLE)
                        {
                            // CheckCommand resets miPacketByteCount to 0 through its out
                            // parameter.
                            if (CheckCommand(byRx, out miPacketByteCount, out miPacketSize) < 0)
                            {
                                miState = CommsState.WaitDLE;        // Resync
                                OnRxCharError(RxError.UnknownMessageType);      // !bad packet
                            }
                            else
                            {   // setup packet processing
                                miPacketStartTick = Environment.TickCount;
                                // A new buffer for each packet keeps the array passed to
                                // OnRxPacket from being overwritten by later bytes.
                                mbyInPacketWrk = new byte[miPacketSize];
                                // The command byte sits at index 0 and is included in the checksum
                                // sum.
                                mbyInPacketWrk[miPacketByteCount++] = byRx;
                                miBCC = byRx;
                                miState = CommsState.GetData;
                            }
                        }
                        break;

                    case CommsState.GetData:
                        // The byte after a full packet is the checksum. It is compared raw,
                        // without DLE unescaping.
                        if (miPacketByteCount == miPacketSize)
                        {   // Here we do a "final" byRx check. We should have already 
                            // seen the beggining of the DLEDLE pattern. byRx trailing 
                            // check, which can only be a valid CommDynoBase Msg type, 
                            // should be delimited by a single DLE. 
                            miPacketEndTick = Environment.TickCount - miPacketStartTick;
                            // The checksum is the one's complement of the low byte of the sum of
                            // the command byte and all unescaped data bytes. For example, a sum of
                            // 300 has a low byte of 44, so the expected check byte is 211.
                            byte check = (byte)(~miBCC & 0xFF);
                            // The limit is in milliseconds, measured from the command byte to the
                            // checksum byte.
                            if (byRx == check && miPacketEndTick < mciMaxPacketTicks)
                            {
                                OnRxPacket(mbyInPacketWrk);
                                miState = CommsState.WaitDLE;
                            }
                            else
                            {   // didn't match expected value
                                // A DLE here is treated as the start of the next frame, so the
                                // partial packet is dropped.
                                if (byRx == mcbyDLE)  // resync
                                {
                                    OnRxCharError(RxError.ResyncDLE);
                                    miState = CommsState.WaitCommand;
                                }
                                else if (byRx == check)
                                {   // too long ...
                                    miState = CommsState.WaitDLE;
                                    OnRxCharError(RxError.WaitTooLong);
                                }
                                else
                                {   // BCC failure
                                    miState = CommsState.WaitDLE;
                                    OnRxCharError(RxError.BccCheckFail);
                                }
                            }
                        }
                        else if (miPacketByteCount > miPacketSize)
                        {   // too long
                            miState = CommsState.WaitDLE;
                            OnRxCharError(RxError.PacketTooLong);
                        }
                        else if (byRx == mcbyDLE)
                        {   // not sure yet about this one - data byte or third DLE
                            miState = CommsState.WaitSecondDLE;
                        }
                        else
                        {   // simple data byte ...
                            mbyInPacketWrk[miPacketByteCount++] = byRx;
                            miBCC += byRx;
                        }
                        break;

                    case CommsState.WaitSecondDLE:
                        if (byRx == mcbyDLE)
                        {   // Ah ha a data byte that happened to be DLE
                            mbyInPacketWrk[miPacketByteCount++] = byRx;
                            miBCC += byRx;
                            miState = CommsState.GetData;
                        }
                        else
                        {   // Not a data byte but it could still be a command
                            // this is a valid possibilty when we are a master who has 
                            // just gotten a response to a poll. They send their response 
                            // and their poll at pretty much the same time  - no delay in
                            // between. Keeps the Q simple by doing that.
                            if (CheckCommand(byRx, out miPacketByteCount, out miPacketSize) < 0)
                            {
                                miState = CommsState.WaitDLE;        // Resync
                                OnRxCharError(RxError.UnknownMessageType);      // !bad packet
                            }
                            else
                            {   // setup packet processing
                                miPacketStartTick = Environment.TickCount;
                                mbyInPacketWrk = new byte[miPacketSize];
                                mbyInPacketWrk[miPacketByteCount++] = byRx;
                                miBCC = byRx;
                                miState = CommsState.GetData;
                            }
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                OnRxCharEx(ex);
            }
        }

        /// <summary>
        /// Returns the table index, or -1 for an unknown command. piByteCount is always 0.
        /// </summary>
        private int CheckCommand(byte byRx, out int piByteCount, out int piPacketSize)
        {
            piByteCount = 0;
            int iIndex = Array.BinarySearch(mbyInCommand, byRx);
            if (iIndex >= 0)
            {   // found in list; return size
                piPacketSize = miInPacketSize[iIndex];
            }
            else
            {   // not found, return -1 as index
                piPacketSize = 0;
                iIndex = -1;
            }
            return iIndex;
        }

        public enum RxError
        {
            BccCheckFail = 0,
            Exception,
            PacketTooLong,
            ResyncDLE,
            UnknownMessageType,
            WaitTooLong
        }

        //////////////////////////////////////////////////////////////////////////
        /// This code is factored out of the CommBase.cs
        /// It tidies up this file so that the naught dynomometer specific code
        /// won't drag the CommBase.cs in to a difficult to understand mess.
        //////////////////////////////////////////////////////////////////////////
        #region Required Proxy methods | Override these in real CommBase
        virtual protected void OnRxPacket(byte[] packet) { }
        virtual protected void OnRxCharError(RxError rxError) { }
        virtual protected void OnRxCharEx(Exception ex) { }
        #endregion Required Proxy methods
    }
}
