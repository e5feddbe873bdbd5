using Growl.Connector;
using Log4OmCommunicator.BE;
using System;
using System.Runtime.Serialization;

namespace Log4OmCommunicator.BE
{
    /// <summary>
    /// A class used to save push messages
    /// </summary>
    [Serializable]
    [DataContract (Namespace = "http//Log4OmCommunicator/BE")]
    public class PushQueue : ICloneable
    {
        #region Private Members

        /// <summary>
        /// A new id for each message, so GetNextPush and RemovePush can find this entry even after
        /// it has been cloned.
        /// </summary>
        private Guid pushId = Guid.NewGuid ();
        private string header = string.Empty;
        private string body = string.Empty;
        /// <summary>
        /// Not initialized, so it takes the enum's default value until it is set.
        /// </summary>
        private Growl.Connector.NotificationType notificationType;
        /// <summary>
        /// Also holds the enum default until set. The queue does not order messages by priority.
        /// </summary>
        private Growl.Connector.Priority notificationPriority;

        #endregion

        #region Constructor

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the notification priority.
        /// </summary>
        /// <value>
        /// The notification priority.
        /// </value>
        [DataMember]
        public Growl.Connector.Priority NotificationPriority
        {
            get
            {
                return notificationPriority;
            }
            set
            {
                notificationPriority = value;
            }
        }

        /// <summary>
        /// Gets or sets the type of the notification.
        /// </summary>
        /// <value>
        /// The type of the notification.
        /// </value>
        [DataMember]
        public Growl.Connector.NotificationType NotificationType
        {
            get
            {
                return notificationType;
            }
            set
            {
                notificationType = value;
            }
        }

        /// <summary>
        /// Gets or sets the push id.
        /// </summary>
        /// <value>
        /// The push id.
        /// </value>
        [DataMember]
        public Guid PushId
        {
            get
            {
                return pushId;
            }
            set
            {
                pushId = value;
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

        #endregion

        #region Public Members

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>
        /// A new object that is a copy of this instance.
        /// </returns>
        public object Clone ()
        {
            // Shallow copy. The strings are immutable and the other members are values, so changes
            // to the clone do not reach the queued entry.
            return (PushQueue)this.MemberwiseClone ();
        }

        #endregion

    }
}
