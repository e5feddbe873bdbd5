// Stand-in for Growl.Connector (not served): REGISTER and NOTIFY are sent as GNTP/1.0 messages over
// TCP (unencrypted, with the SHA256 key hash when a password is set); an -ERROR answer or a network
// failure is reported through ErrorResponse.
using System;
using System.Linq;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;

namespace Growl.Connector.Cryptography
{
    public enum SymmetricAlgorithmType { PlainText, DES, TripleDES, AES }
}

namespace Growl.Connector
{
    public enum Priority { VeryLow = -2, Moderate = -1, Normal = 0, High = 1, Emergency = 2 }

    [Serializable]
    public class NotificationType
    {
        public NotificationType(string name, string displayName) { Name = name; DisplayName = displayName; }
        public string Name { get; }
        public string DisplayName { get; }
    }

    public class Application
    {
        public Application(string name) { Name = name; }
        public string Name { get; }
    }

    public class Notification
    {
        public Notification(string applicationName, string name, string id, string title, string text)
        {
            ApplicationName = applicationName; Name = name; ID = id; Title = title; Text = text;
        }
        public string ApplicationName, Name, ID, Title, Text;
        public Priority Priority = Priority.Normal;
    }

    public class Response
    {
        public int ErrorCode;
        public string ErrorDescription;
    }

    public delegate void ResponseEventHandler(Response response, object state);

    public class GrowlConnector
    {
        private readonly string _password, _host;
        private readonly int _port;

        public GrowlConnector(string password, string hostname, int port)
        {
            _password = password;
            _host = string.IsNullOrEmpty(hostname) ? "127.0.0.1" : hostname;
            _port = port;
        }

        public event ResponseEventHandler ErrorResponse;
        /// <summary>
        /// EncryptionAlgorithm is stored but never read in this stub, so every message goes out
        /// unencrypted with the NONE token whatever value is set. Growl.Connector instead encrypts
        /// the message with the chosen algorithm when a password is given.
        /// </summary>
        public Cryptography.SymmetricAlgorithmType EncryptionAlgorithm { get; set; }

        public void Register(Application application, NotificationType[] types)
        {
            var body = "Application-Name: " + application.Name + "\r\nNotifications-Count: " + types.Length + "\r\n\r\n";
            foreach (var t in types)
                body += "Notification-Name: " + t.Name + "\r\nNotification-Display-Name: " + t.DisplayName + "\r\nNotification-Enabled: True\r\n\r\n";
            Send("REGISTER", body);
        }

        public void Notify(Notification n)
        {
            Send("NOTIFY", "Application-Name: " + n.ApplicationName + "\r\nNotification-Name: " + n.Name + "\r\nNotification-ID: " + n.ID +
                "\r\nNotification-Title: " + n.Title + "\r\nNotification-Text: " + n.Text + "\r\nNotification-Priority: " + (int)n.Priority + "\r\n\r\n");
        }

        private void Send(string directive, string body)
        {
            try
            {
                string head = "GNTP/1.0 " + directive + " NONE";
                if (!string.IsNullOrEmpty(_password))
                {
                    var salt = Guid.NewGuid().ToByteArray();
                    using (var sha = SHA256.Create())
                    {
                        var key = sha.ComputeHash(Encoding.UTF8.GetBytes(_password).Concat(salt).ToArray());
                        head += " SHA256:" + Hex(sha.ComputeHash(key)) + "." + Hex(salt);
                    }
                }
                using (var client = new TcpClient(_host, _port))
                {
                    var stream = client.GetStream();
                    var bytes = Encoding.UTF8.GetBytes(head + "\r\n" + body);
                    stream.Write(bytes, 0, bytes.Length);
                    var answer = new StringBuilder();
                    var buffer = new byte[1024];
                    int n;
                    while (!answer.ToString().Contains("\r\n\r\n") && (n = stream.Read(buffer, 0, buffer.Length)) > 0)
                        answer.Append(Encoding.UTF8.GetString(buffer, 0, n));
                    var lines = answer.ToString().Split(new[] { "\r\n" }, StringSplitOptions.None);
                    if (!lines[0].StartsWith("GNTP/1.0 -OK"))
                        Raise(int.TryParse(Header(lines, "Error-Code"), out var code) ? code : 300, Header(lines, "Error-Description") ?? lines[0]);
                }
            }
            catch (Exception ex)
            {
                Raise(201, ex.Message); // GNTP NETWORK_FAILURE
            }
        }

        private static string Header(string[] lines, string name) =>
            lines.Where(l => l.StartsWith(name + ":")).Select(l => l.Substring(name.Length + 1).Trim()).FirstOrDefault();

        private static string Hex(byte[] data) => BitConverter.ToString(data).Replace("-", "");

        private void Raise(int code, string description) => ErrorResponse?.Invoke(new Response { ErrorCode = code, ErrorDescription = description }, null);
    }
}
