/*
 * Runs two independent polling loops that drain queues held by StorageFile. A one-second timer
 * sends queued spots as Growl notifications, and a five-second timer sends queued email digests
 * over SMTP. Each Start method configures and starts its timer only when the program configuration
 * enables that channel. The Growl connector and its registration are set up in StartPushTimer,
 * before any push is attempted. Each elapsed handler stops its timer while it takes one item and
 * restarts it in a finally block, so the next interval is counted from the end of each send.
 * Failures are logged rather than thrown.
 */
using System;
using System.Net.Mail;
using System.Timers;
using Growl.Connector;
using Log4OmCommunicator.BE;
using Log4OmCommunicator.Common;
using Log4OmCommunicator.Storage;

namespace Log4OmCommunicator.BL
{
    public static class NotificationManagement
    {
        private static readonly Timer EmailTimer = new Timer(); //Needed to keep it static, otherwise waiting jobs are garbase collected
        /// <summary>
        /// Drives PushTimerElapsed once StartPushTimer has set its interval and handler; the
        /// handler stops and restarts it around each push.
        /// </summary>
        private static readonly Timer PushTimer = new Timer();

        #region Push

        /// <summary>
        /// Stays null when Growl is disabled or StartPushTimer fails before construction;
        /// PushTimerElapsed checks for null and logs instead of notifying.
        /// </summary>
        private static GrowlConnector _growl = null;
        private static Application _app = null;
        /// <summary>
        /// Created in StartPushTimer and registered with the Growl application; it remains null
        /// until then.
        /// </summary>
        public static NotificationType SpotNotificationType;

        public static void StartPushTimer()
        {
            try
            {
                if (StorageFile.TheProgramConfig.GrowlEnabled == false) return;
                LogWriter.Write("Starting Push", LogWriter.Log4OmLogLevel.Notice);

                SpotNotificationType = new NotificationType("New Spot", "New Spot");

                _growl = new GrowlConnector(StorageFile.TheProgramConfig.GrowlPassword, StorageFile.TheProgramConfig.GrowlServer, StorageFile.TheProgramConfig.GrowlPort);
                _growl.ErrorResponse += Err_Receive;
                // The PlainText algorithm means notifications are sent without encryption.
                _growl.EncryptionAlgorithm = Growl.Connector.Cryptography.SymmetricAlgorithmType.PlainText;

                _app = new Application("Log4OM2");
                // Registers the application together with its single notification type before any
                // Notify call is made; this happens once per StartPushTimer call.
                _growl.Register(_app, new[] { SpotNotificationType });

                PushTimer.Interval = 1000;    //1 sec interval
                PushTimer.Elapsed += PushTimerElapsed;
                PushTimer.Start();
                LogWriter.Write("Started Push", LogWriter.Log4OmLogLevel.Notice);
            }
            catch (Exception ex)
            {
                LogWriter.Write("Posting Push starting error: ", ex);
            }
        }

        /// <summary>
        /// Called by the connector when the server answers with an error; the empty catch keeps a
        /// logging failure from escaping into the connector's callback.
        /// </summary>
        private static void Err_Receive(Response r, object obj)
        {
            try
            {
                LogWriter.Write("GROWL ERROR: " + String.Format("Error Code: {0}, Error Description: {1}", r.ErrorCode, r.ErrorDescription), LogWriter.Log4OmLogLevel.Error);
            }
            catch
            {
                
            }
        }

        public static void StopPushTimer()
        {
            try
            {
                LogWriter.Write("NotificationManagement - StopPushTimer", LogWriter.Log4OmLogLevel.Notice);
                // Only detaches the handler. The timer keeps running, but its ticks no longer do
                // any work; a later StartPushTimer attaches the handler again.
                PushTimer.Elapsed -= (PushTimerElapsed);
                LogWriter.Write("Stopped Push", LogWriter.Log4OmLogLevel.Notice);
            }
            catch
            {

            }
        }

        private static void PushTimerElapsed(object sender, ElapsedEventArgs e)
        {
            // Checked before the timer is stopped, so an empty queue costs only this count check
            // and the timer keeps its schedule.
            if (StorageFile.PushList.Count <= 0)
                return;

            try
            {
                // Stopped while one item is handled, so the next tick is counted from the end of
                // this send.
                PushTimer.Stop();

                PushQueue push = StorageFile.PushList.GetNextPush();
                // Returning here still runs the finally block, which restarts the timer.
                if (push == null) return;

                // The current DateTime tick count, as a string, serves as the notification ID.
                Notification notification = new Notification("Log4OM2", push.NotificationType.Name, DateTime.Now.Ticks.ToString(), push.Header, push.Body);
                notification.Priority = push.NotificationPriority;

                if (_growl != null)
                {
                    _growl.Notify(notification);
                    LogWriter.Write("Pushed Spot: " + push.Body, LogWriter.Log4OmLogLevel.Debug);
                }
                else
                {
                    LogWriter.Write("PushTimer - Growl is null", LogWriter.Log4OmLogLevel.Debug);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Pushing error - GrowlConnector.Notify", ex);
            }
            finally
            {
                // Restarts whether the send succeeded, failed or found nothing, so one bad push
                // does not halt the loop.
                PushTimer.Start();
            }
        }

        #endregion

        #region Email


        public static void StartEmailTimer()
        {
            try
            {
                // When email is not configured, the timer is never started and queued emails stay
                // in StorageFile.EmailList.
                if(StorageFile.TheProgramConfig.EmailConfigured)
                {
                    LogWriter.Write("Starting Email", LogWriter.Log4OmLogLevel.Notice);
                    EmailTimer.Interval = 5000;    //5 sec interval
                    EmailTimer.Elapsed += EmailTimerElapsed;
                    EmailTimer.Start();
                    LogWriter.Write("Started Email", LogWriter.Log4OmLogLevel.Notice);
                }
                else
                {
                    LogWriter.Write("NotificationManagement - StartEmailTimer - Email not enabled", LogWriter.Log4OmLogLevel.Info);
                }
            }
            catch 
            {

            }
        }

        public static void StopEmailTimer()
        {
            try
            {
                LogWriter.Write("NotificationManagement - StopEmailTimer", LogWriter.Log4OmLogLevel.Notice);
                // Only detaches the handler; the timer keeps ticking without work until
                // StartEmailTimer attaches the handler again.
                EmailTimer.Elapsed -= EmailTimerElapsed;
                LogWriter.Write("Stopped Email", LogWriter.Log4OmLogLevel.Notice);
            }
            catch 
            {

            }
        }

        private static void EmailTimerElapsed(object sender, ElapsedEventArgs e)
        {
            if (StorageFile.EmailList.Count <= 0)
                return;
            try {
                // Stopped while one digest is sent, so a slow SMTP exchange delays the next tick
                // instead of running alongside it.
                EmailTimer.Stop();

                // One digest is taken per tick; null ends the tick quietly, and the finally block
                // still restarts the timer.
                EmailQueue emailMsg = StorageFile.EmailList.GetEmailDigest();
                if (emailMsg != null) {
                    SendEmail(emailMsg.Header, emailMsg.Body, emailMsg.Addresses);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Emailing error", ex);
            }
            finally {
                EmailTimer.Start();
            }
        }

        /// <summary>
        /// Builds an HTML message from the configured sender to every address in toAddresses and
        /// sends it synchronously on the timer's thread. Every error, including an empty recipient
        /// list, ends in the catch and is only logged.
        /// </summary>
        private static void SendEmail(string subject, string body, System.Collections.Generic.List<string> toAddresses)
        {
            try
            {
                LogWriter.Write("NotificationManagement - SendEmail", LogWriter.Log4OmLogLevel.Notice);
                if (toAddresses.Count == 0)
                {
                    throw new Exception("NotificationManagement - Email address missing.");
                }
                // Checked again at send time, in addition to the check in StartEmailTimer.
                if (StorageFile.TheProgramConfig.EmailConfigured == false)
                {
                    throw new Exception("NotificationManagement - Email not properly configured.");
                }

                MailMessage message = new MailMessage();
                message.IsBodyHtml = true;
                message.From = new MailAddress(StorageFile.TheProgramConfig.SmtpFrom);

                foreach (string address in toAddresses)
                {
                    LogWriter.Write("Email Recipient: " + address, LogWriter.Log4OmLogLevel.Notice);
                    // A malformed address makes the MailAddress constructor throw, which aborts
                    // the whole message, not just that recipient.
                    message.To.Add(new MailAddress(address));
                }

                message.Subject = subject;
                LogWriter.Write("Subject: " + subject, LogWriter.Log4OmLogLevel.Notice);
                message.Body = body;
                LogWriter.Write("Body: " + body, LogWriter.Log4OmLogLevel.Notice);

                SmtpClient client = new SmtpClient(StorageFile.TheProgramConfig.SmtpServer);
                client.DeliveryMethod = SmtpDeliveryMethod.Network;

                // When the server requires authentication, the stored SMTP user and password are
                // used as explicit credentials.
                if (StorageFile.TheProgramConfig.SmtpRequiresAuthentication)
                {
                    System.Net.NetworkCredential cred = new System.Net.NetworkCredential(StorageFile.TheProgramConfig.SmtpUser, StorageFile.TheProgramConfig.SmtpPassword);
                    client.UseDefaultCredentials = false;
                    client.Credentials = cred;
                }
                else
                {
                    // Without authentication no credentials are offered to the server.
                    client.UseDefaultCredentials = false;
                }

                // Port and SSL are applied just before Send; only the server name was given to the
                // constructor.
                client.Port = StorageFile.TheProgramConfig.SmtpServerPort;
                client.EnableSsl = StorageFile.TheProgramConfig.SmtpSSL;

                // Send blocks until the server accepts or rejects the message; a rejection throws
                // and skips both Dispose and the success log.
                client.Send(message);
                message.Dispose();

                LogWriter.Write("NotificationManagement - Email sent successfully", LogWriter.Log4OmLogLevel.Notice);

            }
            catch (Exception ex)
            {
                // Logged and swallowed, so EmailTimerElapsed sees no exception from a failed send.
                LogWriter.Write(ex.Message, ex);
            }
        }

        #endregion
    }
}
