/*
 * Recognises a call to a function that takes no arguments within a mixed list of tokens and
 * patterns. The call is either the function token followed by "(" and ")", with whitespace
 * sequences allowed between them, or NOW on its own without brackets. TryEatMixed fills Parts with
 * the meaningful tokens, ConsumedParts with every token the match spans, and Function with the
 * matched function. ToString then prints the name followed by "()".
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions;
using Evdavia.UNISQL.Interfaces;

namespace SQL_Planner.SQL_Patterns._0Arg_Functions
{
    public class _0ArgFunction : ISQLPatternEater, IFunction, IOperand
    {
        public _0ArgFunction()
        {
			// ConsumedParts is created only here and is never cleared, so its contents build up
			// across TryEatMixed calls on the same instance.
			this.ConsumedParts = new List<object>();
            
        }
		/// <summary>
		/// Holds every token the match covers, whitespace included. For NOW, a whitespace sequence,
		/// "(" and ")", Parts has 3 items and ConsumedParts has 4.
		/// </summary>
		public List<object> ConsumedParts
        {
            get;
            set;
        }

		/// <summary>
		/// Holds the last TryEatMixed result, which is an empty list after a failed match.
		/// </summary>
		public List<object> Parts
        {
            get;
            set;
        }

        public IFunction0Arg Function
        {
            get;
            set;
        }

        public List<SQL_Planner.Interfaces.ISQLEater> AtePortion
        {
            get;
            set;
        }

        public PatternEatResult TryEat(List<SQL_Planner.Interfaces.ISQLEater> sqlParts)
        {
            throw new NotImplementedException();
        }



        /// <summary>
        /// Returns the matched parts, or an empty list when itsp does not hold a zero-argument
        /// function or the brackets are wrong. The same list is kept in Parts.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
			List<object> rv = new List<object>();
            if (tokensOrPatterns[itsp] is IFunction0Arg)
            {
                rv.Add(tokensOrPatterns[itsp]);
                this.ConsumedParts.Add(tokensOrPatterns[itsp]);
                // Scans forward and adds each token to ConsumedParts before deciding about it. The
                // scan stops at the first other token, or once the function and both brackets are
                // collected.
                for (int x = itsp + 1; x < tokensOrPatterns.Count; x++)
                {
                    this.ConsumedParts.Add(tokensOrPatterns[x]);
                    if (tokensOrPatterns[x].GetType() == typeof(OpenRoundBracket) || tokensOrPatterns[x].GetType() == typeof(CloseRoundBracket))
                    {
                        rv.Add(tokensOrPatterns[x]);
                    }
                    else if (tokensOrPatterns[x].GetType() == typeof(WhiteSpaceSequence))
                    {
                        // Whitespace is consumed but does not count toward the three parts.
                        continue;
                    }
                    else
                    {
                        // Any other token ends the scan. NOW with no bracket seen yet counts as a
                        // complete match, and ConsumedParts is cut back to its first entry,
                        // dropping any whitespace and the stopping token. Any other function, or
                        // NOW after a bracket, clears rv and fails.
                        if (tokensOrPatterns[itsp] is NOW)
                        {
                            if (rv.Count == 1) { this.ConsumedParts.RemoveRange(1, this.ConsumedParts.Count - 1); break; } else { rv.Clear(); break; }
                        }
                        else
                        {
                            rv.Clear();
                            break;
                        }
                    }
                    if (rv.Count == 3)
                    {
                        break;
                    }
                }
                // Final shape check. Fewer than three parts fail unless the first is NOW, and
                // three parts must be function, "(" and ")" in that order, so "F ) (" fails.
                if (rv.Count < 3 && !(rv.Count > 0 && rv[0] is NOW))
                {
                    rv.Clear();
                }
                else if (rv.Count == 3 && !((rv[0] is IFunction0Arg) && rv[1].GetType() == typeof(OpenRoundBracket) && rv[2].GetType() == typeof(CloseRoundBracket) ))
                {
                    rv.Clear();
                }
                else
                {
                    // Function is only assigned on success, so after a failure it keeps its
                    // earlier value, or null.
                    this.Function = (IFunction0Arg)rv[0];
                }
            }
            this.Parts = rv;
            return rv;
        }
		
		 /// <summary>
		 /// A call with no arguments references no fields, so each get returns a new empty list.
		 /// </summary>
		 public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<TABLEFIELDSPECIFIER> rv = new List<TABLEFIELDSPECIFIER>();
                return rv;
            }
            set
            {
                throw new NotImplementedException();
            }
        }
		
		public override string ToString()
        {
            return this.ToString(null);
        }
        /// <summary>
        /// Needs a successful TryEatMixed first, because Function is dereferenced here. The
        /// brackets are always added, even when NOW matched without them.
        /// </summary>
        public string ToString(Utilities.Renamer renamer)
        {
            string rv = "";

            rv += this.Function.ToString();
            rv += "(";
            rv += ")";
            return rv;

        }
        public string Alias
        {
            get;
            set;
        }
    }
}
