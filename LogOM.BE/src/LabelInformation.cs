/*
 * Describes one printed field of a label: the label it belongs to, its caption, a field
 * identifier, an integer position and size, and whether it is printed when empty. Every value is a
 * serializable data member with no logic of its own.
 */
namespace LogOM.BE
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// The label information in the printing field
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http//Log4OM/BE")]
    public class LabelInformation
    {
        /// <summary>
        /// Strings start empty and numbers at zero, so a new instance holds no null strings. A
        /// serializer that skips constructors and field initializers can still leave members null
        /// when the data lacks them.
        /// </summary>
        private string labelName = string.Empty;        
        private string labelCaption = string.Empty;        
        private string fieldId = string.Empty;        
        private int x = 0;        
        private int y = 0;        
        private bool showIfEmpty = false;        
        private int size = 0;

        public LabelInformation()
        {
        }

        #region Getter/Setter      

        [DataMember]
        public int Size
        {
            get { return this.size; }
            set { this.size = value; }
        }

        [DataMember]
        public bool ShowIfEmpty
        {
            get { return this.showIfEmpty; }
            set { this.showIfEmpty = value; }
        }

        [DataMember]
        public int Y
        {
            get { return this.y; }
            set { this.y = value; }
        }

        [DataMember]
        public int X
        {
            get { return this.x; }
            set { this.x = value; }
        }

        [DataMember]
        public string FieldId
        {
            get { return this.fieldId; }
            set { this.fieldId = value; }
        }

        [DataMember]
        public string LabelCaption
        {
            get { return this.labelCaption; }
            set { this.labelCaption = value; }
        }

        [DataMember]
        public string LabelName
        {
            get { return this.labelName; }
            set { this.labelName = value; }
        }   

        #endregion
    }
}
