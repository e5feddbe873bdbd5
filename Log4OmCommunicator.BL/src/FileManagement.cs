/*
 * Persists the program configuration as one binary-serialized file in the communicator folder and
 * reads it back. Saving creates the folder when needed and overwrites the file. Loading falls back
 * to a fresh ProgramConfig when the file is missing or unreadable, so a bad config never stops
 * loading.
 */
using System;
using System.IO;
using System.Security;
using Log4OmCommunicator.BE;
using Log4OmCommunicator.Common;
using Log4OmCommunicator.Storage;

namespace Log4OmCommunicator.BL
{
    public class FileManagement
    {
        public FileManagement()
        {
        }

        /// <summary>
        /// Logs and rethrows on failure, so the caller learns the settings were not written.
        /// </summary>
        public void SaveConfig(ProgramConfig config)
        {
            LogWriter.Write("FileManagement.SaveConfig", LogWriter.Log4OmLogLevel.Debug);

            try
            {
                SerializeConfig(config, Constants.Log4OMCommunicatorFolder + @"\Log4OMCommunicatorConfig.dat");
                LogWriter.Write("SaveConfig OK", LogWriter.Log4OmLogLevel.Debug);
            }
            catch (Exception ex)
            {
                LogWriter.Write("SaveConfig Error: ", ex);
                throw;
            }
        }

        /// <summary>
        /// Any exception is logged and replaced by a default ProgramConfig, including one rethrown
        /// by DeserializeConfig for a corrupt file or a different stored type.
        /// </summary>
        public ProgramConfig LoadConfig()
        {
            try
            {
                LogWriter.Write("FileManagement.LoadConfig", LogWriter.Log4OmLogLevel.Debug);

                if (!File.Exists(Constants.Log4OMCommunicatorFolder + @"\Log4OMCommunicatorConfig.dat"))
                {
                    LogWriter.Write("File not exists: start with defaults", LogWriter.Log4OmLogLevel.Warning);
                    return new ProgramConfig();
                }

                ProgramConfig tc = DeserializeConfig(Constants.Log4OMCommunicatorFolder + @"\Log4OMCommunicatorConfig.dat");

                LogWriter.Write("End.", LogWriter.Log4OmLogLevel.Debug);
                return tc;
            }
            catch (Exception ex)
            {
                LogWriter.Write("File not loaded.", ex);
                return new ProgramConfig();     // start with defaults   
            }
        }

        public void SerializeConfig(object pObject, string fileName)
        {
            try
            {
                // The folder created is always Constants.Log4OMCommunicatorFolder, whatever
                // directory fileName names.
                if (!Directory.Exists(Constants.Log4OMCommunicatorFolder))
                {
                    Directory.CreateDirectory(Constants.Log4OMCommunicatorFolder);
                }
                // FileMode.Create truncates an existing file, so a failure partway through
                // serializing can leave it partly written.
                using (Stream s =
                    File.Open(fileName, FileMode.Create))
                {
                    var b = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
                    b.Serialize(s, pObject);
                    s.Close();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("SerializeConfig Error! fileName:", ex);
                throw;
            }
        }

        public ProgramConfig DeserializeConfig(String fileName)
        {
            try
            {
                using (Stream s = File.Open(fileName, FileMode.Open, FileAccess.Read))
                {
                    var b = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
                    // The cast throws InvalidCastException if the file holds another type, and
                    // that is logged and rethrown like any read error.
                    ProgramConfig pc = (ProgramConfig)b.Deserialize(s);
                    s.Close();
                    return pc;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("DeserializeConfig Error! fileName:" + fileName, ex);
                throw;
            }
        }
    }
}
