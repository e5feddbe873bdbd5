/*
 * Builds a KML map of a log's contacts grouped by Maidenhead grid square and opens it with the
 * shell's default handler for .kml files. GenerateQsoLocatorMap first filters and truncates each
 * QSO's grid square to the requested level and groups QSOs per square in a KmlList, while
 * recording per-square band, mode and QSL flags in that list's statistics. It then has
 * CreateKmlHeader create the file with its style definitions, appends one Placemark per square
 * plus an optional view placemark, and closes the document. The header must be written before the
 * append-mode writer opens the file, and the file is launched from the finally block whether or
 * not generation succeeded.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;

namespace LogOM.BL
{
    /// <summary>
    /// Holds no state, so each call to GenerateQsoLocatorMap works independently and writes a new
    /// file.
    /// </summary>
    public class GoogleEarthManagement
    {
        public GoogleEarthManagement()
        {
        }

        /// <summary>
        /// Map generation entry point: gridsquareLevel is the locator length in characters (2, 4,
        /// 6, 8 or 10). visualizationMode picks which confirmation flag selects the Confirmed
        /// style, and extrude raises each polygon by a height that grows with the QSO count in that
        /// square. Errors are logged rather than thrown.
        /// </summary>
        public void GenerateQsoLocatorMap(Log log, bool extrude, int gridsquareLevel = 6, int visualizationMode = 0)
        {
            // Starts empty so that an early return or a failure before the path is built leaves
            // nothing to open; File.Exists on an empty path is false, and the finally block logs a
            // warning instead.
            string kmlPath = string.Empty;
            try
            {
                // An empty log returns here, but the finally block still runs and logs the
                // missing-file warning.
                if (log.Count == 0)
                    return;

                // Passes the number of character pairs in the locator, so level 6 passes 3.
                MaidenheadLocator.GenerateLocators(gridsquareLevel / 2, string.Empty);

                // Starts empty and is handed to KmlList as the container it works from.
                var locators = new Dictionary<string, string>();
                var kmlList = new KmlList(locators);

                foreach (QSO qso in log)
                {
                    // A QSO is kept only when its grid square is present, does not start with "RR"
                    // in any letter case, passes Maidenhead validation once trimmed, and has at
                    // least gridsquareLevel characters.
                    if (!string.IsNullOrEmpty(qso.Gridsquare) && !qso.Gridsquare.ToUpper().StartsWith("RR") && Functions.ValidateMaidenHead(qso.Gridsquare.Trim()) && qso.Gridsquare.Length >= gridsquareLevel)
                    {
                        // Upper-casing makes "jn45fr" and "JN45FR" fall into the same group.
                        string currLocator = qso.Gridsquare.ToUpper();
                        // Longer locators are cut to the requested precision, so "JN45FR12" at
                        // level 6 groups under "JN45FR".
                        if (currLocator.Length > gridsquareLevel)
                            currLocator = currLocator.Substring(0, gridsquareLevel);
                        else if (currLocator.Length < gridsquareLevel)
                            continue;

                        // One Kml entry per distinct locator collects every QSO in that square.
                        Kml currKml = kmlList.GetByLocator(currLocator);
                        if (currKml == null)
                        {
                            currKml = new Kml(currLocator);
                            currKml.AttachedLog.Add(qso);
                            kmlList.Add(currKml);
                        }
                        else
                            currKml.AttachedLog.Add(qso);

                        // Creating stats if currently not existing
                        if (kmlList.Stats.GetKey(currLocator).Key == string.Empty)
                            kmlList.Stats.Add(new AwardStatistic(currLocator, currLocator));

                        // Adds this QSO's band, mode and the sent and received flags for paper,
                        // eQSL and LoTW to the square's statistics. The WorkedStatus checks in
                        // modes 1 to 4 read these totals.
                        kmlList.Stats.AddKeyBand(qso.Band, qso.Mode, qso.QslRcvd, qso.EqslQslRcvd, qso.LotwQslRcvd, qso.QslSent, qso.EqslQslSent, qso.LotwQslSent, currLocator, SubmissionStatusEnum.None, null);
                    }
                }

                if (kmlList.Count > 0)
                {
                    // The KML file goes in the application's temporary folder, which is created on
                    // first use.
                    if (!Directory.Exists(Constants.Log4OMTemporaryFolder))
                        Directory.CreateDirectory(Constants.Log4OMTemporaryFolder);

                    // The name is the current UTC time down to milliseconds, followed by ".kml".
                    // It is joined straight onto the folder string with no separator added.
                    kmlPath = Constants.Log4OMTemporaryFolder + DateTime.UtcNow.ToString("yyyyMMddhhmmssfff") + ".kml";
                    // Creates or overwrites the file with the XML prolog and style block. It
                    // rethrows on failure, so the outer catch then skips all placemark writing.
                    CreateKmlHeader(kmlPath);


                    // Append mode keeps the header just written, and placemarks follow it.
                    using (var sw = new StreamWriter(kmlPath, true))
                    {
                        foreach (Kml kml in kmlList)
                        {
                            // A per-square try means a failure on one locator is logged and the
                            // remaining squares are still written.
                            try
                            {
                                MaidenheadLocator.LatLong latLong = new MaidenheadLocator.LatLong();
                                latLong = MaidenheadLocator.LocatorToLatLong(kml.Locator);

                                // CDATA lets the HTML line breaks in the balloon text be written
                                // without XML escaping. Each QSO adds one entry ending in "<br/>".
                                string callSigns = "<![CDATA[";
                                
                                foreach (QSO currQso in kml.AttachedLog)
                                    callSigns += currQso.Call + ": </u>" + currQso.ShortLogInformations() + "<br/>";

                                callSigns += "]]>";
                                sw.WriteLine("\t<Placemark>");
                                sw.WriteLine("\t\t<name>" + kml.Locator + "</name>");
                                sw.WriteLine("\t\t<TimeStamp><when>" + kml.Locator + "</when></TimeStamp>");
                                sw.WriteLine("\t\t<description>" + callSigns + "</description>");

                                // Modes 1 to 4 choose Confirmed or Normal from the square's
                                // accumulated statistics, while mode 0 always uses NotConfirmed.
                                // Any other value writes no styleUrl at all.
                                switch (visualizationMode)
                                {
                                    case 0: //New
                                        sw.WriteLine("\t\t<styleUrl>#NotConfirmed</styleUrl>");
                                        break;
                                    case 1: //Paper
                                        if (kmlList.Stats.GetKey(kml.Locator).WorkedStatus.QslConfirmed)
                                            sw.WriteLine("\t\t<styleUrl>#Confirmed</styleUrl>");
                                        else
                                            sw.WriteLine("\t\t<styleUrl>#Normal</styleUrl>");
                                        break;
                                    case 2: //Lotw
                                        if (kmlList.Stats.GetKey(kml.Locator).WorkedStatus.LotwConfirmed)
                                            sw.WriteLine("\t\t<styleUrl>#Confirmed</styleUrl>");
                                        else
                                            sw.WriteLine("\t\t<styleUrl>#Normal</styleUrl>");
                                        break;
                                    case 3: //Eqsl
                                        if (kmlList.Stats.GetKey(kml.Locator).WorkedStatus.EqslConfirmed)
                                            sw.WriteLine("\t\t<styleUrl>#Confirmed</styleUrl>");
                                        else
                                            sw.WriteLine("\t\t<styleUrl>#Normal</styleUrl>");
                                        break;
                                    case 4: //Lotw+QSL
                                        if (kmlList.Stats.GetKey(kml.Locator).WorkedStatus.LotwAndQslConfirmed)
                                            sw.WriteLine("\t\t<styleUrl>#Confirmed</styleUrl>");
                                        else
                                            sw.WriteLine("\t\t<styleUrl>#Normal</styleUrl>");
                                        break;
                                }
                                string square;
                                if (extrude)
                                {
                                    int extrudeMultiplier = 0;
                                    // Levels 2 to 6 use 10000 and levels 8 and 10 use 100000; any
                                    // other level leaves 0, which gives no height.
                                    switch (gridsquareLevel)
                                    {
                                        case 2: //2-characters field qso
                                        case 4: //squares
                                        case 6: //subsquares
                                            extrudeMultiplier = 10000;
                                            break;
                                        case 8: //extended square
                                        case 10: //extended subsquare
                                            extrudeMultiplier = 100000;
                                            break;
                                    }
                                    // The height factor is the number of pieces from splitting the
                                    // description on "<br/>". Because every entry ends with that
                                    // tag, this is the QSO count plus one, so 3 QSOs at level 6
                                    // pass 10000 × 4 = 40000.
                                    square = MaidenheadLocator.LocatorCoordinates(kml.Locator, extrudeMultiplier * callSigns.Split(new[] { "<br/>" }, StringSplitOptions.None).Count(), true);
                                }
                                else
                                    square = MaidenheadLocator.LocatorCoordinates(kml.Locator, 0, true);

                                if (string.IsNullOrEmpty(square))
                                    continue;

                                sw.WriteLine("\t\t<Point>");
                                sw.WriteLine("\t\t\t<coordinates>");
                                // KML coordinates are longitude,latitude,altitude. The
                                // comma-to-dot replace converts number text from cultures that use
                                // a decimal comma.
                                sw.WriteLine("" + latLong.Long.ToString().Replace(',', '.') + "," + latLong.Lat.ToString().Replace(',', '.') + "," + 0 + "");
                                sw.WriteLine("\t\t\t</coordinates>");
                                sw.WriteLine("\t\t</Point>");
                                sw.WriteLine("\t\t<Polygon>");
                                sw.WriteLine("\t\t\t<altitudeMode>clampToGround</altitudeMode>");

                                // The extrude and tessellate flags follow the extrude argument, so
                                // with extrude off the polygon stays flat on the ground.
                                if (extrude)
                                {
                                    sw.WriteLine("\t\t\t\t<extrude>1</extrude>");
                                    sw.WriteLine("\t\t\t\t<tessellate>1</tessellate>");
                                }
                                else
                                {
                                    sw.WriteLine("\t\t\t\t<extrude>0</extrude>");
                                    sw.WriteLine("\t\t\t\t<tessellate>0</tessellate>");
                                }

                                sw.WriteLine("\t\t\t<outerBoundaryIs>");
                                sw.WriteLine("\t\t\t\t<LinearRing>");
                                sw.WriteLine("\t\t\t\t\t<coordinates>");
                                // The ring coordinates come from LocatorCoordinates as text that
                                // is written unchanged.
                                sw.WriteLine(square);
                                sw.WriteLine("\t\t\t\t\t</coordinates>");
                                sw.WriteLine("\t\t\t\t</LinearRing>");
                                sw.WriteLine("\t\t\t</outerBoundaryIs>");
                                sw.WriteLine("\t\t</Polygon>");
                                sw.WriteLine("\t</Placemark>");
                            }
                            catch (Exception ex)
                            {
                                LogWriter.Write(ex);
                            }
                        }

                        // The final placemark centres the view on the user's own grid square from
                        // the configuration, when one is set.
                        var locator = MaidenheadLocator.LocatorToLatLong(Storage.Storage.TheUserConfiguration.My_gridsquare);
                        // Checked before use, because the user's configured grid square can fail
                        // to convert.
                        if (locator != null)
                        {
                            sw.WriteLine("<Placemark>");
                            sw.WriteLine("	<LookAt>");
                            // The same decimal-comma replacement as for the square placemarks
                            // keeps the LookAt numbers readable by KML parsers.
                            sw.WriteLine("		<longitude>" + locator.Long.ToString().Replace(',', '.') + "</longitude>");
                            sw.WriteLine("		<latitude>" + locator.Lat.ToString().Replace(',', '.') + "</latitude>");
                            sw.WriteLine("		<altitude>30000</altitude>");
                            sw.WriteLine("	</LookAt>");

                            sw.WriteLine("	<styleUrl>#Placemark</styleUrl>");
                            sw.WriteLine("	<Point>");
                            sw.WriteLine("		<extrude>1</extrude>");
                            sw.WriteLine("		<altitudeMode>clampToGround</altitudeMode>");
                            sw.WriteLine("		<coordinates>");
                            sw.WriteLine("		</coordinates>");
                            sw.WriteLine("	</Point>");
                            sw.WriteLine("</Placemark>");
                        }
                        // Closes the Document and kml elements that CreateKmlHeader opened.
                        sw.WriteLine("</Document>");
                        sw.WriteLine("</kml>");
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                try
                {
                    // This runs even after an exception above, so a partially written file is
                    // still opened if it exists.
                    if (File.Exists(kmlPath))
                    {
                        ProcessStartInfo info = new ProcessStartInfo();
                        info.FileName = kmlPath;
                        info.WindowStyle = ProcessWindowStyle.Minimized;
                        // Shell execution is needed to start whatever application is registered
                        // for .kml files instead of treating the file as an executable.
                        info.UseShellExecute = true;
                        LogWriter.Write("Google Earth: " + kmlPath, LogWriter.Log4OmLogLevel.Debug);
                        Process.Start(info);
                    }
                    else
                        LogWriter.Write("Google Earth: " + kmlPath + " non existing file.", LogWriter.Log4OmLogLevel.Warning);
                }
                catch (Exception ex)
                {
                    // A launch failure, such as no handler registered for .kml, is only logged.
                    LogWriter.Write("Error opening GoogleEarth: " + kmlPath, ex);
                }
            }
        }

        /// <summary>
        /// Creates or truncates the file (the writer is opened without append) and writes the XML
        /// prolog, the opening kml and Document tags, and the three styles that placemarks
        /// reference. Normal and Confirmed are written identically, and NotConfirmed differs only
        /// in its PolyStyle colour. Errors are logged and rethrown to the caller.
        /// </summary>
        private void CreateKmlHeader(string kmlFile)
        {
            try
            {
                using (var sw = new StreamWriter(kmlFile))
                {
                    sw.WriteLine("<?xml version=\"1.0\" encoding=\"UTF-8\"?>");
                    sw.WriteLine("<kml xmlns=\"http://earth.google.com/kml/2.0\">");
                    sw.WriteLine("<Document>");
                    sw.WriteLine("	<name>Paths.KML</name>");
                    sw.WriteLine("	<description>Example for Ham Radio Log Analyzer (Log4OM) Google Export</description>");
                    sw.WriteLine("	<Style id=\"Normal\">");
                    sw.WriteLine("		<IconStyle>");
                    sw.WriteLine("			<scale>2.0</scale>");
                    sw.WriteLine("			<Icon>");
                    sw.WriteLine("				<href>http://maps.google.com/mapfiles/markerB.png</href>");
                    sw.WriteLine("			</Icon>");
                    sw.WriteLine("		</IconStyle>");
                    sw.WriteLine("		<LineStyle>");
                    sw.WriteLine("			<color>ffff0000</color>");
                    sw.WriteLine("			<width>5</width>");
                    sw.WriteLine("		</LineStyle>");
                    sw.WriteLine("		<PolyStyle>");
                    sw.WriteLine("			<color>301400FF</color>");
                    sw.WriteLine("			<colorMode>random</colorMode>   ");
                    sw.WriteLine("		</PolyStyle>");
                    sw.WriteLine("	</Style>");
                    sw.WriteLine("	<Style id=\"Confirmed\">");
                    sw.WriteLine("		<IconStyle>");
                    sw.WriteLine("			<scale>2.0</scale>");
                    sw.WriteLine("			<Icon>");
                    sw.WriteLine("				<href>http://maps.google.com/mapfiles/markerB.png</href>");
                    sw.WriteLine("			</Icon>");
                    sw.WriteLine("		</IconStyle>");
                    sw.WriteLine("		<LineStyle>");
                    sw.WriteLine("			<color>ffff0000</color>");
                    sw.WriteLine("			<width>5</width>");
                    sw.WriteLine("		</LineStyle>");
                    sw.WriteLine("		<PolyStyle>");
                    sw.WriteLine("			<color>301400FF</color>");
                    sw.WriteLine("			<colorMode>random</colorMode>   ");
                    sw.WriteLine("		</PolyStyle>");
                    sw.WriteLine("	</Style>");
                    sw.WriteLine("	<Style id=\"NotConfirmed\">");
                    sw.WriteLine("		<IconStyle>");
                    sw.WriteLine("			<scale>2.0</scale>");
                    sw.WriteLine("			<Icon>");
                    sw.WriteLine("				<href>http://maps.google.com/mapfiles/markerB.png</href>");
                    sw.WriteLine("			</Icon>");
                    sw.WriteLine("		</IconStyle>");
                    sw.WriteLine("		<LineStyle>");
                    sw.WriteLine("			<color>ffff0000</color>");
                    sw.WriteLine("			<width>5</width>");
                    sw.WriteLine("		</LineStyle>");
                    sw.WriteLine("		<PolyStyle>");
                    sw.WriteLine("			<color>301411DB</color>");
                    sw.WriteLine("			<colorMode>random</colorMode>   ");
                    sw.WriteLine("		</PolyStyle>");
                    sw.WriteLine("	</Style>");
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                throw;
            }
        }
    }
}
