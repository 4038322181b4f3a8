/*
 * Recognises a bracketed, comma-separated list of values that comes right after a comparator, with
 * at most one token between the comparator and the bracket. TryEatMixed does all the work in two
 * passes over a mixed list of tokens and patterns. A forward scan collects candidates up to the
 * closing bracket, then a check pass enforces the order of brackets, values and commas. On success
 * it fills _CSVString, which ToString returns, and ConsumedParts. TryEat and the Alias accessors
 * throw.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using SQL_Planner.Interfaces;

namespace SQL_Planner.SQL_Patterns
{
    //(x,y,z)
    public class CommaSeparatedValueList: ISQLPatternEater
        ,IOperand
    {
        /// <summary>
        /// ConsumedParts starts empty and grows with each accepted list; Parts is left null.
        /// </summary>
        public CommaSeparatedValueList()
        {
            ConsumedParts = new List<object>();
        }

        public List<object> ConsumedParts { get; set; }


        #region ISQLPatternEater Members

        public List<object> Parts { get; set; }

        /// <summary>
        /// Holds the list text without whitespace. It is set only after a successful TryEatMixed,
        /// so ToString returns null before that.
        /// </summary>
        private string _CSVString { get; set; }

        public List<ISQLEater> AtePortion { get; set; }

        public override string ToString()
        {
            return this.ToString(null);
        }

        /// <summary>
        /// A supplied renamer decides the text; otherwise the stored list text is returned.
        /// </summary>
        public string ToString(Utilities.Renamer renamer)
        {
            if (renamer != null)
                return renamer(this);
            else
                return this._CSVString; ;
        }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            throw new NotImplementedException();
        }
        #endregion

        #region IOperand Members

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {

            List<object> list = new List<object>();

            // Gathers the candidate tokens; nothing reaches list or ConsumedParts until both
            // passes accept them.
            List<object> possibleOps = new List<object>();

            bool commaListFound = false;

            //General requirements,
            if (tokensOrPatterns.Count()-itsp >= 3 && 
                itsp >= 2)
            {
                // The itsp >= 2 check above keeps both look-backs in range. A comparator directly
                // before the bracket, or with one token between, is accepted.
                if(tokensOrPatterns[itsp-1] is Comparator || tokensOrPatterns[itsp-2] is Comparator)
                {
                    if(tokensOrPatterns[itsp] is OpenRoundBracket)
                    {
                        // A bracket followed by a comma or a closing bracket never matches, so an
                        // empty list () is rejected.
                        if(tokensOrPatterns[itsp+1] is IValue
                            || ((tokensOrPatterns[itsp+1] is WhiteSpaceSequence) && (tokensOrPatterns[itsp+2] is IValue)))
                        {
                            //look ahead to see whether we are valid
                            //( x , y , z)
                            //(x)
                            //( x)
                            //(
                            //      x
                            //)
                            //( x , y)
                            //( x , y
                            //(date1,date2,date3

                            int k = itsp;

                            possibleOps.Add(tokensOrPatterns[itsp]);
                            if (tokensOrPatterns[itsp + 1] is IValue)
                            {
                                possibleOps.Add(tokensOrPatterns[itsp+1]);
                                // k now points just past the first value, where the scan
                                // continues.
                                k = itsp + 2;
                            }
                            if (tokensOrPatterns[itsp + 1] is WhiteSpaceSequence && (tokensOrPatterns[itsp + 2] is IValue))
                            {

                                possibleOps.Add(tokensOrPatterns[itsp+1]);
                                possibleOps.Add(tokensOrPatterns[itsp+2]);

                                k = itsp + 3;
                            }


                            // If the first value is the last token, k is past the end,
                            // commaListFound stays false and an empty list is returned.
                            if(k <= (tokensOrPatterns.Count -1))
                            {

                                commaListFound = true;

                                // The scan stops at the first closing bracket. Reaching the end
                                // without one still leaves commaListFound true, so an unclosed
                                // list such as ( v1 , v2 passes this pass.
                                for(; k < tokensOrPatterns.Count;k++)
                                {
                                    if (tokensOrPatterns[k] is CloseRoundBracket)
                                    {
                                        possibleOps.Add(tokensOrPatterns[k]);

                                        break;
                                    }
                                    else if (tokensOrPatterns[k] is IValue)
                                    {
                                        possibleOps.Add(tokensOrPatterns[k]);
                                    }
                                    else if (tokensOrPatterns[k] is Comma)
                                    {
                                        possibleOps.Add(tokensOrPatterns[k]);
                                    }
                                    else if (tokensOrPatterns[k] is WhiteSpaceSequence)
                                    {
                                        possibleOps.Add(tokensOrPatterns[k]);
                                    }
                                    else
                                    {
                                        // Any other kind of token ends the scan and rejects the
                                        // whole list.
                                        commaListFound = false;
                                        break;
                                    }
                                }

                                if (commaListFound)
                                {
                                    for (int p = 0; p < possibleOps.Count; p++)
                                    {
                                        // q is the nearest earlier non-whitespace entry. The loop
                                        // stops at index 0, which always holds the opening
                                        // bracket, so q only goes negative for p = 0, and that
                                        // entry is skipped just below.
                                        int q = p - 1;
                                        while (q > 0 && possibleOps[q] is WhiteSpaceSequence)
                                        {
                                            q--;
                                        }

                                        if (possibleOps[p] is OpenRoundBracket)
                                        {
                                            continue;
                                        }
                                        else if (possibleOps[p] is IValue)
                                        {
                                            // A value must follow the opening bracket or a comma,
                                            // so two values in a row, as in ( v1 v2 ), are
                                            // rejected.
                                            if (possibleOps[q] is OpenRoundBracket || possibleOps[q] is Comma)
                                            {
                                                //ok
                                            }
                                            else
                                            {
                                                commaListFound = false;

                                                break;
                                            }
                                        }
                                        else if (possibleOps[p] is Comma)
                                        {
                                            // A comma must follow a value, so doubled commas as in
                                            // v1 , , v2 fail.
                                            if (possibleOps[q] is IValue)
                                            {
                                                //ok
                                            }
                                            else
                                            {
                                                commaListFound = false;

                                                break;
                                            }
                                        }
                                        else if (possibleOps[p] is CloseRoundBracket)
                                        {
                                            // A closing bracket must follow a value, so a trailing
                                            // comma as in ( v1 , ) fails; whitespace entries are
                                            // never checked themselves.
                                            if (possibleOps[q] is IValue)
                                            {
                                                //ok
                                            }
                                            else
                                            {
                                                commaListFound = false;

                                                break;
                                            }
                                        }


                                    }

                                    if (commaListFound)
                                    {

                                        // Worked case: tokens x, comparator, space, (, v1, comma,
                                        // space, v2, ) with itsp 3 pass both passes. The stored
                                        // text is each non-whitespace part's ToString run
                                        // together, for example (v1,v2) when each token prints its
                                        // own text.
                                        this._CSVString = "";

                                        for (int i = 0; i < possibleOps.Count; i++)
                                        {
                                            
                                            if(!(possibleOps[i] is WhiteSpaceSequence))
                                            {
                                                this._CSVString += possibleOps[i].ToString();
                                            }

                                            // Every candidate, whitespace included, goes into
                                            // ConsumedParts, while the returned list keeps only
                                            // brackets, values and commas.
                                            this.ConsumedParts.Add(possibleOps[i]);
                                            
                                            if(possibleOps[i] is OpenRoundBracket
                                                || possibleOps[i] is IValue
                                                || possibleOps[i] is Comma
                                                || possibleOps[i] is CloseRoundBracket)
                                            {
                                                list.Add(possibleOps[i]);
                                            }


                                           
                                        }
                                    }
                                    else
                                    {
                                        // An empty list signals no match; ConsumedParts is left
                                        // untouched in this case.
                                        list.Clear();

                                    }



                                }

                            }

                        }
                    }
                }
                
            }

            return list;
        }

        /// <summary>
        /// The getter builds a new empty list on each read; setting the property throws.
        /// </summary>
        public List<DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved { get { return new List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER>(); } set { throw new NotImplementedException(); } }
        #endregion

        #region ILiteralSELECTField Members

        /// <summary>
        /// Alias can be neither read nor set on this pattern: both accessors throw.
        /// </summary>
        public string Alias
        {
            get
            {
                throw new Exception("Alias not allowed on " + this.GetType().Name);
            }
            set
            {
                throw new Exception("Alias not allowed on " + this.GetType().Name);
            }
        }

        #endregion

    }
}
