/*
 * Pairs a display text with an arbitrary object so both can live in one list entry. ToString
 * returns the text, so controls that show items through ToString will display it. Clone is a
 * shallow memberwise copy, and ObjectsForListBox is a plain list of these entries.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Base class for displaying objects in a listbox
    /// </summary>
    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class ObjectForListBox : ICloneable
    {
        private object theItem;
        private string description = string.Empty;

        /// <summary>
        /// Default constructor
        /// </summary>
        public ObjectForListBox()
        {

        }
        /// <summary>
        /// Custom constructor
        /// </summary>
        /// <param name="theDescription"></param>
        /// <param name="theObject"></param>
        public ObjectForListBox(string theDescription, object theObject)
        {
            description = theDescription;
            theItem = theObject;
        }

        /// <summary>
        /// Set the description text
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // Returns null when constructed with a null description, because the custom
            // constructor does not substitute an empty string.
            return description;
        }

        #region Properties

        [DataMember]
        public string Description
        {
            get { return description; }
            set { description = value; }
        }
        [DataMember]
        public object TheItem
        {
            get { return theItem; }
            set { theItem = value; }
        }

        #endregion

        #region ICloneable Members

        public object Clone()
        {
            // This is a shallow copy: the clone's TheItem refers to the same object as the
            // original's.
            return (ObjectForListBox)this.MemberwiseClone();
        }

        #endregion
    }

    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class ObjectsForListBox : List<ObjectForListBox>
    {
        public ObjectsForListBox()
        {
        
        }
    }
}
