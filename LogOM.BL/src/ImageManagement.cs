/*
 * Draws the program's world-map images: it loads a base map, overlays a faded sun shader and the
 * station's own position, and paints spots, locator squares, worked countries and contacts onto
 * copies of a map. The load chain has a fixed order: LoadBaseImage stores the base map,
 * MakeSunImage builds the sun layer from it, and CreateBitmapWithPosition marks the home square on
 * that sun layer, each result going to a shared field on Storage. The drawing methods copy their
 * input into a new Bitmap, so the caller's image is left as it was. They place points with an
 * equirectangular projection from latitude and longitude to pixels, and size markers by image
 * width. The live-map overlay is fetched on a BackgroundWorker into Storage.TheImageCache, and
 * MapUpdatedEvent tells listeners to ask for the merged map again.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Net;
using System.Runtime.InteropServices;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
using static LogOM.BL.MaidenheadLocator;


namespace LogOM.BL
{
    using Storage = LogOM.Storage.Storage;

    /// <summary>
    /// Holds no map data itself apart from the worker field and the event; the images and the
    /// overlay cache live in static Storage fields, so every instance draws from and writes to the
    /// same shared state.
    /// </summary>
    public class ImageManagement
    {
        /// <summary>
        /// Takes no arguments, so a listener learns only that a download finished and must call
        /// MergeImage again to get the new picture.
        /// </summary>
        public delegate void MapUpdatedHandler();

        /// <summary>
        /// Raised from bw_RunWorkerCompleted after each background download, whether the fetch
        /// worked or not.
        /// </summary>
        public event MapUpdatedHandler MapUpdatedEvent;

        /// <summary>
        /// Replaced by a new worker on each MergeImage call that starts a download, so only the
        /// latest worker is referenced here.
        /// </summary>
        private BackgroundWorker bw = null;

        /// <summary>
        /// Picks the marker half-size in pixels from the image width: 1 up to 1199 pixels, 2 at
        /// exactly 1200, and 6 above 1200.
        /// </summary>
        private int radiusRatio(int width)
        {
            try
            {
                int div = 1;
                // For widths up to 600 the integer division gives 0, or 1 at exactly 600; a 0
                // turns into 1 below.
                if (width <= 600)
                {
                    div = width / 600;
                }

                if ((width > 600) && (width <= 1200))
                {
                    div = width / 600;
                }

                // width / (width / 6) always comes out at 6 for widths over 1200; for example 1800
                // / 300 = 6 and 1300 / 216 = 6 after truncation.
                if (width > 1200)
                {
                    div = width / (width / 6);
                }

                // Keeps the half-size at least 1, so markers never shrink to a single pixel.
                if (div == 0)
                    return 1;
                else
                    return div;
            }
            catch
            {
                return 1;
            }
        }

        /// <summary>
        /// Load the base image for the map
        /// </summary>
        /// <returns></returns>
        public Image LoadBaseImage()
        {
            // Runs the whole load chain and returns the final map with sun and home position, or
            // null if any step throws.
            var myImageClass = new ImageManagement();

            try
            {
                // The three steps must run in this order: MakeSunImage reads TheWorldImage, and
                // CreateBitmapWithPosition reads the TheWorldImageWithSun it produces.
                Storage.TheWorldImage = myImageClass.LoadImage();
                MakeSunImage();

                myImageClass.CreateBitmapWithPosition();
                
                return Storage.TheWorldImageWithPos;
            }
            catch (Exception e)
            {
                LogWriter.Write("Log4OM - LoadBaseImage: ", e);
                return null;
            }
        }

        /// <summary>
        /// Loads the world map image from the installation directory or the custom image.
        /// </summary>
        /// <returns></returns>
        public Image LoadImage()
        {
            // Chooses the map file from the user's preferred projection; any value not in the enum
            // falls back to the equirectangular map.
            string imageFile = string.Empty;

            switch (Storage.TheUserConfiguration.PreferredImage)
            {
                case (int)ImageEnum.Equirectangular:
                    imageFile = Constants.Log4OMFolder + @"\Maps\earthhi_equirectangular.jpg";
                    break;
                case (int)ImageEnum.Mercator:
                    imageFile = Constants.Log4OMFolder + @"\Maps\earthhi_mercator.jpg";
                    break;
                case (int)ImageEnum.Custom:
                        // A custom image is used only if it exists and ends in .jpg, .png or .bmp
                        // in any letter case; otherwise the equirectangular map is used.
                        if (System.IO.File.Exists(Storage.TheUserConfiguration.CustomImage) &&
                            (Path.GetExtension(Storage.TheUserConfiguration.CustomImage.ToUpper()) == ".JPG" ||
                             Path.GetExtension(Storage.TheUserConfiguration.CustomImage.ToUpper()) == ".PNG" ||
                             Path.GetExtension(Storage.TheUserConfiguration.CustomImage.ToUpper()) == ".BMP"))
                        {
                            imageFile = Storage.TheUserConfiguration.CustomImage;
                        }
                        else
                        {
                            imageFile = Constants.Log4OMFolder + @"\Maps\earthhi_equirectangular.jpg";
                        }
                        break;
                default:
                    imageFile = Constants.Log4OMFolder + @"\Maps\earthhi_equirectangular.jpg";
                    break;
            }

            // Throws before any stream opens if the chosen file is missing, so this case never
            // reaches the fallback in the catch below.
            if (!System.IO.File.Exists(imageFile)) throw new Exception("Base image doesn't exist");

            Image bmp = null;

            try
            {   
                // Opens the file read-only through a stream rather than by path.
                using (Stream stream = new FileStream(imageFile,FileMode.Open,FileAccess.Read))
                {
                    bmp = Image.FromStream(stream);          
                    stream.Close();
                }
            }
            catch (Exception e)
            {
                // If the chosen file can't be decoded, the standard equirectangular map is tried
                // once; if that fails too, the exception goes up to LoadBaseImage, which logs it
                // and returns null.
                LogWriter.Write("LogOM: Cannot open world map image from folder: " + imageFile, e);

                try
                {
                    // maybe the user renamed/deleted the image file but left the usersettings
                    // so we try to load the standard image here

                    using (Stream stream = new FileStream(Constants.Log4OMFolder + @"\Maps\earthhi_equirectangular.jpg", FileMode.Open, FileAccess.Read))
                    {
                        bmp = Image.FromStream(stream);
                    }
                }
                catch (Exception x)
                {
                    LogWriter.Write("Log4OM: Cannot open world map image from folder" + Constants.Log4OMFolder + @"\Maps\earthhi_equirectangular.jpg", x);
                    throw;
                }

            }

            return bmp;
        }

        #region Pin image
        /// <summary>
        /// Address of the live map service that MergeImage downloads from (a setting: this machine here).
        /// </summary>
        public static string LiveMapAddress = "http://127.0.0.1";

        /// <summary>
        /// Updates the base image of the world with the newer version from HRDLog (Once every 15 minutes).
        /// </summary>
        /// <returns></returns>
        public Image MergeImage(Image image, string locator, string band, string baseLink, out string lastUpdate)
        {
            // Gives the caller's map straight back while a download is needed, and the merged map
            // only once a fresh cached overlay is there; lastUpdate reports which case happened.
            try
            {
                var bandLink = new Dictionary<string, string>();

                // The query asks for the overlay around the given locator, with a band filter
                // added only when a band is given.
                var linkheader = baseLink + LiveMapAddress + @"/permlink/livemap-export.php?view=clusterimg&id=" + locator + @"&callsign=&datefrom=&license=0";
                if (!String.IsNullOrEmpty(band)) linkheader += @"&band=" + band;
                // The URL, band and locator go into one dictionary because RunWorkerAsync passes a
                // single argument to bw_DoWork.
                bandLink.Add(@"linkheader", linkheader);
                bandLink.Add(@"band", band);
                bandLink.Add(@"locator", locator);

                // Draws on a copy so the input image stays unchanged for the early returns.
                var mergeImage = new Bitmap(image);
                // The cache is keyed by band and locator, so each pair has its own overlay and
                // age.
                var hrdLink = Storage.TheImageCache.GetImageFromCache(band, locator);
                // With nothing cached, a download starts and the plain map is shown until
                // MapUpdatedEvent fires.
                if (hrdLink == null)
                {
                    bw = new BackgroundWorker();
                    bw.DoWork += bw_DoWork;
                    bw.RunWorkerCompleted += bw_RunWorkerCompleted;
                    bw.RunWorkerAsync(bandLink);

                    lastUpdate = "n/a";
                    return image;
                }

                // Entries older than 15 minutes are fetched again, and meanwhile the plain map is
                // returned rather than the stale overlay.
                if (hrdLink != null)
                    if (hrdLink.LastUpdate < DateTime.Now.AddMinutes(-15))
                    {
                        bw = new BackgroundWorker();
                        bw.DoWork += bw_DoWork;
                        bw.RunWorkerCompleted += bw_RunWorkerCompleted;
                        bw.RunWorkerAsync(bandLink);

                        lastUpdate = "n/a";
                        return image;
                    }

                // A null ClusterImage means the last fetch failed, because GetWebImage returns
                // null on any error and bw_DoWork stores it as is.
                if (hrdLink.ClusterImage != null)
                {
                    var clusterImage = hrdLink.ClusterImage;

                    // Stretches the overlay to the exact map size so it lines up pixel for pixel
                    // when drawn at the origin.
                    clusterImage = RedrawImage(clusterImage, mergeImage.Size);
                    using (Graphics imageGraphics = Graphics.FromImage(mergeImage))
                    {
                        imageGraphics.DrawImage(clusterImage, 0, 0);
                    }

                    // Reports when the overlay was fetched, not when it was drawn.
                    lastUpdate = hrdLink.LastUpdate.ToString();
                }
                else
                {
                    lastUpdate = "not available";
                }

                return mergeImage;
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Map save error " + e.Message, e);
                lastUpdate = "n/a";
                return image;
            }
        }

        /// <summary>
        /// Stretches the overlay to the base image size, draws it over a copy of the base, and
        /// returns the base unchanged if anything throws.
        /// </summary>
        public Image MergeImage(Image image, Image overlayImage)
        {
            try
            {
                var mergeImage = new Bitmap(image);

                // RedrawImage ignores aspect ratio, so an overlay with a different shape is
                // distorted to fit.
                var resizedOverlay = RedrawImage(overlayImage, image.Size);

                using (Graphics imageGraphics = Graphics.FromImage(mergeImage))
                {
                    imageGraphics.DrawImage(resizedOverlay, 0, 0);
                }
                return mergeImage;
            }
            catch (Exception e)
            {
                LogWriter.Write("Map save error " + e.Message, e);
                return image;
            }
        }

        /// <summary>
        /// BackgroundWorker raises this on the synchronization context of the thread that started
        /// it when there is one, such as a UI thread, so listeners can usually redraw directly.
        /// </summary>
        private void bw_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (MapUpdatedEvent != null)
            {
                MapUpdatedEvent();
            }
        }

        /// <summary>
        /// Runs on a worker thread: it downloads the overlay, then updates the matching cache entry
        /// or adds a new one, stamped with the current time.
        /// </summary>
        private void bw_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                var bandLink = (Dictionary<string, string>)e.Argument;
                var clImage = GetWebImage(bandLink[@"linkheader"]);
                // The cache is looked up again here rather than passed in, because another
                // download may have added the entry meanwhile.
                var hrdLink = Storage.TheImageCache.GetImageFromCache(bandLink[@"band"], bandLink[@"locator"]);

                // An existing entry is updated in place, and a failed download still resets
                // LastUpdate, so the next retry waits another 15 minutes.
                if (hrdLink != null)
                {
                    hrdLink.ClusterImage = clImage;
                    hrdLink.Band = bandLink[@"band"];
                    hrdLink.LastUpdate = DateTime.Now;
                }
                else
                {
                    // New entries take their band and locator from the same dictionary MergeImage
                    // filled, so later lookups with that pair find them.
                    var image = new ImageCache
                    {
                        Band = bandLink[@"band"],
                        Locator = bandLink[@"locator"],
                        LastUpdate = DateTime.Now,
                        ClusterImage = clImage
                    };
                    Storage.TheImageCache.Add(image);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write("LogOM: Unable to unpack web image triggered by merge", exception);
            }
        }

        /// <summary>
        /// Gets the web image from HRDLog
        /// </summary>
        /// <param name="link"></param>
        /// <returns></returns>
        private Image GetWebImage(string link)
        {
            // Downloads one image over HTTP and returns null on any failure, including timeouts
            // and content that won't decode as an image.
            Image bmp = null;

            try
            {
                var req = (HttpWebRequest)WebRequest.Create(link);

                req.AllowWriteStreamBuffering = true;
                req.UserAgent = "Firefox";
                req.Referer = "http://www.hamlogger.it";
                // Waits up to 20 seconds for the response; the request also sends fixed user-agent
                // and referer headers.
                req.Timeout = 20000;

                var myResponse = req.GetResponse();

                var strm = myResponse.GetResponseStream();
                // The image is decoded from the response stream before the response is closed.
                bmp = Image.FromStream(strm);

                myResponse.Close();
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: No image to get from resource: " + link, e);
                return null;
            }

            return bmp;
        }

        #endregion

        #region Cluster
        /// <summary>
        /// Sets the cluster image from the given cluster items.
        /// </summary>
        /// <param name="items"></param>
        /// <param name="image"></param>
        /// <returns></returns>
        public Image SetClusterImage(ClusterItems items, Image image)
        {
            // Draws cluster spots on a copy of the map: one square per distinct locator, a faint
            // green halo for recent or highlighted spots, and a red disc for highlighted ones.
            var imageW = new Bitmap(image);
            try
            {
                // At 1800 pixels wide the half-size is 6, so each square is 13 by 13 pixels
                // centred on the spot, and the halo is 97 pixels across.
                var radius = radiusRatio(imageW.Width);
                using (var imageGraphics = Graphics.FromImage(imageW))
                {
                    var clusterBrush = new SolidBrush(Color.Red);
                    var pWhite = new Pen(Color.White);
                    new Pen(Color.Gray);
                    // The halos are mostly transparent (alpha 30 of 255), so halos stacked on one
                    // locator get darker with each layer.
                    var onlineBrush = new SolidBrush(Color.FromArgb(30, Color.LightGreen));
                    var highlightBrush = new SolidBrush(Color.FromArgb(70, Color.Red));

                    // addLocator records locators already given a square; addLocatorsmall records
                    // every recent or highlighted spot, repeats included, so halos per locator can
                    // be counted.
                    var addLocator = new List<string>();
                    var addLocatorsmall = new List<string>();

                    foreach (var item in items)
                    {
                        try
                        {
                            var myCoords = LatLongToImageCoordinates(LocatorToLatLong(item.Locator), imageW.Width, imageW.Height);
                            var exists = false;

                            // A locator already drawn skips the square, but its halo and highlight
                            // checks below still run for this spot.
                            foreach (var someItem in addLocator)
                            {
                                if (someItem == item.Locator)
                                {
                                    exists = true;
                                    break;
                                }
                            }

                            // Fills the square red and then outlines it in white, in that order,
                            // so the outline stays visible.
                            if (!exists)
                            {
                                addLocator.Add(item.Locator);
                                imageGraphics.FillRectangle(clusterBrush, (int)myCoords.Long - radius,
                                                    (int)myCoords.Lat - radius,
                                                    (radius * 2) + 1, (radius * 2) + 1);
                                imageGraphics.DrawRectangle(pWhite, (int)myCoords.Long - radius, (int)myCoords.Lat - radius,
                                                    (radius * 2) + 1, (radius * 2) + 1);
                            }

                            // Takes the first four characters of the time as HHmm; ParseExact puts
                            // that time on today's date.
                            var dateTime = DateTime.ParseExact(item.Time.ToString().Substring(0, 4), @"HHmm", System.Globalization.CultureInfo.CurrentCulture);
                            // A spot time later than now is taken as yesterday's; for example
                            // 23:58 seen at 00:03 UTC becomes yesterday at 23:58, five minutes
                            // old.
                            if (dateTime > DateTime.UtcNow)
                            {
                                dateTime = dateTime.AddDays(-1);
                            }

                            // Spots from the last five minutes, and highlighted spots of any age,
                            // count toward the halo.
                            if (DateTime.UtcNow.AddMinutes(-5) < dateTime || item.Highlighted)
                            {
                                addLocatorsmall.Add(item.Locator);
                                // addFactor counts this spot too, so it is 1 for the first
                                // qualifying spot at a locator.
                                var addFactor = 0;
                                foreach (var someItem in addLocatorsmall)
                                {
                                    if (someItem == item.Locator)
                                    {
                                        addFactor++;
                                    }
                                }

                                // Draws halos for the first five qualifying spots at a locator and
                                // skips the rest, which caps how dark the stacked halo gets.
                                if (addFactor <= 5)
                                {
                                    imageGraphics.FillEllipse(onlineBrush, (int)myCoords.Long - (radius * 8),
                                               (int)myCoords.Lat - (radius * 8),
                                               (radius * 16) + 1, (radius * 16) + 1);
                                }
                            }

                            // The highlight disc is half the halo's width, and a failure on one
                            // spot is logged per callsign without stopping the others.
                            if (item.Highlighted)
                            {
                                imageGraphics.FillEllipse(highlightBrush, (int)myCoords.Long - (radius * 4),
                                                       (int)myCoords.Lat - (radius * 4),
                                                       (radius * 8) + 1, (radius * 8) + 1);
                            }

                        }
                        catch (Exception e)
                        {
                            LogWriter.Write("LogOM: Unable to draw HRDLog point: " + item.Callsign, e);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Unable to unpack cluster image", e);
            }

            return imageW;
        }
        #endregion

        #region Supercluster
        /// <summary>
        /// Sets the supercluster image from the given supercluster items.
        /// </summary>
        /// <param name="items"></param>
        /// <param name="image"></param>
        /// <returns></returns>
        public Image SetSuperClusterImage(SuperClusterItems items, Image image)
        {
            // Draws a red square with a white outline for each supercluster spot, with no check
            // for repeated locators.
            var imageW = new Bitmap(image);
            try
            {
                var radius = radiusRatio(imageW.Width);
                using (var imageGraphics = Graphics.FromImage(imageW))
                {
                    var redBrush = new SolidBrush(Color.Red);
                    var pWhite = new Pen(Color.White);
                    new Pen(Color.Gray);

                    // Stops after 300 items to keep the drawing bounded.
                    var count = 0;

                    foreach (var item in items)
                    {
                        // limit number of items
                        if (count >= 300)
                            break;

                        try
                        {
                            // The count goes up before drawing, so spots that fail to convert
                            // still use up the 300 allowed.
                            count++;

                            var myCoords = LatLongToImageCoordinates(LocatorToLatLong(item.Locator), imageW.Width, imageW.Height);

                            // Squares are 2 × radius + 1 pixels wide and centred on the spot, as
                            // in the cluster drawing.
                            imageGraphics.FillRectangle(redBrush, (int)myCoords.Long - radius, (int)myCoords.Lat - radius,
                                                    (radius * 2) + 1, (radius * 2) + 1);
                            imageGraphics.DrawRectangle(pWhite, (int)myCoords.Long - radius, (int)myCoords.Lat - radius,
                                                    (radius * 2) + 1, (radius * 2) + 1);
                        }
                        catch
                        {
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Unable to unpack superclusterimage", e);
            }

            return imageW;
        }
        #endregion

        #region Locator
        /// <summary>
        /// Sets the locator image from the given locator entities.
        /// </summary>
        /// <param name="items"></param>
        /// <param name="image"></param>
        /// <returns></returns>
        public Image SetLocatorImage(LocatorEntities items, Image image)
        {
            // Marks each distinct locator's four-character square: filled translucent red when any
            // QSL, eQSL or LoTW confirmation came in, white outline only when none did.
            var imageW = new Bitmap(image);
            try
            {
                using (var imageGraphics = Graphics.FromImage(imageW))
                {
                    // Red is drawn at alpha 120 so the map shows through the filled squares.
                    var redBrush = new SolidBrush(Color.FromArgb(120, Color.Red));
                    var cyanBrush = new SolidBrush(Color.FromArgb(100, Color.Cyan));
                    var pWhite = new Pen(Color.White);
                    var addLocator = new List<string>();

                    var count = 0;

                    foreach (var item in items)
                    {
                        // Only the first entry for each full locator is drawn, so a confirmation
                        // on a later duplicate entry doesn't change the square.
                        if (!addLocator.Contains(item.Locator))
                        {
                            addLocator.Add(item.Locator);
                            try
                            {
                                count++;

                                // Two sub-square locators inside the same four-character square
                                // are built by adding the letters ll and mm; the rectangle's width
                                // and height are the gaps between their projected points.
                                var myCoords = LatLongToImageCoordinates(LocatorToLatLong(item.Locator.Substring(0, 4) + @"ll"), imageW.Width, imageW.Height);
                                var myCoords2 = LatLongToImageCoordinates(LocatorToLatLong(item.Locator.Substring(0, 4) + @"mm"), imageW.Width, imageW.Height);

                                // Needs the locator to have at least four characters; shorter ones
                                // throw in Substring and are skipped by the empty catch.
                                if (item.EqslRcvd || item.QslRcvd || item.LotwRcvd)
                                {
                                    imageGraphics.FillRectangle(redBrush, new Rectangle(new Point((int)myCoords.Long, (int)myCoords.Lat),
                                        new Size((int)myCoords2.Long - (int)myCoords.Long, (int)myCoords.Lat - (int)myCoords2.Lat)));
                                }
                                else
                                {
                                    imageGraphics.DrawRectangle(pWhite, new Rectangle(new Point((int)myCoords.Long, (int)myCoords.Lat),
                                        new Size((int)myCoords2.Long - (int)myCoords.Long, (int)myCoords.Lat - (int)myCoords2.Lat)));
                                }
                            }
                            catch { }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Could not unpack Locator image", e);
            }

            return imageW;

        }
        #endregion

        #region Statistics
        /// <summary>
        /// Sets the statistics image (from the statistics).
        /// </summary>
        /// <param name="stats"></param>
        /// <param name="image"></param>
        /// <param name="qslType"></param>
        /// <returns></returns>
        public Image SetStatisticsImage(CountryStatistics stats, Image image, QSLType qslType)
        {
            // Plots each worked country at the coordinates found from its DXCC entity: cyan when
            // confirmed by the chosen QSL type, red when worked but not confirmed.
            var imageW = new Bitmap(image);
            try
            {
                var radius = radiusRatio(imageW.Width);
                using (var g = Graphics.FromImage(imageW))
                {
                    var redbrush = new SolidBrush(Color.Red);
                    var cyanBrush = new SolidBrush(Color.Cyan);
                    foreach (var item in stats)
                    {
                        // Countries not worked are skipped, so nothing shows where there was no
                        // contact.
                        if (item.Worked)
                        {
                            try
                            {
                                // Looks the country up again by DXCC in Storage.TheCountries and
                                // uses that record for the coordinates.
                                var country = Storage.TheCountries.GetByDxcc(item.TheCountry.Dxcc);

                                var drawQSO = LatLongToImageCoordinates(MaidenheadLocator.ObtainCoordinatesFromCountry(country), imageW.Width, imageW.Height);

                                var qsl = false;
                                // All accepts any of the three confirmation types; PQSL accepts
                                // paper QSL or LoTW but not eQSL; any other value leaves the
                                // country red.
                                switch (qslType)
                                {
                                    case QSLType.All:
                                        if (item.WorkedStatus.EqslConfirmed || item.WorkedStatus.QslConfirmed || item.WorkedStatus.LotwConfirmed)
                                        {
                                            qsl = true;
                                        }
                                        break;
                                    case QSLType.QSL:
                                        qsl = item.WorkedStatus.QslConfirmed;
                                        break;
                                    case QSLType.EQSL:
                                        qsl = item.WorkedStatus.EqslConfirmed;
                                        break;
                                    case QSLType.LOTW:
                                        qsl = item.WorkedStatus.LotwConfirmed;
                                        break;
                                    case QSLType.PQSL:
                                        if (item.WorkedStatus.QslConfirmed || item.WorkedStatus.LotwConfirmed) 
                                        {
                                            qsl = true;
                                        }
                                        break;
                                }

                                // Squares use the width-based radius here, unlike the per-contact
                                // overload, which uses a fixed size.
                                if (qsl)
                                {
                                    g.FillRectangle(cyanBrush, (int)drawQSO.Long - radius, (int)drawQSO.Lat - radius,
                                                radius * 2 + 1, radius * 2 + 1);
                                }
                                else
                                {
                                    g.FillRectangle(redbrush, (int)drawQSO.Long - radius, (int)drawQSO.Lat - radius,
                                                radius * 2 + 1, radius * 2 + 1);
                                }
                            }
                            catch
                            {
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Unable to unpack statistics image", e);
            }

            return imageW;
        }

        /// <summary>
        /// Sets the statistics image.
        /// </summary>
        /// <param name="log"></param>
        /// <param name="image"></param>
        /// <param name="qslType"></param>
        /// <returns></returns>
        public Image SetStatisticsImage(Log log, Image image, QSLType qslType)
        {
            // Plots every log entry by its gridsquare, or by its country when no gridsquare is
            // set, coloured by confirmation in the same way as the country version.
            var imageW = new Bitmap(image);
            try
            {
                var radius = radiusRatio(imageW.Width);
                using (var g = Graphics.FromImage(imageW))
                {
                    var redbrush = new SolidBrush(Color.Red);
                    var cyanBrush = new SolidBrush(Color.Cyan);
                    foreach (var item in log)
                    {
                        try
                        {
                            var drawQSO = new LatLong();

                            // A gridsquare gives a more exact point than the country coordinates,
                            // so it is used when present.
                            if (!string.IsNullOrEmpty(item.Gridsquare))
                            {
                                drawQSO = LatLongToImageCoordinates(LocatorToLatLong(item.Gridsquare), imageW.Width, imageW.Height);
                            }
                            else
                            {
                                var country = Storage.TheCountries.GetByDxcc(item.Dxcc);

                                drawQSO = LatLongToImageCoordinates(MaidenheadLocator.ObtainCoordinatesFromCountry(country), imageW.Width, imageW.Height);
                            }

                            // if no coordinates available skip
                            if ((drawQSO.Lat == 0) && (drawQSO.Long == 0))
                                continue;

                            // Here a confirmation counts when the received flag is "Y" or "V".
                            var qsl = false;
                            switch (qslType)
                            {
                                case QSLType.All:
                                    // All accepts any of paper, eQSL or LoTW; PQSL below accepts
                                    // only paper or LoTW.
                                    if (item.QslRcvd == "Y" || item.EqslQslRcvd == "Y" || item.LotwQslRcvd == "Y" ||
                                        item.QslRcvd == "V" || item.EqslQslRcvd == "V" || item.LotwQslRcvd == "V")
                                    {
                                        qsl = true;
                                    }
                                    break;
                                case QSLType.QSL:
                                    if (item.QslRcvd == "Y" || item.QslRcvd == "V")
                                    {
                                        qsl = true;
                                    }
                                    break;
                                case QSLType.EQSL:
                                    if (item.EqslQslRcvd == "Y" || item.EqslQslRcvd == "V")
                                    {
                                        qsl = true;
                                    }
                                    break;
                                case QSLType.LOTW:
                                    if (item.LotwQslRcvd == "Y" || item.LotwQslRcvd == "V")
                                    {
                                        qsl = true;
                                    }
                                    break;
                                // Other QSLType values match no case and leave the contact red.
                                case QSLType.PQSL:
                                    if (item.QslRcvd == "Y" || item.LotwQslRcvd == "Y" || item.QslRcvd == "V" || item.LotwQslRcvd == "V")
                                    {
                                        qsl = true;
                                    }
                                    break;
                            }

                            // With offset 2 the square starts 2 pixels up and left and is 5 pixels
                            // wide, so it is centred at any map size.
                            var offset = 2;
                            if (qsl)
                            {
                                g.FillRectangle(cyanBrush, (int)drawQSO.Long - offset, (int)drawQSO.Lat - offset,
                                                offset + 3, offset + 3);
                            }
                            else
                            {
                                g.FillRectangle(redbrush, (int)drawQSO.Long - offset, (int)drawQSO.Lat - offset,
                                                offset + 3, offset + 3);
                            }
                        }
                        catch
                        {
                        }
                    }
                }
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Unable to unpack statistics image", e);
            }

            return imageW;
        }
        #endregion

        #region Other - Position, QSO and CQ WW
        /// <summary>
        /// Marks one point, the station's own position, with a red square outlined in white and
        /// sized by the width-based radius.
        /// </summary>
        public Image SetMyPosition(LatLong coordinates, Image image)
        {
            var imageW = new Bitmap(image);

            try
            {
                var radius = radiusRatio(imageW.Width);
                using (var g = Graphics.FromImage(imageW))
                {
                    var redBrush = new SolidBrush(Color.Red);
                    var pWhite = new Pen(Color.White);

                    // My coordinates on the image.
                    var myCoords = LatLongToImageCoordinates(coordinates, imageW.Width, imageW.Height);
                    // Fills first and outlines second, so the white border sits on top of the
                    // fill.
                    g.FillRectangle(redBrush, (int)myCoords.Long - radius, (int)myCoords.Lat - radius,
                                    (radius * 2) + 1, (radius * 2) + 1);
                    g.DrawRectangle(pWhite, (int)myCoords.Long - radius, (int)myCoords.Lat - radius,
                                    (radius * 2) + 1, (radius * 2) + 1);
                }
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Unable to draw my position", e);
            }

            return imageW;
        }

        /// <summary>
        /// Marks the other station and draws a white line from it to the home position.
        /// </summary>
        public Image DrawQSO(LatLong coordinates, LatLong myCoordinates, Image image, bool validated)
        {
            var imageW = new Bitmap(image);
            try
            {
                var qsoCoords = LatLongToImageCoordinates(coordinates, imageW.Width, imageW.Height);

                // My coordinates on the image.
                var myCoords = LatLongToImageCoordinates(myCoordinates, imageW.Width, imageW.Height);
                var radius = radiusRatio(imageW.Width);
                using (var g = Graphics.FromImage(imageW))
                {
                    SolidBrush pointBrush = null;
                    // Validated contacts are marked light green and the rest red.
                    if (validated)
                    {
                        pointBrush = new SolidBrush(Color.LightGreen);
                    }
                    else
                    {
                        pointBrush = new SolidBrush(Color.Red);
                    }
                    var pWhite = new Pen(Color.White);
                    g.FillRectangle(pointBrush, (int)qsoCoords.Long - radius, (int)qsoCoords.Lat - radius,
                                    (radius * 2) + 1, (radius * 2) + 1);
                    g.DrawRectangle(pWhite, (int)qsoCoords.Long - radius, (int)qsoCoords.Lat - radius,
                                    (radius * 2) + 1, (radius * 2) + 1);
                    // A straight line in pixel space, drawn last so it sits over the square.
                    g.DrawLine(pWhite, (int)qsoCoords.Long, (int)qsoCoords.Lat, (int)myCoords.Long, (int)myCoords.Lat);
                }
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Unable to draw QSO", e);
            }

            return imageW;
        }

        #endregion

        #region Conversion functions
        /// <summary>
        /// Builds TheWorldImageWithPos from the sun image, so MakeSunImage must have run first.
        /// </summary>
        public void CreateBitmapWithPosition()
        {
            try
            {
                var myImageClass = new ImageManagement();

                // An empty home gridsquare gives a plain copy of the sun image with no marker.
                if (Storage.TheUserConfiguration.My_gridsquare != string.Empty)
                {
                    Storage.TheWorldImageWithPos = myImageClass.SetMyPosition(LocatorToLatLong(Storage.TheUserConfiguration.My_gridsquare), Storage.TheWorldImageWithSun);
                }
                else
                {
                    Storage.TheWorldImageWithPos = new Bitmap(Storage.TheWorldImageWithSun);
                }
            }
            catch (Exception e)
            {
                // On any failure the plain world map, without the sun layer, is used, so
                // TheWorldImageWithPos is still set.
                Storage.TheWorldImageWithPos = new Bitmap(Storage.TheWorldImage);
                LogWriter.Write("LogOM: Unable to create bitmap with position", e);
            }
        }

        /// <summary>
        /// Builds the shader at a third of the map size, fades it, and merges it over the map into
        /// TheWorldImageWithSun.
        /// </summary>
        public void MakeSunImage()
        {
            try
            {
                // At a third of the size, a 5400 by 2700 map gives a 1800 by 900 shader;
                // MergeImage stretches it back to full size.
                GrayLineManagement.MakeSunShader(Storage.TheWorldImage.Width / 3, Storage.TheWorldImage.Height / 3);
                // Storage.Bmi is read right after the shader call; 0.15 leaves each opaque pixel
                // at about 15% alpha, so an alpha of 255 becomes 38.
                Storage.TheWorldImageWithSun = MergeImage(Storage.TheWorldImage, SetImgOpacity(Storage.Bmi, 0.15));
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Unable to set sun image", e);
            }
        }

        /// <summary>
        /// Turns a click on a displayed map into a locator, inverting the equirectangular
        /// projection.
        /// </summary>
        public string GetClickPosition(int width, int height, int x, int y)
        {
            try
            {
                // All operands are integers, so degrees are truncated: on a 3600-wide map, x =
                // 1890 gives 1890 × 360 / 3600 − 180 = 9; y is flipped because image rows grow
                // downward.
                var pos = new LatLong { Long = ((x * 360) / width) - 180, Lat = (((height - y) * 180) / height) - 90 };
                return LatLongToLocator(pos);
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Unable to calculate click pos from given image coordinates", e);
                return string.Empty;
            }
        }

        /// <summary>
        /// Linear equirectangular projection: longitude −180..180 spans the width and latitude
        /// −90..90 spans the height, with north at the top.
        /// </summary>
        private LatLong LatLongToImageCoordinates(LatLong coordinates, int imageWidth, int imageHeight)
        {
            try
            {
                var myCoords = new LatLong();

                // On a 3600 by 1800 map, longitude 9 gives (9 + 180) × 3600 / 360 = 1890.
                myCoords.Long = (((coordinates.Long + 180) * imageWidth / 360));
                // Latitude 45 gives 1800 − (135 × 1800 / 180) = 450, so it lands a quarter of the
                // way down.
                myCoords.Lat = imageHeight - (((coordinates.Lat + 90) * imageHeight) / 180);

                return myCoords;
            }
            catch (Exception e)
            {
                LogWriter.Write("LogOM: Unable to convert coordinates to image position Lat: " + coordinates.Lat + " Long: " + coordinates.Long, e);
                return new LatLong();
            }
        }

        /// <summary>
        /// Scales an image to fit inside the given size while keeping its aspect ratio, and returns
        /// the original if scaling fails.
        /// </summary>
        private Image ResizeImage(Image imgToResize, Size size)
        {
            try
            {
                var sourceWidth = imgToResize.Width;
                var sourceHeight = imgToResize.Height;

                float nPercent;
                float nPercentW;
                float nPercentH;

                nPercent = 0;
                nPercentW = 0;
                nPercentH = 0;

                // These are scale factors for each axis, not percentages.
                nPercentW = ((float)size.Width / (float)sourceWidth);
                nPercentH = ((float)size.Height / (float)sourceHeight);

                // The smaller factor is used so both sides fit; 2000 by 1000 into 800 by 600 gives
                // factors 0.4 and 0.6, so 0.4 and a result of 800 by 400.
                if (nPercentH < nPercentW) nPercent = nPercentH;
                else nPercent = nPercentW;

                // Truncating to int can make the result one pixel smaller than the exact product.
                var destWidth = (int)(sourceWidth * nPercent);
                var destHeight = (int)(sourceHeight * nPercent);

                var b = new Bitmap(destWidth, destHeight);
                var g = Graphics.FromImage(b);
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;

                // Draw image with new width and height
                g.DrawImage(imgToResize, 0, 0, destWidth, destHeight);
                g.Dispose();

                return b;
            }
            catch
            {
                // If scaling fails, the caller gets the same object back, not a copy.
                return imgToResize;
            }
        }

        /// <summary>
        /// Stretches an image to exactly the given size whatever its aspect ratio, so overlays line
        /// up with the map pixel for pixel.
        /// </summary>
        private Image RedrawImage(Image imageToBeRedrawn, Size size)
        {
            try
            {
                // A fresh bitmap of the target size; bicubic interpolation smooths the stretch.
                var source = new Bitmap(size.Width, size.Height);

                var g = Graphics.FromImage(source);
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;

                // Draw image with new width and height
                g.DrawImage(imageToBeRedrawn, 0, 0, size.Width, size.Height);
                g.Dispose();

                return source;
            }
            catch
            {
                // On failure the unscaled image comes back, so the caller draws it at its own size
                // from the origin.
                return imageToBeRedrawn;
            }
        }

        /// <summary>
        /// Returns a copy with each non-transparent pixel's alpha scaled by opacity, leaving colour
        /// bytes alone; indexed images and any failure return the original.
        /// </summary>
        public static Image SetImgOpacity(Image originalImage, double opacity)
        {
            try
            {
                // Indexed formats are returned as they are, because their pixels are palette
                // indexes with no per-pixel alpha byte.
                if ((originalImage.PixelFormat & PixelFormat.Indexed) == PixelFormat.Indexed)
                {
                    return originalImage;
                }

                // Works on a clone, and LockBits asks for 32-bit ARGB so each pixel is read as
                // four bytes whatever the clone's own format.
                var processedImage = (Bitmap)originalImage.Clone();

                var rect = new Rectangle(0, 0, processedImage.Width, processedImage.Height);
                var format = PixelFormat.Format32bppArgb;

                var bmpData = processedImage.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadWrite, format);

                var scan0 = bmpData.Scan0;

                // Width × height × 4 equals the locked byte count because a 32-bit row is exactly
                // 4 × width bytes long.
                var bytes = processedImage.Width * processedImage.Height * 4;

                var bmpBytes = new byte[bytes];

                Marshal.Copy(scan0, bmpBytes, 0, bytes);


                // In memory a 32-bit ARGB pixel is stored blue, green, red, alpha, so offset 3 in
                // each group of four is the alpha byte.
                for (var i = 0; i < bmpBytes.Length; i += 4)
                {
                    // we dont want to process fully transparent pixels
                    if (bmpBytes[i + 4 - 1] != 0)
                    {
                        var bmpProcessedOffset = 0;

                        // The post-increment gives alphaOffset 0, and the three increments below
                        // bring it to 3, the alpha position.
                        var alphaOffset = bmpProcessedOffset++;

                        alphaOffset++;
                        alphaOffset++;
                        alphaOffset++;

                        // Truncates toward zero; with opacity 0.15 an alpha of 100 becomes 15, and
                        // an opacity above 1 can overflow the byte and wrap.
                        bmpBytes[i + alphaOffset] = (byte)(bmpBytes[i + alphaOffset] * opacity);
                    }
                }

                Marshal.Copy(bmpBytes, 0, scan0, bytes);

                processedImage.UnlockBits(bmpData);

                return processedImage;
            }
            catch (Exception exp)
            {
                LogWriter.Write("LogOM: Unable to set opacity on image", exp);
            }

            // Reached only after an exception, giving the caller the unmodified input.
            return originalImage;
        }

        #endregion
    }
}
