namespace Log4OmCommunicator.Common
{
    using System;

    /// <summary>
    /// Folder paths end with a backslash so callers can append a file name directly.
    /// </summary>
    public static class Constants
    {
        public static string Log4OMCommunicatorFolder = 
			Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Log4OmComunicator\";
        
        public static string Log4OMCommunicatorLogFolder = 
			Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Log4OmComunicator\Logs\";
        
        /// <summary>
        /// CodeBase is a URI string, so this directory name keeps its file scheme prefix rather
        /// than being a plain path.
        /// </summary>
        public static string Log4OMCommunicatorApplicationPath = System.IO.Path.GetDirectoryName(
			System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase);
    }
}
