using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Collections.Generic;

namespace LogOM.BE
{
    /// <summary>
    /// List of cluster view configurations
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class ClusterViewConfigurations : List<ClusterViewConfiguration>, ICloneable
    {
        /// <summary>
        /// Return a copy of this class
        /// </summary>
        /// <returns></returns>
        public object Clone()
        {
            // Each entry is cloned, so changing a width on the copy leaves the original list
            // unchanged.
            ClusterViewConfigurations RetVal = new ClusterViewConfigurations();
            foreach (ClusterViewConfiguration o in this)
            {
                RetVal.Add((ClusterViewConfiguration)o.Clone());
            }
            return RetVal;
        }

        /// <summary>
        /// Returns the column width for the cluster view list
        /// </summary>
        /// <param name="columnName">The name of the view column</param>
        /// <param name="actualWidth">The actual width of the column</param>
        /// <returns>The with of the view column</returns>
		public int GetWidth(string columnName, int actualWidth)
		{
			try
			{
                // Only the first entry with a matching name is used; any later duplicates are
                // never read or updated.
                foreach (ClusterViewConfiguration o in this)
				{
					if (o.ColumnName.ToUpper() == columnName.ToUpper()) 
					{
						if (o.ColumnWidth > 0) 
						{
							return o.ColumnWidth;
						}
						else if (actualWidth > 0)
						{
							o.ColumnWidth = actualWidth;
							return o.ColumnWidth;
						}
						else 
						{
							o.ColumnWidth = 50;
							return o.ColumnWidth;
						}
					}
				}
	
                // No entry was found, so one is added. Later calls with the same name then return
                // its stored width instead of actualWidth.
                ClusterViewConfiguration gotNewOne = new ClusterViewConfiguration();
                gotNewOne.ColumnName = columnName;
                if (actualWidth > 0)
				{
                    gotNewOne.ColumnWidth = actualWidth;
                    this.Add(gotNewOne);
                    return gotNewOne.ColumnWidth;
				}
				else
				{
                    gotNewOne.ColumnWidth = 50;
                    this.Add(gotNewOne);
                    return gotNewOne.ColumnWidth;
				}
			}
			catch
			{
                // If anything in the loop throws, for example because columnName is null, another
                // entry is appended and 50 is returned no matter what actualWidth was.
                ClusterViewConfiguration gotNewOne = new ClusterViewConfiguration();
                gotNewOne.ColumnName = columnName;
                gotNewOne.ColumnWidth = actualWidth;
                this.Add(gotNewOne);
				return 50;
			}
		}

        /// <summary>
        /// Stores user changes to the cluster view columns widhts
        /// </summary>
        /// <param name="columnName">The name of the view column</param>
        /// <param name="actualWidth">The actual width of the column</param>
		public void SetWidth(string columnName, int actualWidth)
		{
			try
			{
                foreach (ClusterViewConfiguration o in this)
				{
					if (o.ColumnName.ToUpper() == columnName.ToUpper() && actualWidth > 0)
					{
						o.ColumnWidth = actualWidth;
						return;
					}
				}
	
                ClusterViewConfiguration gotNewOne = new ClusterViewConfiguration();
                gotNewOne.ColumnName = columnName;
                if (actualWidth > 0)
				{
                    gotNewOne.ColumnWidth = actualWidth;
                    this.Add(gotNewOne);
				}
				else
				{
                    gotNewOne.ColumnWidth = 50;
                    this.Add(gotNewOne);
				}
			}
			catch 
			{
			}
		}

        /// <summary>
        /// Initialize default values
        /// </summary>
        public void Init()
        {
        }
    }
}
