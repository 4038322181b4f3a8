/*
 * Groups conditions joined by boolean operators into one pattern, optionally enclosed in round
 * brackets, and renders them back to text. TryEatMixed scans a mixed token list from a start
 * index. It keeps the alternating operands and operators in Parts and records every consumed
 * token, including whitespace and brackets, in ConsumedParts. ToString and FieldsInvolved read
 * Parts, so TryEatMixed must run first. IsContained is set during the scan when a leading bracket
 * is taken, and later makes ToString put brackets around the output.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions;
using Evdavia.UNISQL.SQL_Token_Types.Functions;

namespace SQL_Planner.SQL_Patterns
{

    public class CONDITIONCONTAINER : ISQLPatternEater, IConditionContainerOperand
    {
        public CONDITIONCONTAINER()
            : base()
        {
            ConsumedParts = new List<object>();
        }

        /// <summary>
        /// Must be false when the scan starts for a leading ( to be taken. Once it is set, a
        /// matching ) is consumed and ends the group.
        /// </summary>
        public bool IsContained { get; set; }

        public List<object> ConsumedParts { get; set; }

        public List<object> Parts { get; set; }

        public List<ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Accepts operand, operator, operand and so on, skipping whitespace. For example, with (
        /// c1 AND c2 ) followed by more text, ( sets IsContained, c1, AND and c2 go into the
        /// result, and ) is consumed and stops the scan, giving Parts [c1, AND, c2]. The scan also
        /// stops, keeping what it has, at a comma, a keyword, the end of the list, or a ) that does
        /// not close this group. itsp must be a valid index.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> mixedres = new List<object>();
            bool valid = true;
            bool breakIsIIF = false;
            object lastToken = null;

            int i = itsp;
            while (true)
            {
                // An operand is accepted only first or right after an operator. Two operands in a
                // row invalidate the whole group.
                if (tokensOrPatterns[i] is IConditionContainerOperand)
                {
                    if (lastToken == null)
                    {

                        mixedres.Add(tokensOrPatterns[i]);
                        ConsumedParts.Add(tokensOrPatterns[i]);

                        lastToken = tokensOrPatterns[i];
                    }
                    else if (lastToken is IBooleanOperator)
                    {

                        mixedres.Add(tokensOrPatterns[i]);
                        ConsumedParts.Add(tokensOrPatterns[i]);

                        lastToken = tokensOrPatterns[i];
                    }
                    else
                    {
                        valid = false;
                        break;
                    }
                }
                else if (tokensOrPatterns[i] is IBooleanOperator)
                {
                    // An operator needs an operand before it, so a leading operator or two
                    // operators in a row invalidate the group.
                    if (lastToken != null)
                    {
                        if (lastToken is IConditionContainerOperand)
                        {
                            object bo = tokensOrPatterns[i];
                            mixedres.Add(bo);
                            ConsumedParts.Add(tokensOrPatterns[i]);

                            lastToken = bo;
                        }
                        else
                        {
                            valid = false;
                            break;
                        }
                    }
                    else
                    {
                        valid = false;
                        break;
                    }
                }
                else if (tokensOrPatterns[i].GetType() == typeof(CloseRoundBracket))
                {
                    // Without a bracket of its own, or with nothing eaten yet, the ) is left for
                    // an enclosing pattern.
                    if (lastToken != null && this.IsContained)
                    {
                        ConsumedParts.Add(tokensOrPatterns[i]);
                        i = i + 1;
                        break;
                    }
                    else
                    {
                        break;
                    }
                }
                else if (tokensOrPatterns[i].GetType() == typeof(Comma)
                    || tokensOrPatterns[i] is IKeyword
                )
                {
                    break;
                }
                else if (tokensOrPatterns[i].GetType() == typeof(OpenRoundBracket))
                {
                    // A ( is taken as this group's own bracket only before anything else and only
                    // when the left neighbour is not an IIF. A second ( right after it stops the
                    // scan. A ( after an operand or operator, or right after an IIF, empties the
                    // result instead.
                    if (lastToken == null && !this.IsContained && !(leftNeighbour is IIF))
                    {
                        this.IsContained = true;
                        ConsumedParts.Add(tokensOrPatterns[i]);
                        i = i + 1;
                        continue;
                    }
                    else if (lastToken == null && this.IsContained)
                    {
                        break;
                    }
                    else
                    {
                        breakIsIIF = true;
                        break;
                    }
                }
                else if (tokensOrPatterns[i].GetType() == typeof(WhiteSpaceSequence))
                {
                    // Whitespace is consumed but not placed in the result, so Parts holds only
                    // operands and operators.
                    ConsumedParts.Add(tokensOrPatterns[i]);
                }
                else
                {
                    valid = false;
                    break;
                }
                i = i + 1;
                if (i >= tokensOrPatterns.Count)
                {
                    break;
                }
            }

            if (!valid)
            {
                mixedres.Clear();
                ConsumedParts.Clear();
            }
            if (breakIsIIF)
            {
                mixedres.Clear();
                ConsumedParts.Clear();
            }
            // A result made of a single nested CONDITIONCONTAINER is dropped, so a container never
            // holds just another container.
            if (mixedres.Count == 1 && mixedres[0].GetType() == typeof(CONDITIONCONTAINER))
            {
                mixedres.Clear();
                ConsumedParts.Clear();
            }

            Parts = mixedres;
            return mixedres;
        }

        #region ITableFieldEater Members

        /// <summary>
        /// Gathers fields from CONDITION parts and, recursively, from nested containers, without
        /// removing duplicates; operators add nothing. Assigning the property throws.
        /// </summary>
        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<TABLEFIELDSPECIFIER> lst = new List<TABLEFIELDSPECIFIER>();
                foreach (var part in Parts)
                {
                    if (part.GetType() == typeof(CONDITION))
                    {
                        lst.AddRange((part as CONDITION).FieldsInvolved);
                    }
                    if (part.GetType() == typeof(CONDITIONCONTAINER))
                    {
                        lst.AddRange((part as CONDITIONCONTAINER).FieldsInvolved);
                    }
                }
                return lst;
            }
            set { throw new NotSupportedException(); }
        }

        #endregion

        public override string ToString()
        {
            return ToString(null, false);
        }
        public string ToString(bool oldStyleLeftJoin)
        {
            return ToString(null, oldStyleLeftJoin);
        }
        public string ToString(Utilities.Renamer renamer)
        {
            return ToString(renamer, false);
        }
        /// <summary>
        /// Writes each part padded with a space on both sides. Parts are inspected by reflection: a
        /// public ToString(Renamer, Boolean) is preferred and receives both arguments, then
        /// ToString(Renamer), then the plain ToString. The search compares the text of each
        /// method's signature, so it depends on the exact parameter type names.
        /// </summary>
        public string ToString(Utilities.Renamer renamer, bool oldStyleLeftJoin)
        {
            string res = "";
            foreach (var part in Parts)
            {
                Type partType = part.GetType();
                System.Reflection.MemberInfo[] methodInfos = partType.GetMethods();
                bool hasSpecialOverLoadsMethod = false;
                bool hasOverLoadedMethod = false;
                if (methodInfos!=null)
                {
                    foreach (System.Reflection.MemberInfo mi in methodInfos)
                    {
                        if (mi.ToString() == "System.String ToString(Renamer)")
                        {
                            hasOverLoadedMethod = true;
                            break;
                        }
                    }
                    foreach (System.Reflection.MemberInfo mi in methodInfos)
                    {
                        if (mi.ToString() == "System.String ToString(Renamer, Boolean)")
                        {
                            hasSpecialOverLoadsMethod = true;
                            break;
                        }
                    }
                }
                if (!hasOverLoadedMethod && !hasSpecialOverLoadsMethod)
                {
                    res = res + " " + part.ToString() + " ";
                }
                else if (hasSpecialOverLoadsMethod)
                {
                    object partStr = partType.InvokeMember("ToString", System.Reflection.BindingFlags.InvokeMethod, null, part, new object[]{renamer,oldStyleLeftJoin});
                    res = res + " " + (string)partStr + " ";
                }
                else
                {
                    object partStr = partType.InvokeMember("ToString", System.Reflection.BindingFlags.InvokeMethod, null, part, new object[] { renamer });
                    res = res + " " + (string)partStr + " ";
                }
            }
            // Brackets taken during the scan are restored here, turning " c1  AND  c2 " into "( c1
            // AND  c2 )".
            if (this.IsContained)
                res = "(" + res + ")";

            return res;
        }
    }
}
