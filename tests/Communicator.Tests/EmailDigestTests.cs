/*
 * Tests the Communicator's e-mail digests at two levels. EmailQueueList.GetEmailDigest merges
 * queued entries by addresses. A second test follows the whole path: an Email Send message passes
 * through NotificationManagement's timer to an SMTP server. SmtpReceiver is a minimal SMTP server
 * on a loopback thread; it records each mail prefixed with the credentials it was sent under.
 * Static Communicator state is why the assembly attribute makes all tests run one at a time.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using LogOM.Shared;
using Log4OmCommunicator.Storage;
using Xunit;

// The Communicator's state is static: its tests run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class EmailDigestTests
{
    // One settings folder for the assembly, the one CommunicatorLinkTests sets before the
    // Communicator's paths are first read.
    static EmailDigestTests()
    {
        // The runtime runs a type initializer only once, so calling it from several classes sets
        // the folder just once.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(CommunicatorLinkTests).TypeHandle);
    }

    // A small SMTP receiver on the loopback: offers AUTH PLAIN / LOGIN, records each mail with the
    // user and password it was sent under.
    private sealed class SmtpReceiver
    {
        /// <summary>
        /// Each entry is the line "AUTH user:password", then the DATA lines, each ended by a
        /// newline; writes are done under a lock on the list.
        /// </summary>
        public readonly List<string> Mails = new List<string>();
        public readonly TcpListener Listener = new TcpListener(IPAddress.Loopback, 0);

        public SmtpReceiver()
        {
            Listener.Start();
            // Clients are served one after another on a background thread; Listener.Stop makes
            // AcceptTcpClient throw SocketException, which ends the loop.
            new Thread(() => { try { while (true) Serve(Listener.AcceptTcpClient()); } catch (SocketException) { } }) { IsBackground = true }.Start();
        }

        public int Port { get { return ((IPEndPoint)Listener.LocalEndpoint).Port; } }

        private static string Decode(string b64) { return Encoding.ASCII.GetString(Convert.FromBase64String(b64)); }

        private void Serve(TcpClient client)
        {
            using (client)
            using (var reader = new StreamReader(client.GetStream(), Encoding.ASCII))
            using (var writer = new StreamWriter(client.GetStream(), Encoding.ASCII) { NewLine = "\r\n", AutoFlush = true })
            {
                // Credentials stay empty without AUTH, so an unauthenticated mail is recorded as
                // starting "AUTH \n".
                string credentials = "", line;
                writer.WriteLine("220 localhost ready");
                while ((line = reader.ReadLine()) != null)
                {
                    string verb = line.Split(' ')[0].ToUpper();
                    // A multi-line EHLO reply: a "250-" continuation line, then a final 250 line
                    // that offers PLAIN and LOGIN.
                    if (verb == "EHLO") { writer.WriteLine("250-localhost"); writer.WriteLine("250 AUTH PLAIN LOGIN"); }
                    else if (line.ToUpper().StartsWith("AUTH PLAIN"))
                    {
                        string[] parts = line.Split(' ');
                        // With no initial response on the AUTH line, sends an empty 334 challenge
                        // and reads the Base64 reply from the next line.
                        if (parts.Length < 3) { writer.WriteLine("334 "); parts = new[] { "", "", reader.ReadLine() }; }
                        // PLAIN decodes to NUL-separated fields: "\0op\0secret" loses its edge
                        // NULs and becomes "op:secret".
                        credentials = Decode(parts[2]).Trim('\0').Replace('\0', ':');
                        writer.WriteLine("235 ok");
                    }
                    else if (line.ToUpper().StartsWith("AUTH LOGIN"))
                    {
                        string[] parts = line.Split(' ');
                        string user;
                        // The username may come inline or after a 334 prompt; the password always
                        // follows the second prompt.
                        if (parts.Length < 3) { writer.WriteLine("334 VXNlcm5hbWU6"); user = Decode(reader.ReadLine()); } else user = Decode(parts[2]);
                        writer.WriteLine("334 UGFzc3dvcmQ6");
                        credentials = user + ":" + Decode(reader.ReadLine());
                        writer.WriteLine("235 ok");
                    }
                    else if (verb == "DATA")
                    {
                        writer.WriteLine("354 go on");
                        var mail = new StringBuilder("AUTH " + credentials + "\n");
                        while ((line = reader.ReadLine()) != null && line != ".") mail.Append(line).Append('\n');
                        lock (Mails) Mails.Add(mail.ToString());
                        writer.WriteLine("250 queued");
                    }
                    else if (verb == "QUIT") { writer.WriteLine("221 bye"); break; }
                    else writer.WriteLine("250 ok");
                }
            }
        }
    }

    /// <summary>
    /// Builds an Email Send message and hands it straight to DecodeMessage, as if it had arrived
    /// from the server.
    /// </summary>
    private static void Notify(string body)
    {
        var message = new TCPMessage { MessageType = MessageTypeEnum.Email, MessageAction = "Send" };
        message.Items.Add(new TCPMessageItem("Header", "Spot alert"));
        message.Items.Add(new TCPMessageItem("Body", body));
        message.Items.Add(new TCPMessageItem("Addresses", "me@127.0.0.1"));
        Log4OmCommunicator.TCPClient.TCPEventManager.DecodeMessage(message);
    }

    // Entries with one header but other addresses are not merged: each body goes to its own
    // addresses.
    [Fact]
    public void DigestMergesOnlyEntriesWithTheSameAddresses()
    {
        // Three entries with one header: the first and third go to me@, the second to you@.
        var queue = new Log4OmCommunicator.BE.EmailQueueList();
        queue.Add(new Log4OmCommunicator.BE.EmailQueue { Header = "Spot alert", Body = "IK1ABC on 14.074", Addresses = new List<string> { "me@127.0.0.1" } });
        queue.Add(new Log4OmCommunicator.BE.EmailQueue { Header = "Spot alert", Body = "DL1AAA on 7.074", Addresses = new List<string> { "you@127.0.0.1" } });
        queue.Add(new Log4OmCommunicator.BE.EmailQueue { Header = "Spot alert", Body = "JA1AAA on 21.074", Addresses = new List<string> { "me@127.0.0.1" } });
        // The first digest takes the first entry's addresses and merges only the entries with
        // those addresses; the second digest gets the rest, and the queue ends empty.
        var first = queue.GetEmailDigest();
        Assert.Equal(new[] { "me@127.0.0.1" }, first.Addresses);
        Assert.Contains("IK1ABC on 14.074", first.Body);
        Assert.Contains("JA1AAA on 21.074", first.Body);
        Assert.DoesNotContain("DL1AAA on 7.074", first.Body);
        var second = queue.GetEmailDigest();
        Assert.Equal(new[] { "you@127.0.0.1" }, second.Addresses);
        Assert.Contains("DL1AAA on 7.074", second.Body);
        Assert.Empty(queue);
    }

    // Two e-mail notifications with one header go out as one digest, without and with SMTP
    // authentication.
    [Fact]
    public void NotificationsWithOneHeaderReachTheSmtpServerAsOneDigest()
    {
        var smtp = new SmtpReceiver();
        var config = StorageFile.TheProgramConfig;
        config.SmtpServer = "127.0.0.1";
        config.SmtpServerPort = smtp.Port;
        config.SmtpFrom = "log@127.0.0.1";
        config.SmtpRequiresAuthentication = false;
        // Starts the timer that sends queued notifications as digests.
        Log4OmCommunicator.BL.NotificationManagement.StartEmailTimer();
        try
        {
            // Runs without and then with authentication; Mails keeps growing, so the expected
            // count is 1 and then 2, and the latest mail is checked.
            foreach (bool auth in new[] { false, true })
            {
                config.SmtpRequiresAuthentication = auth;
                // User and password are set in both rounds; without authentication they must not
                // be sent.
                config.SmtpUser = "op";
                config.SmtpPassword = "secret";
                Notify("IK1ABC on 14.074");
                Notify("DL1AAA on 7.074");
                // Waits up to 15 s for the mail, then 500 ms more, so that a second, unmerged mail
                // would be counted and fail the check.
                for (int i = 0; i < 150 && smtp.Mails.Count < (auth ? 2 : 1); i++) Thread.Sleep(100);
                Thread.Sleep(500);
                Assert.Equal(auth ? 2 : 1, smtp.Mails.Count);
                string mail = smtp.Mails[smtp.Mails.Count - 1];
                Assert.StartsWith(auth ? "AUTH op:secret\n" : "AUTH \n", mail);
                // The notification header becomes the mail's subject.
                Assert.Contains("Subject: Spot alert", mail);
                Assert.Contains("IK1ABC on 14.074", mail);
                Assert.Contains("DL1AAA on 7.074", mail);
            }
        }
        finally
        {
            // Stops the timer and the listener even on failure; stopping the listener ends the
            // accept thread.
            Log4OmCommunicator.BL.NotificationManagement.StopEmailTimer();
            smtp.Listener.Stop();
        }
    }
}
