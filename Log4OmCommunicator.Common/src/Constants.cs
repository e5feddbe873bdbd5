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
        /// CodeBase is a URI string, so it is converted to a local path before its directory
        /// name is taken.
        /// </summary>
        public static string Log4OMCommunicatorApplicationPath = System.IO.Path.GetDirectoryName(
			new Uri(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath);
    }
}
