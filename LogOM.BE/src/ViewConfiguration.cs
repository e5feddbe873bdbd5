/*
 * Describes one configurable view column: its display name, identifier, ADIF column, type, width,
 * position and whether it is selectable. Each property is a data contract member, and the class is
 * also marked Serializable. Instances sort by Order alone, and Clone gives a field-by-field copy.
 */
using System;
using System.Runtime.Serialization;
using LogOM.Common;

namespace LogOM.BE
{
    [DataContract(Namespace = "http//Log4OM/BE" )]
    [Serializable]
    public class ViewConfiguration : ICloneable, IComparable
    {
        string columnName = string.Empty;
        string columnId = string.Empty;
        string adifColumn = string.Empty;
        /// <summary>
        /// Sole sort key for CompareTo.
        /// </summary>
        int order;
        bool selectable; 
        ItemType configType;
        int columnWidth;
        public ViewConfiguration()
        {
        }
        public override string ToString()
        {
            // Display text stays empty until ColumnName is set.
            return columnName;
        }
        [DataMember]
        public Boolean Selectable
        {
            get { return this.selectable; }
            set{this.selectable=value;}
        }
        [DataMember]
        public string ADIFColumn
        {
            get { return this.adifColumn; }
            set { this.adifColumn = value; }
        }
        [DataMember]
        public ItemType ConfigType
        {
            get { return this.configType; }
            set { this.configType = value; }
        }
 
        [DataMember]
        public string ColumnId
        {
            get { return this.columnId; }
            set { this.columnId = value; }
        }
        [DataMember]
        public string ColumnName
        {
            get { return this.columnName; }
            set { this.columnName = value; }
        }
        [DataMember]
        public int Order
        {
            get { return this.order; }
            set { this.order = value; }
        }
        [DataMember]
        public int ColumnWidth
        {
            get { return this.columnWidth; }
            set { this.columnWidth = value; }
        }
        #region IComparable Members

        public int CompareTo(object obj)
        {
            // A wrong type throws InvalidCastException at the cast, which sits outside the try. A
            // null argument passes the cast, fails at other.order and returns -1 through the
            // catch.
            ViewConfiguration other = (ViewConfiguration)obj;
            try
            {
                // Sorts ascending: an Order of 3 against 5 returns -1, so 3 comes first; equal
                // orders return 0.
                if (this.order > other.order) return 1;
                if (this.order == other.order) return 0;
                return -1;
            }
            catch
            {
                return -1;
            }
        }

        #endregion
        #region ICloneable Members

        public virtual object Clone()
        {       
            // MemberwiseClone copies each field shallowly, and callers still receive object.
            return this.MemberwiseClone() as ViewConfiguration;
        }

        #endregion

    }


}
