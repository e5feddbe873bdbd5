using Log4OmCommunicator.BE;
using System;
using System.Runtime.Serialization;

namespace Log4OmCommunicator.BE
{
    /// <summary>
    /// A class used to hold program parameters.
    /// </summary>
    [Serializable]
    [DataContract (Namespace = "http//Log4OmCommunicator/BE")]
    public class ProgramConfig
    {
        #region Private Members

        private bool autoStart = false;
        private bool tcpIncomingAddMessageEnabled = false;
        /// <summary>
        /// Default port for incoming TCP messages. Nothing here checks that it is in the 0 to 65535
        /// range.
        /// </summary>
        private Int32 tcpIncomingPort = 2236;
        /// <summary>
        /// Read position in the monitored log file. Keeping it in the saved settings lets import
        /// resume from this point instead of from the start. It stays 0 until set.
        /// </summary>
        private long adifMonitorForImportActualPosition = 0;
        private string adifMonitorForImportFilename = string.Empty;
        private bool adifMonitorForImportEnabled = false;
        private bool smtpRequiresAuthentication = false;
        private bool smtpSSL = false;
        private string smtpFrom = string.Empty;
        private string smtpPassword = string.Empty;
        private string smtpUser = string.Empty;
        private string smtpServer = string.Empty;
        /// <summary>
        /// 25 is the standard SMTP port. It usually has to be changed when SmtpSSL is on.
        /// </summary>
        private Int32 smtpServerPort = 25;
        private string growlPassword = string.Empty;
        private string growlServer = string.Empty;
        /// <summary>
        /// 23053 is the Growl network notification port.
        /// </summary>
        private Int32 growlPort = 23053;
        /// <summary>
        /// Growl notifications are on by default, unlike the other features.
        /// </summary>
        private bool growlEnabled = true;
        private string hrdLogUser = string.Empty;
        private string hrdLogPassword = string.Empty;
        private string hrdLogUploadCode = string.Empty;
        private Int32 log4OmServerTCPPort = 8081;
        /// <summary>
        /// The default server address comes from h.a and is not a literal.
        /// </summary>
        private string log4OmServerAddress = h.a (-638561360);
        private PSTRotatorConfiguration pstConfiguration = new PSTRotatorConfiguration ();

        private bool flDigiEnabled = false;
        private string flDigiAddress = string.Empty;
        /// <summary>
        /// Default port for the digital-mode program link. It is used only when FlDigiEnabled is
        /// true.
        /// </summary>
        private Int32 flDigiPort = 7362;
        private bool flDigiSendFreq = false;
        private bool flDigiReceiveFreq = false;
        private string flDigiAdifPath = string.Empty;
        /// <summary>
        /// Same role as AdifMonitorForImportActualPosition, but for the file at FlDigiAdifPath.
        /// </summary>
        private long flDigiMonitorForImportActualPosition = 0;

        #endregion

        #region Constructor

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the log4 om server TCP port.
        /// </summary>
        /// <value>
        /// The log4 om server TCP port.
        /// </value>
        [DataMember]
        public Int32 Log4OmServerTCPPort
        {
            get
            {
                return log4OmServerTCPPort;
            }
            set
            {
                log4OmServerTCPPort = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [automatic start].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [automatic start]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool AutoStart
        {
            get
            {
                return autoStart;
            }
            set
            {
                autoStart = value;
            }
        }

        /// <summary>
        /// Gets or sets the log4 om server address.
        /// </summary>
        /// <value>
        /// The log4 om server address.
        /// </value>
        [DataMember]
        public string Log4OmServerAddress
        {
            get
            {
                return log4OmServerAddress;
            }
            set
            {
                log4OmServerAddress = value;
            }
        }

        /// <summary>
        /// Gets or sets the TCP incoming port.
        /// </summary>
        /// <value>
        /// The TCP incoming port.
        /// </value>
        [DataMember]
        public Int32 TcpIncomingPort
        {
            get
            {
                return tcpIncomingPort;
            }
            set
            {
                tcpIncomingPort = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [TCP incoming add message enabled].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [TCP incoming add message enabled]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool TcpIncomingAddMessageEnabled
        {
            get
            {
                return tcpIncomingAddMessageEnabled;
            }
            set
            {
                tcpIncomingAddMessageEnabled = value;
            }
        }

        /// <summary>
        /// Gets or sets the adif monitor for import actual position.
        /// </summary>
        /// <value>
        /// The adif monitor for import actual position.
        /// </value>
        [DataMember]
        public long AdifMonitorForImportActualPosition
        {
            get
            {
                return adifMonitorForImportActualPosition;
            }
            set
            {
                adifMonitorForImportActualPosition = value;
            }
        }

        /// <summary>
        /// Gets or sets the adif monitor for import filename.
        /// </summary>
        /// <value>
        /// The adif monitor for import filename.
        /// </value>
        [DataMember]
        public string AdifMonitorForImportFilename
        {
            get
            {
                return adifMonitorForImportFilename;
            }
            set
            {
                adifMonitorForImportFilename = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [adif monitor for import enabled].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [adif monitor for import enabled]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool AdifMonitorForImportEnabled
        {
            get
            {
                return adifMonitorForImportEnabled;
            }
            set
            {
                adifMonitorForImportEnabled = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [SMTP SSL].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [SMTP SSL]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool SmtpSSL
        {
            get
            {
                return smtpSSL;
            }
            set
            {
                smtpSSL = value;
            }
        }

        /// <summary>
        /// Gets or sets the SMTP server port.
        /// </summary>
        /// <value>
        /// The SMTP server port.
        /// </value>
        [DataMember]
        public Int32 SmtpServerPort
        {
            get
            {
                return smtpServerPort;
            }
            set
            {
                smtpServerPort = value;
            }
        }

        /// <summary>
        /// Gets a value indicating whether [email configured].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [email configured]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool EmailConfigured
        {
            // This property has an empty setter and is marked as a data member, so it is computed
            // again from the stored fields rather than restored.
            get
            {
                // Email counts as configured only when there is a sender and a server. When
                // authentication is required, a user and a password are also needed. For example,
                // with a server and sender set, authentication on and an empty password, this
                // returns false. The port and the SSL flag are not checked.
                if (this.smtpFrom == null || this.smtpFrom == string.Empty ||
                    this.smtpServer == null || this.smtpServer == string.Empty ||
                    (this.smtpRequiresAuthentication == true && (this.smtpUser == null || this.smtpUser == string.Empty ||
                    this.smtpPassword == null || this.smtpPassword == string.Empty)))
                {
                    return false;
                }
                else
                    return true;
            }
            private set
            {
            }
        }

        /// <summary>
        /// Gets or sets the SMTP from.
        /// </summary>
        /// <value>
        /// The SMTP from.
        /// </value>
        [DataMember]
        public string SmtpFrom
        {
            get
            {
                return smtpFrom;
            }
            set
            {
                smtpFrom = value;
            }
        }

        /// <summary>
        /// Gets or sets the SMTP password.
        /// </summary>
        /// <value>
        /// The SMTP password.
        /// </value>
        [DataMember]
        public string SmtpPassword
        {
            get
            {
                return smtpPassword;
            }
            set
            {
                smtpPassword = value;
            }
        }

        /// <summary>
        /// Gets or sets the SMTP user.
        /// </summary>
        /// <value>
        /// The SMTP user.
        /// </value>
        [DataMember]
        public string SmtpUser
        {
            get
            {
                return smtpUser;
            }
            set
            {
                smtpUser = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [SMTP requires authentication].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [SMTP requires authentication]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool SmtpRequiresAuthentication
        {
            get
            {
                return smtpRequiresAuthentication;
            }
            set
            {
                smtpRequiresAuthentication = value;
            }
        }

        /// <summary>
        /// Gets or sets the SMTP server.
        /// </summary>
        /// <value>
        /// The SMTP server.
        /// </value>
        [DataMember]
        public string SmtpServer
        {
            get
            {
                return smtpServer;
            }
            set
            {
                smtpServer = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [growl enabled].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [growl enabled]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool GrowlEnabled
        {
            get
            {
                return growlEnabled;
            }
            set
            {
                growlEnabled = value;
            }
        }

        /// <summary>
        /// Gets or sets the growl port.
        /// </summary>
        /// <value>
        /// The growl port.
        /// </value>
        [DataMember]
        public Int32 GrowlPort
        {
            get
            {
                return growlPort;
            }
            set
            {
                growlPort = value;
            }
        }

        /// <summary>
        /// Gets or sets the growl server.
        /// </summary>
        /// <value>
        /// The growl server.
        /// </value>
        [DataMember]
        public string GrowlServer
        {
            get
            {
                return growlServer;
            }
            set
            {
                growlServer = value;
            }
        }

        /// <summary>
        /// Gets or sets the growl password.
        /// </summary>
        /// <value>
        /// The growl password.
        /// </value>
        [DataMember]
        public string GrowlPassword
        {
            get
            {
                return growlPassword;
            }
            set
            {
                growlPassword = value;
            }
        }


        /// <summary>
        /// Gets or sets the HRD log upload code.
        /// </summary>
        /// <value>
        /// The HRD log upload code.
        /// </value>
        [DataMember]
        public string HrdLogUploadCode
        {
            get
            {
                return hrdLogUploadCode;
            }
            set
            {
                hrdLogUploadCode = value;
            }
        }

        /// <summary>
        /// Gets or sets the HRD log password.
        /// </summary>
        /// <value>
        /// The HRD log password.
        /// </value>
        [DataMember]
        public string HrdLogPassword
        {
            get
            {
                return hrdLogPassword;
            }
            set
            {
                hrdLogPassword = value;
            }
        }

        /// <summary>
        /// Gets or sets the HRD log user.
        /// </summary>
        /// <value>
        /// The HRD log user.
        /// </value>
        [DataMember]
        public string HrdLogUser
        {
            get
            {
                return hrdLogUser;
            }
            set
            {
                hrdLogUser = value;
            }
        }

        /// <summary>
        /// Gets or sets the fl digi monitor for import actual position.
        /// </summary>
        /// <value>
        /// The fl digi monitor for import actual position.
        /// </value>
        [DataMember]
        public Int64 FlDigiMonitorForImportActualPosition
        {
            get
            {
                return flDigiMonitorForImportActualPosition;
            }
            set
            {
                flDigiMonitorForImportActualPosition = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [fl digi receive freq].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [fl digi receive freq]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool FlDigiReceiveFreq
        {
            get
            {
                return flDigiReceiveFreq;
            }
            set
            {
                flDigiReceiveFreq = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [fl digi send freq].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [fl digi send freq]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool FlDigiSendFreq
        {
            get
            {
                return flDigiSendFreq;
            }
            set
            {
                flDigiSendFreq = value;
            }
        }

        /// <summary>
        /// Gets or sets the fl digi adif path.
        /// </summary>
        /// <value>
        /// The fl digi adif path.
        /// </value>
        [DataMember]
        public string FlDigiAdifPath
        {
            get
            {
                return flDigiAdifPath;
            }
            set
            {
                flDigiAdifPath = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether [fl digi enabled].
        /// </summary>
        /// <value>
        /// 	<c>true</c> if [fl digi enabled]; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        public bool FlDigiEnabled
        {
            get
            {
                return flDigiEnabled;
            }
            set
            {
                flDigiEnabled = value;
            }
        }

        /// <summary>
        /// Gets or sets the fl digi port.
        /// </summary>
        /// <value>
        /// The fl digi port.
        /// </value>
        [DataMember]
        public Int32 FlDigiPort
        {
            get
            {
                return flDigiPort;
            }
            set
            {
                flDigiPort = value;
            }
        }

        /// <summary>
        /// Gets or sets the fl digi address.
        /// </summary>
        /// <value>
        /// The fl digi address.
        /// </value>
        [DataMember]
        public string FlDigiAddress
        {
            get
            {
                return flDigiAddress;
            }
            set
            {
                flDigiAddress = value;
            }
        }

        /// <summary>
        /// Gets or sets the PST configuration.
        /// </summary>
        /// <value>
        /// The PST configuration.
        /// </value>
        [DataMember]
        public PSTRotatorConfiguration PstConfiguration
        {
            // Can be set to null from outside. Only the field initializer makes sure there is a
            // default instance.
            get { return pstConfiguration; }
            set { pstConfiguration = value; }
        }
        
        #endregion
    }
}
