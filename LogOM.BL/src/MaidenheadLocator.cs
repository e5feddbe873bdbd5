/*
 * Converts between Maidenhead grid locators and latitude/longitude. It uses that conversion to
 * compute great-circle distance and bearing, to turn a country's coordinate strings into a
 * locator, to list locators and to write a cell's outline as coordinate text. LocatorToLatLong and
 * LocatorCoordinates decode a locator with the same per-level formulas and take the centre of the
 * named cell. LatLongToLocator works the other way: at each level it takes the cell index and
 * carries the remainder inside that cell down to the next level. Distance and Azimuth accept
 * locator strings by first decoding them to LatLong centres, and ObtainLocatorFromCountry feeds
 * parsed country coordinates into LatLongToLocator. The conversion and calculation methods are
 * static and share no state, and most failure paths return a neutral value (0, an empty string, an
 * empty list or a 0,0 point) instead of throwing.
 */
using System;
using System.Collections.Generic;
using LogOM.Storage;
using System.Text.RegularExpressions;
using LogOM.BE;
using LogOM.Common;

namespace LogOM.BL
{
    /// <summary>
    /// Holds the static locator helpers; the public constructor keeps no state, so callers use the
    /// static members directly.
    /// </summary>
    public class MaidenheadLocator
    {
        #region CLASS: LatLong

        /// <summary>
        /// Mutable pair of degrees, with latitude positive to the north and longitude positive to
        /// the east, used as the exchange type between the decoding, encoding and distance methods.
        /// </summary>
        public class LatLong : IComparable
        {
            /// <summary>
            /// Degrees of latitude; the decoders produce values between -90 and 90, and ToString
            /// treats zero and above as north.
            /// </summary>
            public double Lat;
            /// <summary>
            /// Degrees of longitude; the decoders produce values between -180 and 180, and ToString
            /// treats zero and above as east.
            /// </summary>
            public double Long;

            /// <summary>
            /// Leaves both coordinates at 0, which the decoders then fill in, or return unchanged
            /// for an unrecognised locator.
            /// </summary>
            public LatLong()
            {
            }

            /// <summary>
            /// Stores the values as given, with no range check or normalisation.
            /// </summary>
            public LatLong(double lat, double lon)
            {
                this.Lat = lat;
                this.Long = lon;
            }

            /// <summary>
            /// Formats each value with a number format read from ResourceStrings2 and appends the
            /// hemisphere letter chosen by its sign, so zero counts as N or E.
            /// </summary>
            public override string ToString()
            {
                return Lat.ToString(ResourceStrings2.LoadString(-1311034608)) + (Lat >= 0 ? "N" : "S") + " " + Long.ToString(ResourceStrings2.LoadString(-1311034608)) + (Long >= 0 ? "E" : "W");
            }

            /// <summary>
            /// Returns 0 only when the other object is a LatLong whose Lat and Long are exactly
            /// equal doubles, and -1 in every other case, including null or another type. Distance
            /// and Azimuth use it only as an equality check to short-circuit identical points.
            /// </summary>
            public int CompareTo(object to)
            {
                if (to is LatLong)
                {
                    if (this.Lat == ((LatLong)to).Lat && this.Long == ((LatLong)to).Long)
                        return 0;
                    else
                        return -1;
                }
                else
                    return -1;
            }
        }

        #endregion

        #region CONSTRUCTORS

        public MaidenheadLocator()
        {
        }

        #endregion

        #region METHODS: STATIC
        #region METHODS: STATIC: LOCATOR/LATLONG CONVERSION

        /// <summary>
        /// Decodes a 2-, 4-, 6-, 8- or 10-character locator to the centre of the cell it names.
        /// Each level adds a finer index: field letters (20° by 10°), square digits (2° by 1°),
        /// subsquare letters (1/12° by 1/24°), then digits (1/120° by 1/240°) and letters (1/2880°
        /// by 1/5760°). The last index of each form gets +0.5 so the point falls mid-cell, while
        /// earlier indices count as whole cells. Null or empty input returns null.
        /// </summary>
        public static LatLong LocatorToLatLong(string locator)
        {
            if (String.IsNullOrEmpty(locator)) return null;

            LatLong ll = new LatLong();
            try
            {
                // Trimming and upper-casing let input such as " io91wm " match the upper-case
                // patterns below.
                locator = locator.Trim().ToUpper();

                // Character arithmetic turns 'A' into 0 and '0' into 0. Example: "JN" gives Long
                // (9 + 0.5) * 20 - 180 = 10 and Lat (13 + 0.5) * 10 - 90 = 45.
                if (Regex.IsMatch(locator, @"^[A-X][A-X]$"))      // level 1
                {
                    ll.Long = (locator[0] - 'A' + 0.5) * 20 - 180;
                    ll.Lat = (locator[1] - 'A' + 0.5) * 10 - 90;
                    return ll;
                }
                else if (Regex.IsMatch(locator, @"^[A-X][A-X]\d\d$"))     // level 2
                {
                    // The square digit picks one of ten 2° columns and one of ten 1° rows inside
                    // the field, and its +0.5 centres the point in that square.
                    ll.Long = (locator[0] - 'A') * 20 + (locator[2] - '0' + 0.5) * 2 - 180;
                    ll.Lat = (locator[1] - 'A') * 10 + (locator[3] - '0' + 0.5) - 90;
                    return ll;
                }
                else if (Regex.IsMatch(locator, @"^[A-X][A-X]\d\d[A-X][A-X]$"))    // level 3
                {
                    // Example: "IO91WM" gives Long 8*20 + 9*2 + 22.5/12 - 180 = -0.125 and Lat
                    // 14*10 + 1 + 12.5/24 - 90 ≈ 51.52.
                    ll.Long = (locator[0] - 'A') * 20 + (locator[2] - '0') * 2 + (locator[4] - 'A' + 0.5) / 12 - 180;
                    ll.Lat = (locator[1] - 'A') * 10 + (locator[3] - '0') + (locator[5] - 'A' + 0.5) / 24 - 90;
                    return ll;
                }
                else if (Regex.IsMatch(locator, @"^[A-X][A-X]\d\d[A-X][A-X]\d\d$"))   // level 4 (extended 1)
                {
                    // The d suffix on 12d and 24d forces floating division; without it the int
                    // letter offset divided by 12 or 24 would truncate to a whole number.
                    ll.Long = (locator[0] - 'A') * 20 + (locator[2] - '0') * 2 + (locator[4] - 'A') / 12d + (locator[6] - '0' + 0.5) / 120 - 180;
                    ll.Lat = (locator[1] - 'A') * 10 + (locator[3] - '0') + (locator[5] - 'A') / 24d + (locator[7] - '0' + 0.5) / 240 - 90;
                    return ll;
                }
                else if (Regex.IsMatch(locator, @"^[A-X][A-X]\d\d[A-X][A-X]\d\d[A-X][A-X]$"))   // level 5 (extended 2)
                {
                    // Dividing by 120 and then by 24 gives the 1/2880° width of the last letter
                    // pair; for latitude, 240 and then 24 give 1/5760°.
                    ll.Long = (locator[0] - 'A') * 20 + (locator[2] - '0') * 2 + (locator[4] - 'A') / 12d + (locator[6] - '0') / 120d + (locator[8] - 'A' + 0.5) / 120 / 24 - 180;
                    ll.Lat = (locator[1] - 'A') * 10 + (locator[3] - '0') + (locator[5] - 'A') / 24d + (locator[7] - '0') / 240d + (locator[9] - 'A' + 0.5) / 240 / 24 - 90;
                    return ll;
                }
                else
                {
                    // Outside debug mode, a string that matches none of the five forms yields a
                    // LatLong at 0,0 rather than null.
                    if (Storage.Storage.DebugMode) { throw new FormatException("Invalid locator: " + locator); }
                    ll.Lat = 0;
                    ll.Long = 0;
                    return ll;
                }
            }
            catch
            {
                // Any exception inside the try returns the point with whatever has been filled in
                // so far.
                return ll;
            }
        }

        /// <summary>
        /// Encodes to a six-character locator; Ext 0 stops after the subsquare pair.
        /// </summary>
        public static string LatLongToLocator(LatLong ll)
        {
            return LatLongToLocator(ll.Lat, ll.Long, 0);
        }

        /// <summary>
        /// Ext 1 appends the extended digit pair (eight characters), and Ext 2 or more also appends
        /// the extended letter pair (ten characters); values below 1 give six characters.
        /// </summary>
        public static string LatLongToLocator(LatLong ll, int Ext)
        {
            return LatLongToLocator(ll.Lat, ll.Long, Ext);
        }

        /// <summary>
        /// Same six-character encoding for raw degrees.
        /// </summary>
        public static string LatLongToLocator(double Lat, double Long)
        {
            return LatLongToLocator(Lat, Long, 0);
        }

        /// <summary>
        /// At each level the encoder takes the floor of the coordinate divided by the cell size as
        /// the character index, then keeps the remainder inside that cell for the next level. The
        /// steps below trace Lat 51.5, Long -0.12 to "IO91WM".
        /// </summary>
        public static string LatLongToLocator(double Lat, double Long, int Ext)
        {
            // level 1
            try
            {
                string loc = string.Empty;

                // The shift makes longitude 0..360 and latitude 0..180, so field indices start at
                // 0 ('A'). Example: Long -0.12 becomes 179.88 and Lat 51.5 becomes 141.5.
                Lat = Lat + 90;
                Long = Long + 180;

                // 65 is 'A': floor(179.88 / 20) = 8 gives 'I', and on the next line floor(141.5 /
                // 10) = 14 gives 'O'.
                loc += (char)(65 + Math.Floor(Long / 20));
                loc += (char)(65 + Math.Floor(Lat / 10));

                // Math.IEEERemainder rounds the quotient to the nearest integer, so it can return
                // a negative remainder; adding the divisor back maps the result into 0..20.
                // Example: 179.88 / 20 rounds to 9, giving -0.12, which becomes 19.88; 141.5 mod
                // 10 gives 1.5.
                Long = Math.IEEERemainder(Long, 20); if (Long < 0) Long += 20;
                Lat = Math.IEEERemainder(Lat, 10); if (Lat < 0) Lat += 10;

                // level 2
                loc += (char)(48 + Math.Floor(Long / 2));
                // 48 is '0': the longitude digit is floor(19.88 / 2) = 9 and this latitude digit
                // is floor(1.5) = 1, so the locator is now "IO91".
                loc += (char)(48 + Math.Floor(Lat / 1));

                // Remainders inside the 2° by 1° square: 19.88 becomes 1.88, and for 1.5 the
                // quotient rounds to the even value 2, giving -0.5, which becomes 0.5.
                Long = Math.IEEERemainder(Long, 2); if (Long < 0) Long += 2;
                Lat = Math.IEEERemainder(Lat, 1); if (Lat < 0) Lat += 1;

                // level 3
                loc += (char)(65 + Math.Floor(Long * 12));
                // Subsquares are 1/12° wide and 1/24° tall, so multiplying by 12 and 24 gives the
                // letter index: floor(1.88 * 12) = 22 ('W') and floor(0.5 * 24) = 12 ('M'), which
                // completes "IO91WM".
                loc += (char)(65 + Math.Floor(Lat * 24));

                // The long literals are 1/12 and 1/24, the subsquare size; the remainder within
                // the subsquare feeds the extended levels.
                Long = Math.IEEERemainder(Long, 0.08333333333333333333333333333333); if (Long < 0) Long += 0.08333333333333333333333333333333;
                Lat = Math.IEEERemainder(Lat, 0.04166666666666666666666666666666); if (Lat < 0) Lat += 0.04166666666666666666666666666666;

                // Extended digits split the subsquare 10 by 10: the remainder is below 1/12 (or
                // 1/24), so multiplying by 120 (or 240) gives 0..9.
                if (Ext >= 1)
                {
                    // level 4
                    loc += (char)(48 + Math.Floor(Long * 120));
                    loc += (char)(48 + Math.Floor(Lat * 240));

                    // These literals are 1/120 and 1/240, the size of one extended square.
                    Long = Math.IEEERemainder(Long, 0.0083333333333333333333333333333333); if (Long < 0) Long += 0.0083333333333333333333333333333333;
                    Lat = Math.IEEERemainder(Lat, 0.0041666666666666666666666666666666); if (Lat < 0) Lat += 0.0041666666666666666666666666666666;
                }

                // Extended letters split that square 24 by 24: a remainder below 1/120 times 2880,
                // or below 1/240 times 5760, gives indices 0..23, 'A' to 'X'.
                if (Ext >= 2)
                {
                    // level 5
                    loc += (char)(65 + Math.Floor(Long * 120 * 24));
                    loc += (char)(65 + Math.Floor(Lat * 240 * 24));

                    Long = Math.IEEERemainder(Long, 0.0003472222222222222222222222222222); if (Long < 0) Long += 0.0003472222222222222222222222222222;
                    Lat = Math.IEEERemainder(Lat, 0.0001736111111111111111111111111111); if (Lat < 0) Lat += 0.0001736111111111111111111111111111;
                }

                return loc;
            }
            catch
            {
                // Any exception during encoding returns an empty string rather than a partial
                // locator.
                return string.Empty;
            }
        }
        #endregion
        #region METHODS: STATIC: AZIMUTH/DISTANCE CALCULATIONS


        /// <summary>
        /// Converts radians to degrees; Azimuth uses it to report its bearing in degrees.
        /// </summary>
        public static double RadToDeg(double rad)
        {
            return rad / Math.PI * 180;
        }

        /// <summary>
        /// Converts degrees to radians for the Math trigonometry calls in Distance and Azimuth.
        /// </summary>
        public static double DegToRad(double deg)
        {
            return deg / 180 * Math.PI;
        }

        /// <summary>
        /// Measures between the centres of two locator cells. A null or empty locator decodes to
        /// null, which makes the LatLong overload throw inside its try and return 0.
        /// </summary>
        public static double Distance(string A, string B)
        {
            return MaidenheadLocator.Distance(MaidenheadLocator.LocatorToLatLong(A), MaidenheadLocator.LocatorToLatLong(B));
        }

        /// <summary>
        /// Great-circle distance by the spherical law of cosines. cosC is the cosine of the central
        /// angle between the points, and the result is that angle in radians times 6367, an Earth
        /// radius in kilometres. Example: Lat 0, Long 0 to Lat 90, Long 0 gives cosC = 0, an angle
        /// of pi/2 and about 10001.
        /// </summary>
        public static double Distance(LatLong A, LatLong B)
        {
            try
            {
                // Exactly equal points return 0 without evaluating the trigonometry.
                if (A.CompareTo(B) == 0) { return 0; }
                double cosC = Math.Cos(DegToRad(A.Long) - DegToRad(B.Long)) * Math.Cos(DegToRad(A.Lat)) * Math.Cos(DegToRad(B.Lat)) + Math.Sin(DegToRad(A.Lat)) * Math.Sin(DegToRad(B.Lat));
                // Recovers the angle as atan(|sin / cos|), with sin taken as sqrt(1 - cosC²). That
                // angle lies in 0..pi/2, so a negative cosC means an obtuse angle and the result
                // is reflected to pi minus it. cosC = 0 divides to infinity and atan gives pi/2.
                // Despite its name, sinC holds the angle in radians.
                double sinC = Math.Atan(Math.Abs(Math.Sqrt(1 - cosC * cosC) / cosC)); if (cosC < 0) { sinC = Math.PI - sinC; }
                // The angle in radians scaled by the sphere radius gives the arc length.
                return 6367 * sinC;
            }
            catch
            {
                return 0;
            }
        }

        /// <summary>
        /// Bearing from the centre of locator A to the centre of locator B, in degrees. Null or
        /// empty locators lead to 0 through the catch in the LatLong overload.
        /// </summary>
        public static double Azimuth(string A, string B)
        {
            return MaidenheadLocator.Azimuth(MaidenheadLocator.LocatorToLatLong(A), MaidenheadLocator.LocatorToLatLong(B));
        }

        /// <summary>
        /// Initial great-circle bearing from A to B, clockwise from north, from 0 up to 360
        /// degrees. It first repeats Distance's central-angle computation, then forms a sine-side
        /// term, numAz, and a cosine-side term, and resolves the quadrant from their signs.
        /// </summary>
        public static double Azimuth(LatLong A, LatLong B)
        {
            try
            {
                // Identical points have no defined direction and return 0.
                if (A.CompareTo(B) == 0) { return 0; }
                double cosC = Math.Cos(DegToRad(A.Long) - DegToRad(B.Long)) * Math.Cos(DegToRad(A.Lat)) * Math.Cos(DegToRad(B.Lat)) + Math.Sin(DegToRad(A.Lat)) * Math.Sin(DegToRad(B.Lat));
                double sinC = Math.Atan(Math.Abs(Math.Sqrt(1 - cosC * cosC) / cosC)); if (cosC < 0) { sinC = Math.PI - sinC; }

                // numAz is sin(longitude of B minus longitude of A) times both latitude cosines;
                // its sign says whether B lies east (positive) or west (negative) of A.
                double numAz = Math.Sin(DegToRad(B.Long) - DegToRad(A.Long)) * Math.Cos(DegToRad(B.Lat)) * Math.Cos(DegToRad(A.Lat));
                // cosC is reused here for the cosine-side term; its sign says whether the initial
                // heading points into the northern or the southern half.
                cosC = Math.Sin(DegToRad(B.Lat)) - Math.Sin(DegToRad(A.Lat)) * Math.Cos(sinC);

                // atan of the absolute ratio gives 0..pi/2. A negative cosine-side term moves it
                // into the southern half, a negative numAz mirrors it to the west, and adding 2 pi
                // maps negatives into 0..2 pi. Example: A at 0,0 and B at Lat 0, Long 90 give
                // numAz 1 and a zero denominator, so atan(infinity) = pi/2 and the result is 90.
                // Long -90 gives -pi/2 + 2 pi, so 270.
                double cosAz = Math.Atan(Math.Abs(numAz / cosC)); if (cosC < 0) { cosAz = Math.PI - cosAz; }
                if (numAz < 0) { cosAz = -cosAz; }
                if (cosAz < 0) { cosAz += 2 * Math.PI; }

                // The bearing is returned in degrees, not radians.
                return RadToDeg(cosAz);
            }
            catch
            {
                return 0;
            }
        }

        /// <summary>
        /// Gives the opposite bearing: 90 becomes 270 and 270 becomes 90. Because the test is &lt;=
        /// 180, exactly 180 maps to 360 and 0 maps to 180.
        /// </summary>
        public static double ReverseAzimuth(double azimuth)
        {
            try
            {
                return azimuth <= 180 ? azimuth + 180 : azimuth - 180;
            }
            catch
            {
                return 0;
            }
        }

        #endregion
        #region METHODS: STATIC: COUNTRY

        /// <summary>
        /// Parses a country's Latitude and Longitude strings, read as decimal degrees followed by a
        /// hemisphere letter, into signed degrees. Each string needs a '.'; the digits after it are
        /// divided by 10 to the power of their count. So "51.50N" gives 51 + 50/100 = 51.5, and
        /// "0.12W" gives -0.12.
        /// </summary>
        public static LatLong ObtainCoordinatesFromCountry(LogOM.BE.Country country)
        {
            LatLong result = new LatLong();
            double dLat = 0;
            double dLong = 0;
            try
            {
                // Replace removes the hemisphere letters wherever they appear, so only the number
                // remains for splitting.
                string lat = country.Latitude.Replace("N", string.Empty).Replace("S", string.Empty);
                string[] l = lat.Split('.');
                // "1".PadRight(count + 1, '0') builds 10 to the power of count as a string, for
                // example "100" for two digits. int.Parse of it overflows beyond nine digits,
                // which lands in the catch.
                dLat = double.Parse(l[0]) + double.Parse(l[1]) / int.Parse("1".PadRight(l[1].Length + 1, '0'));

                string lon = country.Longitude.Replace("W", string.Empty).Replace("E", string.Empty);
                string[] L = lon.Split('.');
                dLong = double.Parse(L[0]) + double.Parse(L[1]) / int.Parse("1".PadRight(L[1].Length + 1, '0'));

                // Signs are applied only after both parses succeed, so any parse failure (no '.',
                // non-numeric text, a null country) returns 0,0. A string that ends in neither
                // hemisphere letter leaves that coordinate at 0.
                if (country.Latitude.EndsWith("N"))
                {
                    result.Lat = dLat;
                }
                else if (country.Latitude.EndsWith("S"))
                {
                    result.Lat = -1 * dLat;
                }
                if (country.Longitude.EndsWith("W"))
                {
                    result.Long = -1 * dLong;
                }
                else if (country.Longitude.EndsWith("E"))
                {
                    result.Long = dLong;
                }
            }
            catch { }
            // The result is a new LatLong, never null, even when the country data cannot be
            // parsed.
            return result;
        }

        /// <summary>
        /// Six-character locator for the country's coordinates. Unparseable data gives 0,0, which
        /// encodes as "JJ00AA".
        /// </summary>
        public static string ObtainLocatorFromCountry(LogOM.BE.Country country)
        {
            LatLong ll = ObtainCoordinatesFromCountry(country);
            return LatLongToLocator(ll);
        }

        #endregion
        #region METHODS: STATIC: GENERATE LOCATORS

        /// <summary>
        /// Lists locator strings in grid order. With an empty start it lists all 18 by 18 fields
        /// (324 at level 1), expands each into 100 squares (32,400 at level 2), and at other levels
        /// into 24 by 24 subsquares per square (18,662,400). Any start length other than 0, 2 or 4
        /// returns an empty list, and the start is used as given, without trimming or case change.
        /// </summary>
        public static List<string> GenerateLocators(int level, string startingLocator)
        {
            try
            {
                string multi1 = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";
                string multi2 = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";

                List<string> llist = new List<string>();
                if (startingLocator.Length == 0)
                {
                    // j steps longitude from -180 to 160 and f latitude from -90 to 80, 18 values
                    // each. (j + 180) / 20 and (f + 90) / 10 turn them into letter indices 0..17,
                    // so the order is AA, AB ... AR, BA and so on.
                    for (int j = -180; j < 180; j += 20)
                        for (int f = -90; f < 90; f += 10)
                        {
                            string loc0 = multi1.Substring((j + 180) / 20, 1);
                            loc0 += multi1.Substring((f + 90) / 10, 1);

                            // Only level 1 stops at fields; every other value, including 0 or
                            // negatives, goes on to squares.
                            if (level == 1)
                            {
                                llist.Add(loc0);
                            }
                            else
                            {
                                for (int number1 = 0; number1 <= 9; number1++)
                                {
                                    for (int number2 = 0; number2 <= 9; number2++)
                                    {
                                        string loc1 = loc0 + number1.ToString() + number2.ToString();

                                        // Likewise, any level other than 1 or 2 goes on to
                                        // six-character subsquares.
                                        if (level == 2) llist.Add(loc1);
                                        else
                                        {
                                            // Subsquare letters use only the first 24 of the 26 in
                                            // multi2, 'A' to 'X'.
                                            for (int alpha1 = 0; alpha1 < 24; alpha1++)
                                            {
                                                for (int alpha2 = 0; alpha2 < 24; alpha2++)
                                                {
                                                    string loc2 = loc1 + multi2.Substring(alpha1, 1) + multi2.Substring(alpha2, 1);
                                                    llist.Add(loc2);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                }

                // Level 1 returns just the given field, level 2 its 100 squares, and any other
                // level its 57,600 subsquares.
                if (startingLocator.Length == 2)
                {
                    string loc0 = startingLocator;
                    if (level == 1) llist.Add(loc0);
                    else
                    {
                        for (int number1 = 0; number1 <= 9; number1++)
                        {
                            for (int number2 = 0; number2 <= 9; number2++)
                            {
                                string loc1 = loc0 + number1.ToString() + number2.ToString();

                                if (level == 2) llist.Add(loc1);
                                else
                                {
                                    for (int alpha1 = 0; alpha1 < 24; alpha1++)
                                    {
                                        for (int alpha2 = 0; alpha2 < 24; alpha2++)
                                        {
                                            string loc2 = loc1 + multi2.Substring(alpha1, 1) + multi2.Substring(alpha2, 1);
                                            llist.Add(loc2);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                // This test is level <= 2, unlike the == tests above, so levels 1 and 2 both
                // return the square itself; other levels give its 576 subsquares.
                if (startingLocator.Length == 4)
                {
                    string loc0 = startingLocator;
                    if (level <= 2) llist.Add(loc0);
                    else
                    {
                        for (int alpha1 = 0; alpha1 < 24; alpha1++)
                        {
                            for (int alpha2 = 0; alpha2 < 24; alpha2++)
                            {
                                string loc2 = loc0 + multi2.Substring(alpha1, 1) + multi2.Substring(alpha2, 1);
                                llist.Add(loc2);
                            }
                        }
                    }
                }

                return llist;
            }
            catch (Exception ex)
            {
                // Failures such as a null startingLocator are logged in debug mode and give an
                // empty list, never null.
                if (Storage.Storage.DebugMode) LogWriter.Write(ex);
                return new List<string>();
            }
        }
        #endregion
        #region METHODS: STATIC: OBTAIN KML/GPX COORDINATES FROM LOCATOR

        /// <summary>
        /// Builds the outline of a locator's cell as "lon,lat,alt" tuples, each followed by a
        /// space, in the order KML coordinates use. It lists four corners, plus the first corner
        /// again when closePoly is set. The centre is decoded with the same formulas as
        /// LocatorToLatLong and offset by half the cell width (deltaLL) and half the cell height
        /// (deltaBB). Null or empty input returns null, while unrecognised input and failures
        /// return an empty string.
        /// </summary>
        public static string LocatorCoordinates(string locator, int altitude, bool closePoly)
        {
            if (String.IsNullOrEmpty(locator)) return null;

            string coords = string.Empty;
            LatLong ll = new LatLong();
            try
            {
                // Normalised as in LocatorToLatLong, so lower-case input matches.
                locator = locator.Trim().ToUpper();

                if (Regex.IsMatch(locator, @"^[A-X][A-X]$"))      // level 1
                {
                    ll.Long = (locator[0] - 'A' + 0.5) * 20 - 180;
                    ll.Lat = (locator[1] - 'A' + 0.5) * 10 - 90;
                    // A field is 20° by 10°, so the corners sit 10° and 5° from the centre.
                    double deltaLL = 10;    // delta of Lon
                    double deltaBB = 5;     // delta of Lat
                    // The quadrant tests on the centre only choose the corner order. Most branches
                    // list the corners SW, NW, NE, SE, while the southeast branch starts at NW and
                    // goes NE, SE, SW. Each order traces the rectangle's edge, so closing repeats
                    // whichever corner came first.
                    if (ll.Long > 0)
                    {
                        if (ll.Lat > 0)       // Northeast
                        {
                            // ToString uses the current culture; replacing ',' with '.' keeps a
                            // decimal point, which the comma-separated tuple needs, so 12,5
                            // becomes 12.5.
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly) { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                        else                    // Southeast
                        {
                            // The southeast branch starts at the north-west corner, so its first
                            // and closing tuple differ from the other branches.
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly) { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                    }
                    else if (ll.Lat > 0)  // Northwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    else                    // Southwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " "; ;
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    // Each level returns as soon as its outline is built.
                    return coords;
                }
                else if (Regex.IsMatch(locator, @"^[A-X][A-X]\d\d$"))     // level 2
                {
                    // Example: "JN45" has its centre at Long 9*20 + 4.5*2 - 180 = 9 and Lat 13*10
                    // + 5.5 - 90 = 45.5. With altitude 0 and closePoly set, the northeast branch
                    // yields "8,45,0 8,46,0 10,46,0 10,45,0 8,45,0 ".
                    ll.Long = (locator[0] - 'A') * 20 + (locator[2] - '0' + 0.5) * 2 - 180;
                    ll.Lat = (locator[1] - 'A') * 10 + (locator[3] - '0' + 0.5) - 90;
                    // A square is 2° by 1°, so the half sizes are 1 and 1/2.
                    double deltaLL = ((double)1 / (double)1);    // delta of Lon
                    double deltaBB = ((double)1 / (double)2);    // delta of Lat
                    if (ll.Long > 0)
                    {
                        if (ll.Lat > 0)       // Northeast
                        {
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly)
                            { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                        else                    // Southeast
                        {
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly)
                            { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                    }
                    else if (ll.Lat > 0)  // Northwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    else                    // Southwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " "; ;
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    return coords;
                }
                else if (Regex.IsMatch(locator, @"^[A-X][A-X]\d\d[A-X][A-X]$"))    // level 3
                {
                    ll.Long = (locator[0] - 'A') * 20 + (locator[2] - '0') * 2 + (locator[4] - 'A' + 0.5) / 12 - 180;
                    ll.Lat = (locator[1] - 'A') * 10 + (locator[3] - '0') + (locator[5] - 'A' + 0.5) / 24 - 90;
                    // A subsquare is 1/12° by 1/24°, halved to 1/24 and 1/48.
                    double deltaLL = ((double)1 / (double)24);    // delta of Lon
                    double deltaBB = ((double)1 / (double)48);    // delta of Lat
                    if (ll.Long > 0)
                    {
                        if (ll.Lat > 0)       // Northeast
                        {
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly)
                            { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                        else                    // Southeast
                        {
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly)
                            { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                    }
                    else if (ll.Lat > 0)  // Northwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    else                    // Southwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " "; ;
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    return coords;
                }
                else if (Regex.IsMatch(locator, @"^[A-X][A-X]\d\d[A-X][A-X]\d\d$"))   // level 4 (extended 1)
                {
                    ll.Long = (locator[0] - 'A') * 20 + (locator[2] - '0') * 2 + (locator[4] - 'A') / 12d + (locator[6] - '0' + 0.5) / 120 - 180;
                    ll.Lat = (locator[1] - 'A') * 10 + (locator[3] - '0') + (locator[5] - 'A') / 24d + (locator[7] - '0' + 0.5) / 240 - 90;
                    // An extended square is 1/120° by 1/240°, halved to 1/240 and 1/480.
                    double deltaLL = ((double)1 / (double)240);    // delta of Lon
                    double deltaBB = ((double)1 / (double)480);    // delta of Lat
                    if (ll.Long > 0)
                    {
                        if (ll.Lat > 0)       // Northeast
                        {
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly)
                            { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                        else                    // Southeast
                        {
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly)
                            { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                    }
                    else if (ll.Lat > 0)  // Northwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    else                    // Southwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " "; ;
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    return coords;
                }
                else if (Regex.IsMatch(locator, @"^[A-X][A-X]\d\d[A-X][A-X]\d\d[A-X][A-X]$"))   // level 5 (extended 2)
                {
                    ll.Long = (locator[0] - 'A') * 20 + (locator[2] - '0') * 2 + (locator[4] - 'A') / 12d + (locator[6] - '0') / 120d + (locator[8] - 'A' + 0.5) / 120 / 24 - 180;
                    ll.Lat = (locator[1] - 'A') * 10 + (locator[3] - '0') + (locator[5] - 'A') / 24d + (locator[7] - '0') / 240d + (locator[9] - 'A' + 0.5) / 240 / 24 - 90;
                    // An extended subsquare is 1/2880° by 1/5760°; 1/240/24 and 1/480/24 are its
                    // halves, 1/5760 and 1/11520.
                    double deltaLL = ((double)1 / (double)240 / (double)24);    // delta of Lon
                    double deltaBB = ((double)1 / (double)480 / (double)24);    // delta of Lat
                    if (ll.Long > 0)
                    {
                        if (ll.Lat > 0)       // Northeast
                        {
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly)
                            { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                        else                    // Southeast
                        {
                            coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            if (closePoly)
                            { // close polygon
                                coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                            }
                        }
                    }
                    else if (ll.Lat > 0)  // Northwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    else                    // Southwest
                    {
                        coords = (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " "; ;
                        coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat + deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        coords = coords + (ll.Long + deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        if (closePoly)
                        { // close polygon
                            coords = coords + (ll.Long - deltaLL).ToString().Replace(',', '.') + "," + (ll.Lat - deltaBB).ToString().Replace(',', '.') + "," + altitude + " ";
                        }
                    }
                    return coords;
                }
                else
                {
                    // Outside debug mode, unmatched input gives an empty string, while null or
                    // empty input has already returned null.
                    if (Storage.Storage.DebugMode) { throw new FormatException("Invalid locator: " + locator); }
                    ll.Lat = 0;
                    ll.Long = 0;
                    return string.Empty;
                }
            }
            catch
            {
                // Any exception while building the outline returns an empty string, never a
                // partial outline.
                return string.Empty;
            }
        }
        #endregion
        #endregion
    }
}
