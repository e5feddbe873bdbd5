/*
 * Holds queued push notifications in arrival order; GetNextPush hands out a shallow copy of the
 * front entry and removes it, returning null when the list is empty or any step throws.
 */
using Log4OmCommunicator.BE;
using System;
using System.Runtime.Serialization;

namespace Log4OmCommunicator.BE
{
    /// <summary>
    /// A class used to hold a list of push messages
    /// </summary>
    [Serializable]
    [CollectionDataContract (Namespace = "http//Log4OmCommunicator/BE")]
    public class PushQueueList : System.Collections.Generic.List<PushQueue>
    {
        /// <summary>
        /// Removes the push.
        /// </summary>
        /// <param name="pushId">The push id.</param>
        public void RemovePush (Guid pushId)
        {
            // Breaking right after the removal keeps the enumerator from running over a changed
            // list, so only the first entry with this id goes.
            foreach (PushQueue push in this)
            {
                if (push.PushId == pushId)
                {
                    this.Remove (push);
                    break;
                }
            }
        }

        /// <summary>
        /// Gets the next push.
        /// </summary>
        /// <returns></returns>
        public PushQueue GetNextPush ()
        {
            try
            {
                if (this.Count > 0)
                {
                    // The copy is taken before removal so the caller keeps the values; the head
                    // matches its own id on the first pass, so index zero is removed.
                    PushQueue push = (PushQueue)this[0].Clone ();
                    foreach (PushQueue qPush in this)
                    {
                        if (push.PushId == qPush.PushId)
                        {
                            this.Remove (qPush);
                            break;
                        }
                    }

                    return push;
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
