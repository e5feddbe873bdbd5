/*
 * Asks a QSL manager web source about a callsign and splits its plain-text answer into manager,
 * year and note.
 */
using System;
using System.Linq;
using System.Net;

namespace LogOM.BL
{
    public class QslManagerManagement
    {
        #region Constructors

        public QslManagerManagement()
        {
        }

        #endregion Constructors

      
        #region Public Methods

        /// <summary>
        /// The callsign is trimmed, upper-cased and appended to url. The answer must have exactly
        /// three '|' fields, manager|year|note, so "K2XYZ|2020|via bureau" gives K2XYZ, 2020 and
        /// "via bureau". A non-numeric year still returns true, with year set to 0. Any other field
        /// count, or an exception, returns false with empty outputs.
        /// </summary>
        public bool GetManager(string callsign, string url, out string manager, out int year, out string note)
        {
            year = 0;
            note = string.Empty;
            manager = string.Empty;
            string[] list;
            
            try
            {
                WebClient wc = new WebClient();
                string res = wc.DownloadString(url + callsign.Trim().ToUpper());
                
                list = res.Split('|');
                if (list.Count() == 3)
                {
                    int.TryParse(list[1], out year);
                    note = list[2].Trim();
                    manager = list[0].Trim();
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                LogOM.Common.LogWriter.Write(ex);

                return false;
            }
        }
        #endregion Public Methods
    }
}
