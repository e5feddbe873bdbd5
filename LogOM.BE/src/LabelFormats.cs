namespace LogOM.BE
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.Serialization;

    /// <summary>
    /// A List of LabelFormat
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class LabelFormats : List<LabelFormat>, ICloneable
    {        
        /// <summary>
        /// Initializes a new instance of the <see cref="LabelFormats"/> class.
        /// </summary>
        public LabelFormats()
        {
        }

        #region ICloneable Members

        /// <summary>
        /// Implement cloning for a shallow copy
        /// </summary>
        /// <returns>A new cloned LabelFormats</returns>
        public object Clone()
        {
            // Each item is cloned as well, so changes to the copy's formats do not reach this
            // list.
            LabelFormats clonedLabelFormats = new LabelFormats();

            foreach (LabelFormat lf in this)
            {
                clonedLabelFormats.Add((LabelFormat)lf.Clone());
            }

            return clonedLabelFormats;
        }

        #endregion
    }
}
