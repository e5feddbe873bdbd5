/*
 * Holds the saved layout of one column in the cluster/RBN view: its position, visibility, width
 * and name, each exposed as a data contract member so the settings can be serialized. A new
 * instance is a visible column of width 50 with an empty name at position zero.
 */
using System;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    /// <summary>
    /// Describing the structure of Cluster/RBN view configurations.
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class ClusterViewConfiguration : ICloneable	
	{
        /// <summary>
		/// Returns a copy of this ClusterViewConfiguration.
		/// </summary>
		/// <returns></returns>
		public object Clone()
		{ 
            // MemberwiseClone gives an independent copy here because every field is a value type
            // or an immutable string.
            return (ClusterViewConfiguration)this.MemberwiseClone();
		}

        private int order = 0;
        [DataMember()]
        public int Order
        {
            get { return order; }
            set { order = value; }
        }

        private bool visible = true;
        [DataMember()]
        public bool Visible
        {
            get { return visible; }
            set { visible = value; }
        }

        private int columnWidth = 50;
        [DataMember()]
        public int ColumnWidth
        {
            get { return columnWidth; }
            set { columnWidth = value; }
        }

        private string columnName = string.Empty;
        [DataMember()]
        public string ColumnName
        {
            get { return columnName; }
            set { columnName = value; }
        }
    }
}
