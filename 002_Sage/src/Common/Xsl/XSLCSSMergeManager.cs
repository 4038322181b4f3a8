/*
 * Process-wide cache of merged XSL/CSS output, keyed by a pair of caller-chosen keys. Callers try
 * GetOutput first and, when it returns null, call GenerateOutput, which always merges afresh and
 * overwrites the entry.
 */
using System.Collections.Generic;
using Sage.Common.Xsl;

namespace Sage.Common.Xsl
{
    public static class XSLCSSMergeManager
    {
        static private Dictionary<string, string> _oMerged;

        static XSLCSSMergeManager()
        {
            _oMerged = new Dictionary<string, string>();
        }

        public static string GetOutput(string xslKey, string cssKey)
        {
            lock (_oMerged)
            {
                string merged;
                if (_oMerged.TryGetValue(FormatKey(xslKey, cssKey), out merged))
                {
                    return merged;
                }
                return null;
            }
        }

        /// <summary>
        /// The lock is held through the merge, so merges run one at a time and GetOutput waits
        /// meanwhile.
        /// </summary>
        public static string GenerateOutput(string xslKey, string xsl, string cssKey, string css)
        {
            lock (_oMerged)
            {
                XSLCSSMerge merger = new XSLCSSMerge(xsl, css);
                string output = merger.Merge();

                _oMerged[FormatKey(xslKey, cssKey)] = output;

                return output;
            }
        }

        /// <summary>
        /// For example, "main.xsl" and "site.css" give "main.xsl#site.css".
        /// </summary>
        private static string FormatKey(string xslKey, string cssKey) { return xslKey + "#" + cssKey; }
    }
}
