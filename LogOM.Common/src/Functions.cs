using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml;
using System.Drawing;
using System.Drawing.Imaging;
using System.Text;

namespace LogOM.Common
{
    public static class Functions
    {

        #region file data loading

        /// <summary>
        /// function used to load the data from pre-defined files, e.g. 'Agreements.dat',        
        /// </summary>
        /// <param name="fulltxtfilepath">full path to the text file</param>
        /// <returns>a string array of data (one item for each line in the text file)</returns>
        public static string[] loadTxtData(string fulltxtfilepath)
        {
            LogWriter.Write("loadTxtData: " + fulltxtfilepath, LogWriter.Log4OmLogLevel.Debug);

            // The string that holds the text file's data
            string filedata = string.Empty;

            // try and load the file data using the updated "address format" text file, e.g. 'agreements1.dat'
            string filepath = fulltxtfilepath.Replace(Path.GetFileNameWithoutExtension(fulltxtfilepath), Path.GetFileNameWithoutExtension(fulltxtfilepath) + Constants.DefaultFileVersionExtension1);

            // the string array that will hold the lines read from the data file
            string[] data = null;

            if (System.IO.File.Exists(filepath))
            {
                try
                {
                    // Open the text file to be read, and read all the data
                    using (StreamReader stream = new StreamReader(filepath))
                    {
                        // The text is trimmed before splitting, so trailing line breaks do not
                        // leave an empty last element in the returned array.
                        filedata = stream.ReadToEnd().Trim();
                    }

                    // split the loaded string, based on end of line characters (\r\n)
                    data = Regex.Split(filedata, Constants.RegexSplit);
                    return data;
                }
                catch (Exception ex)
                {
                    // A read or split failure on the versioned file is only logged; execution
                    // falls through to the unversioned file instead of returning.
                    LogWriter.Write("Unable to load text file: " + filepath + " - trying without version extension", ex);
                }
            }

            try
            {
                // Open the text file the old way, without a version extension, e.g. 'agreements.dat'
                using (StreamReader stream = new StreamReader(fulltxtfilepath))
                {
                    filedata = stream.ReadToEnd().Trim();
                }

                // split the loaded string, based on end of line characters (\r\n)
                data = Regex.Split(filedata, Constants.RegexSplit);
            }
            catch (Exception e)
            {
                LogWriter.Write("loadTxtData: " + fulltxtfilepath + " - trying without version extension", e);
                // If the plain file also fails, whatever filedata already holds is split. When
                // nothing was read, Regex.Split on an empty string returns a single empty element,
                // never null.
                data = Regex.Split(filedata, Constants.RegexSplit);
            }

            return data;
        }

        /// <summary>
        /// used to edit the command file(s) - open the specified file with the Windows default editor for '.txt' files
        /// </summary>
        /// <param name="fileNamePrefix"></param>
        public static void EditTextFile(string fileNamePrefix)
        {
            try
            {
                // An existing editable copy is opened as is and left in place. Only a copy created
                // here is deleted afterwards.
                if (!File.Exists(Constants.Log4OMFolder + fileNamePrefix + Constants.TxtFileExtension))
                {
                    try
                    {
                        // create a copy and open the copy, so that the running applications do not lock the file being used
                        File.Copy(Constants.Log4OMFolder + fileNamePrefix + Constants.DATFileExtension1, Constants.Log4OMFolder + fileNamePrefix + Constants.TxtFileExtension);
                        // The copy is opened with the shell's default handler for the extension,
                        // not the original data file.
                        System.Diagnostics.Process.Start(Constants.Log4OMFolder + fileNamePrefix + Constants.TxtFileExtension);

                        // delete the copied file after 3 seconds
                        System.Threading.Thread.Sleep(3000);

                        // Deletion follows a fixed 3 second blocking wait on the calling thread.
                        // The editor must have loaded the copy by then, because any later save
                        // goes to a file that no longer exists.
                        File.Delete(Constants.Log4OMFolder + fileNamePrefix + Constants.TxtFileExtension);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(fileNamePrefix + Constants.DefaultFileVersionExtension1 + " not found ", ex);
                        // A failed copy, open or delete ends the method after logging; the outer
                        // handler is not reached.
                        return;
                    }
                }
                else
                {
                    System.Diagnostics.Process.Start(Constants.Log4OMFolder + fileNamePrefix + Constants.TxtFileExtension);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Failed to edit text fle:" + fileNamePrefix + Constants.TxtFileExtension, ex);
            }
        }

        public static void EditCsvFile(string fileNamePrefix)
        {
            try
            {
                // This mirrors EditTextFile: the versioned copy is made from the
                // FormatFileExtension file and opened with its default handler.
                if (!File.Exists(Constants.Log4OMFolder + fileNamePrefix + Constants.DefaultFileVersionExtension2))
                {
                    try
                    {
                        // create a copy and open the copy, so that the running applications do not lock the file being used
                        File.Copy(Constants.Log4OMFolder + fileNamePrefix + Constants.FormatFileExtension, Constants.Log4OMFolder + fileNamePrefix + Constants.DefaultFileVersionExtension2);
                        System.Diagnostics.Process.Start(Constants.Log4OMFolder + fileNamePrefix + Constants.DefaultFileVersionExtension2);

                        // delete the copied file after 3 seconds
                        System.Threading.Thread.Sleep(3000);

                        // The same 3 second window applies here before the temporary copy is
                        // removed.
                        File.Delete(Constants.Log4OMFolder + fileNamePrefix + Constants.DefaultFileVersionExtension2);
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(fileNamePrefix + Constants.DefaultFileVersionExtension1 + " not found ", ex);
                        return;
                    }
                }
                else
                {
                    System.Diagnostics.Process.Start(Constants.Log4OMFolder + fileNamePrefix + Constants.DefaultFileVersionExtension2);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Failed to edit text fle:" + fileNamePrefix + Constants.TxtFileExtension, ex);
            }
        }
        #endregion file data loading


        #region number/date conversion

        /// <summary>
        /// Returns true for anything Decimal.Parse accepts in the current culture. This includes
        /// signs, surrounding whitespace and group separators. A null input throws inside the try
        /// and yields false.
        /// </summary>
        public static bool IsNumeric(string input)
        {
            bool isNumeric;

            try
            {
                // DecimalComma is swapped for the culture's own decimal separator before parsing,
                // so the same text parses whichever separator the user typed.
                Decimal.Parse(input.Replace(Constants.DecimalComma, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator));
                isNumeric = true;
            }
            catch
            {
                isNumeric = false;
            }

            return isNumeric;
        }

        /// <summary>
        /// Validates Maidenhead grid locator, 4 and 6 characters only.
        /// Only Longitude and Latitude, no ! supported.
        /// </summary>
        /// <param name="locator"></param>
        /// <returns></returns>
        public static bool ValidateMaidenHead(string locator)
        {
            try
            {
                // Only the two forms are accepted: two field letters A–R plus two digits,
                // optionally followed by two subsquare letters A–X. Eight-character locators fail.
                // For example, "JN45" and "JN45ab" match, but "JN45ab12" does not.
                Regex locatorRegex = new Regex(@"^[a-rA-R]{2}\d{2}[a-xA-X]{2}$" + @"|^[a-rA-R]{2}\d{2}$", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.Singleline);
                Match m = locatorRegex.Match(locator.ToUpper());
                return m.Success ? true : false;
            }
            catch
            {
                // A null locator throws on ToUpper and is reported as invalid rather than raising.
                return false;
            }
        }

        // date conversion maintains country specific format
        public static string ConvertDate(string date, string pattern)
        {
            DateTime outputdate = DateTime.MinValue;
            bool success = false;
            // The pattern is applied with the invariant culture, but the result at 205 uses the
            // current culture's short date format. Callers get a display string, not a
            // round-trippable value.
            success = DateTime.TryParseExact(date, pattern, CultureInfo.InvariantCulture, DateTimeStyles.None, out outputdate);

            if (success)
            {
                return outputdate.ToShortDateString();
            }
            else
            {
                // return the raw date value read from the cabrillo/log, as the user might have modified the cabrillo/adif log
                return date.ToString();
            }
        }

        // date conversion uses international YYYYMMdd format
        public static string ConvertDate(string date)
        {
            DateTime outputdate = DateTime.MinValue;
            bool success = false;
            // The input must be exactly eight digits; separators such as "-" make the parse fail
            // and the raw text is returned.
            success = DateTime.TryParseExact(date, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out outputdate);
            if (success)
            {
                return outputdate.ToShortDateString();
            }
            else
            {
                // return the raw date value read from the cabrillo/log, as the user might have modified the cabrillo/adif log
                return date.ToString();
            }
        }

        public static DateTime ConvertDateTime(string datetime)
        {
            DateTime outputdatetime = DateTime.MinValue;
            bool success = false;
            // Padding with zeros lets date-only or minute-precision values parse. An 8-character
            // date gains "000000" and reads as midnight. A 12-character value gains "00" seconds.
            // Input longer than 14 characters is not shortened and fails.
            datetime = datetime.PadRight(14, '0');
            success = DateTime.TryParseExact(datetime, "yyyyMMddHHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, out outputdatetime);
            if (success)
            {
                return outputdatetime;
            }
            else
            {
                // On failure DateTime.MinValue is returned, as set at 233, so callers must test
                // for that value rather than catch an exception.
                return outputdatetime;
            }
        }

        // time conversion maintains country specific format
        public static string ConvertTime(string time, string pattern)
        {
            DateTime outputtime = DateTime.MinValue;
            bool success = false;
            success = DateTime.TryParseExact(time, pattern, CultureInfo.InvariantCulture, DateTimeStyles.None, out outputtime);
            if (success)
            {
                // TimeOfDay.ToString() gives the invariant "hh:mm:ss" form whatever the culture,
                // unlike the date methods above.
                return outputtime.TimeOfDay.ToString();
            }
            else
            {
                // return the raw time value read from the cabrillo/log, as the user might have modified the cabrillo/adif log
                return time.ToString();
            }
        }

        // time conversion uses international HHmmss format
        public static string ConvertTime(string time)
        {
            DateTime outputtime = DateTime.MinValue;
            bool success = false;

            // try with long format: HHmmss
            success = DateTime.TryParseExact(time, "HHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, out outputtime);

            if (success)
            {
                return outputtime.TimeOfDay.ToString();
            }
            else
            {
                // try with short format: HHmm
                success = DateTime.TryParseExact(time, "HHmm", CultureInfo.InvariantCulture, DateTimeStyles.None, out outputtime);
            }

            if (success)
            {
                return outputtime.TimeOfDay.ToString();
            }
            else
            {
                // return the raw time value read from the cabrillo/log, as the user might have modified the cabrillo/adif log
                return time.ToString();
            }
        }

        // time conversion uses international HHmmss format, and returns the short time format - e.g. 13:45
        public static string ConvertTimeShort(string time)
        {
            DateTime outputtime = DateTime.MinValue;
            bool success = false;

            // try with long format: HHmmss
            success = DateTime.TryParseExact(time, "HHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, out outputtime);

            if (success)
            {
                // ToShortTimeString follows the current culture, so the separator and 12/24-hour
                // form vary by machine.
                return outputtime.ToShortTimeString();
            }
            else
            {
                // try with short format: HHmm
                success = DateTime.TryParseExact(time, "HHmm", CultureInfo.InvariantCulture, DateTimeStyles.None, out outputtime);
            }

            if (success)
            {
                return outputtime.ToShortTimeString();
            }
            else
            {
                // return the raw time value read from the cabrillo/log, as the user might have modified the cabrillo/adif log
                return time.ToString();
            }
        }

        // time conversion uses international HHmmss format, and returns the long time format - e.g. 13:45:32
        public static string ConvertTimeLong(string time)
        {
            DateTime outputtime = DateTime.MinValue;
            bool success = false;

            // try with long format: HHmmss
            success = DateTime.TryParseExact(time, "HHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, out outputtime);

            if (success)
            {
                // ToLongTimeString follows the current culture, so the output may include an AM/PM
                // designator.
                return outputtime.ToLongTimeString();
            }
            else
            {
                // try with short format: HHmm
                success = DateTime.TryParseExact(time, "HHmm", CultureInfo.InvariantCulture, DateTimeStyles.None, out outputtime);
            }

            if (success)
            {
                return outputtime.ToLongTimeString();
            }
            else
            {
                // return the raw time value read from the cabrillo/log, as the user might have modified the cabrillo/adif log
                return time.ToString();
            }
        }

        /// <summary>
        /// Unlike the other time helpers, only the six-digit form is accepted, and failure throws
        /// FormatException instead of returning a fallback.
        /// </summary>
        public static DateTime ConvertStringToTime(string time)
        {
            try
            {
                DateTime outputtime = DateTime.MinValue;
                bool success = false;

                success = DateTime.TryParseExact(time, "HHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, out outputtime);
                if (success)
                {
                    return outputtime;
                }
                else
                {
                    // return error and let calling method handle the error
                    throw new FormatException();
                }
            }
            catch
            {
                // The bare throw keeps the original stack trace of the FormatException.
                throw;
            }
        }
        #endregion number/date conversion


        /// <summary>
        /// The lists are compared by their concatenated text, so item boundaries are not
        /// considered: {"ab","c"} equals {"a","bc"}. A null list makes the method return false.
        /// </summary>
        public static bool CompareList(List<string> list1, List<string> list2)
        {
            try
            {
                string list1line = string.Empty;
                string list2line = string.Empty;

                foreach (string item in list1)
                {
                    list1line += item;
                }

                foreach (string item in list2)
                {
                    list2line += item;
                }

                return list1line == list2line ? true : false;
            }
            catch
            {
                return false;
            }
        }

        #region xml read / load

        /// <summary&gt;
        /// reads the specified value pair e.g. <itemkey>itemvalue</itemkey> and outputs to a string
        /// </summary>
        /// <param name="xmlNode">XmlElement (e.g. radio) to parse</param>
        /// <param name="item">XmlElement to read/return (e.g. frequency)</param>
        /// <returns>string value of value pair</returns>
        public static string GetXMLKey(XmlNode xmlNode, string item)
        {
            try
            {
                // A node that is itself the requested element returns its whole InnerText, while a
                // child lookup at 423 returns only the value of the child's first node.
                if (xmlNode.Name == item)
                    return xmlNode.InnerText;

                if (xmlNode != null && xmlNode.HasChildNodes)
                {
                    // FirstChild.Value is the text when the child holds plain text. A child whose
                    // first node is an element gives null here, not an empty string.
                    if (xmlNode.SelectSingleNode(item) != null && xmlNode.SelectSingleNode(item).HasChildNodes)
                        return xmlNode.SelectSingleNode(item).FirstChild.Value;
                    else
                        return string.Empty;
                }
            }
            catch
            {
                return string.Empty;
            }
            return string.Empty;
        }

        /// <summary>
        /// Reads the specified attribute from an XML file and returns the result as a string.
        /// </summary>
        /// <param name="xmlNode">xmlNode to search (e.g. rotor)</param>
        /// <param name="path">attribute (e.g. model)</param>
        /// <param name="attribute">name of the attribute</param>
        /// <returns>result of search or an empty string if nothing was found</returns>
        public static string GetXMLAttrib(XmlElement xmlElement, string path, string attribute)
        {
            try
            {
                if (xmlElement != null)
                {
                    XmlNode node = xmlElement.SelectSingleNode(path);

                    if (node != null)
                    {
                        // A missing attribute makes the indexer return null, and the dereference
                        // throws; the catch turns that into an empty string.
                        return node.Attributes[attribute].Value;
                    }
                }
            }
            catch (Exception ex)
            {
                return string.Empty;
            }
            return string.Empty;
        }

        /// <summary>
        /// Reads the specified attribute from an XML file and returns the result as a string.
        /// </summary>
        /// <param name="xmlNode">xmlNode to search (e.g. rotor)</param>
        /// <param name="path">attribute (e.g. model)</param>
        /// <param name="attribute">name of the attribute</param>
        /// <returns>result of search or an empty string if nothing was found</returns>
        public static string GetXMLAttrib(XmlNode xmlNode, string path, string attribute)
        {
            try
            {
                if (xmlNode != null)
                {
                    // The node itself is checked first, so passing the element already named by
                    // path reads its own attribute instead of searching below it.
                    if (xmlNode.Name == path)
                    {
                        return xmlNode.Attributes[attribute].Value;
                    }
                    else
                    {
                        // No null check on the lookup: a missing path or attribute throws and ends
                        // as an empty string at 489.
                        return xmlNode.SelectSingleNode(path).Attributes[attribute].Value;
                    }
                }
            }
            catch
            {
                return string.Empty;
            }
            return string.Empty;
        }

        /// <summary>
        /// Search the XmlElement for the given node.
        /// </summary>
        /// <param name="xmlElement">Xml to search</param>
        /// <param name="path">path to search</param>
        /// <returns>returns true if the given node exists</returns>
        public static bool XMLKeyExists(XmlElement xmlElement, string path)
        {
            try
            {
                if (xmlElement != null)
                {
                    // Only the first match of the XPath is considered. An invalid XPath throws and
                    // is reported as false.
                    XmlNode xmlNode = xmlElement.SelectSingleNode(path);
                    if (xmlNode != null)
                    {
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return false;
        }

        /// <summary>
        /// Search the XmlElement for the given node.
        /// </summary>
        /// <param name="xmlElement">Xml to search</param>
        /// <param name="path">path to search</param>
        /// <returns>returns true if the given node has child nodes</returns>
        public static bool XMLKeyHasChilds(XmlElement xmlElement, string path)
        {
            try
            {
                if (xmlElement != null)
                {
                    XmlNode xmlNode = xmlElement.SelectSingleNode(path);
                    if (xmlNode != null && xmlNode.HasChildNodes)
                    {
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return false;
        }

        public static XmlNode GetXmlNode(XmlElement xmlElement, string path)
        {
            try
            {
                if (xmlElement != null)
                {
                    XmlNode xmlNode = xmlElement.SelectSingleNode(path);
                    if (xmlNode != null)
                    {
                        return xmlNode;
                    }
                }
            }
            catch
            {
                return null;
            }
            return null;
        }

        /// <summary&gt;
        /// reads the specified value pair e.g. <itemkey>itemvalue</itemkey> and outputs to a string
        /// </summary>
        /// <param name="xmlNode">XmlElement (e.g. radio) to parse</param>
        /// <param name="item">XmlElement to read/return (e.g. frequency)</param>
        /// <returns>string value of value pair</returns>
        public static string GetXMLKey(XmlNode xmlNode, string item, XmlNamespaceManager nsmgr)
        {
            try
            {
                if (xmlNode != null && xmlNode.HasChildNodes)
                {
                    // The path is resolved with nsmgr, so prefixed names in item must be
                    // registered there, or the lookup throws and returns empty.
                    if (xmlNode.SelectSingleNode(item, nsmgr) != null && xmlNode.SelectSingleNode(item, nsmgr).HasChildNodes)
                        return xmlNode.SelectSingleNode(item, nsmgr).FirstChild.Value;
                    else
                        return string.Empty;
                }
            }
            catch
            {
                return string.Empty;
            }
            return string.Empty;
        }

        /// <summary>
        /// Reads the specified attribute from an XML file and returns the result as a string.
        /// </summary>
        /// <param name="xmlNode">xmlNode to search (e.g. rotor)</param>
        /// <param name="path">attribute (e.g. model)</param>
        /// <param name="attribute">name of the attribute</param>
        /// <returns>result of search or an empty string if nothing was found</returns>
        public static string GetXMLAttrib(XmlElement xmlElement, string path, string attribute, XmlNamespaceManager nsmgr)
        {
            try
            {
                if (xmlElement != null)
                {
                    XmlNode element = xmlElement.SelectSingleNode(path, nsmgr);

                    if (element != null)
                    {
                        return element.Attributes[attribute].Value;
                    }
                }
            }
            catch (Exception ex)
            {
                return string.Empty;
            }
            return string.Empty;
        }

        /// <summary>
        /// Reads the specified attribute from an XML file and returns the result as a string.
        /// </summary>
        /// <param name="xmlNode">xmlNode to search (e.g. rotor)</param>
        /// <param name="path">attribute (e.g. model)</param>
        /// <param name="attribute">name of the attribute</param>
        /// <returns>result of search or an empty string if nothing was found</returns>
        public static string GetXMLAttrib(XmlNode xmlNode, string path, string attribute, XmlNamespaceManager nsmgr)
        {
            try
            {
                if (xmlNode != null)
                {
                    // A missing node or attribute throws and returns an empty string, the same as
                    // a null node.
                    return xmlNode.SelectSingleNode(path, nsmgr).Attributes[attribute].Value;
                }
            }
            catch (Exception ex)
            {
                return string.Empty;
            }
            return string.Empty;
        }

        /// <summary>
        /// Search the XmlElement for the given node.
        /// </summary>
        /// <param name="xmlElement">Xml to search</param>
        /// <param name="path">path to search</param>
        /// <returns>returns true if the given node exists</returns>
        public static bool XMLKeyExists(XmlElement xmlElement, string path, XmlNamespaceManager nsmgr)
        {
            try
            {
                if (xmlElement != null)
                {
                    XmlNode xmlNode = xmlElement.SelectSingleNode(path, nsmgr);
                    if (xmlNode != null)
                    {
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return false;
        }

        /// <summary>
        /// Search the XmlElement for the given node.
        /// </summary>
        /// <param name="xmlElement">Xml to search</param>
        /// <param name="path">path to search</param>
        /// <returns>returns true if the given node has child nodes</returns>
        public static bool XMLKeyHasChilds(XmlElement xmlElement, string path, XmlNamespaceManager nsmgr)
        {
            try
            {
                if (xmlElement != null)
                {
                    XmlNode xmlNode = xmlElement.SelectSingleNode(path, nsmgr);
                    if (xmlNode != null && xmlNode.HasChildNodes)
                    {
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return false;
        }

        /// <summary>
        /// Search the XmlElement for the given node.
        /// </summary>
        /// <param name="xmlElement">Xml to search</param>
        /// <param name="path">path to search</param>
        /// <returns>returns the given node</returns>
        public static XmlNode GetXmlNode(XmlElement xmlElement, string path, XmlNamespaceManager nsmgr)
        {
            try
            {
                if (xmlElement != null)
                {
                    XmlNode xmlNode = xmlElement.SelectSingleNode(path, nsmgr);
                    if (xmlNode != null)
                    {
                        return xmlNode;
                    }
                }
            }
            catch
            {
                return null;
            }
            return null;
        }
        #endregion

        #region Internet access

        /// <summary>
        /// get data from url and return an XmlDocument with response
        /// </summary>
        /// <param name="url">url to retrieve data from</param>
        /// <returns>xml document representing the parsed input</returns>
        public static XmlDocument GetDataFromUrl(string url, int timeoutSeconds)
        {
            XmlDocument doc = new XmlDocument();

            try
            {
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);

                // Timeout is in milliseconds, so the seconds argument is scaled by 1000. It bounds
                // only the request and response headers, not the reading of the body.
                request.Timeout = timeoutSeconds * 1000;

                HttpWebResponse response = request.GetResponse() as HttpWebResponse;

                using (System.IO.Stream stream = response.GetResponseStream())
                {
                    XmlTextReader xmlReader = new XmlTextReader(stream);
                    // With no resolver, DTDs and external entities referenced by the response are
                    // not fetched while loading.
                    xmlReader.XmlResolver = null;

                    doc.Load(xmlReader);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("GetDataFromUrl:" + url, ex);
            }

            // On any network or parse failure the error is only logged and an empty XmlDocument is
            // returned, so callers must check DocumentElement for null.
            return doc;
        }
        #endregion of Internet access


        #region callsign processing

        public static bool SimplifiedExtractCallsign(string tempCallsign, out string callsign, out string prefix)
        {
            prefix = string.Empty;
            callsign = string.Empty;

            try
            {
                // normalise callsign
                tempCallsign = NormalizeCallsign(tempCallsign);

                Regex callsignRegex = new Regex(Constants.StandardCallsignRegexPattern1 + Constants.StandardCallsignRegexPattern2 + Constants.StandardCallsignRegexPattern3, RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.Singleline | RegexOptions.CultureInvariant);

                Match m = callsignRegex.Match(tempCallsign);

                if (m.Success)
                {
                    // Slashes are removed from each group so prefix and suffix come back bare.
                    string callsign1 = m.Groups["callsign1"].Value.Replace("/", string.Empty);
                    string prefix1 = m.Groups["prefix1"].Value.Replace("/", string.Empty);
                    string suffix1 = m.Groups["suffix1"].Value.Replace("/", string.Empty);

                    prefix = string.Empty;
                    callsign = callsign1;

                    // A leading prefix wins over a trailing suffix when both are present; only one
                    // is returned.
                    if (prefix1.Length > 0)
                    {
                        prefix = prefix1;
                    }
                    else if (suffix1.Length > 0)
                    {
                        prefix = suffix1;
                    }

                    // When the part outside the main group is longer, the two are swapped so that
                    // the longer part is treated as the call sign. For example, a match with
                    // callsign1 "F" and prefix1 "K1XYZ" returns callsign "K1XYZ" and prefix "F".
                    if (prefix.Length > callsign1.Length)
                    {
                        callsign = prefix;
                        prefix = callsign1;
                    }

                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // Failures are logged and rethrown, so a null input surfaces as an exception here
                // rather than a false result.
                throw;
            }
        }

        public static bool SimplifiedExtractCallsign(string tempCallsign, out string callsign)
        {
            string prefix = string.Empty;
            // The prefix is computed and then discarded.
            return SimplifiedExtractCallsign(tempCallsign, out callsign, out prefix);
        }

        private static string NormalizeCallsign(string tempCallsign)
        {
            int increment;
            int itemlen;

            // Backslashes are treated as slashes and everything is upper-cased before any suffix
            // test, so the comparisons below are case-sensitive against upper case only.
            tempCallsign = tempCallsign.Replace('\\', '/').ToUpper();

            do
            {
                increment = tempCallsign.Length;

                // Remove stuffix
                if (tempCallsign.EndsWith("/A") || tempCallsign.EndsWith("/M") || tempCallsign.EndsWith("/P") ||
                     tempCallsign.EndsWith("/B") || tempCallsign.EndsWith("/T") || tempCallsign.EndsWith("/I") ||
                     tempCallsign.EndsWith("/L") || tempCallsign.EndsWith("/Q") || tempCallsign.EndsWith("/D") ||
                     tempCallsign.EndsWith("/R") || tempCallsign.EndsWith("/J") || tempCallsign.EndsWith("/1") ||
                     tempCallsign.EndsWith("/2"))
                {
                    // Single-letter and digit suffixes are removed first, then the two-letter
                    // (839) and QRP (845) forms, all in the same pass.
                    tempCallsign = tempCallsign.Substring(0, tempCallsign.Length - 2);
                }

                if (tempCallsign.EndsWith("/AM") || tempCallsign.EndsWith("/MM") ||
                     tempCallsign.EndsWith("/PM"))
                {
                    tempCallsign = tempCallsign.Substring(0, tempCallsign.Length - 3);
                }

                if (tempCallsign.EndsWith("/QRP"))
                {
                    tempCallsign = tempCallsign.Substring(0, tempCallsign.Length - 4);
                }

                // Convert '/'
                tempCallsign = tempCallsign.Replace("/QRP/", "/");
                tempCallsign = tempCallsign.Replace("/MM/", "/");
                // Only a whole "/P/" segment is collapsed here, so a location prefix beginning
                // with P keeps its letter.
                tempCallsign = tempCallsign.Replace("/P/", "/");

                tempCallsign = tempCallsign.Replace("/AM/", "/");
                tempCallsign = tempCallsign.Replace("/PM/", "/");
                tempCallsign = tempCallsign.Replace("/P/", "/");

                tempCallsign = tempCallsign.Replace("/A/", "/");
                tempCallsign = tempCallsign.Replace("/M/", "/");
                tempCallsign = tempCallsign.Replace("/B/", "/");

                tempCallsign = tempCallsign.Replace("/T/", "/");
                tempCallsign = tempCallsign.Replace("/L/", "/");
                tempCallsign = tempCallsign.Replace("/Q/", "/");

                tempCallsign = tempCallsign.Replace("/D/", "/");
                tempCallsign = tempCallsign.Replace("/J/", "/");
                tempCallsign = tempCallsign.Replace("/R/", "/");

                tempCallsign = tempCallsign.Replace("/1/", "/");
                tempCallsign = tempCallsign.Replace("/2/", "/");

                // The loop repeats until a pass changes nothing, so stacked suffixes are peeled
                // one per pass. For example, "…/QRP/M" loses "/M" and then "/QRP" in the same
                // pass.
                itemlen = tempCallsign.Length;
            } while (increment != itemlen);

            return tempCallsign;
        }
        #endregion


        #region Math functions

        public static double DegreesToRadians(double x)
        {
            // The factor is pi/180, so 180 degrees gives pi radians.
            return x * 0.017453292519943295;
        }

        public static double RadiansToDegrees(double x)
        {
            // Dividing by pi/180 is the inverse of DegreesToRadians, so pi radians gives 180
            // degrees.
            return x / 0.017453292519943295;
        }

        public static double fixangle(double a)
        {
            // Floor, rather than truncation or %, keeps the result in [0, 360) for negative input
            // as well. For example, -30 gives 330 and 725 gives 5.
            return (a - 360.0 * Math.Floor(a / 360.0));
        }

        #endregion


        #region Functions

        public static bool IsOnScreen(Point location)
        {
            try
            {
                Screen[] screens = Screen.AllScreens;

                foreach (Screen screen in screens)
                {
                    // WorkingArea excludes taskbars and docked bars, so a point over the taskbar
                    // counts as off screen.
                    if (screen.WorkingArea.Contains(location))
                    {
                        return true;
                    }
                }
            }
            catch
            {
                return false;
            }

            return false;
        }

        public static Bitmap CreateColouredImage(Color color)
        {
            Bitmap bitmap = new Bitmap(16, 16, PixelFormat.Format24bppRgb);

            Graphics grafx = null;

            try
            {
                grafx = Graphics.FromImage(bitmap);
                // The alpha channel is dropped because the 24bpp format has none.
                Color backcolor = Color.FromArgb(color.R, color.G, color.B);
                grafx.Clear(backcolor);
                Pen pen = new Pen(Color.Black);
                // The 15x15 size is used because DrawRectangle covers width+1 by height+1 pixels,
                // so the border lands on the last row and column of the 16x16 bitmap.
                Rectangle rectangle = new Rectangle(0, 0, 15, 15);
                grafx.DrawRectangle(pen, rectangle);
            }
            finally
            {
                if (grafx != null)
                {
                    grafx.Dispose();
                }
            }

            return bitmap;
        }

        public static string NormalizeCharacterCasing(string input)
        {
            try
            {
                // The input is lowercased first because ToTitleCase leaves all-capital words
                // unchanged. The casing rules are the current culture's.
                return CultureInfo.CurrentCulture.TextInfo.ToTitleCase(input.ToLower());
            }
            catch
            {
                return input;
            }
        }

        public static string Base64ToString(string base64)
        {
            try
            {
                // Bytes are decoded as UTF-8. Malformed Base64 or null input gives an empty
                // string.
                return System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(base64));
            }
            catch
            {
                return string.Empty;
            }
        }

        public static string ListToString(List<string> list, char separatorChar)
        {
            try
            {
                if (list.Count == 0)
                {
                    return string.Empty;
                }

                string result = string.Empty;

                foreach (string item in list)
                {
                    result = result + item + separatorChar;
                }

                // TrimEnd removes every trailing separator, so empty items at the end of the list
                // also disappear.
                result = result.TrimEnd(new char[] { separatorChar });
                return result;
            }
            catch
            {
                return string.Empty;
            }
        }

        public static string ListToString(List<int> list, char separatorChar)
        {
            try
            {
                if (list.Count == 0)
                {
                    return string.Empty;
                }

                string result = string.Empty;

                foreach (int item in list)
                {
                    result = result + item.ToString() + separatorChar;
                }

                result = result.TrimEnd(new char[] { separatorChar });
                return result;
            }
            catch (Exception ex)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Convert a flat string to a dictionary
        /// </summary>
        /// <param name="value"></param>
        /// <param name="separatorChar"></param>
        /// <param name="internalSeparatorChar"></param>
        /// <returns></returns>
        public static Dictionary<string, string> StringToDict(string value, char separatorChar, char internalSeparatorChar)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            try
            {
                // Splitting a null value throws; the error is logged and an empty dictionary is
                // returned.
                string[] items = value.Split(new char[] { separatorChar }).ToArray<string>();

                foreach (string item in items)
                {
                    if (!string.IsNullOrWhiteSpace(item))
                    {
                        string[] keyvalues = item.Split(internalSeparatorChar);

                        // Only items with exactly one internal separator are kept. "a=b" is kept,
                        // while "a" and "a=b=c" are skipped.
                        if (keyvalues.Count() == 2)
                        {
                            // A repeated key throws in Add. The remaining items are not read, and
                            // the entries added so far are returned.
                            result.Add(keyvalues[0], keyvalues[1]);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }

            return result;
        }

        /// <summary>
        /// Convert a flat string to a list, tokenised on separatorChar
        /// </summary>
        /// <param name="value"></param>
        /// <param name="separatorChar"></param>
        /// <returns></returns>
        public static List<string> StringToList(string value, char separatorChar)
        {
            List<string> result = new List<string>();

            try
            {
                string[] items = value.Split(new char[] { separatorChar }).ToArray<string>();

                foreach (string item in items)
                {
                    // Empty and whitespace-only tokens are dropped, but kept tokens are not
                    // trimmed.
                    if (!string.IsNullOrWhiteSpace(item))
                    {
                        result.Add(item);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }

            return result;
        }

        /// <summary>
        /// Convert a list into a SQL IN clause
        /// </summary>
        /// <param name="list"></param>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public static string ListToInQuery(List<string> list, string fieldName)
        {
            try
            {
                if (list.Count == 0)
                {
                    return string.Empty;
                }

                string result = " " + fieldName + " IN (";

                foreach (string item in list)
                {
                    // Null or empty items are skipped, and single quotes inside items are doubled.
                    // For example, O'Neil becomes 'O''Neil'.
                    if (!string.IsNullOrEmpty(item))
                    {
                        result = result + @"'" + item.Replace("'", "''") + @"'" + ",";
                    }
                }

                // The leading space is trimmed and re-added around the clause, so the result
                // always begins with " field IN (" and ends with " ) ".
                result = result.Trim().TrimEnd(new char[] { ',' }) + " ) ";
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                return string.Empty;
            }
        }

        /// <summary>
        /// Truncates a string to a maximum number of characters.
        /// </summary>
        /// <param name="myStr"></param>
        /// <param name="THRESHOLD"></param>
        /// <returns></returns>
        public static string TruncateString(string myStr, int THRESHOLD)
        {
            try
            {
                if (myStr.Length > THRESHOLD)
                {
                    // A negative THRESHOLD throws and is caught, returning the string unchanged. A
                    // null string is returned as null.
                    return myStr.Substring(0, THRESHOLD);
                }

                return myStr;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                return myStr;
            }
        }

        public static string FixModeToV3(string mode, string band)
        {
            try
            {
                if (mode.ToUpper() == Constants.Digi)
                {
                    // Digital mode maps to LSB only on the three bands listed and to USB
                    // everywhere else. The band is compared in lower case and the mode in upper
                    // case.
                    if (band.ToLower() == Constants.m160 || band.ToLower() == Constants.m80 || band.ToLower() == Constants.m60)
                    {
                        return Constants.LSB;
                    }
                    else
                    {
                        return Constants.USB;
                    }
                }
                else
                {
                    return mode;
                }
            }
            catch
            {
                return mode;
            }
        }

        public static string FixModeToInternal(string mode)
        {
            try
            {
                // This reverses FixModeToV3 loosely: any USB or LSB, whatever its band, becomes
                // Digi. Other modes pass through without being trimmed.
                if (mode.ToUpper().Trim() == Constants.USB || mode.ToUpper().Trim() == Constants.LSB)
                {
                    return Constants.Digi;
                }
                else
                {
                    return mode;
                }
            }
            catch
            {
                return mode;
            }
        }

        #region Bitwise operations

        /// <summary>
        /// Check if address bit is set
        /// </summary>
        /// <param name="value"></param>
        /// <param name="index"></param>
        /// <returns></returns>
        public static bool IsBitSet(int value, int index)
        {
            // The index must be 0–31 to stay within an int. At 31 the mask is int.MinValue, and
            // the equality test still works.
            if (index < 0 || index >= 32)
            {
                throw new ArgumentOutOfRangeException();
            }
            return (value & (1 << index)) == (1 << index);
        }

        /// <summary>
        /// Set address bit
        /// </summary>
        /// <param name="value"></param>
        /// <param name="index"></param>
        /// <returns></returns>
        public static int SetBit(int value, int index)
        {
            if (index < 0 || index >= 32)
            {
                throw new ArgumentOutOfRangeException();
            }

            // Setting a bit that is already set leaves the value unchanged.
            return value | (1 << index);
        }

        /// <summary>
        /// Unset address bit
        /// </summary>
        /// <param name="value"></param>
        /// <param name="index"></param>
        /// <returns></returns>
        public static int UnsetBit(int value, int index)
        {
            if (index < 0 || index >= 32)
            {
                throw new ArgumentOutOfRangeException();
            }
            // ~ of the mask clears only the chosen bit. For example, UnsetBit(7, 1) gives 5.
            return value & ~(1 << index);
        }

        /// <summary>
        /// Toggle address bit
        /// </summary>
        /// <param name="value"></param>
        /// <param name="index"></param>
        /// <returns></returns>
        public static int ToggleBit(int value, int index)
        {
            if (index < 0 || index >= 32)
            {
                throw new ArgumentOutOfRangeException();
            }
            // XOR flips the bit, so calling this twice restores the value.
            return value ^ (1 << index);
        }

        /// <summary>
        /// Set address bit
        /// </summary>
        /// <param name="value"></param>
        /// <param name="index"></param>
        /// <param name="on"></param>
        /// <returns></returns>
        public static int ToggleBit(int value, int index, bool on)
        {
            // Despite the name, this overload sets the bit when on is true and clears it
            // otherwise; it never flips.
            if (index < 0 || index >= 32)
            {
                throw new ArgumentOutOfRangeException();
            }
            if (on)
            {
                return value | (1 << index);
            }
            return value & ~(1 << index);
        }
        #endregion

        #endregion of Functions
    }
}
