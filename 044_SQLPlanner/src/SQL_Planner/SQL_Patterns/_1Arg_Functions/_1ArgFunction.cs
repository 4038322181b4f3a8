/*
 * Recognises a one-argument function call in a token stream and keeps the function, its operand
 * and any AS text so the call can be rendered back to SQL. There are two accepted forms: a plain
 * call such as F(x), or a CAST with an AS clause and an optional size of one or two numbers.
 * TryEatMixed starts at a given index, skips whitespace tokens, collects tokens of the expected
 * shape and checks them position by position; an empty result means no match. A successful call
 * fills Function, Argument and, for CAST, ArgumentAugmenter, which ToString and FieldsInvolved
 * then read.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Evdavia.UNISQL.SQL_Token_Types.Functions;
using SQL_Planner.SQL_Token_Types.Keywords;
using SQL_Planner.SQL_Token_Types.Literals;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Token_Types.StdLists;
using SQL_Planner.SQL_Token_Types.Operators;
using Evdavia.UNISQL;
using Evdavia.UnderDevelopmentTools;


namespace SQL_Planner.SQL_Patterns._1Arg_Functions
{
    /// <summary>
    /// Implements IOperand as well as the eater interfaces, so a matched call passes the IOperand
    /// checks below and can itself be the argument of another one-argument call.
    /// </summary>
    public class _1ArgFunction : ISQLPatternEater, IFunction, IOperand
    {
        public _1ArgFunction()
        {
            // ConsumedParts starts empty and is only appended to, so it grows across repeated
            // TryEatMixed calls on the same instance.
            ConsumedParts = new List<object>();
        }

        /// <summary>
        /// Every token TryEatMixed inspects lands here, including whitespace and the token that
        /// aborted a match, whether or not the match succeeds.
        /// </summary>
        public List<object> ConsumedParts
        {
            get;set;
        }

        /// <summary>
        /// Result of the last TryEatMixed call: on success the four tokens function, open bracket,
        /// operand and close bracket, otherwise empty.
        /// </summary>
        public List<object> Parts
        {
            get;
            set;
        }

        public IFunction1Arg Function
        {
            get;
            set;
        }
        public object Argument
        {
            get;
            set;
        }

        /// <summary>
        /// Set only when a CAST matches: "AS " plus the type's text and any size in brackets, which
        /// ToString places inside the call's brackets after the operand; null until then.
        /// </summary>
        private String ArgumentAugmenter
        {
            get;
            set;
        }

        public List<ISQLEater> AtePortion
        {
            get;
            set;
        }

        #region ISQLEater Members
        /// <summary>
        /// Only the mixed token/pattern entry point is supported; this overload always throws.
        /// </summary>
        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {

            throw new NotSupportedException();
        }
        #endregion

        /// <summary>
        /// Scans forward from tokensOrPatterns[itsp] without modifying the list; if that token is
        /// neither a CAST nor another IFunction1Arg, nothing is collected and an empty list is
        /// returned.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> parts = new List<object>();
            // Last data type token seen; it decides how many tokens the CAST shape needs.
            Evdavia.UNISQL.Interfaces.IDataType _type = null;

            // CAST is tested first because the generic branch below would reject its AS and type
            // tokens, and the CAST checks require parts[0] to be an IFunction1Arg as well.
            if (tokensOrPatterns[itsp] is Evdavia.UNISQL.SQL_Token_Types.Functions.CAST)
            {
                parts.Add(tokensOrPatterns[itsp]);
                ConsumedParts.Add(tokensOrPatterns[itsp]);

                for (int i = itsp + 1; i < tokensOrPatterns.Count; i++)
                {
                    ConsumedParts.Add(tokensOrPatterns[i]);

                    // Only token kinds that can appear in a CAST are kept; whitespace is skipped
                    // without counting, and any other token aborts the match.
                    if (tokensOrPatterns[i].GetType() == typeof(OpenRoundBracket) ||
                        tokensOrPatterns[i] is IOperand ||
                        tokensOrPatterns[i] is Evdavia.UNISQL.Interfaces.IDataType ||
                        tokensOrPatterns[i] is AS ||
                        tokensOrPatterns[i] is Comma ||
                        tokensOrPatterns[i].GetType() == typeof(CloseRoundBracket)
                        )
                    {
                        if (tokensOrPatterns[i] is Evdavia.UNISQL.Interfaces.IDataType)
                        {
                            _type = tokensOrPatterns[i] as Evdavia.UNISQL.Interfaces.IDataType;
                        }
                        parts.Add(tokensOrPatterns[i]);
                    }
                    else if (tokensOrPatterns[i].GetType() == typeof(WhiteSpaceSequence))
                    {
                        continue;
                    }
                    else
                    {
                        parts.Clear();
                        break;
                    }

                    // Stops once the count fits a complete shape: 6 for CAST(x AS T) when T has no
                    // dimensions or its size is left out, 9 for CAST(x AS T(n)) with a
                    // one-dimension type, 11 for CAST(x AS T(n,m)) with a two-dimension type.
                    if ((parts.Count == 6 && !(_type is Evdavia.UNISQL.Interfaces.IDataType_1Dimension) && !(_type is Evdavia.UNISQL.Interfaces.IDataType_2Dimension)) ||
                        (parts.Count == 6 && (_type is Evdavia.UNISQL.Interfaces.IDataType_1Dimension || _type is Evdavia.UNISQL.Interfaces.IDataType_2Dimension) && parts[5] is CloseRoundBracket) ||
                        (parts.Count == 9 && (_type is Evdavia.UNISQL.Interfaces.IDataType_1Dimension)) ||
                        (parts.Count == 11 && (_type is Evdavia.UNISQL.Interfaces.IDataType_2Dimension))
                        )
                        break;
                }

                bool _1dim = false;
                bool _2dim = false;
                // A dimensioned type counts as sized only when an open bracket follows it; CAST(x
                // AS T) with a dimensioned T but no size falls through to the six-token check.
                if (_type is Evdavia.UNISQL.Interfaces.IDataType_1Dimension && parts.Count >= 6) _1dim = parts[5] is OpenRoundBracket;
                if (_type is Evdavia.UNISQL.Interfaces.IDataType_2Dimension && parts.Count >= 6) _2dim = parts[5] is OpenRoundBracket;

                // Too few tokens for the chosen shape, for example input that ends before the
                // closing bracket, means no match.
                if (parts.Count < 6 && _1dim == false && _2dim == false)
                {
                    parts.Clear();
                }
                else if (parts.Count < 9 && _1dim == true) { parts.Clear(); }
                else if (parts.Count < 11 && _2dim == true) { parts.Clear(); }
                else
                {
                    bool valid = true;

                    // Each shape is then checked position by position, because the count alone
                    // does not prove the order of brackets, AS, type and numbers.
                    if (_1dim == false && _2dim == false)
                    {
                        if ( !(parts[0] is IFunction1Arg) ||
                         parts[1].GetType() != typeof(OpenRoundBracket) ||
                        !(parts[2] is IOperand) ||
                        !(parts[3] is AS) ||
                        !(parts[4] is Evdavia.UNISQL.Interfaces.IDataType) ||
                        parts[5].GetType() != typeof(CloseRoundBracket))
                        {
                            valid = false;
                        }
                    }

                    if (_1dim == true)
                    {
                       if (!(parts[0] is IFunction1Arg) ||
                         parts[1].GetType() != typeof(OpenRoundBracket) ||
                        !(parts[2] is IOperand) ||
                        !(parts[3] is AS) ||
                        !(parts[4] is Evdavia.UNISQL.Interfaces.IDataType) ||
                        !(parts[5] is OpenRoundBracket) ||
                        !(parts[6] is NumberLiteral) ||
                        !(parts[7] is CloseRoundBracket) ||
                        parts[8].GetType() != typeof(CloseRoundBracket))
                       {
                           valid = false;
                       }
                    }
                    if (_2dim == true)
                    {
                        if (!(parts[0] is IFunction1Arg) ||
                          parts[1].GetType() != typeof(OpenRoundBracket) ||
                         !(parts[2] is IOperand) ||
                         !(parts[3] is AS) ||
                         !(parts[4] is Evdavia.UNISQL.Interfaces.IDataType) ||
                         !(parts[5] is OpenRoundBracket) ||
                         !(parts[6] is NumberLiteral) ||
                         !(parts[7] is Comma) ||
                         !(parts[8] is NumberLiteral) ||
                         !(parts[9] is CloseRoundBracket) ||
                         parts[10].GetType() != typeof(CloseRoundBracket))
                        {
                            valid = false;
                        }
                    }

                    if (!valid)
                    {
                        parts.Clear();
                    }
                    else
                    {
                        // Example: CAST ( x AS T ( 10 ) ) gives nine parts, Argument x, and
                        // ArgumentAugmenter "AS " plus T's text plus the number's text in
                        // brackets.
                        this.Function = (IFunction1Arg)parts[0];
                        this.Argument = parts[2];
                        this.ArgumentAugmenter = "AS " + parts[4].ToString();
                        if (_1dim) this.ArgumentAugmenter += "(" + parts[6].ToString() + ")";
                        if (_2dim) this.ArgumentAugmenter += "(" + parts[6].ToString() + "," + parts[8].ToString() + ")";

                        // Removing the AS, type and size tokens leaves the same four-token shape
                        // as a plain call: nine parts minus the five at indices 3 to 7 leaves
                        // CAST, (, x and the outer ).
                        if (_1dim == false && _2dim == false)
                            parts.RemoveRange(3, 2);
                        else if (_1dim == true)
                            parts.RemoveRange(3, 5);
                        else if (_2dim == true)
                            parts.RemoveRange(3, 7);
                    }
                }
                
            }

            else if (tokensOrPatterns[itsp] is IFunction1Arg)
            {
                parts.Add(tokensOrPatterns[itsp]);
                ConsumedParts.Add(tokensOrPatterns[itsp]);

                for (int i = itsp + 1; i < tokensOrPatterns.Count; i++)
                {
                    ConsumedParts.Add(tokensOrPatterns[i]);

                    // Plain call: only brackets and operands are kept, whitespace is skipped,
                    // anything else aborts, and collection stops at four tokens, F ( x ).
                    if (tokensOrPatterns[i].GetType() == typeof(OpenRoundBracket) || tokensOrPatterns[i] is IOperand || tokensOrPatterns[i].GetType() == typeof(CloseRoundBracket))
                    {

                        parts.Add(tokensOrPatterns[i]);
                    }
                    else if (tokensOrPatterns[i].GetType() == typeof(WhiteSpaceSequence))
                    {
                        continue;
                    }
                    else
                    {
                        parts.Clear();
                        break;
                    }

                    if (parts.Count == 4)
                        break;
                }
                
                // Fewer than four tokens, or the wrong kind at any position, gives an empty list;
                // e.g. F ( x y with a second operand y fails because parts[3] is not a close
                // bracket.
                if (parts.Count < 4)
                {
                    parts.Clear();
                   
                }
                else if ( !(parts[0] is IFunction1Arg) ||
                     parts[1].GetType() != typeof(OpenRoundBracket) ||
                    !(parts[2] is IOperand) ||
                    parts[3].GetType() != typeof(CloseRoundBracket))
                {
                    parts.Clear();
                }
                else
                {
                    // ArgumentAugmenter is not set on this path, so on a fresh instance ToString
                    // renders no AS clause.
                    this.Function = (IFunction1Arg)parts[0];
                    this.Argument = parts[2];
                }
            }

            // Parts is overwritten on every call, with an empty list when nothing matched.
            this.Parts = parts;

            return parts;
        }

        /// <summary>
        /// Fields come only from the argument, and only when it is itself a pattern eater; any
        /// other argument yields an empty list. Setting is not supported.
        /// </summary>
        public List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> Ret = new List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER>();

                if(Argument is ISQLPatternEater)
                    Ret.AddRange(((ISQLPatternEater)Argument).FieldsInvolved);
                
                return Ret;
            }
            set
            {
                throw new NotSupportedException();
            }
        }

        public override string ToString()
        {
            return ToString(null);
        }

        /// <summary>
        /// Function must already be set by a successful match, since it is dereferenced first;
        /// renamer goes to Utilities.GetCorrectToString for the argument, and ToString() passes
        /// null for it.
        /// </summary>
        public string ToString(Utilities.Renamer renamer)
        {
            String Ret = "";
                        
            Ret += this.Function.ToString();
            Ret += "(";

            // Some functions get a fixed first argument before the operand: a TOLONG over x
            // renders as the function's text followed by "(int,x)". TODECIMAL, TOLONG and TOSTRING
            // match only their exact type, while the others also match subclasses.
            if (Function is YEAR) { Ret += "year,"; }
            if (Function is MONTH) { Ret += "month,"; }
            if (Function is DAY) { Ret += "day,"; }
            if (Function.GetType() == typeof(TODECIMAL)) { Ret += "numeric,"; }
            if (Function.GetType() == typeof(TOLONG)) { Ret += "int,"; }
            if (Function.GetType() == typeof(TOSTRING)) { Ret += "nvarchar,"; }
            if (Function is Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions.CBOOL) { Ret += "int,"; }
            if (Function is Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions.CDATE) { Ret += "datetime,"; }
            if (Function is Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions.CINT) { Ret += "int,"; }
            if (Function is Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions.CLNG) { Ret += "int,"; }
            if (Function is Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions.CSTR) { Ret += "nvarchar,"; }

            Ret += Utilities.GetCorrectToString(this.Argument, renamer);
            
            // Only a matched CAST has an augmenter, giving the CAST text followed by "(x AS T)" or
            // "(x AS T(n))".
            if (this.ArgumentAugmenter != null) 
                Ret += " " + this.ArgumentAugmenter;

            Ret += ")";

            return Ret;
        }


        public string Alias
        {
            get;
            set;
        }
    }
}
