/*
 * Describes one highlighting rule: an identifier, an enabled flag, a description, a list of
 * regular-expression patterns, and the foreground and background colors for a match. MatchRule
 * reports whether any pattern matches an input. It skips empty patterns and any pattern that fails
 * to build or match. RegularExpressionFilters.Update and Delete find a rule by RuleId, and Clone
 * keeps that id.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [Serializable, DataContract(Namespace = "http//Log4OM/BE")]
    public class RegularExpressionFilter : ICloneable
    {
        /// <summary>
        /// Each new object draws a new Guid. A clone keeps the same id, which is how an edited copy
        /// replaces its source in RegularExpressionFilters.Update.
        /// </summary>
        System.Guid ruleId = System.Guid.NewGuid();
        bool enabled = false;
        string ruleDescription = string.Empty;
        List<string> regularExpressionValue = new List<string>();
        /// <summary>
        /// A new rule shows black text on an orange background.
        /// </summary>
        System.Drawing.Color backColor = System.Drawing.Color.Orange;
        System.Drawing.Color foreColor = System.Drawing.Color.Black;

        public RegularExpressionFilter()
        {

        }

        /// <summary>
        /// Override of ToString();
        /// </summary>
        /// <returns>returns the rule description, or a default text when it is empty</returns>
        public override string ToString()
        {
            if (String.IsNullOrEmpty(this.ruleDescription))
                return "Expression";
            else
                return this.ruleDescription;
        }

        /// <summary>
        /// Checks the rule for a given string
        /// </summary>
        public bool MatchRule(string inputValue)
        {
            // Tries the patterns in list order and returns true on the first one that matches
            // anywhere in the input. It does not look at Enabled;
            // RegularExpressionFilters.MatchRule checks that flag.
            foreach (string s in this.RegularExpressionValue)
            {
                try
                {
                    // Empty patterns are skipped because an empty pattern would match every input.
                    if (string.IsNullOrEmpty(s)) 
                        continue;

                    // The Regex is built anew on every call. IgnoreCase with CultureInvariant
                    // makes "ab" match "AB" under any culture.
                    System.Text.RegularExpressions.Regex r = new System.Text.RegularExpressions.Regex(s, System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Compiled | System.Text.RegularExpressions.RegexOptions.Singleline | System.Text.RegularExpressions.RegexOptions.CultureInvariant);
                    System.Text.RegularExpressions.Match m = r.Match(inputValue);
                    if (m.Success)
                        return true;
                }
                catch {  }
            }

            // An invalid pattern is caught and the loop moves on. So is a null input, which makes
            // Match throw. In either case, with no other match, the result ends as false here.
            return false;
        }

        [DataMember]
        public Guid RuleId
        {
            set
            {
                this.ruleId = value;
            }
            get
            {
                
                return this.ruleId;
            }
        }

        [DataMember]
        public System.Drawing.Color ForeColor
        {
            set
            {
                this.foreColor = value;
            }
            get 
            {
                return foreColor;
            }
        }

        [DataMember]
        public System.Drawing.Color BackColor
        {
            set
            {
                this.backColor = value;
            }
            get
            {
                return backColor;
            }
        }


        [DataMember]
        public bool Enabled
        {
            set
            {
                this.enabled = value;
            }
            get
            {
                return enabled;
            }
        }

        [DataMember]
        public string RuleDescription
        {
            set
            {
                this.ruleDescription = value;
            }
            get
            {
                return this.ruleDescription;
            }
        }

        [DataMember]
        public List<string> RegularExpressionValue
        {
            set
            {
                this.regularExpressionValue = value;
            }
            get
            {
                return this.regularExpressionValue;
            }
        }

        #region ICloneable Members

        public virtual object Clone()
        {
            // Shallow copy: the clone shares the pattern list with the source, so editing patterns
            // on one changes the other. Colors, flags and RuleId are copied by value.
            return this.MemberwiseClone() as RegularExpressionFilter;
        }

        #endregion


   

    }
}
