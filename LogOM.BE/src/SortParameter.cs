/*
 * Carries sort settings as two plain strings, a column to order by and an order type, plus a list
 * of them that can be copied without sharing elements.
 */
namespace LogOM.BE
{
    #region Using Directives

    using System;
    using System.Runtime.Serialization;
    using System.Collections.Generic;

    #endregion Using Directives

    [DataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class SortParameter : ICloneable
    {
        #region Private members

        private string orderBy = string.Empty;
        private string orderType = string.Empty;

        #endregion Private members

        #region Constructors

        public SortParameter()
        {
        }

        #endregion Constructors

        #region Properties

        [DataMember]
        public string OrderType
        {
            get { return this.orderType; }
            set { this.orderType = value; }
        }

        [DataMember]
        public string OrderBy
        {
            get { return this.orderBy; }
            set { this.orderBy = value; }
        }

        #endregion Properties

        #region Methods

        public object Clone()
        {
            // A memberwise copy is enough, since both fields are immutable strings and the copy
            // shares nothing that can change.
            return MemberwiseClone() as SortParameter;
        }

        #endregion Methods
    }

    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    [Serializable()]
    public class SortParameters : List<SortParameter>
    {
        #region Constructors

        public SortParameters()
        {
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Clones each element into a new list, so editing a parameter in the copy leaves the
        /// original untouched. It returns SortParameters directly, so callers need no cast.
        /// </summary>
        public SortParameters Clone()
        {
            SortParameters sortParameters = new SortParameters();
            foreach (SortParameter parameter in this)
            {
                sortParameters.Add((SortParameter)parameter.Clone());
            }
            return sortParameters;
        }

        #endregion Methods
    }
}
