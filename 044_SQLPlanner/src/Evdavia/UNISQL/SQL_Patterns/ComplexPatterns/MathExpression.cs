/*
 * Recognises an arithmetic expression in a list that mixes raw tokens and built patterns.
 * TryEatMixed walks forward from a start index. It accepts operands and operators in turn, skips
 * whitespace and an optional leading open bracket, and stops at a comma, comparator, keyword or
 * close bracket. The kept operands and operators become Parts, while ConsumedParts also records
 * whitespace and brackets; both lists are emptied when no full expression results. FieldsInvolved
 * and ToString(renamer) read Parts, so TryEatMixed must run first.
 */
using Evdavia.UNISQL.SQL_Token_Types.DataTypes;
using Evdavia.UNISQL.SQL_Token_Types.Database;
using Evdavia.UNISQL.SQL_Token_Types.Functions;
using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace Evdavia.UNISQL.SQL_Patterns.ComplexPatterns
{
    public class MathExpression : ISQLPatternEater, IOperand, IArgument
    {
        public MathExpression()
        {
            ConsumedParts = new List<object>();
        }
        /// <summary>
        /// True once a leading open bracket has been taken; it lets the matching close bracket be
        /// consumed and makes ToString(renamer) wrap the text in parentheses. TryEatMixed never
        /// resets it.
        /// </summary>
        public bool IsContained { get; set; }
        /// <summary>
        /// Every token the walk stepped over, whitespace and brackets included, with star tokens
        /// kept as STAR rather than converted.
        /// </summary>
        public List<object> ConsumedParts
        {
            get;
            set;
        }
        /// <summary>
        /// Only operands and operators, in source order; assigned at the end of each TryEatMixed
        /// call and empty when nothing matched.
        /// </summary>
        public List<object> Parts
        {
            get;
            set;
        }

        public List<ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            throw new System.NotImplementedException();
        }

        /// <summary>
        /// Returns the expression's operands and operators, or an empty list. Example with a
        /// non-function left neighbour: ( a - b ) , sets IsContained, gives Parts [a, -, b] and
        /// puts all seven tokens up to the close bracket in ConsumedParts; the comma stops the walk
        /// untouched.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> beforeConsume = new List<object>();
            bool OK = true;
            // Set when an open bracket appears after the expression has started, which voids the
            // whole match.
            bool barrierCame = false;
            // At least one operator must be accepted; a lone operand is not an expression.
            bool signsCrossed = false;
            // Last operand or operator kept, ignoring whitespace and brackets; it decides what may
            // follow.
            object itspLastToken = null;

            int i = itsp;
            while(true)
            {
                // An operand may open the expression or follow an operator; two operands in a row
                // end the walk as a failure.
                if (tokensOrPatterns[i] is IOperand)
                {
                    if (itspLastToken == null)
                    {
                        beforeConsume.Add(tokensOrPatterns[i]);
                        this.ConsumedParts.Add(tokensOrPatterns[i]);
                        itspLastToken = tokensOrPatterns[i];
                    }
                    else if (itspLastToken.GetType() == typeof(Operator))
                    {
                        beforeConsume.Add(tokensOrPatterns[i]);
                        this.ConsumedParts.Add(tokensOrPatterns[i]);
                        itspLastToken = tokensOrPatterns[i];
                    }
                    else
                    {
                        OK = false;
                        break;
                    }
                }
                else if (tokensOrPatterns[i].GetType() == typeof(Operator) || tokensOrPatterns[i].GetType() == typeof(STAR))
                {
                    // A minus may open the expression or follow another operator, acting as a
                    // sign; every other operator, and a star, needs an operand right before it.
                    bool operatorLegal = false;
                    if (tokensOrPatterns[i] is Operator)
                    {
                        string oper = (tokensOrPatterns[i] as Operator).ToString();
                        if (oper == "-")
                        {
                            //Could be the start sign of an operand or arithmetic operator
                            operatorLegal = true;
                            // A minus right after a close bracket, directly or across one
                            // whitespace token, is refused; these reads use list positions before
                            // i, which may lie before itsp.
                            if (i > 0 && tokensOrPatterns[i - 1] is CloseRoundBracket)
                                operatorLegal = false;
                            else if( (i > 0 && tokensOrPatterns[i - 1] is WhiteSpaceSequence) &&
                                    (i > 1 && tokensOrPatterns[i - 2] is CloseRoundBracket))
                                operatorLegal = false;

                        }
                        else
                            operatorLegal = itspLastToken is IOperand; //only + can go before +, but - not. 1 + - + 1 => bad !!!
                    }
                    else
                        operatorLegal = itspLastToken is IOperand;

                    if (operatorLegal)
                    {
                        object toConsume = tokensOrPatterns[i];
                        // A star here is multiplication, so Parts gets an Operator carrying the
                        // star's eaten text and result. Because itspLastToken then has type
                        // Operator, the next operand is accepted.
                        if (toConsume.GetType() == typeof(STAR))
                        {
                            //Make him look like a Operator because he is
                            Operator o = new Operator();
                            STAR s = (tokensOrPatterns[i] as STAR);
                            o.AtePortion = s.AtePortion;
                            o.AteResult = s.AteResult;
                            toConsume = o;
                        }
                        beforeConsume.Add(toConsume);
                        this.ConsumedParts.Add(tokensOrPatterns[i]);
                        itspLastToken = toConsume;
                        signsCrossed = true;
                    }
                    else
                    {
                        OK = false;
                        break;
                    }
                }
                else if(tokensOrPatterns[i].GetType() == typeof(CloseRoundBracket) )
                {
                    // The close bracket is taken only when the expression opened with its own
                    // bracket and has content; the walk ends either way.
                    if (!(itspLastToken == null || !IsContained))
                    {
                        ConsumedParts.Add(tokensOrPatterns[i]);
                        i++;
                    }
                    break;
                }
                else if (tokensOrPatterns[i].GetType() == typeof(Comma) ||
                        tokensOrPatterns[i].GetType() == typeof(Comparator) ||
                        tokensOrPatterns[i] is IKeyword )
                {
                    // Commas, comparators and keywords end the expression without being consumed.
                    break;
                }
                else if (tokensOrPatterns[i].GetType() == typeof(OpenRoundBracket))
                {
                    // A bracket before any content opens the expression, unless one is already
                    // open or the left neighbour is a function.
                    if (itspLastToken == null && !IsContained && !(leftNeighbour is IFunction) )
                    {
                        IsContained = true;
                        this.ConsumedParts.Add(tokensOrPatterns[i]);
                        i++;
                        if (i >= tokensOrPatterns.Count) break;
                        continue;
                    }
                    else if (itspLastToken == null && IsContained)
                        break;
                    else
                    {
                        // A bracket after content counts as a barrier and empties the result.
                        barrierCame = true;
                        break;
                    }
                }
                else if (tokensOrPatterns[i].GetType() == typeof(WhiteSpaceSequence))
                {
                    // Whitespace goes into ConsumedParts only, never into Parts or itspLastToken.
                    ConsumedParts.Add(tokensOrPatterns[i]);
                    i++;
                    if (i >= tokensOrPatterns.Count) break;
                    continue;
                }
                else
                {
                    // Any other token type ends the walk as a failure.
                    OK = false;
                    break;
                }

                i++;
                if (i >= tokensOrPatterns.Count) break;
                else
                    continue;
            }

            // Three checks empty both lists: a rejected token; no operator or a barrier bracket;
            // an ending on an operator, such as 1 + -.
            if (OK == false)
            {
                beforeConsume.Clear();
                ConsumedParts.Clear();
            }
                
            if (!signsCrossed ||  barrierCame)
            {
                beforeConsume.Clear();
                ConsumedParts.Clear();
            }

            //clean out +- or -+ at the end
            if (!(itspLastToken is IOperand))
            {
                beforeConsume.Clear();
                ConsumedParts.Clear();
            }
            Parts = beforeConsume;
            return beforeConsume;
        }

        /// <summary>
        /// Fields of every pattern part, in order and with repeats; plain tokens such as operators
        /// add nothing.
        /// </summary>
        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<TABLEFIELDSPECIFIER> fi = new List<TABLEFIELDSPECIFIER>();
                foreach (object part in Parts)
                {
                    if (part is ISQLPatternEater)
                    {
                        fi.AddRange((part as ISQLPatternEater).FieldsInvolved);
                    }
                }

                return fi;
            }
            set
            {
                throw new NotImplementedException();
            }
        }

        public override string ToString()
        {
            return base.ToString();
        }

        /// <summary>
        /// A part whose type has a public ToString(Renamer) is rendered through it with no added
        /// space; any other part uses ToString with a leading space. If a field renders as t.x
        /// through its renamer overload and + and 1 have none, the text is t.x + 1, or (t.x + 1)
        /// when IsContained.
        /// </summary>
        public string ToString(Utilities.Renamer renamer)
        {
            string asText = "";
            foreach (object part in Parts)
            {
                Type partType = part.GetType();
                MemberInfo[] methods = partType.GetMethods();
                bool hasRenamerToString = false;
                if (methods != null)
                {
                    foreach (MemberInfo method in methods)
                    {
                        if (method.ToString() == "System.String ToString(Renamer)")
                        {
                            hasRenamerToString = true;
                            break;
                        }
                    }
                }

                if (!hasRenamerToString)
                    asText = asText + " " + part.ToString();
                else
                {
                    object renamed = partType.InvokeMember("ToString", BindingFlags.InvokeMethod, null, part, new object[] { renamer });
                    asText += (string)renamed;
                }
            }

            if (IsContained)
                asText = "(" + asText + ")";

            return asText;
        }

        public string Alias
        {
            get;
            set;
        }
    }
}
