/*
 * Parses one ORDER BY entry: an operand, optionally followed by whitespace and ASC or DESC, taken
 * from a mixed list of tokens and already built patterns. TryEatMixed is the working entry point;
 * it fills OrderByField and ASC_DESC, appends what it took to ConsumedParts and records the same
 * items in Parts. The token-only TryEat never matches. Rendering goes through the shared
 * reflection helper, so a renamer can rewrite the operand before the direction word is appended.
 */
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using SQL_Planner.SQL_Token_Types.Keywords;
using Utilities = SQL_Planner.Utilities;

namespace SQL_Planner.SQL_Patterns
{
    public class ORDERBYItem : ISQLPatternEater
    {
        /// <summary>
        /// Set only by TryEatMixed; reset to null when a following token rules the match out.
        /// </summary>
        IOperand _OrderByItem;
        /// <summary>
        /// Stays null when no direction word was consumed, which ToString uses to omit it.
        /// </summary>
        ISQLEater _ASC_DESC;

        /// <summary>
        /// ConsumedParts must exist before TryEatMixed appends to it; Parts stays null until
        /// TryEatMixed runs.
        /// </summary>
        public ORDERBYItem()
        {
            ConsumedParts=new List<object>();
        }

        public System.Collections.Generic.List<object> ConsumedParts
        {
            get;set;
        }

        public System.Collections.Generic.List<object> Parts
        {
            get;set;
        }


        public IOperand OrderByField
        {
            get{return _OrderByItem;}
        }

        public ISQLEater ASC_DESC
        {
            get{return _ASC_DESC;}
        }


        #region ISQLPatternEater Members

        public System.Collections.Generic.List<ISQLEater> AtePortion
        {get;set;}

        /// <summary>
        /// Always reports no match and hands back the input list untouched as Remaining, so this
        /// pattern can only be built through TryEatMixed.
        /// </summary>
        public PatternEatResult TryEat(System.Collections.Generic.List<ISQLEater> sqlParts)
        {
            PatternEatResult ret = new PatternEatResult();
            ret.PatternEater = this;
            ret.AteSomething = false;
            ret.AtePortion = new List<ISQLEater>();
            ret.Remaining = sqlParts;
            return ret;
        }

        /// <summary>
        /// Returns the items consumed starting at index itsp, or an empty list for no match.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> ret = new List<object>();

            // For example, with field, whitespace and DESC from itsp, all three are taken. With
            // field, whitespace and a comma, nothing is taken. If fewer than three items remain
            // from itsp, the operand is taken alone, even when one whitespace item follows it.
            if (tokensOrPatterns[itsp] is IOperand)
            {
                ret.Add(tokensOrPatterns[itsp]);
                this.ConsumedParts.Add(tokensOrPatterns[itsp]);
                this._OrderByItem = tokensOrPatterns[itsp] as IOperand;

                    // Only when at least three items remain is the following token checked;
                    // shorter tails leave the lone operand accepted.
                    if (tokensOrPatterns.Count-itsp>=3)
                    {
                        if (tokensOrPatterns[itsp+1].GetType() == typeof(WhiteSpaceSequence))
                        {
                            if (tokensOrPatterns[itsp + 2].GetType() == typeof(ASC)||tokensOrPatterns[itsp + 2].GetType() == typeof(DESC))
                            {
                                ret.Add(tokensOrPatterns[itsp + 1]);
                                ret.Add(tokensOrPatterns[itsp + 2]);
                                this.ConsumedParts.Add(tokensOrPatterns[itsp + 1]);
                                this.ConsumedParts.Add(tokensOrPatterns[itsp + 2]);
                                _ASC_DESC = tokensOrPatterns[itsp + 2] as ISQLEater;
                           }
                            else
                            {
                                // RemoveAt drops the operand added just above, because it is the
                                // last entry, which undoes this call's change to ConsumedParts
                                // while keeping entries from earlier calls.
                                ret.Clear();
                                this.ConsumedParts.RemoveAt(this.ConsumedParts.Count - 1);
                                this._OrderByItem = null;
                            }
                        }
                        else    
                        {
                            ret.Clear();
                            this.ConsumedParts.RemoveAt(this.ConsumedParts.Count - 1);
                            this._OrderByItem = null;
                        }
                    }
            }

            // Parts always mirrors this call's return value, including the empty list on failure.
            this.Parts = ret;
            return ret;
        }

        /// <summary>
        /// Always a fresh empty list, and the setter discards its value, so this pattern reports no
        /// fields to callers such as SELECTClause.FieldsInvolved.
        /// </summary>
        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get            { return new List<TABLEFIELDSPECIFIER>(); }
            set            { }
        }

        public override string ToString()
        {
            return this.ToString(null);
        }
        /// <summary>
        /// Renders the operand through GetCorrectToString so the renamer reaches nested patterns,
        /// then appends " ASC" or " DESC" when a direction was parsed, for example "Price DESC".
        /// </summary>
        public string ToString(Utilities.Renamer renamer)
        {
            string ret = "";

            ret = SQL_Planner.Utilities.GetCorrectToString(OrderByField, renamer);
            if (this.ASC_DESC != null)
            {
                ret += " " + this.ASC_DESC.ToString();
            }
            return ret;
        }

        #endregion
    }
}
