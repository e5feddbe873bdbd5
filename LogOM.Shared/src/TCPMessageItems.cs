/*
 * Keyed message item list, used as TCPMessage.Items.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.Shared
{
    [Serializable]
    [CollectionDataContract(Namespace = "http//LogOM/Shared")]
    public class TCPMessageItems : List<TCPMessageItem>
    {
        public TCPMessageItems()
        {
        }

        /// <summary>
        /// Scans in order and returns the first exact, case-sensitive match. When none matches it
        /// returns a fresh item with Valid false rather than null.
        /// </summary>
        public TCPMessageItem GetByKey(string key)
        {
            foreach (TCPMessageItem item in this)
            {
                if (item.Key == key)
                {
                    return item;
                }
            }
            return new TCPMessageItem();
        }
    }
}
