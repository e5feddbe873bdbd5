using System;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using LogOM.BE;
using LogOM.WCF;
using Xunit;

namespace LogOM.WCF.Tests
{
    public class WCFServiceTests
    {
        // RunServices hosts the service at the configured address (127.0.0.1, a free port) with the
        // binding of the host's config (security None, see LogOM.WCF's app.config); a client on this
        // machine calls ConnectionTest and AddQSO, and the host gets the contact.
        [Fact]
        public void ClientCallsConnectionTestAndAddQso()
        {
            var conf = LogOM.Storage.Storage.TheUserConfiguration.WcfConfiguration;
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            conf.Port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            QSO added = null;
            WCFManagement.WCFAddQsoHandler onAdd = q => added = q;
            WCFManagement.WCFAddQsoEvent += onAdd;
            try
            {
                WCFManagement.RunServices(null);
                Assert.Equal("Opened", WCFManagement.GetStatus());

                var factory = new ChannelFactory<IWCFService>(new WSHttpBinding(SecurityMode.None),
                    "http://127.0.0.1:" + conf.Port + "/" + conf.ServiceName);
                IWCFService client = factory.CreateChannel();
                Assert.True(client.ConnectionTest());
                Assert.True(client.AddQSO("<CALL:5>IK1ZZ <QSO_DATE:8>20240102 <TIME_ON:4>1230 <BAND:3>20m <MODE:2>CW <EOR>"));
                factory.Close();
                Assert.Equal("IK1ZZ", added.Call);
            }
            finally
            {
                WCFManagement.WCFAddQsoEvent -= onAdd;
                WCFManagement.StopServices();
            }
        }

        // The HTTP port equal to the TCP port stops the launch: no host opens.
        [Fact]
        public void PortConflictStopsTheLaunch()
        {
            var conf = LogOM.Storage.Storage.TheUserConfiguration.WcfConfiguration;
            int tcpPort = conf.TcpPort;
            conf.TcpPort = conf.Port;
            try
            {
                WCFManagement.RunServices(null);
                Assert.Equal("Closed", WCFManagement.GetStatus());
            }
            finally
            {
                conf.TcpPort = tcpPort;
            }
        }
    }
}
