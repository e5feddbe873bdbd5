/*
 * Carries one message between components as a type, an action text and a list of keyed items. The
 * data-contract marks let a serializer write the three properties, and ToString renders the same
 * content as text.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.Shared
{
    [Serializable]
    [DataContract(Namespace = "http//LogOM/Shared")]
    public class TCPMessage
    {
        private MessageTypeEnum messageType;
        private string messageAction = string.Empty;
        private TCPMessageItems items = new TCPMessageItems();

        public TCPMessage()
        {
        }

        public override string ToString()
        {
            // Builds one line for the type, one for the action, then one "Key:bool,decimal,string"
            // line per item. For example, type Rig, action "Set" and an item built with ("freq",
            // 14) give "Rig\r\nSet\r\nfreq:False,14,\r\n". Any exception, such as a null Items
            // list or a null item, yields an empty string instead.
            string str;
            try
            {
                str = string.Empty;
                str = str + this.messageType.ToString() + "\r\n";
                str = str + this.messageAction + "\r\n";
                foreach (TCPMessageItem item in this.items)
                {
                    str = str + item.Key + ":" + item.ValueBoolean.ToString() + "," + item.ValueDecimal.ToString() + "," + item.ValueString + "\r\n";
                }
            }
            catch
            {
                str = string.Empty;
            }
            return str;
        }

        [DataMember]
        public MessageTypeEnum MessageType
        {
            get
            {
                return this.messageType;
            }
            set
            {
                this.messageType = value;
            }
        }

        [DataMember]
        public string MessageAction
        {
            get
            {
                return this.messageAction;
            }
            set
            {
                this.messageAction = value;
            }
        }

        [DataMember]
        public TCPMessageItems Items
        {
            get
            {
                return this.items;
            }
            set
            {
                this.items = value;
            }
        }
    }
}
