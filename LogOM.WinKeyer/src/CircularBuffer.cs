using System;

namespace LogOM.WinKeyer
{
    /// <summary>
    /// Fixed-size ring of received keyer bytes: Put drops the oldest byte when full, Get throws
    /// ApplicationException when empty (wk_getEcho catches it).
    /// </summary>
    internal class CircularBuffer
    {
        private readonly byte[] data;
        private int head, count;

        public CircularBuffer(int size)
        {
            data = new byte[size];
        }

        public void Put(byte value)
        {
            lock (data)
            {
                data[(head + count) % data.Length] = value;
                if (count < data.Length) count++; else head = (head + 1) % data.Length;
            }
        }

        public byte Get()
        {
            lock (data)
            {
                if (count == 0) throw new ApplicationException("Buffer empty");
                byte value = data[head];
                head = (head + 1) % data.Length;
                count--;
                return value;
            }
        }

        public bool IsEmpty()
        {
            return count == 0;
        }
    }
}
