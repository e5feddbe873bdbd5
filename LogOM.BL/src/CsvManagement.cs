/*
 * Writes a log of QSO records to text files and reads comma-separated summit lines back into the
 * database. ExportCsv writes one row per QSO, with the columns chosen by a view configuration and
 * their values read by reflection. ExportSotaActivator and ExportSotaChaser write fixed-field
 * lines that start with "V2" or "SWL". ImportSotaLog parses such lines, looks for the single
 * stored QSO that matches the calls, a thirty-minute window and, when known, the band and mode,
 * and updates that QSO's summit references and notes. Progress goes out through WorkedEvent for
 * each record, with a message when a record fails; an export that opens its file ends with
 * OperationCompletedEvent, and the import first announces its line count through RecordCountEvent.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;

namespace LogOM.BL
{
    /// <summary>
    /// Holds no state besides the three event subscriptions, so the same instance can run several
    /// exports or imports in turn; every raise of an event checks it for null first.
    /// </summary>
    public class CsvManagement
    {
        /// <summary>
        /// Raised once per processed record with a running count. The message is empty on success
        /// and carries the error text or a notice when a record fails or is skipped.
        /// </summary>
        public delegate void RecordWorkedHandler(int value, string message);
        public event RecordWorkedHandler WorkedEvent;

        /// <summary>
        /// Raised only by ImportSotaLog, before any line is parsed, with the number of lines read,
        /// so a listener can size its progress display.
        /// </summary>
        public delegate void RecordCountHandler(int value);
        public event RecordCountHandler RecordCountEvent;

        /// <summary>
        /// Carries true and null when an export finishes, or false and the caught exception when
        /// the export as a whole fails.
        /// </summary>
        public delegate void OperationCompletedHandler(bool ResultOk, object exception);
        public event OperationCompletedHandler OperationCompletedEvent;

        public EventArgs EventData;

        public CsvManagement() { }

        /// <summary>
        /// Writes a header row of column names when printHeader is set, then one row per QSO,
        /// taking each column's value from the QSO property named by the item's ColumnId. A failure
        /// in one QSO is logged and reported through WorkedEvent, and that row is left out of the
        /// file.
        /// </summary>
        public void ExportCsv(Log log, string fileName, ViewConfigurations viewConfig, string separator, bool printHeader)
        {
            LogWriter.Write("Export CSV file: " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                using (StreamWriter sw = new StreamWriter(fileName))
                {
                    int recCount = 0;
                    StringBuilder sb = new StringBuilder();
                    if (printHeader)
                    {
                        // Each column name is followed by the separator, so the trailing separator
                        // has to be cut off once the loop ends.
                        foreach (ViewConfiguration viewItem in viewConfig)
                        {
                            sb.Append(viewItem.ColumnName + separator);
                        }
                        // Removes exactly one character, which is the whole trailing separator
                        // only when the separator is one character long. An empty view
                        // configuration leaves the builder empty, so Substring(0, -1) throws and
                        // the outer catch reports the export as failed.
                        sw.WriteLine(sb.ToString().Substring(0, sb.Length - 1));
                        sb = new StringBuilder();
                    }
                    foreach (QSO qso in log)
                    {
                        recCount++;
                        try
                        {
                            // Columns come out in the order the view configuration lists them,
                            // which is also the order of the header names.
                            foreach (ViewConfiguration viewItem in viewConfig)
                            {
                                // GetProperty returns null for a ColumnId that QSO does not have.
                                // The GetValue call below then throws, and the catch for this QSO
                                // drops the whole row.
                                PropertyInfo pi = (typeof(QSO)).GetProperty(viewItem.ColumnId);
                                switch (viewItem.ConfigType)
                                {
                                    case ItemType.String:
                                        // Newlines and separators inside a value are replaced by
                                        // spaces so that each QSO stays on one line with the same
                                        // number of fields as the header. A null property value
                                        // throws on ToString and drops the row.
                                        sb.Append(pi.GetValue(qso, null).ToString().Replace(Environment.NewLine, " ").Replace(separator, " ") + separator);
                                        break;
                                    case ItemType.Date:
                                        // The raw stored value passes through
                                        // Functions.ConvertDate before the same newline and
                                        // separator replacement as plain strings.
                                        sb.Append(Functions.ConvertDate(pi.GetValue(qso, null).ToString()).Replace(Environment.NewLine, " ").Replace(separator, " ") + separator);
                                        break;
                                    case ItemType.Time:
                                        // Like the date case, but the raw value passes through
                                        // Functions.ConvertTime.
                                        sb.Append(Functions.ConvertTime(pi.GetValue(qso, null).ToString()).Replace(Environment.NewLine, " ").Replace(separator, " ") + separator);
                                        break;
                                    default:
                                        sb.Append(pi.GetValue(qso, null).ToString().Replace(Environment.NewLine, " ").Replace(separator, " ") + separator);
                                        break;
                                }
                            }
                            sw.WriteLine(sb.ToString().Substring(0, sb.Length - 1));
                            try
                            {
                                // A listener that throws is ignored, so a faulty progress handler
                                // can't stop the export or move it into the failure path.
                                if (WorkedEvent != null) { WorkedEvent(recCount, string.Empty); }
                            }
                            catch { }
                        }
                        catch (Exception qsoEx)
                        {
                            LogWriter.Write("Exception on QSO data: " + qso.LogInformations(), qsoEx);
                            try
                            {
                                if (WorkedEvent != null) { WorkedEvent(recCount, qsoEx.Message); }
                            }
                            catch { }
                        }
                        finally
                        {
                            // The builder is replaced in finally so that a row which failed
                            // halfway leaves no text behind for the next QSO.
                            sb = new StringBuilder();
                        }
                        // Pushes buffered text to disk every hundredth record, for example after
                        // records 100 and 200, so a long export reaches the file in steps.
                        if (recCount % 100 == 0) { sw.Flush(); }
                    }
                    sw.Flush();
                    sw.Close();
                    try
                    {
                        // Raised inside the using block after the explicit Close, so listeners see
                        // success only after all rows have been flushed.
                        if (OperationCompletedEvent != null) { OperationCompletedEvent(true, null); }
                    }
                    catch { }
                    LogWriter.Write("End of CSV file export", LogWriter.Log4OmLogLevel.DEBUG);
                }
            }
            catch (Exception ex)
            {
                try
                {
                    // Reached when the file can't be opened or a failure happens outside the
                    // per-QSO catch. The handler is guarded so the logging below still runs.
                    if (OperationCompletedEvent != null) { OperationCompletedEvent(false, ex); }
                }
                catch { }
                LogWriter.Write("While exporting CSV file", ex);
            }
        }

        /// <summary>
        /// Writes one comma-separated line per QSO: the "V2" tag, station callsign, own summit,
        /// date as dd/MM/yyyy, time as HHmm, frequency, mode, other call, other summit and an
        /// optional quoted remark. Fields missing at the end are trimmed off.
        /// </summary>
        public void ExportSotaActivator(Log log, string fileName)
        {
            LogWriter.Write("Export SOTA Activator text file: " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                // With no records, the method returns before the file is created and raises no
                // OperationCompletedEvent, so a listener waiting for completion gets nothing.
                if (log.Count == 0)
                {
                    LogWriter.Write("SOTA export: no records to export", LogWriter.Log4OmLogLevel.DEBUG);
                    return;
                }
                // The order comes from Log's own sort, and Reverse then flips it. Both calls act
                // on the log object that was passed in.
                log.Sort();
                log.Reverse();

                using (StreamWriter sw = new StreamWriter(fileName))
                {
                    int recCount = 0;
                    StringBuilder sb = new StringBuilder();
                    decimal bandLowerFreq;
                    foreach (QSO qso in log)
                    {
                        recCount++;
                        try
                        {
                            sb.Append("V2,");
                            sb.Append(qso.StationCallsign + ",");
                            sb.Append(qso.MySotaRef + ",");
                            // Functions.ConvertDateTime turns the stored date into a DateTime,
                            // which is then written as two-digit day, two-digit month and
                            // four-digit year joined by slashes.
                            sb.Append(Functions.ConvertDateTime(qso.QsoDate).ToString("dd/MM/yyyy") + ",");
                            // Keeps the first four characters of TimeOn, for example "143215"
                            // becomes "1432". A value shorter than four characters throws, and the
                            // catch below drops the row.
                            sb.Append(qso.TimeOn.Substring(0, 4) + ",");
                            // Null, empty or "0" falls back to the lower edge of the band.
                            if (!string.IsNullOrEmpty(qso.Freq) && qso.Freq != "0")
                            {
                                // The stored dot is swapped for the current culture's decimal
                                // separator before parsing, the value is divided by 1000, and any
                                // comma in the result is turned back into a dot. For example,
                                // "14062.5" is written as "14.0625".
                                sb.Append((decimal.Parse(qso.Freq.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)) / 1000).ToString().Replace(',', '.') + ",");
                            }
                            else
                            {
                                bandLowerFreq = 0;
                                // The lower edge comes from the band plan for the QSO's band and
                                // is scaled by the same division by 1000 as a stored frequency.
                                bandLowerFreq = Storage.Storage.TheBandPlan.GetBandLowerFreq(qso.Band);
                                if (bandLowerFreq > 0)
                                {
                                    sb.Append((bandLowerFreq / 1000).ToString().Replace(',', '.') + ",");
                                }
                                else
                                {
                                    // With no frequency and no known band edge, the field is left
                                    // empty so the fields after it keep their positions.
                                    sb.Append(",");
                                }
                            }
                            sb.Append(qso.Mode + ",");
                            sb.Append(qso.Call + ",");
                            if (!string.IsNullOrEmpty(qso.SotaRef))
                            {
                                sb.Append(qso.SotaRef + ",");
                            }
                            else
                            {
                                // An empty field stands in for a missing other summit so the
                                // remark, if any, still lands in its own column.
                                sb.Append(",");
                            }
                            if (!string.IsNullOrEmpty(qso.Comment) || !string.IsNullOrEmpty(qso.Notes))
                            {
                                // Comment and Notes are joined with a space, trimmed and wrapped
                                // in double quotes. Both are dereferenced, so a null in either one
                                // throws and the row goes to the catch.
                                sb.Append("\"" + (qso.Comment.ToString() + " " + qso.Notes.ToString()).Trim() + "\"");
                            }
                            // TrimEnd removes every trailing comma. A QSO with no other summit and
                            // no remark therefore ends at the other call.
                            sw.WriteLine(sb.ToString().TrimEnd(new char[] { ',' } ));
                            try
                            {
                                if (WorkedEvent != null) { WorkedEvent(recCount, string.Empty); }
                            }
                            catch { }
                        }
                        catch (Exception qsoEx)
                        {
                            // LogInformations is written with the exception so the failing record
                            // can be found. The export then goes on with the next QSO.
                            LogWriter.Write("Exception on QSO data: " + qso.LogInformations(), qsoEx);
                            try
                            {
                                if (WorkedEvent != null) { WorkedEvent(recCount, qsoEx.Message); }
                            }
                            catch { }
                        }
                        finally
                        {
                            // Always starts the next line from an empty builder, even after a
                            // failed row.
                            sb = new StringBuilder();
                        }
                        if (recCount % 100 == 0) { sw.Flush(); }
                    }
                    sw.Flush();
                    sw.Close();
                    try
                    {
                        if (OperationCompletedEvent != null) { OperationCompletedEvent(true, null); }
                    }
                    catch { }
                    LogWriter.Write("End of SOTA Activator text file export", LogWriter.Log4OmLogLevel.DEBUG);
                }
            }
            catch (Exception ex)
            {
                try
                {
                    if (OperationCompletedEvent != null) { OperationCompletedEvent(false, ex); }
                }
                catch { }
                LogWriter.Write("While exporting SOTA Activator text file", ex);
            }
        }

        /// <summary>
        /// Builds the same fields as ExportSotaActivator. The only difference is the leading tag,
        /// which is "SWL" when swl is set and "V2" otherwise.
        /// </summary>
        public void ExportSotaChaser(Log log, string fileName, bool swl)
        {
            LogWriter.Write("Export SOTACHASER text file: " + fileName, LogWriter.Log4OmLogLevel.DEBUG);
            try
            {
                // An empty log returns early with no file created and no completion event, as in
                // the activator export.
                if (log.Count == 0)
                {
                    LogWriter.Write("SOTA export: no records to export", LogWriter.Log4OmLogLevel.DEBUG);
                    return;
                }
                log.Sort();
                log.Reverse();

                using (StreamWriter sw = new StreamWriter(fileName))
                {
                    int recCount = 0;
                    StringBuilder sb = new StringBuilder();
                    decimal bandLowerFreq;
                    foreach (QSO qso in log)
                    {
                        recCount++;
                        try
                        {
                            if (swl)
                            {
                                sb.Append("SWL,");
                            }
                            else
                            {
                                sb.Append("V2,");
                            }
                            sb.Append(qso.StationCallsign + ",");
                            sb.Append(qso.MySotaRef + ",");
                            sb.Append(Functions.ConvertDateTime(qso.QsoDate).ToString("dd/MM/yyyy") + ",");
                            sb.Append(qso.TimeOn.Substring(0, 4) + ",");
                            if (!string.IsNullOrEmpty(qso.Freq) && qso.Freq != "0")
                            {
                                // Uses the same culture swap, division by 1000 and dot-for-comma
                                // replacement as the activator export. For example, "7032" is
                                // written as "7.032".
                                sb.Append((decimal.Parse(qso.Freq.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)) / 1000).ToString().Replace(',', '.') + ",");
                            }
                            else
                            {
                                bandLowerFreq = 0;
                                // When the QSO has no usable frequency, the band plan's lower edge
                                // for its band is used instead.
                                bandLowerFreq = Storage.Storage.TheBandPlan.GetBandLowerFreq(qso.Band);
                                if (bandLowerFreq > 0)
                                {
                                    sb.Append((bandLowerFreq / 1000).ToString().Replace(',', '.') + ",");
                                }
                                else
                                {
                                    sb.Append(",");
                                }
                            }
                            sb.Append(qso.Mode + ",");
                            sb.Append(qso.Call + ",");
                            if (!string.IsNullOrEmpty(qso.SotaRef))
                            {
                                sb.Append(qso.SotaRef + ",");
                            }
                            else
                            {
                                sb.Append(",");
                            }
                            if (!string.IsNullOrEmpty(qso.Comment) || !string.IsNullOrEmpty(qso.Notes))
                            {
                                sb.Append("\"" + (qso.Comment.ToString() + " " + qso.Notes.ToString()).Trim() + "\"");
                            }
                            // Trailing empty fields are trimmed in the same way as in the
                            // activator export.
                            sw.WriteLine(sb.ToString().TrimEnd(new char[] { ',' }));
                            try
                            {
                                if (WorkedEvent != null) { WorkedEvent(recCount, string.Empty); }
                            }
                            catch { }
                        }
                        catch (Exception qsoEx)
                        {
                            LogWriter.Write("Exception on QSO data: " + qso.LogInformations(), qsoEx);
                            try
                            {
                                // A failed row is reported with its running count and error text,
                                // and no line is written for it.
                                if (WorkedEvent != null) { WorkedEvent(recCount, qsoEx.Message); }
                            }
                            catch { }
                        }
                        finally
                        {
                            sb = new StringBuilder();
                        }
                        if (recCount % 100 == 0) { sw.Flush(); }
                    }
                    sw.Flush();
                    sw.Close();
                    try
                    {
                        // Success is reported only after the stream has been flushed and closed.
                        if (OperationCompletedEvent != null) { OperationCompletedEvent(true, null); }
                    }
                    catch { }
                    LogWriter.Write("End of SOTACHASER text file export", LogWriter.Log4OmLogLevel.DEBUG);
                }
            }
            catch (Exception ex)
            {
                try
                {
                    if (OperationCompletedEvent != null) { OperationCompletedEvent(false, ex); }
                }
                catch { }
                LogWriter.Write("While exporting SOTACHASER text file", ex);
            }
        }

        /// <summary>
        /// Reads a text file line by line. For each "V2" line it takes the fields, searches the
        /// current database for matching QSOs, and updates the record only when exactly one is
        /// found. Failures are logged for each line and never stop the loop.
        /// </summary>
        public void ImportSotaLog(string fileName)
        {
            try
            {
                LogWriter.Write("Start activation-chaser import file: " + fileName, LogWriter.Log4OmLogLevel.DEBUG);

                FileManagement FileMng = new FileManagement();
                List<string> SotaLines = FileMng.LoadTextFile(fileName);
                
                // Reports the raw line count, which includes lines that are later rejected for
                // their header, so the final rowCount can be lower.
                if (RecordCountEvent != null)
                {
                    RecordCountEvent(SotaLines.Count);
                }
                if (WorkedEvent != null)
                {
                    WorkedEvent(0, "Import from activation-chaser file: " + fileName);
                }

                int rowCount = 0;
                foreach (string Line in SotaLines)
                {
                    try
                    {
                        // Maps each opening double-quote index to its closing index, so commas
                        // inside quoted text can be removed before the line is split.
                        Dictionary<int, int> positions = new Dictionary<int, int>();
                        int pos1 = 0;
                        int pos2 = 0;
                        int idx = 0;
                        do
                        {
                            // Only a quote found past index 0 counts, so a quote at the very start
                            // of the line does not open a pair.
                            if (Line.IndexOf('"', idx) > 0)
                            {
                                pos1 = Line.IndexOf('"', idx);
                                idx = pos1;
                                pos2 = Line.IndexOf('"', idx + 1);
                                // An opening quote with no closing quote after it ends the scan,
                                // and the unpaired quote is left in place.
                                if (pos2 > pos1) { positions.Add(pos1, pos2); }
                                else { break; }
                                idx = pos2 + 1;
                            }
                        }
                        while (Line.IndexOf('"', idx) > 0);

                        string Line1 = Line;
                        foreach (KeyValuePair<int, int> pos in positions)
                        {
                            // Removes one comma at a time from inside the pair. Each removal
                            // shortens the line by one while z drops by one, so the window still
                            // ends at the closing quote. For example, V2,A,"x,y",B has the pair 5
                            // to 9, the comma at 7 is removed, the text becomes V2,A,"xy",B, and
                            // the loop stops.
                            for (int z = pos.Value; Line1.Substring(pos.Key, z - pos.Key).Contains(","); z--)
                            {
                                Line1 = Line1.Remove(Line1.IndexOf(",", pos.Key), 1);
                            }
                        }

                        // Quotes are kept in the fields, so a quoted last field keeps its double
                        // quotes after the split.
                        string[] Values = Line1.Split(new char[] { ',' });
                        // Any first field other than "V2", in any letter case, rejects the line.
                        // The rejection still counts toward rowCount and reports the original
                        // line.
                        if (Values[0].ToUpper() != "V2")
                        {
                            if (WorkedEvent != null)
                            {
                                WorkedEvent(++rowCount, "Invalid activation-chaser header: " + Line);
                            }
                            continue;
                        }
                        else
                        {
                            LogWriter.Write(Line, LogWriter.Log4OmLogLevel.TRACE);
                        }

                        string Call = string.Empty;
                        string StationCallsign = string.Empty;
                        string Date = string.Empty;
                        string Time = string.Empty;
                        string Band = string.Empty;
                        string Mode = string.Empty;
                        string Freq = string.Empty;
                        string MyRef = string.Empty;
                        string Ref = string.Empty;
                        string Descr = string.Empty;
                        DateTime dtp = DateTime.MinValue;
                        
                        // Lines with fewer than eight fields skip field reading, and all the
                        // search values stay empty.
                        if (Values.Length >= 8)
                        {
                            Call = Values[1].Trim().ToUpper();
                            StationCallsign = Values[2].Trim().ToUpper();
                            // A day/month/year date is rewritten as yyyyMMdd. If parsing fails,
                            // Date stays empty.
                            if (DateTime.TryParseExact(Values[3].Trim(), "dd/MM/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, out dtp))
                            {
                                Date = dtp.ToString("yyyyMMdd");
                            }
                            dtp = DateTime.MinValue;
                            if (DateTime.TryParseExact(Values[4].Trim(), "HHmm", CultureInfo.InvariantCulture, DateTimeStyles.None, out dtp))
                            {
                                // The time is read to six digits. For example, "1432" becomes
                                // "143200".
                                Time = dtp.ToString("HHmmss");
                            }
                            // A band name found as-is in the stored band list is used directly.
                            // Otherwise the field is read as a number, with any "MHz" removed
                            // first, and multiplied by 1000, the same factor the exports divide
                            // by, before the band plan turns it into a band.
                            if (Storage.Storage.TheBandList.Contains(Values[5].ToString().Trim()))
                            {
                                Band = Values[5].ToString();
                            }
                            else
                            {
                                decimal n = 0;
                                if (decimal.TryParse(Values[5].ToString().Replace("MHz", string.Empty), out n))
                                {
                                    Band = Storage.Storage.TheBandPlan.GetBand(n * 1000);
                                }
                            }
                            // Field 6 fills Freq with its upper-case text, and it sets Mode only
                            // when that text is a known mode.
                            Freq = Values[6].ToString().ToUpper();
                            if (Storage.Storage.TheModeList.Contains(Values[6].ToString().ToUpper()))
                            {
                                Mode = Values[6].ToString().ToUpper();
                            }
                            // A line whose field 7 is empty is logged as a warning and skipped,
                            // and rowCount does not count it.
                            if (!string.IsNullOrEmpty(Values[7].ToString().ToUpper()))
                            {
                                Ref = Values[7].ToString().ToUpper();
                            }
                            else
                            {
                                LogWriter.Write("Import SOTA activation/chaser log ends with no valid SOTA reference", LogWriter.Log4OmLogLevel.WARN);
                                continue;
                            }
                        }
                        // Field 8 and field 9 are optional. When present they become the summit
                        // written to the QSO's SotaRef and the note text.
                        if (Values.Length >= 9)
                        {
                            MyRef = Values[8].ToString().ToUpper().Trim();
                        }
                        if (Values.Length >= 10)
                        {
                            Descr = Values[9].ToString().ToUpper().Trim();
                        }

                        // The other call in field 7 is matched against CALL, and the own call in
                        // field 1 against STATION_CALLSIGN. The two time conditions bracket the
                        // contact at minus and plus thirty minutes, date and time joined on both
                        // sides as the database joins them.
                        QueryParameters queryParameters = new QueryParameters()
                        {
                            new QueryParameter()
                            {
                                TableColumn = "CALL",
                                ParamName = "@C",
                                ParamOperator = "=",
                                ParamValue = Ref
                            },
                            new QueryParameter()
                            {
                                TableColumn = "STATION_CALLSIGN",
                                ParamName = "@SC",
                                ParamOperator = "like",
                                ParamValue = Call
                            },
                            new QueryParameter()
                            {
                                Query = "(" + DatabaseManagement.CurrentDatabase.ConcatenateFields("QSO_DATE", "TIME_ON") + " >= " +
                                        DatabaseManagement.CurrentDatabase.ConcatenateFields(Functions.ConvertDateTime(Date + Time).AddMinutes(-30).ToString("\\'yyyyMMdd\\'"), Functions.ConvertDateTime(Date + Time).AddMinutes(-30).ToString("\\'HHmmss\\'")) + ")"
                            },
                            new QueryParameter()
                            {
                                Query = "(" + DatabaseManagement.CurrentDatabase.ConcatenateFields("QSO_DATE", "TIME_ON") + " <= " +
                                        DatabaseManagement.CurrentDatabase.ConcatenateFields(Functions.ConvertDateTime(Date + Time).AddMinutes(30).ToString("\\'yyyyMMdd\\'"), Functions.ConvertDateTime(Date + Time).AddMinutes(30).ToString("\\'HHmmss\\'")) + ")"
                            }
                        };

                        // Band narrows the search only when it was found, and it is lowercased
                        // before the comparison.
                        if (!string.IsNullOrEmpty(Band))
                        {
                            queryParameters.Add(new QueryParameter()
                            {
                                TableColumn = "BAND",
                                ParamName = "@B",
                                ParamOperator = "=",
                                ParamValue = Band.ToLower()
                            });
                        }

                        // A known mode filters on MODE. When field 6 is exactly "DATA", the search
                        // instead looks for digital modes taken from the stored mode list.
                        if (!string.IsNullOrEmpty(Mode))
                        {
                            queryParameters.Add(new QueryParameter()
                            {
                                TableColumn = "MODE",
                                ParamName = "@M",
                                ParamOperator = "=",
                                ParamValue = Mode
                            });
                        }
                        else if (Freq == "DATA")
                        {
                            queryParameters.AddDigitalSearch(Storage.Storage.TheModeList);
                        }

                        Log log = DatabaseManagement.CurrentDatabase.GetLog(queryParameters);
                        // Only a single match is updated. Zero or several matches are reported
                        // with the original line and change nothing.
                        if (log.Count == 1)
                        {
                            QSO qso = log[0];
                            if (!string.IsNullOrEmpty(MyRef))
                            {
                                // Field 8 goes into SotaRef and field 2 goes into MySotaRef. Each
                                // non-empty value marks the QSO dirty, so empty optional fields
                                // leave the stored values as they are.
                                qso.SotaRef = MyRef.ToUpper();
                                qso.Dirty = true;
                            }
                            if (!string.IsNullOrEmpty(StationCallsign))
                            {
                                qso.MySotaRef = StationCallsign.ToUpper();
                                qso.Dirty = true;
                            }
                            if (!string.IsNullOrEmpty(Descr))
                            {
                                qso.Notes = Descr.Trim();
                                qso.Dirty = true;
                            }
                            // An update is saved only when at least one field was filled. Either
                            // way the row advances the progress count.
                            if (qso.Dirty)
                            {
                                qso.Action = QsoAction.Update;
                                DatabaseManagement.CurrentDatabase.SaveQso(qso);
                                // In debug mode the progress message names the call and both
                                // summits. Otherwise an empty message is sent.
                                if (Storage.Storage.DebugMode && 
                                    WorkedEvent != null)
                                { WorkedEvent(++rowCount, qso.Call + " worked on " + qso.SotaRef + " (hunted on: " + qso.MySotaRef + ") imported"); }
                                else if (WorkedEvent != null) { WorkedEvent(++rowCount, string.Empty); }
                            }
                            else if (WorkedEvent != null) { WorkedEvent(++rowCount, string.Empty); }
                        }
                        else if (WorkedEvent != null) 
                        {
                            if (log.Count == 0)
                            {
                                WorkedEvent(++rowCount, "Qso not found: cannot import: " + Line);
                            }
                            else
                            {
                                WorkedEvent(++rowCount, "Multiple Qso found (" + log.Count + "): cannot import: " + Line);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Only this line is given up. rowCount is not advanced, so the closing
                        // count can fall short of the lines read.
                        LogWriter.Write(ex);
                    }
                }
                // Sends the final count together with the closing message. An error while reading
                // the file skips this and goes to the outer catch.
                if (WorkedEvent != null) { WorkedEvent(rowCount, "End of import activation-chaser file"); }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }
    }
}
