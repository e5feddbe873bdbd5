using System;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Xml.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Object containing the WCF Configuration
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class WCFConfiguration : ICloneable
    {
        /// <summary>
        /// Defaults apply to a fresh instance; the data contract serializer skips field
        /// initializers, so deserialized values come only from the stored members.
        /// </summary>
        private bool autostart = false;
        private bool useTCP = false;
        private string address = "127.0.0.1";
        /// <summary>
        /// Port is for the HTTP binding and tcpPort for the TCP one; the defaults 8080 and 8081
        /// differ so both can be open together.
        /// </summary>
        private int port = 8080;
        private string serviceName = "LogOM.BE";
        private int tcpPort = 8081;

        /// <summary>
        /// Tcp port number
        /// </summary>
        [DataMember]
        public int TcpPort
        {
            get { return tcpPort; }
            set { tcpPort = value; }
        }

        /// <summary>
        /// Autostart activation
        /// </summary>
        [DataMember]
        public bool Autostart
        {
            get { return autostart; }
            set { autostart = value; }
        }

        /// <summary>
        /// WCF address
        /// </summary>
        [DataMember]
        public string Address
        {
            get { return address; }
            set { address = value; }
        }

        /// <summary>
        /// TCP utilization flag 
        /// </summary>
        [DataMember]
        public bool UseTCP
        {
            get { return useTCP; }
            set { useTCP = value; }
        }

        /// <summary>
        /// Service name of the BE server
        /// </summary>
        [DataMember]
        public string ServiceName
        {
            get { return serviceName; }
            set { serviceName = value; }
        }

        /// <summary>
        /// BE port number (binary serialized http trasmission)
        /// </summary>
        [DataMember]
        public int Port
        {
            get { return port; }
            set { port = value; }
        }

        /// <summary>
        /// Shallow copy: all members here are value types or immutable strings, so the clone shares
        /// nothing mutable with the source.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }
    }
}
