/*
 * Holds the ordered highlighting rules and picks the colors for an input string. MatchRule walks
 * the enabled rules in list order and returns the colors of the first rule with a matching
 * pattern. Update and Delete locate rules by RuleId. Update stores a clone, so later edits to the
 * caller's object stay out of the list until it is passed in again.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace LogOM.BE
{
    [Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class RegularExpressionFilters : List<RegularExpressionFilter>, ICloneable
    {
        public RegularExpressionFilters()
        {

        }

        /// <summary>
        /// Checks the rule for a given string
        /// </summary>
        public bool MatchRule(string inputValue, out System.Drawing.Color foreColor, out System.Drawing.Color backColor)
        {
            // The out parameters hold black on white when nothing matches.
            foreColor = System.Drawing.Color.Black;
            backColor = System.Drawing.Color.White;

            foreach (RegularExpressionFilter f in this)
            {
                if (f.Enabled)
                {
                    foreach (string s in f.RegularExpressionValue)
                    {
                        try
                        {
                            // Unlike RegularExpressionFilter.MatchRule, this loop does not skip
                            // empty patterns. An empty pattern matches any input, so an enabled
                            // rule holding one wins at its position.
                            System.Text.RegularExpressions.Regex r = new System.Text.RegularExpressions.Regex(s, System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Singleline | System.Text.RegularExpressions.RegexOptions.CultureInvariant);
                            System.Text.RegularExpressions.Match m = r.Match(inputValue);
                            if (m.Success)
                            {
                                foreColor = f.ForeColor;
                                backColor = f.BackColor;
                                return true;
                            }
                        }
                        catch (Exception e)
                        {
                            // A bad pattern or a null input is logged and rethrown, so the caller
                            // gets the exception instead of a false result.
                            LogOM.Common.LogWriter.Write(e);
                            throw;
                        }
                    }
                }
            }

            return false;
        }


        #region ICloneable Members

        public object Clone()
        {
            RegularExpressionFilters clone = new RegularExpressionFilters();
            try
            {
                // If cloning an entry throws, the exception is swallowed and the rules copied so
                // far are returned.
                foreach (RegularExpressionFilter f in this)
                    clone.Add((RegularExpressionFilter)f.Clone());
            }
            catch { }

            return clone;
        }
        #endregion

        public void Update(RegularExpressionFilter filter)
        {
            for (int i = 0; i < this.Count; i++)
            {
                // Only the first rule with the same RuleId is replaced. If none has it, the clone
                // is appended at the end.
                if (this[i].RuleId == filter.RuleId)
                {
                    this[i] = (RegularExpressionFilter)filter.Clone();
                    return;
                }
            }

            this.Add((RegularExpressionFilter)filter.Clone());
        }

        public void Delete(System.Guid ruleId)
        {
            // Scanning from the end removes only the last rule with this id.
            for (int i = this.Count - 1; i >= 0; i--)
            {
                if (this[i].RuleId == ruleId)
                {
                    this.RemoveAt(i);
                    return;
                }
            }
        }

    }
}
