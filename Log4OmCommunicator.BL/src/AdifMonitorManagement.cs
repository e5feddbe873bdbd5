/*
 * Polls two growing ADIF log files, the monitored import file and the FlDigi log, and returns only
 * the text appended since the previous poll. Both methods follow the same path. They skip a file
 * written in the last two seconds or whose write time is unchanged. Otherwise they read it whole,
 * remove every line break, turn lowercase <eor> into <EOR> and cut from the character offset saved
 * in StorageFile.TheProgramConfig. Each method keeps its own offset and last-write time in
 * StorageFile and moves the offset to the new length after a read; offsets count characters of the
 * normalized text, not bytes on disk.
 */
using System;
using System.IO;
using Log4OmCommunicator.BE;
using Log4OmCommunicator.Common;
using Log4OmCommunicator.Storage;

namespace Log4OmCommunicator.BL
{
    public class AdifMonitorManagement
    {
        public AdifMonitorManagement()
        {
        }

        /// <summary>
        /// Returns the new tail of the import file, or an empty string when nothing is new, the
        /// file is missing or busy, or any step throws; errors are logged and never reach the
        /// caller.
        /// </summary>
        public string ReadAdifFile()
        {
            long lenAdifFileSaved = StorageFile.TheProgramConfig.AdifMonitorForImportActualPosition;
            string enlargedContent;

            // The previous write time is kept here before StorageFile.ImportedAdifLastSave is
            // overwritten below, so the two can be compared.
            DateTime LastEditedSV = StorageFile.ImportedAdifLastSave;

            try
            {
                // A write time within two seconds of now, on either side, is taken as a file still
                // being written and is left for a later poll.
                if ((!File.Exists(StorageFile.TheProgramConfig.AdifMonitorForImportFilename) || 
                    Math.Abs(File.GetLastWriteTime(StorageFile.TheProgramConfig.AdifMonitorForImportFilename).Subtract(DateTime.Now).TotalSeconds) < 2.0))
                {
                    return string.Empty;
                }

                // The write time is stored before the unchanged check; a saved offset of zero
                // bypasses that check, so the first poll always reads the file.
                StorageFile.ImportedAdifLastSave = File.GetLastWriteTime(StorageFile.TheProgramConfig.AdifMonitorForImportFilename);

                // file already read
                if (LastEditedSV == StorageFile.ImportedAdifLastSave && StorageFile.TheProgramConfig.AdifMonitorForImportActualPosition > 0)
                {
                    return string.Empty;
                }

                string totalContent = string.Empty;
                using (StreamReader reader = new StreamReader(StorageFile.TheProgramConfig.AdifMonitorForImportFilename))
                {
                    // All CR and LF characters are dropped, so offsets count characters of one
                    // continuous line; only the exact lowercase <eor> is uppercased, and mixed
                    // case such as <Eor> is left as it is.
                    totalContent = reader.ReadToEnd().Replace("\r\n", string.Empty).Replace("\r", string.Empty).Replace("\n", string.Empty).Replace("<eor>", "<EOR>");
                }

                lenAdifFileSaved = totalContent.Length;

                // An unchanged length means nothing was appended, even though the write time
                // moved.
                if (StorageFile.TheProgramConfig.AdifMonitorForImportActualPosition == lenAdifFileSaved)
                {
                    // no new contact
                    return string.Empty;
                }

                long startPosition = 0;

                if (StorageFile.TheProgramConfig.AdifMonitorForImportActualPosition > 0)
                {
                    startPosition = StorageFile.TheProgramConfig.AdifMonitorForImportActualPosition;
                }
                // A file shorter than the saved offset was truncated or replaced, so it is
                // returned from the start. Example: offset 1200 with new length 1500 returns the
                // last 300 characters; offset 1200 with length 800 returns all 800.
                if (lenAdifFileSaved < StorageFile.TheProgramConfig.AdifMonitorForImportActualPosition)
                {
                    // log reset
                    startPosition = 0;
                }

                enlargedContent = totalContent.Substring((int)startPosition);

                // The offset moves only after the substring is taken, so an exception at any
                // earlier step leaves it unchanged.
                StorageFile.TheProgramConfig.AdifMonitorForImportActualPosition = lenAdifFileSaved;
            }
            catch (Exception ex)
            {
                LogWriter.Write("AdifMonitorManagement.ReadAdifFile Error!", ex);

                lenAdifFileSaved = StorageFile.TheProgramConfig.AdifMonitorForImportActualPosition; // next time update start position
                // The caller gets the same empty string for a failure as for "no new data".
                return string.Empty;
            }

            return enlargedContent;
        }

        /// <summary>
        /// Polls like ReadAdifFile, using its own offset and write time, but the configured
        /// FlDigiAdifPath may be either the log file itself or a folder that holds fldigi.adif.
        /// </summary>
        public string ReadFlDigiFile()
        {
            string enlargedContent;
            string fullLogFilename;
            long lenAdifFileSaved = StorageFile.TheProgramConfig.FlDigiMonitorForImportActualPosition;
            DateTime LastEditedSV = StorageFile.ImportedFlDigiLastSave;

            enlargedContent = string.Empty;

            try
            {
                // File.GetAttributes throws for a path that does not exist, and the catch below
                // turns that into an empty result.
                FileAttributes attributes = File.GetAttributes(StorageFile.TheProgramConfig.FlDigiAdifPath);
                if ((attributes & FileAttributes.Directory) == FileAttributes.Directory)
                {
                    // A folder without fldigi.adif is reported by throwing, so the problem is
                    // logged and an empty string returned.
                    if (!File.Exists(StorageFile.TheProgramConfig.FlDigiAdifPath + @"\fldigi.adif"))
                    {
                        throw new Exception("ReadFlDigiFile: invalid ADIF file: " + StorageFile.TheProgramConfig.FlDigiAdifPath + @"\fldigi.adif");
                    }
                    fullLogFilename = StorageFile.TheProgramConfig.FlDigiAdifPath + @"\fldigi.adif";
                }
                else
                {
                    if (!File.Exists(StorageFile.TheProgramConfig.FlDigiAdifPath))
                    {
                        throw new Exception("ReadFlDigiFile: invalid ADIF file: " + StorageFile.TheProgramConfig.FlDigiAdifPath);
                    }
                    fullLogFilename = StorageFile.TheProgramConfig.FlDigiAdifPath;
                }

                // As in ReadAdifFile, a file written within two seconds of now is left for the
                // next poll.
                if (!File.Exists(fullLogFilename) || Math.Abs(File.GetLastWriteTime(fullLogFilename).Subtract(DateTime.Now).TotalSeconds) < 2.0)
                {
                    return string.Empty;
                }

                StorageFile.ImportedFlDigiLastSave = File.GetLastWriteTime(fullLogFilename);

                if (LastEditedSV == StorageFile.ImportedFlDigiLastSave && StorageFile.TheProgramConfig.FlDigiMonitorForImportActualPosition > 0)
                {
                    return string.Empty;
                }

                string totalContent = string.Empty;
                using (StreamReader reader = new StreamReader(fullLogFilename))
                {
                    totalContent = reader.ReadToEnd().Replace("\r\n", string.Empty).Replace("\r", string.Empty).Replace("\n", string.Empty).Replace("<eor>", "<EOR>");
                }

                lenAdifFileSaved = totalContent.Length;

                if (StorageFile.TheProgramConfig.FlDigiMonitorForImportActualPosition == lenAdifFileSaved)
                {
                    // no new contact
                    return string.Empty;
                }

                long startPosition = 0;

                if (StorageFile.TheProgramConfig.FlDigiMonitorForImportActualPosition > 0)
                {
                    startPosition = StorageFile.TheProgramConfig.FlDigiMonitorForImportActualPosition;
                }
                // A file shorter than the saved offset restarts reading at character 0.
                if (lenAdifFileSaved < StorageFile.TheProgramConfig.FlDigiMonitorForImportActualPosition)
                {
                    // log reset
                    startPosition = 0;
                }

                enlargedContent = totalContent.Substring((int)startPosition);

                StorageFile.TheProgramConfig.FlDigiMonitorForImportActualPosition = lenAdifFileSaved;
            }
            catch (Exception ex)
            {
                // Unlike ReadAdifFile, the error path falls through to the single return with
                // enlargedContent reset to empty.
                LogWriter.Write("ReadFlDigiFile Error!", ex);

                lenAdifFileSaved = StorageFile.TheProgramConfig.FlDigiMonitorForImportActualPosition; // next time update start position
                enlargedContent = string.Empty;
            }

            return enlargedContent;
        }
    }
}
