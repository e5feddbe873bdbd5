using Log4OmCommunicator.BE;
using System;
using System.Runtime.Serialization;

namespace Log4OmCommunicator.BE
{
    /// <summary>
    /// A class used to hold emails to be sent.
    /// </summary>
    [Serializable]
    [DataContract (Namespace = "http//Log4OmCommunicator/BE")]
    public class EmailQueue : ICloneable
    {
        #region Private Members

        /// <summary>
        /// Each new entry gets its own id, so an email can be found and removed by id after it has
        /// been copied.
        /// </summary>
        private Guid emailId = Guid.NewGuid ();
        /// <summary>
        /// Starts as an empty list, so a new entry never has null addresses unless they are set to
        /// null later.
        /// </summary>
        private System.Collections.Generic.List<string> addresses = new System.Collections.Generic.List<string> ();
        private string header = string.Empty;
        private string body = string.Empty;

        #endregion

        #region Constructor

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the email id.
        /// </summary>
        /// <value>
        /// The email id.
        /// </value>
        [DataMember]
        public Guid EmailId
        {
            get
            {
                return emailId;
            }
            set
            {
                emailId = value;
            }
        }

        /// <summary>
        /// Gets or sets the body.
        /// </summary>
        /// <value>
        /// The body.
        /// </value>
        [DataMember]
        public string Body
        {
            get
            {
                return body;
            }
            set
            {
                body = value;
            }
        }

        /// <summary>
        /// Gets or sets the header.
        /// </summary>
        /// <value>
        /// The header.
        /// </value>
        [DataMember]
        public string Header
        {
            get
            {
                return header;
            }
            set
            {
                header = value;
            }
        }

        /// <summary>
        /// Gets or sets the addresses.
        /// </summary>
        /// <value>
        /// The addresses.
        /// </value>
        [DataMember]
        public System.Collections.Generic.List<string> Addresses
        {
            get
            {
                return addresses;
            }
            set
            {
                addresses = value;
            }
        }

        #endregion

        #region Public methods

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>
        /// A new object that is a copy of this instance.
        /// </returns>
        public object Clone ()
        {
            // This is a shallow copy. The clone gets the same id and shares this instance's
            // Addresses list, so changing the list through one object changes it for both.
            return (EmailQueue)this.MemberwiseClone ();
        }

        #endregion
    }
}
