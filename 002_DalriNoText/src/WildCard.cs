using System;
using System.Text;
using System.Text.RegularExpressions;

namespace DalriNo.Text
{
    /// <summary>
    /// Wild card based RegEx class. Use ? for a single character and * for any sequence.
    /// </summary>
    public class WildCard : Regex
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="pattern">Pattern as a Wild Card based search.</param>
        /// <param name="wholeWord">Limit to complete matches only.</param>
        public WildCard(string pattern, bool wholeWord) : base(WildcardToRegex(pattern, wholeWord)) { }

        /// <summary>
        /// Convert the wild card search to a regEx which can be used to match the patterns requested
        /// </summary>
        private static string WildcardToRegex(string pattern, bool wholeWord)
        {
            // Escape turns ? and * into \? and \*, so only the user's wildcards become capture
            // groups, numbered left to right. For example, "a*b?" becomes "a(.*)b(.)".
            return (wholeWord ? "^" : string.Empty) + Escape(pattern)
                .Replace(@"\?", "(.)")
                .Replace(@"\*", "(.*)") + (wholeWord ? "$" : string.Empty);
        }

        /// <summary>
        /// Wild-card replace that carries the matched wild card text into the replacement
        /// </summary>
        public string Replace(string search, string replace)
        {
            // A literal $ is doubled so that Regex does not read it as a substitution.
            StringBuilder newReplace = new StringBuilder(replace.Replace("$", "$$"));
            int counter = 1;

            // Swap the replacement strings
            for (int i = 0; i < newReplace.Length; i++)
            {
                // The nth wildcard in the replacement takes the text captured by the nth wildcard
                // in the pattern. For example, "x*y" becomes "x${1}y".
                if (newReplace[i] == '?' || newReplace[i] == '*')
                {
                    newReplace.Remove(i, 1);
                    newReplace.Insert(i, "${" + counter++ + "}");
                    // Skips past the inserted group reference. It holds no ? or *, so it is never
                    // rewritten.
                    i += 2;
                }
            }

            return base.Replace(search, newReplace.ToString());
        }
    }
}
