// Stand-in for the WsjtxUtils.WsjtxMessages package (not served): the WSJT-X UDP messages that the
// handler reads, decoded from the datagram's Qt QDataStream layout (big-endian; magic 0xadbccbda,
// schema, type, id; strings as quint32 length + UTF-8, 0xffffffff = null; QDateTime as qint64
// Julian day, quint32 ms of day, quint8 time spec [+ qint32 offset when the spec is 2]).
using System;
using System.IO;
using System.Text;

namespace WsjtxUtils.WsjtxMessages.Messages
{
    public interface IWsjtxDirectionOut { }

    public abstract class WsjtxMessage : IWsjtxDirectionOut
    {
        public int MessageType { get; set; }
        public string Id { get; set; } = "";

        public static WsjtxMessage Decode(byte[] datagram)
        {
            var r = new QReader(datagram);
            if (r.U32() != 0xadbccbda) throw new InvalidDataException("not a WSJT-X datagram");
            r.U32(); // schema
            int type = (int)r.U32();
            WsjtxMessage m;
            switch (type)
            {
                case 0: m = new Heartbeat(); break;
                case 1: m = new Status(); break;
                case 2: m = new Decode(); break;
                case 3: m = new Clear(); break;
                case 5: m = new QsoLogged(); break;
                case 6: m = new Close(); break;
                case 10: m = new WSPRDecode(); break;
                case 12: m = new LoggedAdif(); break;
                default: return null;
            }
            m.MessageType = type;
            m.Id = r.Str();
            m.Read(r);
            return m;
        }

        protected virtual void Read(QReader r) { }
    }

    public class Heartbeat : WsjtxMessage { }
    /// <summary>
    /// This stub's Decode carries only the message type and id: the time, SNR, offset and message
    /// text that follow in the datagram are never read. The package's Decode exposes them.
    /// WSPRDecode below is empty in the same way.
    /// </summary>
    public class Decode : WsjtxMessage { }
    public class Clear : WsjtxMessage { }
    public class Close : WsjtxMessage { }
    public class WSPRDecode : WsjtxMessage { }

    public class Status : WsjtxMessage
    {
        public ulong DialFrequencyInHz { get; set; }
        public string Mode { get; set; } = "";
        public string DXCall { get; set; } = "";
        public string Report { get; set; } = "";
        public bool Transmitting { get; set; }
        public string DXGrid { get; set; } = "";
        public string TXMessage { get; set; } = "";

        protected override void Read(QReader r)
        {
            DialFrequencyInHz = r.U64(); Mode = r.Str(); DXCall = r.Str(); Report = r.Str();
            r.Str(); r.Bool(); // tx mode, tx enabled
            Transmitting = r.Bool();
            r.Bool(); r.U32(); r.U32(); r.Str(); r.Str(); // decoding, rx df, tx df, de call, de grid
            DXGrid = r.Str();
            r.Bool(); r.Str(); r.Bool(); r.Byte(); r.U32(); r.U32(); r.Str(); // watchdog .. configuration name
            TXMessage = r.Str();
        }
    }

    public class QsoLogged : WsjtxMessage
    {
        public DateTime DateTimeOff { get; set; }
        public string DXCall { get; set; } = "";
        public string DXGrid { get; set; } = "";
        public ulong TXFrequencyInHz { get; set; }
        public string Mode { get; set; } = "";
        public string ReportSent { get; set; } = "";
        public string ReportReceived { get; set; } = "";
        public string TXPower { get; set; } = "";
        public string Comments { get; set; } = "";
        public DateTime DateTimeOn { get; set; }
        public string AdifPropagationMode { get; set; } = "";

        protected override void Read(QReader r)
        {
            DateTimeOff = r.DateTime(); DXCall = r.Str(); DXGrid = r.Str(); TXFrequencyInHz = r.U64();
            Mode = r.Str(); ReportSent = r.Str(); ReportReceived = r.Str(); TXPower = r.Str(); Comments = r.Str();
            r.Str(); // name
            DateTimeOn = r.DateTime();
            r.Str(); r.Str(); r.Str(); r.Str(); r.Str(); // operator, my call, my grid, exchange sent, exchange received
            AdifPropagationMode = r.Str();
        }
    }

    public class LoggedAdif : WsjtxMessage
    {
        public string AdifText { get; set; } = "";

        protected override void Read(QReader r) { AdifText = r.Str(); }
    }

    /// <summary>Reads QDataStream values; fields missing at the end of an older schema read as empty.</summary>
    public class QReader
    {
        private readonly byte[] b;
        private int p;

        public QReader(byte[] data) { b = data; }

        private ulong Be(int n)
        {
            ulong v = 0;
            for (int i = 0; i < n; i++) v = (v << 8) | (p < b.Length ? b[p++] : 0UL);
            return v;
        }

        public byte Byte() => (byte)Be(1);
        public bool Bool() => Be(1) != 0;
        public uint U32() => (uint)Be(4);
        public ulong U64() => Be(8);

        public string Str()
        {
            uint n = U32();
            if (n == 0xffffffff || p >= b.Length) return "";
            string s = Encoding.UTF8.GetString(b, p, (int)Math.Min(n, (uint)(b.Length - p)));
            p += (int)n;
            return s;
        }

        public DateTime DateTime()
        {
            long day = (long)U64();
            uint ms = U32();
            byte spec = Byte();
            if (spec == 2) U32();
            return new DateTime(1970, 1, 1, 0, 0, 0, spec == 1 ? DateTimeKind.Utc : DateTimeKind.Unspecified).AddDays(day - 2440588).AddMilliseconds(ms);
        }
    }
}
