/*
 * Computes the current sun position and paints a day/night mask into the shared bitmap held in
 * Storage. MakeSunShader records the time, sun angles and gha in static fields, replaces the
 * bitmap, then calls updshadow. updshadow has sunshadow build one span width per bitmap row from a
 * traced curve and passes the table with a centre column to drawshade, which paints each row black
 * with a white span. The static fields make the methods depend on MakeSunShader running first, and
 * every method logs and swallows its own exceptions.
 */
using System;
using System.Drawing;

using LogOM.Common;
using LogOM.Storage;

namespace LogOM.BL
{
    public static class GrayLineManagement
    {
        /// <summary>
        /// Shared between MakeSunShader, which sets them, and updshadow, which reads sunaz, sunel,
        /// gha and rewrites ssha.
        /// </summary>
        private static double glt, glm, gha, glsun, ssha, gmln, sunaz, sunel, dec;
        private static DateTime utc;

        /// <summary>
        /// Fills shade (len entries, one per bitmap row) with span widths. It samples 101 points of
        /// a curve tilted by el, t going from -π/2 to π/2 in steps of π/100, and maps each point to
        /// a row and a column scaled by shadel. Rows between consecutive samples are filled by
        /// linear interpolation. Entries hold twice the column, with 1 substituted for column 0,
        /// and -1 marks an untouched row.
        /// </summary>
        private static void sunshadow(short[] shade, int shadel, int len, double el)
        {
            try
            {
                int i;
                double x, y, z, t, a, b;
                int sh = 0;
                int xlast = 0;
                int ylast = 0;
                bool firsttime = true;

                for (i = 0; i < len; i++)
                    shade[i] = -1;

                double s = Math.Sin(-MaidenheadLocator.DegToRad(el));
                double c1 = Math.Cos(-MaidenheadLocator.DegToRad(el));

                for (t = -Math.PI / 2; t <= Math.PI / 2 + 0.001; t += Math.PI / 100)  // +0.001: floating point rounding error protection
                {

                    y = -s * Math.Sin(t);
                    x = Math.Cos(t);
                    a = c1 * Math.Sin(t);
                    // The guard yields 0 when both atan2 arguments are zero.
                    b = x == 0 && y == 0 ? 0 : MaidenheadLocator.RadToDeg(Math.Atan2(x, y));

                    z = MaidenheadLocator.RadToDeg(Math.Asin(a));
                    // Maps z from +90 to row 0 and from -90 to row len; with len 180, z = 0 gives
                    // row 90.
                    sh = (int)(len - ((z + 90) * (len / 180.0)));
                    // Scales degrees to columns, so with shadel 360, b = 90 gives column 90.
                    i = (int)(b * (shadel / 360.0));

                    if (firsttime)
                    {
                        xlast = i;
                        ylast = sh;
                        firsttime = false;
                    }
                    else
                    {
                        if (ylast == sh)
                            shade[len - 1 - sh] = (short)(2 * (i == 0 ? 1 : i));
                        else
                        {
                            // The slope is columns per row between the previous and current
                            // sample, used to fill every row the curve skips.
                            double easp = (double)((i) - (xlast)) / (double)((sh) - (ylast));

                            int scanshadstep = ylast;

                            while (scanshadstep != sh)
                            {
                                b = (int)(xlast + Math.Floor(easp * (scanshadstep - ylast) + 0.5));
                                shade[len - 1 - scanshadstep] = (short)(2 * (b == 0 ? 1 : b));
                                // Moves one row toward sh in whichever direction it lies.
                                scanshadstep += Math.Sign(sh - ylast);
                            }
                        }
                        xlast = i;
                        ylast = sh;
                    }
                }

                short step;
                int start;
                // A negative el scans up from the last row, and otherwise the scan runs down from
                // the first.
                if (el < 0)
                {
                    start = len - 1;
                    step = -1;
                }
                else
                {
                    start = 0;
                    step = 1;
                }

                int row = start;
                // The scan stops at the middle row (90 for len 180). The first filled row it meets
                // and every row back to start are set to the full width shadel.
                while (row != len / 2)
                {
                    if (shade[row] != -1)
                    {
                        while (true)
                        {
                            shade[row] = (short)shadel;
                            if (row == start)
                            {
                                break;
                            }
                            row -= step;
                        }
                        break;
                    }
                    row += step;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in sunshadow", ex);
            }
        }

        /// <summary>
        /// For every bitmap row this sets all pixels black and then paints a white span of
        /// shadetable[row] pixels centred on column shadeel, wrapping past the right edge to the
        /// left. Rows whose entry is negative stay fully black.
        /// </summary>
        private static void drawshade(short[] shadetable, int shadeel)
        {
            try
            {
                int bmw = Storage.Storage.Bmi.Width;
                int hsh = Storage.Storage.Bmi.Height;
                int sha = 0;
                int ss = 0;
                int me;

                for (int scany = 0; scany < hsh; scany++)
                {
                    int scano = scany;

                    if (shadetable[scany] < 0)
                    {
                        for (sha = 0; sha < bmw; sha++)
                            Storage.Storage.Bmi.SetPixel(sha, scano, Color.Black);

                        continue;
                    }

                    for (sha = 0; sha < bmw; sha++)
                        Storage.Storage.Bmi.SetPixel(sha, scano, Color.Black);

                    // The span start is wrapped into range. With bmw 360, shadeel 10 and a width
                    // of 40: ss = 350, es = 40, and since 390 > 360 columns 350–359 and 0–30 are
                    // painted.
                    ss = (shadeel - (shadetable[scany] / 2) + bmw) % bmw;
                    me = ss + (shadetable[scany] - 1);
                    int es = (me - ss) + 1;

                    if (ss + es > bmw)
                    {
                        for (sha = ss; sha < bmw; sha++)
                            Storage.Storage.Bmi.SetPixel(sha, scano, Color.White);

                        for (sha = 0; sha < ss + es - bmw + 1; sha++)
                        {
                            if (sha >= 0 && sha < bmw)
                                Storage.Storage.Bmi.SetPixel(sha, scano, Color.White);
                        }
                    }
                    else
                    {
                        for (sha = ss; sha < ss + es + 1; sha++)
                        {
                            if (sha >= 0 && sha < bmw)
                                Storage.Storage.Bmi.SetPixel(sha, scano, Color.White);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in drawshade", ex);
            }
        }

        /// <summary>
        /// Allocates row tables sized to the bitmap height, fills one with sunshadow, converts the
        /// sun's angle into a centre column, and draws. Call it only after MakeSunShader has
        /// created the bitmap and set the sun angles.
        /// </summary>
        private static void updshadow()
        {
            try
            {
                int h;
                short[] st1, st2;
                int hsh = Storage.Storage.Bmi.Height;

                st1 = new short[hsh];
                st2 = new short[hsh];

                for (h = 0; h < hsh; h++)
                {
                    st1[h] = st2[h] = -1;
                }

                sunshadow(st1, Storage.Storage.Bmi.Width, Storage.Storage.Bmi.Height, sunel);

                // After the swap, st2 holds the computed table that drawshade receives.
                var swp = st1; st1 = st2; st2 = swp;
                // The ssha value returned by sunpos is replaced here by the centre angle derived
                // from sunaz and gha.
                ssha = Functions.fixangle(180.0 + (sunaz - gha * 15.0));

                // Converts degrees to a pixel column, so 180° on a 360-pixel-wide bitmap gives
                // column 180.
                var t = (int)(ssha * (Storage.Storage.Bmi.Width / 360.0));

                drawshade(st2, t);
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error in updshadow", ex);
            }
        }

        /// <summary>
        /// Entry point: records the current UTC time, computes sun angles and gha from it, replaces
        /// the shared bitmap with a new width×height one, and shades it. Callers read the result
        /// from Storage afterwards.
        /// </summary>
        public static void MakeSunShader(int width, int height)
        {
            try
            {
                utc = DateTime.UtcNow;

                glt = Astro.jtime(utc);
                Astro.sunpos(glt, false, out sunaz, out sunel, out glsun, out ssha);
                gha = Astro.gmst(glt);

                // Bitmap used by the calling routines
                Storage.Storage.Bmi = new System.Drawing.Bitmap(width, height);
                updshadow();
            }
            catch(Exception ex)
            {
                LogWriter.Write("Error in MakeSunShader", ex);
            }
        }
    }
}
