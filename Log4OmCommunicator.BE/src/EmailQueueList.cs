/*
 * Holds queued emails in arrival order and hands them out from the front, either one at a time as
 * a shallow copy or merged into a digest of every entry sharing the head's header and recipients.
 * Both readers remove what they return and answer null when the list is empty or any step throws,
 * so a caller cannot tell an empty queue from a failure.
 */
using Log4OmCommunicator.BE;
using System;
using System.Runtime.Serialization;

namespace Log4OmCommunicator.BE
{
    /// <summary>
    /// A list of EmailQueue elements
    /// </summary>
    [Serializable]
    [CollectionDataContract (Namespace = "http//Log4OmCommunicator/BE")]
    public class EmailQueueList : System.Collections.Generic.List<EmailQueue>
    {
        /// <summary>
        /// Removes the email.
        /// </summary>
        /// <param name="emailId">The email id.</param>
        public void RemoveEmail (Guid emailId)
        {
            // The loop stops right after the first match because removing from the list
            // invalidates the running enumerator, so only the first entry with this id is removed.
            foreach (EmailQueue email in this)
            {
                if (email.EmailId == emailId)
                {
                    this.Remove (email);
                    break;
                }
            }
        }

        /// <summary>
        /// Gets the next email.
        /// </summary>
        /// <returns></returns>
        public EmailQueue GetNextEmail ()
        {
            try
            {
                if (this.Count > 0)
                {
                    // The clone is shallow, so the returned email still shares its address list
                    // with the queued object.
                    EmailQueue email = (EmailQueue)this[0].Clone ();
                    foreach (EmailQueue qEmail in this)
                    {
                        if (email.EmailId == qEmail.EmailId)
                        {
                            this.Remove (qEmail);
                            break;
                        }
                    }

                    return email;
                }
                else
                    return null;
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Gets the email digest.
        /// </summary>
        /// <returns></returns>
        public EmailQueue GetEmailDigest ()
        {
            try
            {
                if (this.Count > 0)
                {
                    EmailQueue email = new EmailQueue ();

                    System.Collections.Generic.List<Guid> idToRemove = new System.Collections.Generic.List<Guid> ();

                    email.Header = this[0].Header;
                    // The digest shares the head entry's address list rather than a copy. Only
                    // entries with the same header and the same addresses are merged.
                    email.Addresses = this[0].Addresses;

                    foreach (EmailQueue eq in this)
                    {
                        // Bodies are appended in list order, so with [A(h1,x), B(h2,x), C(h1,x)]
                        // the digest holds A's body then C's, and B stays queued.
                        if (eq.Header == email.Header && System.Linq.Enumerable.SequenceEqual (eq.Addresses, email.Addresses))
                        {
                            email.Body += eq.Body + h.a (-638561349);
                            idToRemove.Add (eq.EmailId);
                        }
                    }

                    // Removal runs from the end so that indices not yet visited stay valid as
                    // entries drop out.
                    for (Int32 i = this.Count - 1; i >= 0; i--)
                        if (idToRemove.Contains (this[i].EmailId))
                            this.RemoveEmail (this[i].EmailId);

                    return email;
                }
                else
                    return null;
            }
            catch
            {
                return null;
            }
        }
    }
}
