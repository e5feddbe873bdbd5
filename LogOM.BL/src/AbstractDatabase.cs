using System;
using System.Collections.Generic;
using System.Linq;
using LogOM.BE;

namespace LogOM.BL
{
    /// <summary>
    /// This is the base class for all database. Being intended as an abstract base class it could not be instantiated itself and it defines the behaviours to be expecetd in 
    /// extended classes
    /// </summary>
    public abstract class AbstractDatabase : IDisposable
    {
        /// <summary>
        /// Delegates and events used for progress bar notification about the work being done
        /// </summary>
        public delegate void RecordWorkedHandler(int value, string message);
        /// <summary>
        /// Completion reports a success flag and an untyped error object rather than throwing, so
        /// callers of long-running work learn about failure through this callback.
        /// </summary>
        public delegate void OperationCompletedHandler(bool ResultOk, Object exception);

        /// <summary>
        /// These private fields back the custom event accessors. Derived classes cannot invoke them
        /// directly and must go through OnWorkedEvent and OnOperationCompletedEvent.
        /// </summary>
        private RecordWorkedHandler workedHandler;
        private OperationCompletedHandler operationCompletedHandler;

        /// <summary>
        /// Progress reports pass an integer value and a message. The base class imposes no range or
        /// scale on the value, and each implementation decides what it counts.
        /// </summary>
        public event RecordWorkedHandler WorkedEvent
        {
            // Delegate.Combine appends the handler to the invocation list, so adding the same
            // handler twice makes it run twice per notification. Combining with a null list simply
            // yields the new handler, which is why no initial value is needed.
            add { workedHandler = (RecordWorkedHandler) Delegate.Combine(workedHandler, value); }
            // Delegate.Remove drops only the last occurrence of the handler. When the final
            // handler is removed the field becomes null again, and that is the state the
            // OnWorkedEvent null check relies on.
            remove { workedHandler = (RecordWorkedHandler) Delegate.Remove(workedHandler, value); }
        }
        /// <summary>
        /// This is virtual, so a derived database can intercept or reshape progress reports before
        /// they reach subscribers. Handlers run synchronously on the caller's thread, and the long
        /// operation waits until every subscriber returns. An exception thrown by a handler
        /// propagates into the database operation that reported progress.
        /// </summary>
        public virtual void OnWorkedEvent(int value, string message)
        {
            // The field is null whenever no handler is attached, so this check is what lets
            // derived classes raise progress unconditionally. The field is read twice with no
            // local copy and no lock, so a remove on another thread between the check and the call
            // can leave it null at invocation.
            if (workedHandler != null)
                workedHandler(value, message);
        }
        /// <summary>
        /// Subscribers are notified once a long operation has finished, whatever its outcome. The
        /// base class raises this itself only when a derived class calls OnOperationCompletedEvent.
        /// </summary>
        public event OperationCompletedHandler OperationCompletedEvent
        {
            // The add and remove accessors use the same Combine and Remove rules as WorkedEvent.
            // Adding a handler twice gives two completion callbacks, and removing the last handler
            // returns the field to null.
            add { operationCompletedHandler = (OperationCompletedHandler)Delegate.Combine(operationCompletedHandler, value); }
            remove { operationCompletedHandler = (OperationCompletedHandler)Delegate.Remove(operationCompletedHandler, value); }
        }
        /// <summary>
        /// The exception payload is typed as Object, so subscribers must cast it themselves. The
        /// base class places no constraint pairing ResultOk with a non-null exception, and handlers
        /// should tolerate any combination.
        /// </summary>
        public virtual void OnOperationCompletedEvent(bool ResultOk, Object exception)
        {
            // This has the same unsynchronized read-then-invoke pattern as OnWorkedEvent, and it
            // is a no-op when nobody has subscribed. Handlers run synchronously, so a slow
            // subscriber delays the return of the operation that signals completion.
            if (operationCompletedHandler != null)
                operationCompletedHandler(ResultOk, exception);

        }
        
        /// <summary>
        /// Retrieves and load a log from the database
        /// </summary>
        /// <param name="items">maximun number of records to load, if 0 will return everything</param>
        /// <returns>a Log object</returns>
        public abstract Log GetLog(int items);

        /// <summary>
        /// Retrieves and load a log from the database, get all the QSOs
        /// </summary>
        /// <returns>a Log object</returns>
        public abstract Log GetLog();

        /// <summary>
        /// Retrieves a log from the database, with all the QSOs done with the specified callsign
        /// </summary>
        /// <param name="callsign">the callsign used for selecting QSOs</param>
        /// <returns>a Log object</returns>
        public abstract Log GetLogByCallsign(string callsign);
        
        /// <summary>
        /// Retrieves a log from the database depending on the QueryParameters specified 
        /// </summary>
        /// <param name="parameters">parameters used for querying</param>
        /// <returns>a Log object</returns>
        public abstract Log GetLog(QueryParameters parameters);

        /// <summary>
        /// Retrieves a log from the database, sorted according to the sorting parameters
        /// </summary>
        /// <param name="parameters">sort parameters</param>
        /// <returns>a Log object</returns>
        public abstract Log GetLog(SortParameters parameters);

        /// <summary>
        /// Retrieves a log from the database, based on specified query parameters and sorted using the sort parameters
        /// </summary>
        /// <param name="parameters">query parameters</param>
        /// <param name="sortParameters">sort parameters</param>
        /// <returns>a Log object</returns>
        public abstract Log GetLog(QueryParameters parameters, SortParameters sortParameters);
        
        /// <summary>
        /// Retrieves a log from the database, based on specified query parameters
        /// </summary>
        /// <param name="parameters">query parameters</param>
        /// <param name="items">number of items to retrieve, if 0 all</param>
        /// <returns>a Log object</returns>
        public abstract Log GetLog(QueryParameters parameters, int items);

        /// <summary>
        /// Retrieves a log from the database, based on specified query parameters f and sorted using the sort parameters
        /// </summary>
        /// <param name="parameters">query parameters</param>
        /// <param name="items">number of items to retrieve, if 0 all</param>
        /// <param name="sortParameters">sort parameters</param>
        /// <returns>a Log object</returns>
        public abstract Log GetLog(QueryParameters parameters, int items, SortParameters sortParameters);

        /// <summary>
        /// Retrieves a log from the database containing only a partial information about the QSOS done with a speciifc callsign
        /// </summary>
        /// <param name="callsign">callsign used for selecting QSOs</param>
        /// <returns>a Log object</returns>
        public abstract Log GetSmallLogByCallsign(string callsign);

        /// <summary>
        /// Retrieves a log from the database with only partial data for the number of items specified, if items is 0 all items are retrieved
        /// </summary>
        /// <param name="items">number of items to retrieve, if 0 all</param>
        /// <returns>a Log object</returns>
        public abstract Log GetSmallLog(int items);

        /// <summary>
        /// Retrieves partial data for number of records specified by items, the records are selected via a QueryParameters object, if items is 0 all the records are retrieved
        /// </summary>
        /// <param name="parameters">query parameters</param>
        /// <param name="items">number of records to retrieve, if 0 all</param>
        /// <returns>a Log object</returns>
        public abstract Log GetSmallLog(QueryParameters parameters, int items);

        /// <summary>
        /// Retrieves the qso matching the record identified by QsoId
        /// </summary>
        /// <param name="QsoId">identifier of the QSO to be retrieved</param>
        /// <returns>a QSO object</returns>
        public abstract QSO GetQsoById(string QsoId);

        /// <summary>
        /// tentatively retrieves a QSO from the database based on the parameters specified
        /// </summary>
        /// <param name="call">callsign of the other party</param>
        /// <param name="date">date when the QSO was done</param>
        /// <param name="time">time when the QSO was done</param>
        /// <param name="mode">mode used for the QSO</param>
        /// <param name="band">band on which the QSO was done</param>
        /// <returns>a QSO object containing all the QSO data</returns>
        public abstract QSO GetQso(string call, string date, string time, string mode, string band);

        /// <summary>
        /// Determine the number of QSO present in the database
        /// </summary>
        /// <returns>the number of QSOs</returns>
        public abstract int CountQso();

        /// <summary>
        /// Checks if the database structure ( and indexes ) requires an upgrade, this is important when OMLog introduced new fields or indexes
        /// </summary>
        /// <returns>true if upgrade is required, false otherwise</returns>
        public abstract Boolean DatabaseUpgradeRequired();

        /// <summary>
        /// Attempts to determine the name or the server name used for the current database, and returns that to the caller
        /// </summary>
        public abstract string GetDatabaseName();

        /// <summary>
        /// Determine the type of database that was instantiated and returns that to the caller
        /// </summary>
        /// <returns>a value of type DatabaseTypes indicating the type of database</returns>
        public abstract DatabaseTypes GetDatabaseType();

        /// <summary>
        /// saves an entire log in the database. This will overwrite existing QSOs with the same callsign date and mode.
        /// </summary>
        /// <param name="log">the log to be saved</param>
        /// <returns>int number of attempted records processed, if error it returns -1 </returns>
        public abstract int SaveLog(Log log);


        /// <summary>
        /// Saves a single QSO  in the database, if the QSO is already present it updates it information
        /// </summary>
        /// <param name="qso">the QSO to be saved</param>
        public abstract void SaveQso(QSO qso);

        /// <summary>
        /// Replaces the log, specified by parameters as a time slot, with the current log entries
        /// </summary>
        /// <param name="parameters">time slot identifing the log to be replaced</param>
        /// <param name="log">the log to be saved</param>
        public abstract void EditMultipleQso(Dictionary<string, string> parameters, Log log);

        /// <summary>
        /// Edits a single QSO, the edit operation is performed by specifying a dictionary name=value, and the qso identifier
        /// </summary>
        /// <param name="parameters">the dictionary containing name=value entries specifying the new values assigned to the fileds aready existing in the qso</param>
        /// <param name="qsoId">the identifier of the QSO to be modified</param>
        /// <returns>true if the operation has completed with success, false otherwise</returns>
        public abstract Boolean EditQso(Dictionary<string, string> parameters, string qsoId);

        /// <summary>
        /// Edits multiple QSOs
        /// </summary>
        /// <param name="parameters">the dictionary containing name=value entries specifying the new values assigned to the fileds aready existing in the qso</param>
        /// <param name="searchparameters">the query parameters to identify QSOs to be edited</param>
        /// <returns>true if edit operation completed with success, false otherwise</returns>
        public abstract Boolean EditQso(Dictionary<string, string> parameters, QueryParameters searchparameters);

        /// <summary>
        /// Merges the current log in the database log, it will overwrite identical records in the database with the value specified in the Log
        /// </summary>
        /// <param name="log">the log to be merged</param>
        public abstract void MergeLogs(Log log);

        /// <summary>
        /// Execute an arbitrary query, this can be a query or a non query ( any operation acting on the database )
        /// </summary>
        /// <param name="query">the string containing the query</param>
        /// <returns>a string containing the result in the case of a resolution query</returns>
        public abstract String ExecuteArbitraryQuery(string query);

        /// <summary>
        /// Execute an arbitrary query that returns a list of strings 
        /// </summary>
        /// <param name="query">the string containing the query</param>
        /// <returns>a List of string containing the result </returns>
        public abstract List<string> ExecuteArbitraryQueryWithResult(string query);

        /// <summary>
        /// An utility function to concatenate two fields in the database
        /// </summary>
        /// <param name="field1">the first field</param>
        /// <param name="field2">the second field</param>
        /// <returns>a string containing the result, this is only for local usage and does not affects the database</returns>
        public abstract string ConcatenateFields(String field1, String field2);

        /// <summary>
        /// Delete a QSO from the database
        /// </summary>
        /// <param name="qsoId">identifier of the QSO to be deleted</param>
        public abstract void DeleteQso(long qsoId);

        /// <summary>
        /// Retrieves the HRDLog data of a QSO
        /// </summary>
        /// <param name="qsoId">identifier of the QSO to be retrieved</param>
        /// <returns>a HRD log entity</returns>
        public abstract HrdLog GetHrdLogByQsoId(String qsoId);

        /// <summary>
        /// retreives HRDLog records depending on the parameters specified
        /// </summary>
        /// <param name="parameters">query parameters</param>
        /// <returns>a HRD log entity</returns>
        public abstract HrdLog GetHrdLog(QueryParameters parameters);
        
        /// <summary>
        /// Saves HRDLog data, database can be CAT, MYSQL or both
        /// </summary>
        /// <param name="qso">the QSO to be saved</param>
        /// <param name="insert">if true a new record is created regardless if the record already exist</param>
        public abstract void SaveHrdLog(HrdLogQSO qso, bool insert);
        
        /// <summary>
        /// recalculate country statistics and returns the results in a CountryStatistics entity
        /// </summary>
        /// <returns>an entity containing the results</returns>
        public abstract CountryStatistics RecalculateCountryStatistics();

        /// <summary>
        /// recalculate iota statistics and returns the results in an IotaStatistics entity
        /// </summary>
        /// <returns>an entity containing the results</returns>
        public abstract IotaStatistics RecalculateIotaStatistics();
        
        /// <summary>
        /// recalculate sota statistics and returns the results in a SotaStatistics entity, dates and endDate identify query timeslots, sotaStat determines the criterion used
        /// for ranking in the SotaStatistics entity ( summit, qso points)
        /// </summary>
        /// <param name="sotaStat">ranking criterion</param>
        /// <param name="date">start date, QSOs matching records greater or equal this time will be taken in consideration</param>
        /// <param name="endDate">end date, QSOS matching records less of equal this date will be taken in consideration</param>
        /// <returns>SotaStatistics entity containing the results</returns>
        public abstract SotaStatistics RecalculateSotaStatistics(SotaStatEnum sotaStat, DateTime? date, DateTime? endDate);

        /// <summary>
        /// initialize the database for performing statistics, this operation is intended as time consuming
        /// </summary>
        public abstract void RecalculateStatistics();

        /// <summary>
        /// recalculate locator statistics and returns the results in a LocatorEntities entity
        /// </summary>
        /// <returns>an entity containing the results</returns>
        public abstract LocatorEntities RecalculateLocators();

        /// <summary>
        /// standar dispose to consume object
        /// </summary>
        public abstract void Dispose();

    }
}
