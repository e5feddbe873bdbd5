/*
 * Holds notification state shared across the program: a source kind and one static, mutable list
 * of calls already notified by email.
 */
namespace LogOM.Storage
{
    using System.Collections.Generic;

    public static class Notifications
    {
        #region Notifications management

        /// <summary>
        /// Marks whether a notification came from a cluster or a super cluster; by declaration
        /// order, Cluster is 0 and SuperCluster is 1.
        /// </summary>
        public enum NotificationSource
        {
            Cluster,
            SuperCluster
        }

        /// <summary>List of calls notified by email.</summary>
        public static List<string> NotifiedCallsByEmail = new List<string>();
        #endregion
    }
}
