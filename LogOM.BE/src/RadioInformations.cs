using System;

namespace LogOM.BE
{
    /// <summary>
    /// Informations received from the radio
    /// </summary>
    public class RadioInformations : ICloneable
    {
        /// <summary>
        /// Set to true when informations are updated
        /// </summary>
        public Boolean Updated;

        /// <summary>
        /// Frequency
        /// </summary>
        public decimal Frequency;

        /// <summary>
        /// Mode, normally Cat
        /// </summary>
        public string Mode = string.Empty;

        /// <summary>
        /// The mode for the log
        /// </summary>
        public string ModeForLog = string.Empty;

        public RadioInformations()
        { }

        /// <summary>
        /// Clear this information
        /// </summary>
        public void Clear()
        {
            // Updated is left as it is. Callers that rely on it must reset it themselves.
            this.Frequency = 0;
            this.Mode = String.Empty;
            this.ModeForLog = String.Empty;
        }

        #region ICloneable Members

        /// <summary>
        /// Return a new RadioInformations based on this RadioInformations
        /// </summary>
        /// <remarks>Clone methode to return a new 'instance'</remarks>
        /// <returns>Return a new RadioInformations</returns>
        public object Clone()
        {
            // A shallow copy, which is enough because all fields are values or strings.
            return this.MemberwiseClone() as RadioInformations;
        }
        #endregion
    }
}
