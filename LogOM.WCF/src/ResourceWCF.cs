/*
 * Holds the WCF host's fixed strings: URI scheme prefixes, a trailing slash, the binding
 * configuration name, the metadata endpoint's relative address, and status and error texts about
 * launching and stopping the services.
 */
namespace LogOM.WCF
{
    /// <summary>
    /// Texts and address parts of the WCF host. IDS_WCF__BINDING names the wsHttpBinding
    /// configuration that the host program's app.config carries (see app.config here).
    /// </summary>
    internal static class ResourceWCF
    {
        /// <summary>
        /// These are URI scheme prefixes: plain HTTP, and net.tcp for WCF's TCP transport.
        /// </summary>
        internal const string IDS_WCF__BASE = "http://";
        internal const string IDS_WCF__BASE_TCP = "net.tcp://";
        internal const string IDS_WCF__BASE__SUFFIX = "/";
        /// <summary>
        /// WCF finds a named binding configuration by this exact name, so renaming it here or in
        /// the config file alone breaks the link.
        /// </summary>
        internal const string IDS_WCF__BINDING = "WCFServiceBinding";
        /// <summary>
        /// mex is the usual relative address of a WCF metadata exchange endpoint.
        /// </summary>
        internal const string IDS_WCF__MEX_ADDRESS = "mex";
        /// <summary>
        /// The LAUNCH and LAUNCH_BASIC texts end in a colon and a space, so a path or an address
        /// can follow them.
        /// </summary>
        internal const string IDS__DEBUG__LAUNCH = "WCF: launching services, path: ";
        internal const string IDS__DEBUG__LAUNCH_BASIC = "WCF: base address: ";
        internal const string IDS__DEBUG__LAUNCH_SUCCESSFULL = "WCF: services launched";
        internal const string IDS__DEBUG__CHECKING_STATE = "WCF: stopping services";
        internal const string IDS__DEBUG__CHECKING_STATE_CLOSED = "WCF: services stopped";
        internal const string IDS__DEBUG__ABORT_SEQUENCE = "WCF: cannot read the service state";
        internal const string IDS_ERROR__ABORT_SEQUENCE_FAILED = "WCF: stopping the services failed";
        internal const string IDS_ERROR__WCF__EMPTY_URI = "WCF: the base address is empty";
        internal const string IDS_ERROR__WCF__LAUNCH_FAILURE = "WCF: launching the services failed";
        internal const string IDS_ERROR__WCF__PORT_CONFLICT = "WCF: the HTTP port and the TCP port are the same";
        internal const string IDS__CONN__OPENING = "Service opening";
        internal const string IDS__CONN__OPENED = "Service opened";
        internal const string IDS__CONN__CLOSING = "Service closing";
        internal const string IDS__CONN__CLOSED = "Service closed";
        internal const string IDS__CONN__FAULTED = "Service faulted";
    }
}
