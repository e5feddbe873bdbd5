/*
 * Describes one activation code within an award program: its code, description, group and
 * subgroup, note, scores, Dxcc number, validity window, and the activator calls and grid squares
 * tied to it. RealProgramCode derives a program key from the stored program code and the
 * CustomAward flag, using the suffix constant of QsoActivationProgram. The owning program's
 * ActivationProgramCode and CustomAward setters push their values into each of its items. Items
 * sort by activation code through CompareTo, and Clone makes the shallow copies that
 * QsoActivationProgram.GetByCode hands out.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [Serializable, DataContract(Namespace = "http//Log4OM/BE")]
    public class QsoActivation : ICloneable, IComparable
    {
        bool customAward = false;
        int dxcc = 0;
        /// <summary>
        /// Both scores are decimals that start at 0. Nothing in this class adds to them or checks
        /// their range.
        /// </summary>
        decimal activationScore = 0;
        decimal activationBonusScore = 0;

        string activationProgramCode = string.Empty;
        string activationCode = string.Empty;
        string activationCodeDescription = string.Empty;
        string activationCodeGroup = string.Empty;
        string activationCodeSubGroup = string.Empty;
        string activationNote = string.Empty;

        /// <summary>
        /// The window starts as the widest DateTime range, and QsoActivationProgram.GetByCode tests
        /// both ends inclusively. A new item therefore matches any contact date until ValidFrom or
        /// ValidTo is narrowed.
        /// </summary>
        bool valid = true;
        DateTime validFrom = DateTime.MinValue;
        DateTime validTo = DateTime.MaxValue;

        /// <summary>
        /// Both lists start empty rather than null, but the setters accept any list, null included.
        /// </summary>
        List<string> activatorCalls = new List<string>();
        List<string> gridSquares = new List<string>();

        public QsoActivation()
        { }

        /// <summary>
        /// Override of ToString();
        /// </summary>
        /// <returns>returns the activation code and its description</returns>
        public override string ToString()
        {
            // With code ABC and description Sample the result is "ABC - Sample"; with both empty
            // it is " - ".
            return activationCode + " - " + this.activationCodeDescription;
        }

        /// <summary>
        /// The ActivationProgramCode in combination with the suffix used for CustomAwards
        /// </summary>
        public string RealProgramCode
        {
            // Computed on each read and not a data member, so it is never serialized. Example:
            // program code XYZ with CustomAward true gives XYZ_CUSTOM, and with CustomAward false
            // gives XYZ.
            get
            {
                if (this.customAward)
                    return this.activationProgramCode + QsoActivationProgram.CustomAwardSuffix;
                else
                    return activationProgramCode;
            }
        }

        [DataMember]
        public string ActivationCode
        {
            set
            {
                this.activationCode = value;
            }
            get
            {
                return this.activationCode;
            }
        }

        [DataMember]
        public string ActivationProgramCode
        {
            set
            {
                this.activationProgramCode = value;
            }
            get
            {
                return this.activationProgramCode;
            }
        }

        [DataMember]
        public bool CustomAward
        {
            set
            {
                this.customAward = value;
            }
            get
            {
                return this.customAward;
            }
        }

        [DataMember]
        public string ActivationCodeDescription
        {
            set
            {
                this.activationCodeDescription = value;
            }
            get
            {
                return this.activationCodeDescription;
            }
        }

        [DataMember]
        public DateTime ValidFrom
        {
            set
            {
                this.validFrom = value;
            }
            get
            {
                return this.validFrom;
            }
        }

        [DataMember]
        public DateTime ValidTo
        {
            set
            {
                this.validTo = value;
            }
            get
            {
                return this.validTo;
            }
        }

        [DataMember]
        public bool Valid
        {
            set
            {
                this.valid = value;
            }
            get
            {
                return this.valid;
            }
        }

        [DataMember]
        public string ActivationNote
        {
            get
            {
                return this.activationNote;
            }
            set
            {
                this.activationNote = value;
            }
        }

        [DataMember]
        public decimal ActivationScore
        {
            get
            {
                return this.activationScore;
            }
            set
            {
                this.activationScore = value;
            }
        }

        [DataMember]
        public decimal ActivationBonusScore
        {
            get
            {
                return this.activationBonusScore;
            }
            set
            {
                this.activationBonusScore = value;
            }
        }

        [DataMember]
        public string ActivationCodeSubGroup
        {
            get
            {
                return this.activationCodeSubGroup;
            }
            set
            {
                this.activationCodeSubGroup = value;
            }
        }

        [DataMember]
        public string ActivationCodeGroup
        {
            get
            {
                return activationCodeGroup;
            }
            set
            {
                this.activationCodeGroup = value;
            }
        }

        [DataMember]
        public int Dxcc
        {
            get
            {
                return this.dxcc;
            }
            set
            {
                this.dxcc = value;
            }
        }

        [DataMember]
        public List<string> ActivatorCalls
        {
            get
            {
                return this.activatorCalls;
            }
            set
            {
                this.activatorCalls = value;
            }
        }

        [DataMember]
        public List<string> GridSquares
        {
            get
            {
                return this.gridSquares;
            }
            set
            {
                this.gridSquares = value;
            }
        }



        #region ICloneable Members

        public object Clone()
        {
            // MemberwiseClone copies the strings, numbers and dates, but the clone shares the same
            // ActivatorCalls and GridSquares list objects. Adding to either list on the copy
            // therefore changes the original too.
            return (QsoActivation)this.MemberwiseClone();
        }

        #endregion

        #region IComparable Members

        public int CompareTo(object obj)
        {
            QsoActivation qso2 = (QsoActivation)obj;

            if (obj is QsoActivation)
            {
                // Ordering uses string.CompareTo on the activation codes, which compares by the
                // current culture rather than ordinally. No other field, the program code
                // included, takes part.
                return this.activationCode.CompareTo((obj as QsoActivation).activationCode);
            }
            throw new ArgumentException("object is not a QsoActivation");
        }



        #endregion
    }
}
