// Stand-in for the Messages assembly of the Nito.Async socket samples: the payloads that travel in
// SocketPacketProtocol packets, serialized with the BinaryFormatter.
using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace Messages
{
    [Serializable]
    public class StringMessage
    {
        public string Message;
    }

    [Serializable]
    public class ComplexMessage
    {
        public Guid UniqueID;
        public DateTimeOffset Time;
        public string Message;
    }

    public enum TCPConnState
    {
        Waiting,
        Closing
    }

    public static class Util
    {
        public static byte[] Serialize(object message)
        {
            using (var stream = new MemoryStream())
            {
                new BinaryFormatter().Serialize(stream, message);
                return stream.ToArray();
            }
        }

        public static object Deserialize(byte[] data)
        {
            using (var stream = new MemoryStream(data))
                return new BinaryFormatter().Deserialize(stream);
        }
    }
}
