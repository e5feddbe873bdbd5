/*
 * Records an interval and a last update time for each scheduler id, and SchedulerList keeps one
 * entry per id. AddSchedule replaces any entry with the same id. GetById returns the stored entry,
 * or a fresh one with that id.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;


namespace LogOM.BE
{
    /// <summary>
    /// Represent a scheduler informations
    /// </summary>
    [Serializable, DataContract(Namespace = "http//Log4OM/BE")]
    public class Scheduler
    {
        string schedulerId = string.Empty;
        /// <summary>
        /// The interval starts at -1 and LastUpdate at MinValue until a caller sets them.
        /// </summary>
        int schedulerInterval = -1;
        DateTime lastUpdate = DateTime.MinValue;

        public Scheduler()
        { }

        [DataMember]
        public DateTime LastUpdate
        {
            get
            {
                return lastUpdate;
            }
            set
            {
                lastUpdate = value;
            }
        }

        [DataMember]
        public int SchedulerInterval
        {
            get
            {
                return schedulerInterval;
            }
            set
            {
                schedulerInterval = value;
            }
        }

        [DataMember]
        public string SchedulerId
        {
            get
            {
                return schedulerId;
            }
            set
            {
                schedulerId = value;
            }
        }
    }

    [Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class SchedulerList : List<Scheduler>
    {
        public SchedulerList()
        { 

        }

        public void AddSchedule(Scheduler scheduler)
        {
            try
            {
                foreach (Scheduler s in this)
                {
                    if (s.SchedulerId == scheduler.SchedulerId)
                    {
                        // The break is required because removing from the list inside foreach
                        // makes the next iteration throw. Only the first entry with the id is
                        // removed, and the new one is appended at the end.
                        this.Remove(s);
                        break;
                    }
                }
            }
            catch { }

            this.Add(scheduler);
        }

        public Scheduler GetById(string schedulerId)
        {
            foreach (Scheduler s in this)
            {
                if (s.SchedulerId == schedulerId)
                    return s;
            }

            // The new Scheduler is not added to the list; a caller must pass it to AddSchedule to
            // keep it.
            return new Scheduler { SchedulerId = schedulerId };
        }
    }
}
