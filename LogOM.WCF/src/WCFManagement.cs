/*
 * Hosts the WCFService type in one static ServiceHost built from the stored user configuration,
 * and passes what happens in it to the rest of the application through static events. RunServices
 * builds the base address, wires the service's static events and the host's state events, adds the
 * behaviors and endpoints, then opens the host. StopServices closes or aborts the host, and
 * GetStatus reports its state. The host reference and the base address are static fields shared by
 * these methods, so a host that has closed is rebuilt by the next RunServices call. Start, stop
 * and status failures are logged here and not thrown to callers.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Description;
using LogOM.Common;
using LogOM.BE;
using LogOM.Storage;

namespace LogOM.WCF
{
    public static class WCFManagement
    {
        #region Delegates
        /// <summary>
        /// Carries a communication state name such as Opened, plus a message that is empty when
        /// GetStatus raises it and is resource text when a host state handler raises it.
        /// </summary>
        public delegate void WCFConnectionHandler(string commState, string message);
        public delegate void WCFOpenQsoForEditHandler(string qsoId);
        public delegate void WCFAddQsoHandler(QSO qso);
        #endregion

        #region EventHandlers
        /// <summary>
        /// Raised by GetStatus and by each host state handler below; every raise checks for null
        /// first, so having no subscriber is allowed.
        /// </summary>
        public static event WCFConnectionHandler WCFConnectionEvent;
        public static event WCFOpenQsoForEditHandler WCFOpenQsoForEditEvent;
        public static event WCFAddQsoHandler WCFAddQsoEvent;
        #endregion

        #region Fields
        /// <summary>
        /// Null until the first RunServices call, and null again after StopServices aborts a
        /// faulted host; a normally closed host stays assigned with state Closed, which RunServices
        /// treats the same as null.
        /// </summary>
        internal static ServiceHost serviceHost = null;
        /// <summary>
        /// Set by RunServices from the built path and used both as the host's base address and as
        /// the main endpoint's address.
        /// </summary>
        private static Uri _BaseAddress = null;
        #endregion

        #region Private Methods - Event Handlers
        /// <summary>
        /// Attached to the WCFService event OpenEditFormEvent 
        /// and the WCFOpenQsoForEditEvent.
        /// (bubbling)
        /// </summary>
        private static void WCFManagement_OpenEditFormEvent(object sender, CustomEventArgs e)
        {
            // With no subscriber the request is dropped; the event argument's Message is passed on
            // as the QSO id.
            if (WCFManagement.WCFOpenQsoForEditEvent != null)
            {
                WCFManagement.WCFOpenQsoForEditEvent(e.Message);
            }
        }
        /// <summary>
        /// Attached to the WCFService event AddQsoEvent 
        /// and the WCFAddQsoEvent.
        /// (bubbling)
        /// </summary>
        private static void WCFManagement_AddQsoEvent(object sender, CustomEventQsoArgs e)
        {
            // With no subscriber the QSO is dropped; otherwise the QSO object from the service's
            // event argument is handed on.
            if (WCFManagement.WCFAddQsoEvent != null)
            {
                WCFManagement.WCFAddQsoEvent(e.qso);
            }
        }
        #endregion

        #region Public Methods
        /// <param name="path">
        /// Default is null. In this case, WCFManagement adds the config name to the base URI. 
        /// If set to a URL, this is used as is.
        /// </param>
        public static void RunServices(string path)
        {
            // Logs the argument as received, so the parameterless overload logs an empty path
            // here, before the full address is built below.
            LogWriter.Write(WCF.ResourceWCF.IDS__DEBUG__LAUNCH + path, LogWriter.Log4OmLogLevel.Info);

            try
            {
                // Writes false into the shared user configuration, so every UseTCP check later in
                // this method selects the HTTP branch, metadata publishing and WSHttpBinding.
                Storage.Storage.TheUserConfiguration.WcfConfiguration.UseTCP = false;

                // The exception lands in the catch at the end of this method, which only logs it,
                // so no host is created and callers see no exception.
                if (Storage.Storage.TheUserConfiguration.WcfConfiguration.TcpPort == Storage.Storage.TheUserConfiguration.WcfConfiguration.Port)
                {
                    throw new Exception(ResourceWCF.IDS_ERROR__WCF__PORT_CONFLICT);
                }

                // A null or empty path means the address is built wholly from configuration: the
                // prefix resource, Address, a colon, Port, the suffix resource and ServiceName,
                // joined in that order.
                if (String.IsNullOrEmpty(path))
                {
                    if (Storage.Storage.TheUserConfiguration.WcfConfiguration.UseTCP == false)
                    {
                        // BaseURI: HTTP path with the service name at the end, e.g., http://localhost:8000/RadioInfo
                        path = ResourceWCF.IDS_WCF__BASE + Storage.Storage.TheUserConfiguration.WcfConfiguration.Address + ":" + Storage.Storage.TheUserConfiguration.WcfConfiguration.Port.ToString() + ResourceWCF.IDS_WCF__BASE__SUFFIX + Storage.Storage.TheUserConfiguration.WcfConfiguration.ServiceName;
                        LogWriter.Write(ResourceWCF.IDS__DEBUG__LAUNCH_BASIC + path, LogWriter.Log4OmLogLevel.Debug);
                        // If the joined string is not a valid absolute URI, the Uri constructor
                        // throws and the catch below logs it.
                        _BaseAddress = new Uri(path);
                    }
                    else
                    {
                        // TCP
                        path = ResourceWCF.IDS_WCF__BASE_TCP + Storage.Storage.TheUserConfiguration.WcfConfiguration.Address + ":" + Storage.Storage.TheUserConfiguration.WcfConfiguration.Port.ToString() + ResourceWCF.IDS_WCF__BASE__SUFFIX + Storage.Storage.TheUserConfiguration.WcfConfiguration.ServiceName;
                        LogWriter.Write(ResourceWCF.IDS__DEBUG__LAUNCH_BASIC + path, LogWriter.Log4OmLogLevel.Debug);
                        _BaseAddress = new Uri(path);
                    }
                }
                else
                {
                    // A caller-supplied path still gets the prefix resource put in front of it, so
                    // the caller passes only what follows that prefix.
                    if (Storage.Storage.TheUserConfiguration.WcfConfiguration.UseTCP == false)
                    {
                        // BaseURI: HTTP path with the service name at the end, e.g., http://localhost:8000/RadioInfo
                        path = ResourceWCF.IDS_WCF__BASE + path;
                        LogWriter.Write(ResourceWCF.IDS__DEBUG__LAUNCH_BASIC + path, LogWriter.Log4OmLogLevel.Debug);
                        _BaseAddress = new Uri(path);
                    }
                    else
                    {
                        // TCP
                        path = ResourceWCF.IDS_WCF__BASE_TCP + path;
                        LogWriter.Write(ResourceWCF.IDS__DEBUG__LAUNCH_BASIC + path, LogWriter.Log4OmLogLevel.Debug);
                        _BaseAddress = new Uri(path);
                    }
                }

                // Check for empty URI
                if (String.IsNullOrEmpty(_BaseAddress.ToString()))
                {
                    throw new Exception(ResourceWCF.IDS_ERROR__WCF__EMPTY_URI);
                }

                // Create a ServiceHost for the WCFService type and 
                // provide the base address.
                if((serviceHost == null) || (serviceHost.State == CommunicationState.Closed))
                {
                    serviceHost = new ServiceHost(typeof(LogOM.WCF.WCFService), _BaseAddress);

                    // attach WCF service events for bubbling
                    global::LogOM.WCF.WCFService.OpenEditFormEvent -= new EventHandler<CustomEventArgs>(WCFManagement_OpenEditFormEvent);
                    // The service events are static, so this and the removal above it run before
                    // the additions to keep one subscription of each handler however often
                    // RunServices is called; removing a handler that was never added does nothing.
                    global::LogOM.WCF.WCFService.AddQsoEvent -= new EventHandler<CustomEventQsoArgs>(WCFManagement_AddQsoEvent);
                    global::LogOM.WCF.WCFService.OpenEditFormEvent += new EventHandler<CustomEventArgs>(WCFManagement_OpenEditFormEvent);
                    global::LogOM.WCF.WCFService.AddQsoEvent += new EventHandler<CustomEventQsoArgs>(WCFManagement_AddQsoEvent);

                    // The host is a new object here, so its state handlers are attached once per
                    // host; Open and Close then raise WCFConnectionEvent through them.
                    serviceHost.Closed += new EventHandler(serviceHost_Closed);
                    serviceHost.Closing += new EventHandler(serviceHost_Closing);
                    serviceHost.Faulted += new EventHandler(serviceHost_Faulted);
                    serviceHost.Opening += new EventHandler(serviceHost_Opening);
                    serviceHost.Opened += new EventHandler(serviceHost_Opened);

                    // Enable metadata publishing.
                    // The ServiceMetadataBehavior must be added to the collection 
                    // of behaviors for the service before AddServiceEndpoint and Open are called.

                    if (serviceHost != null)
                    {
                        if (Storage.Storage.TheUserConfiguration.WcfConfiguration.UseTCP == false)
                        {
                            // Reuses a metadata behavior already present on the host description,
                            // so it is never added twice.
                            ServiceMetadataBehavior smb = serviceHost.Description.Behaviors.Find<ServiceMetadataBehavior>();

                            if (smb == null)
                            {
                                smb = new ServiceMetadataBehavior();
                                serviceHost.Description.Behaviors.Add(smb);
                            }

                            // Lets clients fetch the service metadata with an HTTP GET on the base
                            // address.
                            smb.HttpGetEnabled = true;
                        }

                        // Enable debugging
                        ServiceDebugBehavior sdb = serviceHost.Description.Behaviors.Find<ServiceDebugBehavior>();
                        // Both branches leave IncludeExceptionDetailInFaults true, so exception
                        // details from service operations are sent back to clients inside faults.
                        if (sdb == null)
                        {
                            sdb = new ServiceDebugBehavior();
                            sdb.IncludeExceptionDetailInFaults = true;
                            serviceHost.Description.Behaviors.Add(sdb);
                        }
                        else
                        {
                            sdb.IncludeExceptionDetailInFaults = true;
                        }

                        // Add MEX endpoint (only for http, since the tcp endpoint is not present)
                        if (Storage.Storage.TheUserConfiguration.WcfConfiguration.UseTCP == false)
                        {
                            // When the MEX address string is relative, WCF resolves it against the
                            // host's HTTP base address.
                            serviceHost.AddServiceEndpoint(ServiceMetadataBehavior.MexContractName, MetadataExchangeBindings.CreateMexHttpBinding(), ResourceWCF.IDS_WCF__MEX_ADDRESS);
                        }

                        if (Storage.Storage.TheUserConfiguration.WcfConfiguration.UseTCP == false)
                        {
                            // WSHttpBinding(string) loads the binding configuration of that name
                            // from the application configuration file; the service endpoint
                            // listens on the base address itself.
                            serviceHost.AddServiceEndpoint(typeof(IWCFService), new WSHttpBinding(ResourceWCF.IDS_WCF__BINDING), _BaseAddress);
                        }
                        else
                        {
                            // For TCP
                            serviceHost.AddServiceEndpoint(typeof(IWCFService), new NetTcpBinding(ResourceWCF.IDS_WCF__BINDING), _BaseAddress);
                        }

                        // Open raises Opening and then Opened through the handlers attached above;
                        // if it throws, the catch below logs the failure and the success line is
                        // skipped.
                        serviceHost.Open();

                        LogWriter.Write(ResourceWCF.IDS__DEBUG__LAUNCH_SUCCESSFULL, LogWriter.Log4OmLogLevel.Info);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(global::LogOM.WCF.ResourceWCF.IDS_ERROR__WCF__LAUNCH_FAILURE, ex);
            }
        }
        /// <summary>
        /// Passing an empty string makes RunServices build the whole address from configuration.
        /// </summary>
        public static void RunServices()
        {
            RunServices(String.Empty);
        }
        /// <summary>
        /// Does nothing when no host exists or the host is already Closed.
        /// </summary>
        public static void StopServices()
        {
            if ((serviceHost != null) && (serviceHost.State != CommunicationState.Closed))
            {
                LogWriter.Write(ResourceWCF.IDS__DEBUG__CHECKING_STATE, LogWriter.Log4OmLogLevel.Info);

                try
                {
                    // A Faulted host cannot close normally, so it is aborted and the reference is
                    // dropped; the next RunServices builds a new host.
                    if (serviceHost.State == CommunicationState.Faulted)
                    {
                        serviceHost.Abort();
                        serviceHost = null;
                    }
                    else
                    {
                        // Close raises Closing and Closed through the host handlers; the reference
                        // is kept, and its Closed state lets the next RunServices build a new
                        // host.
                        serviceHost.Close();
                    }

                    LogWriter.Write(ResourceWCF.IDS__DEBUG__CHECKING_STATE_CLOSED, LogWriter.Log4OmLogLevel.Info);
                }
                catch (Exception e)
                {
                    // Errors from Abort or Close are only logged, so the host reference stays set
                    // in whatever state it reached.
                    LogWriter.Write(ResourceWCF.IDS_ERROR__ABORT_SEQUENCE_FAILED, e);
                }
            }
        }
        /// <summary>
        /// Returns the host's CommunicationState name, such as Opened, and raises
        /// WCFConnectionEvent with the same name and an empty message; a null host reports Closed
        /// and any exception reports Faulted.
        /// </summary>
        public static string GetStatus()
        {
            try
            {
                if (serviceHost != null)
                {
                    if (WCFManagement.WCFConnectionEvent != null)
                    {
                        WCFManagement.WCFConnectionEvent(serviceHost.State.ToString(), String.Empty);
                    }
                    return serviceHost.State.ToString();
                }
                else
                {
                    if (WCFManagement.WCFConnectionEvent != null)
                    {
                        WCFManagement.WCFConnectionEvent(CommunicationState.Closed.ToString(), String.Empty);
                    }
                    return global::System.ServiceModel.CommunicationState.Closed.ToString();
                }
            }
            catch (Exception e)
            {
                LogWriter.Write(ResourceWCF.IDS__DEBUG__ABORT_SEQUENCE, e);
                if (WCFManagement.WCFConnectionEvent != null)
                {
                    WCFManagement.WCFConnectionEvent(CommunicationState.Faulted.ToString(), String.Empty);
                }
                return CommunicationState.Faulted.ToString();
            }
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Each of these five host handlers logs its state name at Info level and forwards that
        /// name, with a matching resource message, to WCFConnectionEvent subscribers.
        /// </summary>
        private static void serviceHost_Closed(object sender, EventArgs e)
        {
            LogWriter.Write(CommunicationState.Closed.ToString(), LogWriter.Log4OmLogLevel.Info);
            if (WCFManagement.WCFConnectionEvent != null)
            {
                WCFManagement.WCFConnectionEvent(CommunicationState.Closed.ToString(), ResourceWCF.IDS__CONN__CLOSED);
            }
        }
        private static void serviceHost_Closing(object sender, EventArgs e)
        {
            LogWriter.Write(CommunicationState.Closing.ToString(), LogWriter.Log4OmLogLevel.Info);
            if (WCFManagement.WCFConnectionEvent != null)
            {
                WCFManagement.WCFConnectionEvent(CommunicationState.Closing.ToString(), ResourceWCF.IDS__CONN__CLOSING);
            }
        }
        /// <summary>
        /// Raised when the host faults; StopServices aborts a host in this state instead of closing
        /// it.
        /// </summary>
        private static void serviceHost_Faulted(object sender, EventArgs e)
        {
            LogWriter.Write(CommunicationState.Faulted.ToString(), LogWriter.Log4OmLogLevel.Info);
            if (WCFManagement.WCFConnectionEvent != null)
            {
                WCFManagement.WCFConnectionEvent(CommunicationState.Faulted.ToString(), ResourceWCF.IDS__CONN__FAULTED);
            }
        }
        private static void serviceHost_Opened(object sender, EventArgs e)
        {
            LogWriter.Write(CommunicationState.Opened.ToString(), LogWriter.Log4OmLogLevel.Info);
            if (WCFManagement.WCFConnectionEvent != null)
            {
                WCFManagement.WCFConnectionEvent(CommunicationState.Opened.ToString(), ResourceWCF.IDS__CONN__OPENED);
            }
        }
        private static void serviceHost_Opening(object sender, EventArgs e)
        {
            LogWriter.Write(CommunicationState.Opening.ToString(), LogWriter.Log4OmLogLevel.Info);
            if (WCFManagement.WCFConnectionEvent != null)
            {
                WCFManagement.WCFConnectionEvent(CommunicationState.Opening.ToString(), ResourceWCF.IDS__CONN__OPENING);
            }
        }
        #endregion
    }
}
