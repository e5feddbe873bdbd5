/*
 * Holds the page geometry for a sheet of labels: page size, four margins, a grid of columns and
 * rows, correction offsets, orientation and proportional flags, and a printer top margin, all
 * exposed as serializable data members. The size of each label cell is not stored. labelWidth and
 * labelHeight work it out on every read from the page size, margins and grid counts, so changing
 * any of those changes the cell size at once. Clone copies every field into a new instance.
 */
namespace LogOM.BE
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// Label printing format (Label, row, column)
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class LabelFormat : ICloneable
    {      
        private string labelName = string.Empty;        
        private decimal topMargin = 0;        
        private decimal leftMargin = 0;        
        private decimal rightMargin = 0;        
        private decimal bottomMargin = 0;
        private decimal pageWidth = 0;        
        private decimal pageHeight = 0;        
        /// <summary>
        /// Columns and rows start at 1, so a new format has a single cell and the size getters do
        /// not divide by zero.
        /// </summary>
        private int columns = 1;        
        private int rows = 1;
        private decimal correctiveVertical = 0;        
        private decimal correctiveHorizontal = 0;        
        private bool verticalProportional = false;        
        private bool horizontalProportional = false;        
        private bool verticalInverted = false;        
        private bool horizontalInverted = false;        
        private decimal printerTopMargin = 0;

        public LabelFormat()
        {
        }     

        #region ICloneable Members

        /// <summary>
        /// MemberwiseClone copies every field, and all fields are value types or immutable strings,
        /// so editing the copy never changes the original. The result is typed as object, so
        /// callers cast it, as LabelFormats.Clone does.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone() as LabelFormat;
        }

        #endregion        

        #region Getter/Setter
        
        [DataMember]
        public bool HorizontalInverted
        {
            get { return this.horizontalInverted; }
            set { this.horizontalInverted = value; }
        }

        [DataMember]
        public bool VerticalInverted
        {
            get { return this.verticalInverted; }
            set { this.verticalInverted = value; }
        }

        [DataMember]
        public decimal PrinterTopMargin
        {
            get { return this.printerTopMargin; }
            set { this.printerTopMargin = value; }
        }

        [DataMember]
        public bool HorizontalProportional
        {
            get { return this.horizontalProportional; }
            set { this.horizontalProportional = value; }
        }

        [DataMember]
        public bool VerticalProportional
        {
            get { return this.verticalProportional; }
            set { this.verticalProportional = value; }
        }

        [DataMember]
        public decimal CorrectiveHorizontal
        {
            get { return this.correctiveHorizontal; }
            set { this.correctiveHorizontal = value; }
        }

        [DataMember]
        public decimal CorrectiveVertical
        {
            get { return this.correctiveVertical; }
            set { this.correctiveVertical = value; }
        }
       
        [DataMember]
        public int Rows
        {
            get { return this.rows; }
            set { this.rows = value; }
        }

        [DataMember]
        public int Columns
        {
            get { return this.columns; }
            set { this.columns = value; }
        }

        [DataMember]
        public decimal BottomMargin
        {
            get { return this.bottomMargin; }
            set { this.bottomMargin = value; }
        }

        [DataMember]
        public decimal RightMargin
        {
            get { return this.rightMargin; }
            set { this.rightMargin = value; }
        }

        [DataMember]
        public decimal LeftMargin
        {
            get { return this.leftMargin; }
            set { this.leftMargin = value; }
        }

        [DataMember]
        public decimal TopMargin
        {
            get { return this.topMargin; }
            set { this.topMargin = value; }
        }

        [DataMember]
        public string LabelName
        {
            get { return this.labelName; }
            set { this.labelName = value; }
        }

        [DataMember]
        public decimal PageHeight
        {
            get { return this.pageHeight; }
            set { this.pageHeight = value; }
        }

        [DataMember]
        public decimal PageWidth
        {
            get { return this.pageWidth; }
            set { this.pageWidth = value; }
        }

        /// <summary>
        /// This is not a DataMember, so data contract serialization leaves it out and it is worked
        /// out on each read: the page width minus the left and right margins, split evenly across
        /// the columns.
        /// </summary>
        public decimal labelWidth
        {
            get 
            {
                try
                {
                    // Example: page width 210, margins 10 and 10, and 3 columns give (210 - 10 -
                    // 10) / 3 = 63.333... in decimal arithmetic.
                    decimal result = ((this.pageWidth - this.leftMargin - this.rightMargin) / (decimal)this.columns);

                    // Margins wider than the page, or a negative column count, give a negative
                    // quotient, which is reported as 0.
                    if (result < 0)
                        return 0;
                    else
                        return result;
                }
                catch
                {
                    // Zero columns make the decimal division throw DivideByZeroException, which
                    // lands here and also yields 0, so callers see 0 for any unusable layout.
                    return 0;
                } 
            }
        }

        public decimal labelHeight
        {
            get
            {
                try
                {
                    // The same rule applies vertically. Page height 297, top 10, bottom 7 and 7
                    // rows give 280 / 7 = 40. Zero rows throw and negative results are clamped,
                    // and both cases yield 0.
                    decimal result = ((this.pageHeight - this.topMargin - this.bottomMargin) / (decimal)this.rows);

                    if (result < 0)
                        return 0;
                    else
                        return result;
                }
                catch
                {
                    return 0;
                } 
            }
        }

        #endregion
    }
}
