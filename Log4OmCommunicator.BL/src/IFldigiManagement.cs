/*
 * Declares the remote procedures reachable over XML-RPC. Each method is bound by its attribute to
 * a named procedure in the log, rig or main group, and extending IXmlRpcProxy lets the interface
 * serve as the type of a client proxy.
 */
using System;
using Log4OmCommunicator.BE;
using CookComputing.XmlRpc;

namespace Log4OmCommunicator.BL {
    public interface IFldigiManagement : IXmlRpcProxy {
        [XmlRpcMethod("log.get_frequency")]
        string GetFrequency();

        /// <summary>
        /// Unlike GetFrequency, which reads a log procedure and returns a string, this calls a rig
        /// procedure and passes and returns a Double.
        /// </summary>
        [XmlRpcMethod("rig.set_frequency")]
        Double SetFrequency(Double value);

        [XmlRpcMethod("log.set_call")]
        string SetCall(string call);

        [XmlRpcMethod("log.set_name")]
        string SetName(string name);

        [XmlRpcMethod("rig.set_mode")]
        string SetMode(string mode);

        [XmlRpcMethod("rig.get_mode")]
        string GetMode();

        [XmlRpcMethod("rig.get_modes")]
        string GetModes();

        [XmlRpcMethod("main.get_trx_status")]
        string GetTrxStatus();
    }
}
