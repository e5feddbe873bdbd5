using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Constains list of mode converion for v2 and v3
    /// </summary>
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class ModeConversions : List<ModeConversion>
    {
        /// <summary>
        /// default constructor
        /// </summary>
        public ModeConversions()
        {
            
        }
        
        #region Functions
        /// <summary>
        /// Convert a LogOM Mode to a Log4OMv2 mode
        /// </summary>
        /// <param name="mode"></param>
        /// <returns></returns>
        public string InternalToV2(string mode)
        {
            // Any exception, such as a null mode, makes the method hand back the input unchanged.
            try
            {
                List<string> list = new List<string>();
                foreach (ModeConversion item in this)
                {
                    // The input is trimmed and upper-cased, so table entries only match if their
                    // Mode is stored in upper case.
                    if (mode.Trim().ToUpper() == item.Mode)
                        return item.ModeV2;
                }
                // With no matching entry the mode passes through unchanged, so modes missing from
                // the table are still kept.
                return mode;
            }
            catch
            {
                return mode;
            }
        }
        /// <summary>
        /// Convert a LogOM mode to a Log4OMv3 mode
        /// </summary>
        /// <param name="mode"></param>
        /// <returns></returns>
        public string InternalToV3(string mode, out string subModeV3)
        {
            // The sub-mode is always assigned, even on the fallback paths, because it is an out
            // parameter.
            subModeV3 = string.Empty;
            try
            {
                foreach (ModeConversion item in this)
                {
                    // Unlike InternalToV2 there is no trimming or upper-casing here, so only an
                    // exact match converts.
                    if (item.Mode == mode)
                    {
                        subModeV3 = item.SubModeV3;
                        return item.ModeV3;
                    }
                }
                return mode;
            }
            catch
            {
                return mode;
            }
        }
        /// <summary>
        /// Convert a Log4OM v2 mode to Log4OM Internal Mode
        /// </summary>
        /// <param name="modeV2"></param>
        /// <returns></returns>
        public string V2ToInternal(string modeV2)
        {
            try
            {
                List<string> mode = new List<string>();
                foreach (ModeConversion item in this)
                {
                    // Duplicates are skipped, but only the first match is returned, so the order
                    // of the list decides which internal mode wins.
                    if ((item.ModeV2 == modeV2) && (!mode.Contains(item.Mode)))
                        mode.Add(item.Mode);
                }
                if (mode.Count >=1)
                    return mode[0];
                else
                    return modeV2;
            }
            catch
            {
                return modeV2;
            }
        }
        /// <summary>
        /// Convert a Log4OM v3 mode to Log4OM Internal Mode
        /// </summary>
        /// <param name="modeV3"></param>
        /// <returns></returns>
        public string V3ToInternal(string modeV3, string subModeV3)
        {
            try
            {
                foreach (ModeConversion item in this)
                {
                    // The first pass needs both the mode and the sub-mode to match.
                    if (item.ModeV3 == modeV3.Trim().ToUpper())
                        if (subModeV3 != null && subModeV3.Trim().ToUpper() == item.SubModeV3)
                            return item.Mode;
                }
                // The second pass accepts an entry for the mode only when the caller gave no
                // sub-mode.
                foreach (ModeConversion item in this)
                {
                    // A null sub-mode matches nothing in the first pass and is treated here as no
                    // sub-mode.
                    if (item.ModeV3 == modeV3.Trim().ToUpper())
                        if (string.IsNullOrEmpty(subModeV3))
                            return item.Mode;
                }
                // The last pass ignores the sub-mode and takes the first entry with that mode, so
                // an unknown sub-mode still maps to something.
                foreach (ModeConversion item in this)
                {
                    if (item.ModeV3 == modeV3.Trim().ToUpper())
                        return item.Mode;
                }
                return modeV3;
            }
            catch
            {
                return modeV3;
            }
        }
        /// <summary>
        /// Get all Log4OM Internal Modes for requested Log4OM v3 mode
        /// </summary>
        /// <param name="modeV3"></param>
        /// <returns></returns>
        public List<string> V3ToInternalList(string modeV3)
        {
            try
            {
                List<string> mode = new List<string>();
                foreach (ModeConversion item in this)
                {
                    // This is an exact comparison with no trim or case change, unlike
                    // V3ToInternal.
                    if ((item.ModeV3 == modeV3) && (!mode.Contains(item.Mode)))
                        mode.Add(item.Mode);
                }
                return mode;
            }
            catch
            {
                // On failure an empty list is returned rather than null, so callers can iterate
                // over it without a check.
                return new List<string>();
            }
        }
        #endregion
    }
}
