/*
 * Backs up the current database's log as a timestamped ADIF file in a primary backup folder and,
 * when one is configured, a secondary folder, along with timestamped copies of the settings and
 * bands/modes files. Before writing, it prunes older files of each kind in those folders down to
 * the configured rotation count. The folders, rotation count and secondary-delete switch come from
 * the user configuration, and the file names come from the database name and constants. A second
 * overload only exports the log to a given path. Most inner failures are logged and skipped, while
 * failures in the outer flow are logged and rethrown.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;

namespace LogOM.BL
{
    public class BackupManagement
    {
        /// <summary>
        /// The order is: resolve the folders, read the database name and log, create the folders,
        /// prune old backups, then write the new files. Pruning comes first, so after a run each
        /// kind holds up to BackupRotation + 1 files.
        /// </summary>
        public void ExecuteBackup()
        {
            try
            {
                LogWriter.Write("BackupManagement.ExecuteBackup", LogWriter.Log4OmLogLevel.Information);
                string destinationFolder = string.Empty;
                // A null or empty configured folder falls back to the default backup folder
                // constant.
                if (string.IsNullOrEmpty(Storage.Storage.TheUserConfiguration.BackupFolder))
                {
                    destinationFolder = Constants.Log4OMBackupFolder;
                }
                else
                {
                    destinationFolder = Storage.Storage.TheUserConfiguration.BackupFolder;
                }

                // A trailing backslash is ensured because every file name below is built by plain
                // concatenation, so "D:\Bk" becomes "D:\Bk\".
                if (!destinationFolder.EndsWith(@"\"))
                {
                    destinationFolder += @"\";
                }

                LogWriter.Write("BackupManagement.ExecuteBackup destinationFolder " + destinationFolder, LogWriter.Log4OmLogLevel.Information);

                // An empty value means no secondary folder, and each later secondary step checks
                // for it.
                string destinationFolder2 = string.Empty;
                if (!string.IsNullOrEmpty(Storage.Storage.TheUserConfiguration.AlternativeBackupFolder))
                {
                    destinationFolder2 = Storage.Storage.TheUserConfiguration.AlternativeBackupFolder;
                    if (!destinationFolder2.EndsWith(@"\"))
                    {
                        destinationFolder2 += @"\";
                    }

                    LogWriter.Write("BackupManagement.ExecuteBackup destinationFolder2 " + destinationFolder2, LogWriter.Log4OmLogLevel.Information);
                }

                Log myLog = new Log();
                // The database name goes into the backup file name and also filters which files
                // are pruned; "---" replaces an empty name so both still work.
                string operatorName = DatabaseManagement.CurrentDatabase.GetDatabaseName();
                if (string.IsNullOrEmpty(operatorName))
                {
                    LogWriter.Write("BackupManagement.ExecuteBackup operatorName=string.IsNullOrEmpty(operatorName)", LogWriter.Log4OmLogLevel.Warning);
                    operatorName = "---";
                }

                // Any exception from GetLog, not only a timeout, ends the backup quietly: nothing
                // is pruned or written and nothing is rethrown.
                try
                {
                    myLog = DatabaseManagement.CurrentDatabase.GetLog();
                }
                catch
                {
                    LogWriter.Write("BackupManagement.ExecuteBackup TIMEOUT!!", LogWriter.Log4OmLogLevel.Information);
                    return;
                }

                LogWriter.Write("BackupManagement.ExecuteBackup myLog.Count " + myLog.Count + " QSOs", LogWriter.Log4OmLogLevel.Information);
                // The folders are created here because Directory.GetFiles below throws on a
                // missing directory.
                if (!Directory.Exists(destinationFolder))
                {
                    LogWriter.Write("BackupManagement.ExecuteBackup !Directory.Exists(destinationFolder)", LogWriter.Log4OmLogLevel.Debug);
                    Directory.CreateDirectory(destinationFolder);
                }
                if (!string.IsNullOrEmpty(destinationFolder2))
                {
                    if (!Directory.Exists(destinationFolder2))
                    {
                        LogWriter.Write("BackupManagement.ExecuteBackup !Directory.Exists(destinationFolder2)", LogWriter.Log4OmLogLevel.Debug);
                        Directory.CreateDirectory(destinationFolder2);
                    }
                }

                // Keeps the paths that contain the operator name and sorts them by file name,
                // newest first. The names this method writes start with a yyyyMMddHHmmss
                // timestamp, so name order is time order for them.
                string[] files = Directory.GetFiles(destinationFolder);
                IOrderedEnumerable<string> filesOrderedByDate = files.Where(e => e.Contains(operatorName)).OrderByDescending(e => new FileInfo(e).Name);

                List<string> filesReversedOrdered = new List<string>();
                foreach (string fileName in filesOrderedByDate)
                {
                    filesReversedOrdered.Add(fileName);
                }
                // Deletes from the end of the list down to index BackupRotation, keeping the first
                // BackupRotation entries. With 7 matches and BackupRotation 5, indexes 6 and 5
                // (the two oldest) go, and with BackupRotation 0 every match is deleted. A failed
                // delete is ignored and the loop goes on.
                for (int i = filesReversedOrdered.Count - 1; i >= Storage.Storage.TheUserConfiguration.BackupRotation; i--)
                {
                    try
                    {
                        LogWriter.Write("BackupManagement.ExecuteBackup File.Delete " + filesReversedOrdered[i], LogWriter.Log4OmLogLevel.Debug);
                        File.Delete(filesReversedOrdered[i]);
                    }
                    catch { }
                }

                // The secondary folder is pruned the same way only when it is set and
                // NoDeleteOnSecondaryBackup is false. Otherwise its backups accumulate.
                if (!Storage.Storage.TheUserConfiguration.NoDeleteOnSecondaryBackup && !string.IsNullOrEmpty(destinationFolder2))
                {
                    files = Directory.GetFiles(destinationFolder2);
                    filesOrderedByDate = files.Where(e => e.Contains(operatorName)).OrderByDescending(e => new FileInfo(e).Name);

                    filesReversedOrdered = new List<string>();
                    foreach (string fileName in filesOrderedByDate)
                    {
                        filesReversedOrdered.Add(fileName);
                    }
                    for (int i = filesReversedOrdered.Count - 1; i >= Storage.Storage.TheUserConfiguration.BackupRotation; i--)
                    {
                        try
                        {
                            LogWriter.Write("BackupManagement.ExecuteBackup File.Delete " + filesReversedOrdered[i], LogWriter.Log4OmLogLevel.Debug);
                            File.Delete(filesReversedOrdered[i]);
                        }
                        catch { }
                    }
                }

                // Applies the same rotation to files matching the ADIF and info file name
                // constants in both folders. A failure anywhere in this block is logged and the
                // backup continues.
                try
                {
                    files = Directory.GetFiles(destinationFolder);
                    filesOrderedByDate = files.Where(e => e.Contains(Constants.Log4OMAdifFileName)).OrderByDescending(e => new FileInfo(e).Name);

                    filesReversedOrdered = new List<string>();
                    foreach (string fileName in filesOrderedByDate)
                    {
                        filesReversedOrdered.Add(fileName);
                    }
                    for (int i = filesReversedOrdered.Count - 1; i >= Storage.Storage.TheUserConfiguration.BackupRotation; i--)
                    {
                        try
                        {
                            LogWriter.Write("BackupManagement.ExecuteBackup File.Delete " + filesReversedOrdered[i], LogWriter.Log4OmLogLevel.Debug);
                            File.Delete(filesReversedOrdered[i]);
                        }
                        catch { }
                    }

                    if (!Storage.Storage.TheUserConfiguration.NoDeleteOnSecondaryBackup && !string.IsNullOrEmpty(destinationFolder2))
                    {
                        files = Directory.GetFiles(destinationFolder2);
                        filesOrderedByDate = files.Where(e => e.Contains(Constants.Log4OMAdifFileName)).OrderByDescending(e => new FileInfo(e).Name);

                        filesReversedOrdered = new List<string>();
                        foreach (string fileName in filesOrderedByDate)
                        {
                            filesReversedOrdered.Add(fileName);
                        }
                        for (int i = filesReversedOrdered.Count - 1; i >= Storage.Storage.TheUserConfiguration.BackupRotation; i--)
                        {
                            try
                            {
                                LogWriter.Write("BackupManagement.ExecuteBackup File.Delete " + filesReversedOrdered[i], LogWriter.Log4OmLogLevel.Debug);
                                File.Delete(filesReversedOrdered[i]);
                            }
                            catch { }
                        }
                    }

                    files = Directory.GetFiles(destinationFolder);
                    filesOrderedByDate = files.Where(e => e.Contains(Constants.Log4OMInfoFileName)).OrderByDescending(e => new FileInfo(e).Name);

                    filesReversedOrdered = new List<string>();
                    foreach (string fileName in filesOrderedByDate)
                    {
                        filesReversedOrdered.Add(fileName);
                    }
                    for (int i = filesReversedOrdered.Count - 1; i >= Storage.Storage.TheUserConfiguration.BackupRotation; i--)
                    {
                        try
                        {
                            LogWriter.Write("BackupManagement.ExecuteBackup File.Delete " + filesReversedOrdered[i], LogWriter.Log4OmLogLevel.Debug);
                            File.Delete(filesReversedOrdered[i]);
                        }
                        catch { }
                    }

                    if (!Storage.Storage.TheUserConfiguration.NoDeleteOnSecondaryBackup && !string.IsNullOrEmpty(destinationFolder2))
                    {
                        files = Directory.GetFiles(destinationFolder2);
                        filesOrderedByDate = files.Where(e => e.Contains(Constants.Log4OMInfoFileName)).OrderByDescending(e => new FileInfo(e).Name);

                        filesReversedOrdered = new List<string>();
                        foreach (string fileName in filesOrderedByDate)
                        {
                            filesReversedOrdered.Add(fileName);
                        }
                        for (int i = filesReversedOrdered.Count - 1; i >= Storage.Storage.TheUserConfiguration.BackupRotation; i--)
                        {
                            try
                            {
                                LogWriter.Write("BackupManagement.ExecuteBackup File.Delete " + filesReversedOrdered[i], LogWriter.Log4OmLogLevel.Debug);
                                File.Delete(filesReversedOrdered[i]);
                            }
                            catch { }
                        }
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }

                AdifManagement adifManagement = new AdifManagement();
                // One local-time stamp is shared by every file from this run, so the primary and
                // secondary copies carry the same name prefix.
                string dateTime = System.DateTime.Now.ToString("yyyyMMddHHmmss");
                // The name follows the pattern <yyyyMMddHHmmss>-Logbook-<database name>.adi, which
                // is what the pruning filter and name sort above rely on.
                string destinationFileName = destinationFolder + dateTime + "-Logbook-" + operatorName + ".adi";
                LogWriter.Write("BackupManagement.ExecuteBackup ADIF destinationFileName " + destinationFileName, LogWriter.Log4OmLogLevel.Information);
                // The primary ADIF export has no local catch: a failure here reaches the outer
                // handler and is rethrown, and the later copy steps are skipped.
                adifManagement.WriteToADIF(myLog, destinationFileName, false, AdifManagement.AdifVersion.Version3x); // Backup file
                LogWriter.Write("BackupManagement.ExecuteBackup ADIF destinationFileName DONE!", LogWriter.Log4OmLogLevel.Information);

                // Settings and bands/modes files are copied with the timestamp prefixed to their
                // names. Existing targets are overwritten, missing sources are skipped, and a copy
                // failure is only logged.
                try
                {
                    // Now the personal files
                    if (File.Exists(Constants.Log4OMFolder + Constants.Log4OMSettingsFileName))
                    {
                        File.Copy(Constants.Log4OMFolder + Constants.Log4OMSettingsFileName, destinationFolder + dateTime + Constants.Log4OMSettingsFileName, true);
                        LogWriter.Write("BackupManagement.ExecuteBackup File.Copy Log4OMSettingsFileName", LogWriter.Log4OmLogLevel.Information);
                    }
                    if (File.Exists(Constants.Log4OMFolder + Constants.Log4OMBandsModesFileName))
                    {
                        File.Copy(Constants.Log4OMFolder + Constants.Log4OMBandsModesFileName, destinationFolder + dateTime + Constants.Log4OMBandsModesFileName, true);
                        LogWriter.Write("BackupManagement.ExecuteBackup File.Copy Log4OMBandsModesFileName", LogWriter.Log4OmLogLevel.Information);
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write(exception);
                }

                // The secondary writes are wrapped separately, so a failure there is logged
                // without affecting the primary backup, which is already on disk.
                try
                {
                    if (!string.IsNullOrEmpty(destinationFolder2))
                    {
                        destinationFileName = destinationFolder2 + dateTime + "-Logbook-" + operatorName + ".adi";
                        LogWriter.Write("BackupManagement.ExecuteBackup ADIF destinationFileName " + destinationFileName, LogWriter.Log4OmLogLevel.Information);
                        adifManagement.WriteToADIF(myLog, destinationFileName, false, AdifManagement.AdifVersion.Version3x); // Backup file
                        LogWriter.Write("BackupManagement.ExecuteBackup ADIF destinationFileName DONE!", LogWriter.Log4OmLogLevel.Information);

                        try
                        {
                            if (File.Exists(Constants.Log4OMFolder + Constants.Log4OMSettingsFileName))
                            {
                                File.Copy(Constants.Log4OMFolder + Constants.Log4OMSettingsFileName, destinationFolder2 + dateTime + Constants.Log4OMSettingsFileName, true);
                                LogWriter.Write("BackupManagement.ExecuteBackup File.Copy Log4OMSettingsFileName", LogWriter.Log4OmLogLevel.Information);
                            }
                            if (File.Exists(Constants.Log4OMFolder + Constants.Log4OMBandsModesFileName))
                            {
                                File.Copy(Constants.Log4OMFolder + Constants.Log4OMBandsModesFileName, destinationFolder2 + dateTime + Constants.Log4OMBandsModesFileName, true);
                                LogWriter.Write("BackupManagement.ExecuteBackup File.Copy Log4OMBandsModesFileName", LogWriter.Log4OmLogLevel.Information);
                            }
                        }
                        catch (Exception exception)
                        {
                            LogWriter.Write(exception);
                        }
                    }
                }
                catch (Exception exception)
                {
                    LogWriter.Write("BackupManagement.ExecuteBackup destinationFolder2", exception);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write("BackupManagement.ExecuteBackup", exception);
                throw;
            }
        }

        /// <summary>
        /// Exports the whole log to exactly fileName in the same ADIF version. It does no folder
        /// creation, rotation or file copying. Unlike the overload above, a GetLog failure here is
        /// logged and rethrown.
        /// </summary>
        public void ExecuteBackup(string fileName)
        {
            try
            {
                LogWriter.Write("BackupManagement.ExecuteBackup ADIF fileName " + fileName, LogWriter.Log4OmLogLevel.Information);
                Log myLog = DatabaseManagement.CurrentDatabase.GetLog();
                LogWriter.Write("BackupManagement.ExecuteBackup Log myLog .Count" + myLog.Count + " QSOs", LogWriter.Log4OmLogLevel.Debug);
                AdifManagement adifManagement = new AdifManagement();
                adifManagement.WriteToADIF(myLog, fileName, false, AdifManagement.AdifVersion.Version3x); // Backup file
                LogWriter.Write("BackupManagement.ExecuteBackup ADIF destinationFileName DONE!", LogWriter.Log4OmLogLevel.Information);
            }
            catch (Exception exception)
            {
                LogWriter.Write("BackupManagement.ExecuteBackup", exception);
                throw;
            }
        }
    }
}
