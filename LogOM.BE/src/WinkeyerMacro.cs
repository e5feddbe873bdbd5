/*
 * Holds eleven keyer macro texts, one per function key F1 to F11, as a serializable, cloneable
 * object, and WinkeyerMacros is a plain list of such objects for data-contract collection
 * serialization. F1 and F9 start with preset texts containing angle-bracket placeholders, while
 * the other keys start empty. No member here expands the placeholders or sends any text.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Xml.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Contains the Winkeyer macros
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class WinkeyerMacro : ICloneable
    {
        /// <summary>
        /// Preset text for F1; the &lt;mycall&gt; tag is stored as literal text and this class
        /// never replaces it.
        /// </summary>
        private string f1String = "CQ CQ CQ DE <mycall> <mycall> K";
        private string f2String = string.Empty;
        private string f3String = string.Empty;
        private string f4String = string.Empty;
        private string f5String = string.Empty;
        private string f6String = string.Empty;
        private string f7String = string.Empty;
        private string f8String = string.Empty;
        /// <summary>
        /// F9 preset, again with an unexpanded &lt;call&gt; tag; F2 to F8, F10 and F11 default to
        /// empty strings rather than null.
        /// </summary>
        private string f9String = "<call> TU";
        private string f10String = string.Empty;
        private string f11String = string.Empty;

        public WinkeyerMacro()
        { }

        /// <summary>
        /// A shallow copy gives an independent clone because every field is an immutable string, so
        /// assigning a new text on the clone leaves the original unchanged.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }

        /// <summary>
        /// F1 macro
        /// </summary>
        [DataMember]
        public string F1String
        {
            // This and the other setters accept any value, including null or empty, with no length
            // or content check.
            get { return f1String; }
            set { f1String = value; }
        }

        /// <summary>
        /// F2 macro
        /// </summary>
        [DataMember]
        public string F2String
        {
            get { return f2String; }
            set { f2String = value; }
        }

        /// <summary>
        /// F3 macro
        /// </summary>
        [DataMember]
        public string F3String
        {
            get { return f3String; }
            set { f3String = value; }
        }

        /// <summary>
        /// F4 macro
        /// </summary>
        [DataMember]
        public string F4String
        {
            get { return f4String; }
            set { f4String = value; }
        }

        /// <summary>
        /// F5 macro
        /// </summary>
        [DataMember]
        public string F5String
        {
            get { return f5String; }
            set { f5String = value; }
        }

        /// <summary>
        /// F6 macro
        /// </summary>
        [DataMember]
        public string F6String
        {
            get { return f6String; }
            set { f6String = value; }
        }

        /// <summary>
        /// F7 macro
        /// </summary>
        [DataMember]
        public string F7String
        {
            get { return f7String; }
            set { f7String = value; }
        }

        /// <summary>
        /// F8 macro
        /// </summary>
        [DataMember]
        public string F8String
        {
            get { return f8String; }
            set { f8String = value; }
        }

        /// <summary>
        /// F9 macro
        /// </summary>
        [DataMember]
        public string F9String
        {
            get { return f9String; }
            set { f9String = value; }
        }

        /// <summary>
        /// F10 macro
        /// </summary>
        [DataMember]
        public string F10String
        {
            get { return f10String; }
            set { f10String = value; }
        }

        /// <summary>
        /// F11 macro
        /// </summary>
        [DataMember]
        public string F11String
        {
            get { return f11String; }
            set { f11String = value; }
        }

    }


    /// <summary>
    /// Collection of the Winkeyer macros
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class WinkeyerMacros : List<WinkeyerMacro>
    {
        /// <summary>
        /// Adds nothing to List&lt;WinkeyerMacro&gt;; the named subclass is what carries the
        /// CollectionDataContract namespace for the list.
        /// </summary>
        public WinkeyerMacros()
        { }

    }
}
