using System;
using System.Runtime.Serialization;

namespace LogOM.Shared
{
    /// <summary>
    /// One keyed value of a message. All three value kinds are always present; the constructor used
    /// decides which one carries meaning.
    /// </summary>
    [Serializable]
	[DataContract(Namespace = "http//LogOM/Shared")]
    public class TCPMessageItem
    {
        /// <summary>
        /// False only for items built by the parameterless constructor and never given a key, which
        /// is how GetByKey signals "not found".
        /// </summary>
        private bool valid;
        private decimal valueDecimal;
        private bool valueBoolean;
        private string key = string.Empty;
        private string valueString = string.Empty;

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
        /// Has no setter, so the data-contract serializer cannot write it back and deserialized
        /// items read false unless Key is set.
        /// </summary>
        [DataMember]
        public bool Valid
        {
            get
            {
                return this.valid;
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
            set
            {
                this.key = value;
                // Setting a key marks the item valid, so deserialized items with a key become
                // valid here.
                this.valid = true;
            }
        }
    }
}
