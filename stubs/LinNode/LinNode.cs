// Stand-in for the native SolleNex LIN component (clsLIN), for the LIN bus behind the USB-to-LIN
// board and for the motor driver node on that bus: a device that is not to be had here.
// CreateObject("SolleNex.clsLIN") finds it by its ProgId. The node is plain: it answers each read
// with the data of the last frame written on the bus, cut or padded with &HFF to the length
// asked, and stays silent before any write and after a go-to-sleep request (frame &H3C whose first
// data byte is 0) until the next write. It never raises a LIN error.
using System;
using System.Runtime.InteropServices;
using System.Threading;
using OnFTDI;
using SolleNex;

namespace LinNode
{
    [ProgId("SolleNex.clsLIN")]
    public class LinBus : clsLIN
    {
        private const byte MasterRequestID = 0x3C;
        private const int BitsPerSecond = 19200;

        private clsFTDIMPSSE___v1 adapter;
        private byte[] lastWritten;
        private byte lastChecksum;
        private bool asleep;
        private byte[] answer = new byte[0];
        private byte answerChecksum;

        public void Initialize(clsFTDIMPSSE___v1 FTDIMPSSE)
        {
            adapter = FTDIMPSSE;
        }

        public void Wait(short Tbits)
        {
            Thread.Sleep(Tbits * 1000 / BitsPerSecond);
        }

        public void GenerateBreak()
        {
            // A break on the bus; the node waits for the header that follows and answers nothing.
        }

        public void WriteFrame(byte IDbyte, int DataLength, ref Array TxData, object Chksum)
        {
            byte[] frame = new byte[DataLength];
            Array.Copy(TxData, frame, DataLength);
            lastWritten = frame;
            lastChecksum = Chksum == null || Chksum is System.Reflection.Missing
                ? Checksum(ChecksumID(IDbyte), frame) : Convert.ToByte(Chksum);
            asleep = (IDbyte & 0x3F) == MasterRequestID && DataLength > 0 && frame[0] == 0;
        }

        public bool ReadFrame(byte IDbyte, int ExpectedLength, bool ChksumCheck = true)
        {
            if (lastWritten == null || asleep)
            {
                answer = new byte[0];
                return false;
            }
            answer = new byte[ExpectedLength];
            for (int i = 0; i < ExpectedLength; i++)
            {
                answer[i] = i < lastWritten.Length ? lastWritten[i] : (byte)0xFF;
            }
            // The answer carries the checksum of the last frame written, so it holds only where
            // the answer matches that frame under the checksum of the identifier read.
            answerChecksum = lastChecksum;
            return !ChksumCheck || answerChecksum == Checksum(ChecksumID(IDbyte), answer);
        }

        public bool CheckChksum(ref byte ExpectedChecksum, ref byte ChecksumMask)
        {
            return (answerChecksum & ChecksumMask) == (ExpectedChecksum & ChecksumMask);
        }

        public bool CheckData(int ExpectedDataLength, ref Array ExpectedData, ref Array DataMask)
        {
            if (ExpectedDataLength > answer.Length)
            {
                return false;
            }
            for (int i = 0; i < ExpectedDataLength; i++)
            {
                byte mask = Convert.ToByte(DataMask.GetValue(i));
                if ((answer[i] & mask) != (Convert.ToByte(ExpectedData.GetValue(i)) & mask))
                {
                    return false;
                }
            }
            return true;
        }

        public void WriteFrame2(byte IDbyte, int DataLength, ref object TxData2, object Chksum)
        {
            Array data = (Array)TxData2;
            WriteFrame(IDbyte, DataLength, ref data, Chksum);
        }

        public bool CheckData2(int ExpectedDataLength, ref object ExpectedData2, ref object DataMask2)
        {
            Array expected = (Array)ExpectedData2;
            Array mask = (Array)DataMask2;
            return CheckData(ExpectedDataLength, ref expected, ref mask);
        }

        public byte ComputeIDParity(byte ID)
        {
            int id = ID & 0x3F;
            int p0 = (id ^ (id >> 1) ^ (id >> 2) ^ (id >> 4)) & 1;
            int p1 = ~((id >> 1) ^ (id >> 3) ^ (id >> 4) ^ (id >> 5)) & 1;
            return (byte)(id | (p0 << 6) | (p1 << 7));
        }

        public Array Data
        {
            get { return answer; }
        }

        public void Terminate()
        {
            adapter = null;
            lastWritten = null;
            answer = new byte[0];
        }

        // The diagnostic frames (&H3C, &H3D) carry the classic checksum, the others the enhanced
        // one, which adds the protected identifier.
        private byte ChecksumID(byte IDbyte)
        {
            return (IDbyte & 0x3F) >= MasterRequestID ? (byte)0 : ComputeIDParity(IDbyte);
        }

        private static byte Checksum(byte id, byte[] data)
        {
            int sum = id;
            foreach (byte b in data)
            {
                sum += b;
                if (sum > 255)
                {
                    sum -= 255;
                }
            }
            return (byte)(sum ^ 0xFF);
        }
    }
}
