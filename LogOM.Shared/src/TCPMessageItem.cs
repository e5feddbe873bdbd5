/*
 * Holds one keyed value for a TCPMessage in one of three slots: boolean, decimal or string. Each
 * keyed constructor fills one slot and leaves the others at false, 0 or empty, so a reader must
 * know from the key which slot counts. Valid marks an item that has received a key. It stays false
 * only for items built by the parameterless constructor with no later Key assignment, which is how
 * GetByKey's not-found result can be told apart.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.Shared
{
    [Serializable]
	[DataContract(Namespace = "http//LogOM/Shared")]
    public class TCPMessageItem
    {
        private bool valid;
        private decimal valueDecimal;
        private bool valueBoolean;
        private string key = string.Empty;
        private string valueString = string.Empty;

        /// <summary>
        /// Leaves Valid false and Key empty. A serializer that later sets Key through the property
        /// still turns Valid true.
        /// </summary>
        public TCPMessageItem()
        {
        }

        public TCPMessageItem(string key, string valueString)
        {
            this.key = key;
            this.valueString = valueString;
            this.valid = true;
        }

        public TCPMessageItem(string key, decimal valueDecimal)
        {
            this.key = key;
            this.valueDecimal = valueDecimal;
            this.valid = true;
        }

        public TCPMessageItem(string key, bool valueBoolean)
        {
            this.key = key;
            this.valueBoolean = valueBoolean;
            this.valid = true;
        }

        /// <summary>
        /// Has only a private setter, which the data-contract serializer uses to write the value back
        /// on deserialization. XmlIgnore keeps it out of the XML of the TCP message, as before, since
        /// the XML serializer refuses a property without a public setter.
        /// </summary>
        [DataMember]
        [XmlIgnore]
        public bool Valid
        {
            get
            {
                return this.valid;
            }
            private set
            {
                this.valid = value;
            }
        }

        [DataMember]
        public bool ValueBoolean
        {
            get
            {
                return this.valueBoolean;
            }
            set
            {
                this.valueBoolean = value;
            }
        }

        [DataMember]
        public decimal ValueDecimal
        {
            get
            {
                return this.valueDecimal;
            }
            set
            {
                this.valueDecimal = value;
            }
        }

        [DataMember]
        public string ValueString
        {
            get
            {
                return this.valueString;
            }
            set
            {
                this.valueString = value;
            }
        }

        [DataMember]
        public string Key
        {
            get
            {
                return this.key;
            }
            // Assigning any key, even null or empty, marks the item valid, so an item counts as
            // valid even with all three values left at their defaults.
            set
            {
                this.key = value;
                this.valid = true;
            }
        }
    }
}
