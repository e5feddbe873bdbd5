using System;

namespace LogOM.Common
{
    public static class Astro
    {
        /// <summary>
        /// Calculates Julian date.
        /// </summary>
        /// <param name="year">Year.</param>
        /// <param name="month">Month.</param>
        /// <param name="day">Day.</param>
        /// <param name="hour">Hour.</param>
        /// <param name="minute">Minutes.</param>
        /// <param name="second">Seconds.</param>
        private static double jdate(long year, int month, int day, int hour, int minute, int second)
        {
            int lmonth = month;
            long lyear = year;
            // January and February count as months 13 and 14 of the previous year, so the leap day
            // falls at the end of the counting year.
            if (lmonth <= 2)
            {
                lyear--;
                lmonth += 12;
            }

            int ia;
            int b;
            // b is the calendar correction and is zero before the cutover tested here. For the
            // year 2000, ia = 20, so b = 2 - 20 + 5 = -13.
            if (year < 1582 || (year == 1582 && (month < 9 || (month == 9 && day < 5))))
                b = 0;
            else
            {
                ia = (int)(lyear / 100);
                b = 2 - ia + ia / 4;
            }
            // Worked example: 2000-01-01 12:00:00 gives lyear 1999 and lmonth 13, so 2452653 + 428
            // + 1 - 13 - 1524.5 + 0.5 = 2451545.0.
            return ((long)(365.25 * (lyear + 4716)) + (int)(30.6001 * (lmonth + 1)) + day + b - 1524.5) + (double)(hour * 3600 + minute * 60 + second) / 86400.0d;
        }

        /// <summary>
        /// Calculates Julian date.
        /// </summary>
        /// <param name="date">Date to conver to julian date.</param>
        public static double jtime(DateTime date)
        {
            // The fields are used as given, with no conversion by DateTime.Kind, and milliseconds
            // are dropped.
            return jdate(date.Year, date.Month, date.Day, date.Hour, date.Minute, date.Second);
        }

        /// <summary>
        /// Solves Kepler's equation for the eccentric anomaly.
        /// </summary>
        /// <param name="eccentricity">Orbit eccentricity.</param>
        /// <param name="meanAnomaly">Mean anomaly in degrees.</param>
        /// <returns>Eccentric anomaly in radians.</returns>
        private static double trueanomaly(double eccentricity, double meanAnomaly)
        {
            // This is Newton's iteration on E - e sin E = M, starting from E = M. meanAnomaly is
            // converted to radians first so the residual is measured in radians.
            double eccentricAnomaly = meanAnomaly = Functions.DegreesToRadians(meanAnomaly);
            double delta;
            do
            {
                delta = eccentricAnomaly - eccentricity * Math.Sin(eccentricAnomaly) - meanAnomaly;
                eccentricAnomaly = eccentricAnomaly - (delta / (1d - eccentricity * Math.Cos(eccentricAnomaly)));
            }
            while (Math.Abs(delta) > 1.0E-6);

            return eccentricAnomaly;
        }

        /// <summary>
        /// Converts arc seconds to degrees.
        /// </summary>
        /// <param name="seconds">Arc seconds.</param>
        /// <returns>Degrees.</returns>
        private static double sec(double seconds)
        {
            return seconds / 3600d;
        }

        /// <summary>
        /// Calculates obliquity of the ecliptic as a function of the date.
        /// </summary>
        /// <param name="jd">Julian date.</param>
        /// <returns>Obliquity in degrees.</returns>
        private static double obliqeq(double jd)
        {
            double[] c = new double[10];
            c[0] = sec(-4680.93);
            c[1] = sec(-1.55);
            c[2] = sec(1999.25);
            c[3] = sec(-51.38);
            c[4] = sec(-249.67);
            c[5] = sec(-39.05);
            c[6] = sec(7.12);
            c[7] = sec(27.87);
            c[8] = sec(5.79);
            c[9] = sec(2.45);

            int i;
            double eps;
            double u;
            eps = 23.43929111111111d;
            // u is time from JD 2451545 in units of 10,000 Julian years. Outside |u| < 1 only the
            // constant 23.4392911° is returned.
            double v = u = (jd - 2451545.0d) / 3652500.0d;
            if (Math.Abs(v) < 1.0d)
            {
                for (i = 0; i < 10; i++)
                {
                    eps += c[i] * v;
                    v *= u;
                }
            }            
            return eps;
        }

        /// <summary>
        /// Calculates position of sun.
        /// </summary>
        /// <param name="jd">Julian date.</param>
        /// <param name="apparent">Whether to calculate apparent position.</param>
        /// <param name="ra">Right Ascention.</param>
        /// <param name="dec">Declination.</param>
        /// <param name="rv">Vector.</param>
        /// <param name="slong">Longitude.</param>
        public static void sunpos(double jd, bool apparent, out double ra, out double dec, out double rv, out double slong)
        {
            double t = (jd - 2415020.0d) / 36525.0d;
            double t2 = t * t;
            double t3 = t2 * t;

            /// mean longitude, deg
            double l = Functions.fixangle(279.69668d
                            + 36000.76892d * t
                            + 0.0003025d * t2);

            /// mean anomaly, deg
            double m = Functions.fixangle(358.47583d
                            + 35999.04975d * t
                            - 0.00015d * t2
                            - 0.0000033d * t3);

            double e = 0.01675104d
                       - 0.0000418d * t
                       - 0.000000126d * t2;

            double ea = trueanomaly(e, m);
            double v = Functions.fixangle(2d * Functions.RadiansToDegrees(Math.Atan(Math.Sqrt((1d + e) / (1d - e)) * Math.Tan(ea / 2.0d))));
            // slong is not normalised, so it can fall outside 0–360; only its sine and cosine are
            // used below.
            slong = l + v - m;   /* longitude, deg */

            /// distance to sun in AU */
            rv = 1.00000020d * (1d - e * e) / (1d + e * Math.Cos(Functions.DegreesToRadians(v)));

            /// calculate obliquity
            double eps = obliqeq(jd);
            
            if (apparent)
            {
                // omega is the longitude of the Moon's ascending node, used for the nutation and
                // aberration terms.
                double omega = Functions.fixangle(259.18d - 1934.142d * t);
                slong = slong - 0.00569d - 0.00479d * Math.Sin(Functions.DegreesToRadians(omega));
                eps += 0.00256d * Math.Cos(Functions.DegreesToRadians(omega));
            }
                        
            // Atan2 keeps the right ascension in the same quadrant as the longitude.
            ra = Functions.fixangle(Functions.RadiansToDegrees(Math.Atan2(Math.Cos(Functions.DegreesToRadians(eps)) * Math.Sin(Functions.DegreesToRadians(slong)), Math.Cos(Functions.DegreesToRadians(slong)))));
            dec = Functions.RadiansToDegrees(Math.Asin(Math.Sin(Functions.DegreesToRadians(eps)) * Math.Sin(Functions.DegreesToRadians(slong))));
        }

        /// <summary>
        /// Calculate greenwhich mean sidereal time.
        /// </summary>
        /// <param name="jd">Julian date.</param>
        /// <returns>Sidereal time in hours.</returns>
        public static double gmst(double jd)
        {
            double df = 0.0;

            // d is counted from the preceding 0h UT, and the day fraction is added separately
            // below.
            double d = (Math.Floor(jd + 0.5d) - 0.5d - 2415020.0d) / 36525.0d;
            double degs = 6.6460656d + 2400.051262d * d + .00002581 * (d * d);
            df= jd + 0.5d- Math.Floor(jd + 0.5d);
            // 1.002737908 is sidereal hours per solar hour, so half a day adds about 12.0329
            // hours.
            degs += df * 24.0d * 1.002737908d;
            degs -= 24.0d * Math.Floor(degs / 24.0);
            return degs;
        }
    }
}
