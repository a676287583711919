// Stand-in for the VISA I/O library (VISA COM, namespace Ivi.Visa.Interop) that DriverBase uses; only
// the members DriverBase calls. A "TCPIP0::host::port::SOCKET" resource opens a real TCP connection
// that reads and writes go over. Any other resource (GPIB, USB, INSTR: no such hardware here) or a
// host that does not answer fails as the open of a missing instrument does (VI_ERROR_RSRC_NFOUND).
// A read ends at the termination character when it is enabled, else when the device stops sending.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net.Sockets;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

namespace Ivi.Visa.Interop
{
    public enum AccessMode { NO_LOCK = 0 }
    public enum IEEEASCIIType { ASCIIType_Any = 12 }
    public enum IEEEBinaryType { BinaryType_R4 = 4 }

    public interface IVisaSession
    {
        void Close();
    }

    public interface IMessage : IVisaSession
    {
        int Timeout { get; set; }
        byte TerminationCharacter { get; set; }
        bool TerminationCharacterEnabled { get; set; }
        short ReadSTB();
        byte[] Read(int count);
        void Clear();
    }

    public interface IResourceManager3
    {
        IVisaSession Open(string ResourceName, AccessMode mode = AccessMode.NO_LOCK, int openTimeout = 2000, string OptionString = "");
    }

    public interface IFormattedIO488
    {
        IMessage IO { get; set; }
        bool InstrumentBigEndian { get; set; }
        void WriteString(string data, bool flushAndEND = true);
        string ReadString();
        object ReadNumber(IEEEASCIIType type = IEEEASCIIType.ASCIIType_Any, bool flushToEND = true);
        object ReadIEEEBlock(IEEEBinaryType type, bool seekToBlock = false, bool flushToEND = true);
    }

    public class ResourceManager : IResourceManager3
    {
        public IVisaSession Open(string ResourceName, AccessMode mode = AccessMode.NO_LOCK, int openTimeout = 2000, string OptionString = "")
        {
            var m = Regex.Match(ResourceName ?? "", @"^TCPIP\d*::([^:]+)::(\d+)::SOCKET$", RegexOptions.IgnoreCase);
            var client = new TcpClient();
            try
            {
                if (m.Success && client.ConnectAsync(m.Groups[1].Value, int.Parse(m.Groups[2].Value)).Wait(openTimeout))
                    return new Session(client);
            }
            catch (Exception) { }
            client.Close();
            throw Session.Error(0x11, "VI_ERROR_RSRC_NFOUND: Insufficient location information or the requested device or resource is not present in the system.");
        }
    }

    internal class Session : IMessage
    {
        const int Pause = 20; // ms without data that ends a message when no termination character is enabled
        readonly TcpClient client;
        readonly Queue<byte> input = new Queue<byte>();

        public int Timeout { get; set; } = 2000;
        public byte TerminationCharacter { get; set; } = 10;
        public bool TerminationCharacterEnabled { get; set; }

        internal Session(TcpClient c) { client = c; }

        // VISA COM reports a VISA error 0xBFFFxxxx as the HRESULT 0x8004xxxx.
        internal static COMException Error(int code, string text) => new COMException(text, unchecked((int)0x80040000) | code);
        static COMException Lost() => Error(0xA6, "VI_ERROR_CONN_LOST: The connection for the given session has been lost.");
        static COMException Tmo() => Error(0x15, "VI_ERROR_TMO: Timeout expired before operation completed.");

        public void Close() => client.Close();

        public void Clear()
        {
            input.Clear();
            while (client.Available > 0) client.Client.Receive(new byte[client.Available]);
        }

        internal void Write(string data)
        {
            try { client.Client.Send(Encoding.ASCII.GetBytes(data)); }
            catch (SocketException) { throw Lost(); }
        }

        // Waits up to ms for received bytes; false when none came.
        bool Fill(int ms)
        {
            if (input.Count > 0) return true;
            try
            {
                if (!client.Client.Poll(Math.Max(ms, 0) * 1000, SelectMode.SelectRead)) return false;
                var b = new byte[4096];
                int n = client.Client.Receive(b);
                if (n == 0) throw Lost();
                for (int i = 0; i < n; i++) input.Enqueue(b[i]);
                return true;
            }
            catch (SocketException) { throw Lost(); }
        }

        internal DateTime Deadline() => DateTime.Now.AddMilliseconds(Timeout);
        static int Left(DateTime end) => (int)(end - DateTime.Now).TotalMilliseconds;

        internal byte Next(DateTime end)
        {
            if (!Fill(Left(end))) throw Tmo();
            return input.Dequeue();
        }

        // Up to count bytes, to the termination character (enabled) or the end of what the device sent.
        public byte[] Read(int count)
        {
            var data = new List<byte>();
            var end = Deadline();
            while (data.Count < count)
            {
                bool ending = data.Count > 0 && !TerminationCharacterEnabled;
                if (!Fill(ending ? Math.Min(Pause, Left(end)) : Left(end)))
                {
                    if (ending) break;
                    throw Tmo();
                }
                byte b = input.Dequeue();
                data.Add(b);
                if (TerminationCharacterEnabled && b == TerminationCharacter) break;
            }
            return data.ToArray();
        }

        internal void FlushToEnd()
        {
            while (Fill(Pause))
                if (input.Dequeue() == TerminationCharacter && TerminationCharacterEnabled) return;
        }

        // A socket has no serial poll: the status byte is asked for as in IEEE 488.2.
        public short ReadSTB()
        {
            Write("*STB?\n");
            return (short)double.Parse(Encoding.ASCII.GetString(Read(int.MaxValue)), CultureInfo.InvariantCulture);
        }
    }

    public class FormattedIO488 : IFormattedIO488
    {
        public IMessage IO { get; set; }
        public bool InstrumentBigEndian { get; set; } = true;
        Session S => (Session)IO;

        public void WriteString(string data, bool flushAndEND = true) => S.Write(data);

        public string ReadString() => Encoding.ASCII.GetString(S.Read(int.MaxValue));

        // The first number of the reply; the rest of the message is dropped.
        public object ReadNumber(IEEEASCIIType type = IEEEASCIIType.ASCIIType_Any, bool flushToEND = true)
        {
            string s = ReadString().Split(',')[0].Trim();
            return double.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        // An IEEE 488.2 definite-length block #<n><length><bytes> of 4-byte floats.
        public object ReadIEEEBlock(IEEEBinaryType type, bool seekToBlock = false, bool flushToEND = true)
        {
            var end = S.Deadline();
            byte b = S.Next(end);
            while (seekToBlock && b != '#') b = S.Next(end);
            int n = S.Next(end) - '0';
            if (b != '#' || n < 1 || n > 9) throw new FormatException("IEEE 488.2 definite-length block expected");
            var len = new StringBuilder();
            for (int i = 0; i < n; i++) len.Append((char)S.Next(end));
            var data = new byte[int.Parse(len.ToString())];
            for (int i = 0; i < data.Length; i++) data[i] = S.Next(end);
            if (flushToEND) S.FlushToEnd();
            var values = new float[data.Length / 4];
            for (int i = 0; i < values.Length; i++)
            {
                if (InstrumentBigEndian == BitConverter.IsLittleEndian) Array.Reverse(data, i * 4, 4);
                values[i] = BitConverter.ToSingle(data, i * 4);
            }
            return values;
        }
    }
}
