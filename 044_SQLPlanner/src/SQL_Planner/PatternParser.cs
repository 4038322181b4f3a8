/*
 * Turns a flat list of SQL tokens into pattern objects and files them under per-clause lists.
 * Parse first wraps table-field references, then runs Refine with a fixed sequence of pattern
 * types; each pass replaces runs of items with one pattern object, and the expression patterns
 * repeat until a round leaves the item count unchanged. It then drops whitespace, attaches SELECT
 * aliases, drops commas, and checks that loose round brackets balance and that no unexpected
 * tokens remain. Finally it files each pattern object under SELECT, FROM, WHERE, GROUPBY, HAVING
 * or ORDERBY, according to the clause keyword last seen.
 */
using System.Collections.Generic;

using Evdavia.UNISQL.Interfaces;
using Evdavia.UNISQL.SQL_Token_Types.Keywords.Special;
using Evdavia.UNISQL.SQL_Token_Types.Unknown;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.SQL_Patterns._0Arg_Functions;
using SQL_Planner.SQL_Patterns._1Arg_Functions;
using SQL_Planner.SQL_Patterns._2Arg_Functions;
using SQL_Planner.SQL_Token_Types.Keywords;
using SQL_Planner.SQL_Token_Types.Literals;
using SQL_Planner.SQL_Token_Types.RoundBrackets;
using SQL_Planner.SQL_Token_Types.Unknown;
using Evdavia.UNISQL.SQL_Patterns;
using Evdavia.UNISQL.SQL_Patterns.ComplexPatterns;
using Evdavia.UNISQL.SQL_Patterns.DatabasePatterns;
using Evdavia.UNISQL.SQL_Patterns._3ArgFunctions;
using Evdavia.UNISQL.SQL_Patterns.SELECTPatterns;
using Evdavia.UNISQL.SQL_Token_Types.BlockerKeywords;
using System;

namespace SQL_Planner
{ 
    internal class PatternParser
    {
        /// <summary>
        /// Used only to quote the query text in error messages thrown by Parse.
        /// </summary>
        private string _originalSQLQuery;
        /// <summary>
        /// Parse fills these six lists and only appends to them, so a second call adds to the
        /// earlier results.
        /// </summary>
        public List<ISQLPatternEater> SELECT { get; set; }
        public List<ISQLPatternEater> FROM { get; set; }
        public List<ISQLPatternEater> WHERE { get; set; }
        public List<ISQLPatternEater> GROUPBY { get; set; }
        public List<ISQLPatternEater> HAVING { get; set; }
        public List<ISQLPatternEater> ORDERBY { get; set; }


        public PatternParser(string originalSQLQuery)
        {
            _originalSQLQuery = originalSQLQuery;
            SELECT = new List<ISQLPatternEater>();
            FROM = new List<ISQLPatternEater>();
            WHERE = new List<ISQLPatternEater>();
            GROUPBY = new List<ISQLPatternEater>();
            HAVING = new List<ISQLPatternEater>();
            ORDERBY = new List<ISQLPatternEater>();
        }

        /// <summary>
        /// Rewrites the list to a fixed point for one pattern type. Each pass walks the items,
        /// creates a fresh instance of typeToRefine and calls its TryEatMixed with the list, the
        /// previous item (null at index 0) and the index. A non-empty result puts the instance in
        /// place of the items it ate and skips ahead by its ConsumedParts count; otherwise the item
        /// is copied. Passes repeat on the new list until one refines nothing, so nested matches
        /// build up. Example: in [A, B, C, D], if B and C are eaten at index 1, the list becomes
        /// [A, P, D], which is then tried again.
        /// </summary>
        private List<object> Refine(List<object> listToRefine, Type typeToRefine)
        {
            List<object> res = new List<object>();

            while (true)
            {
                int i = 0;
                bool somethingWasRefined = false;

                do
                {
                    // The type needs a parameterless constructor, a TryEatMixed method and a
                    // ConsumedParts property returning List<object>, or the reflection calls
                    // throw.
                    object evaluatedPatern = Activator.CreateInstance(typeToRefine);
                    object prevObj = null;
                    if (i > 0) prevObj = listToRefine[i - 1];

                    List<object> eatenParts = (List<object>)typeToRefine.InvokeMember("TryEatMixed", System.Reflection.BindingFlags.InvokeMethod, null, evaluatedPatern, new object[] { listToRefine, prevObj, i });

                    if (eatenParts.Count > 0)
                    {
                        if (res.Count == 0)//nothing refined yet, copy all up til (excluding) eatenParts
                        {
                            for (int y = 0; y < i; y++)
                                res.Add(listToRefine[y]);
                        }
                        somethingWasRefined = true;

                        res.Add(evaluatedPatern);
                        List<object> consumedParts = (List<object>)typeToRefine.InvokeMember("ConsumedParts", System.Reflection.BindingFlags.GetProperty, null, evaluatedPatern, null);
                        i += consumedParts.Count;
                    }
                    else
                    {
                        res.Add(listToRefine[i]);
                        i++;
                    }

                } while (i < listToRefine.Count);

                // A pass with no match leaves res holding an unchanged copy of the list, and that
                // copy is what gets returned.
                if (!somethingWasRefined) break;

                // A copy becomes the next pass's input so that res can be cleared and rebuilt.
                listToRefine = Utilities.CopyList(res, 0);
                res.Clear();
            }

            return res;
        }

        /// <summary>
        /// The order of the Refine calls matters: each pattern type sees the objects built by the
        /// ones before it, so later patterns can match on them.
        /// </summary>
        public void Parse(List<ISQLEater> sqlParts)
        {
            List<object> bigMix = new List<object>();
            int i = 0;

            do
            {
                // A fresh TABLEFIELDSPECIFIER is needed at each position because a successful one
                // is itself added to bigMix. On success, i advances past every token counted in
                // its AtePortion.
                SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER tblSpec = new SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER();
                PatternEatResult eatResult = tblSpec.TryEatTableField(sqlParts, i);
                if (eatResult.AteSomething)
                {
                    if (bigMix.Count == 0)
                    {
                        //first time something was eaten, copy everything eaten (up to this point) into the bigMix list including the part that was just eaten, tbl.field
                        for (int y = 0; y < i; y++)
                            bigMix.Add(sqlParts[y]);
                    }

                    bigMix.Add(tblSpec);
                    i += eatResult.AtePortion.Count;
                }
                else
                {
                    bigMix.Add(sqlParts[i]);
                    i++;
                }
            } while (i < sqlParts.Count);

            bigMix = Refine(bigMix, typeof(Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.TOP_N));
            bigMix = Refine(bigMix, typeof(Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.DISTINCT));
            bigMix = Refine(bigMix, typeof(Evdavia.UNISQL.SQL_Patterns.DatabasePatterns.ALLFIELDS));
            bigMix = Refine(bigMix, typeof(Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.ALLTABLEFIELDS));
            bigMix = Refine(bigMix, typeof(CommaSeparatedValueList));
            
            int startCount;

            // A later pattern in this group may produce output that lets an earlier one match, so
            // the whole group repeats until a full round leaves the item count unchanged.
            do
            {
                startCount = bigMix.Count;

                bigMix = Refine(bigMix, typeof(MathExpression));
                bigMix = Refine(bigMix, typeof(CONDITION));
                bigMix = Refine(bigMix, typeof(CONDITIONCONTAINER));
                bigMix = Refine(bigMix, typeof(_0ArgFunction));
                bigMix = Refine(bigMix, typeof(_1ArgFunction));
                bigMix = Refine(bigMix, typeof(_2ArgFunction));
                bigMix = Refine(bigMix, typeof(_3ArgFunction));
                bigMix = Refine(bigMix, typeof(CASEStatement));

            } while (bigMix.Count != startCount);

            int cc;
            do
            {
                cc = bigMix.Count;
            } while (bigMix.Count != cc);
            
            // Table, join and literal-field patterns run once each, after the expression loop, so
            // they work on its pattern objects rather than on raw tokens.
            bigMix = Refine(bigMix, typeof(FIRSTTABLE));
            bigMix = Refine(bigMix, typeof(INNERJOIN));
            bigMix = Refine(bigMix, typeof(LEFTJOIN));
            bigMix = Refine(bigMix, typeof(FULLJOIN));
            bigMix = Refine(bigMix, typeof(StringLiteralField));
            bigMix = Refine(bigMix, typeof(NumberLiteralField));

            // Items before the first ORDER token go to part1, and that token and all later ones go
            // to part2, so ORDERBYItem is refined only within the ORDER section. The exact type
            // test means a subclass of ORDER would not split the list.
            List<object> part1 = new List<object>();
            List<object> part2 = new List<object>();

            List<object> current = part1;
            foreach (object item in bigMix)
            {
                if (item.GetType() == typeof(ORDER))
                {
                    current = part2;
                }
                current.Add(item);
            }

            // Without an ORDER token, bigMix is left as it is.
            if (part2.Count > 0)
            {
                part2 = Refine(part2, typeof(ORDERBYItem));

                bigMix.Clear();
                bigMix.AddRange(part1);
                bigMix.AddRange(part2);
            }
            



            // Whitespace is removed only now, after all pattern refinement, so every pattern above
            // still sees WhiteSpaceSequence items between tokens.
            List<object> noWhiteSpace = new List<object>();
            foreach (object item in bigMix)
            {
                if (item.GetType() != typeof(WhiteSpaceSequence))
                    noWhiteSpace.Add(item);
            }
            bigMix = noWhiteSpace;


            // Items outside the SELECT list, and everything from FROM on, are copied as they are.
            // Inside the list, an IOperand or ILiteralSELECTField followed by a name and then a
            // comma or FROM takes that name as its Alias, and the name is skipped; for example,
            // "price p ," sets Alias "p". The AS form, "price AS p ,", does the same and skips
            // both AS and p.
            bool goingThroughSELECT = false, goingThroughFROM = false;
            List<object> tempBigMix = new List<object>();

            for (int l = 0; l < bigMix.Count; l++)
            {
                object mix = bigMix[l];
                if (mix is SELECT) { goingThroughSELECT = true; tempBigMix.Add(mix); }
                else
                    if (!goingThroughSELECT || goingThroughFROM)
                        tempBigMix.Add(mix);
                    else
                    {

                        if (mix is FROM) { goingThroughFROM = true; tempBigMix.Add(mix); }
                        //if we're here, things are getting complicated
                        else
                            if (mix is IOperand || mix is ILiteralSELECTField)
                            {
                                //some kind of calculated field, but not thru AS
                                tempBigMix.Add(mix);
                                // Both alias forms apply only when enough items follow the current
                                // one to read the name and the separator.
                                if (l + 2 < bigMix.Count - 1)
                                    if (bigMix[l + 1] is ILiteralSELECTField || bigMix[l + 1] is UNKOWNWord)
                                    {
                                        if (bigMix[l + 2] is Comma || bigMix[l+2] is FROM)
                                        {
                                            if (mix is IOperand)
                                            {
                                                IOperand op = mix as IOperand;
                                                op.Alias = bigMix[l + 1].ToString();
                                            }
                                            if (mix is ILiteralSELECTField)
                                            {
                                                ILiteralSELECTField ls = mix as ILiteralSELECTField;
                                                ls.Alias = bigMix[l + 1].ToString();
                                            }
                                            // Skipping the name keeps it out of tempBigMix.
                                            l++;
                                        }
                                    }

                                //some kind of calculated field, thru AS
                                if (l + 3 < bigMix.Count - 1)
                                    if (bigMix[l + 1] is AS)
                                        if (bigMix[l + 2] is ILiteralSELECTField || bigMix[l + 2] is UNKOWNWord)
                                            if (bigMix[l + 3] is Comma || bigMix[l + 3] is FROM)
                                            {
                                                if (mix is IOperand)
                                                {
                                                    IOperand op = mix as IOperand;
                                                    op.Alias = bigMix[l + 2].ToString();
                                                }
                                                if (mix is ILiteralSELECTField)
                                                {
                                                    ILiteralSELECTField ls = mix as ILiteralSELECTField;
                                                    ls.Alias = bigMix[l + 2].ToString();
                                                }
                                                // Skips AS and the name, so neither reaches
                                                // tempBigMix.
                                                l += 2;
                                            }

                            }
                            else tempBigMix.Add(mix);
                    }

            }

            bigMix = tempBigMix;

            // Commas are dropped only after the alias pass, which relied on them to find where
            // each SELECT item ends.
            List<object> noComma = new List<object>();
            foreach (object item in bigMix)
            {
                if (item.GetType() != typeof(Comma))
                    noComma.Add(item);
            }
            bigMix = noComma;


            // Only round brackets left loose by the patterns are counted. Those in the FROM
            // section are ignored until the next SELECT, WHERE, GROUP, BY, HAVING or ORDER. For
            // example, "WHERE ( a" counts one open bracket and no close, and throws.
            int countOpenRoundBrackets = 0, countCloseRoundBrackets = 0;
            bool ignoreRoundBrackets = false;

            foreach (object item in bigMix)
            {
                if (item.GetType() == typeof(SELECT)) ignoreRoundBrackets = false;
                if (item.GetType() == typeof(FROM)) ignoreRoundBrackets = true;
                if (item.GetType() == typeof(WHERE)) ignoreRoundBrackets = false;
                if (item.GetType() == typeof(GROUP)) ignoreRoundBrackets = false;
                if (item.GetType() == typeof(BY)) ignoreRoundBrackets = false;
                if (item.GetType() == typeof(HAVING)) ignoreRoundBrackets = false;
                if (item.GetType() == typeof(ORDER)) ignoreRoundBrackets = false;

                if (!ignoreRoundBrackets)
                {
                    if (item.GetType() == typeof(OpenRoundBracket))
                        countOpenRoundBrackets++;

                    if (item.GetType() == typeof(CloseRoundBracket))
                        countCloseRoundBrackets++;
                }
            }

            if (countCloseRoundBrackets != countOpenRoundBrackets)
                throw new Exception("Invalid sql query - extra/missing round brackets somewhere");

            //Check for someones cruft
            foreach (object item in bigMix)
            {
                // Allowed leftovers are the clause keywords, round brackets, any ISQLPatternEater
                // and the two raw literal token types. Any other token eater fails with the query
                // text from its OriginalBeforeEatPtr onward, and any other object fails with its
                // ToString.
                if (item.GetType() != typeof(SELECT)
                    && item.GetType() != typeof(FROM)
                    && item.GetType() != typeof(WHERE)
                    && item.GetType() != typeof(GROUP)
                    && item.GetType() != typeof(BY)
                    && item.GetType() != typeof(HAVING)
                    && item.GetType() != typeof(ORDER)
                    && item.GetType() != typeof(OpenRoundBracket)
                    && item.GetType() != typeof(CloseRoundBracket)
                    && !(item is ISQLPatternEater)
                    )
                {
                    if (item is ISQLEater)
                    {
                        if (item.GetType() != typeof(SingleQuoteStringLiteral) && item.GetType() != typeof(NumberLiteral))
                        {
                            throw new Exception("Invalid sql query near " + _originalSQLQuery.Substring((item as ISQLEater).AteResult.OriginalBeforeEatPtr));
                        }
                    }
                    else
                    {
                        throw new Exception("Invalid sql query " + item.ToString());
                    }
                }
            }

            
            // Each clause keyword switches the target list, with GROUP and ORDER doing so only
            // when BY follows directly. Only ISQLPatternEater items are stored in the current
            // target, and nothing is stored before the first clause keyword.
            List<ISQLPatternEater> assignTo = null;
            for (int x = 0; x < bigMix.Count; x++)
            {
                object item = bigMix[x];

                if (item is ISQLEater)
                {
                    if (item.GetType() == typeof(SELECT)) assignTo = SELECT;
                    if (item.GetType() == typeof(FROM)) assignTo = FROM;
                    if (item.GetType() == typeof(WHERE)) assignTo = WHERE;


                    // For example, "GROUP BY a" switches to GROUPBY, while a lone GROUP leaves the
                    // current target unchanged.
                    if (item.GetType() == typeof(GROUP))
                    {
                        bool doAssign = false;
                        if (x + 1 < bigMix.Count)
                        {
                            if (bigMix[x + 1].GetType() == typeof(BY))
                                doAssign = true;
                        }
                        if (doAssign) assignTo = GROUPBY;
                    }

                    if (item.GetType() == typeof(HAVING)) assignTo = HAVING;

                    if (item.GetType() == typeof(ORDER))
                    {
                        bool doAssign = false;
                        if (x + 1 < bigMix.Count)
                        {
                            if (bigMix[x + 1].GetType() == typeof(BY))
                                doAssign = true;
                        }
                        if (doAssign) assignTo = ORDERBY;
                    }
                        
                }


                if (assignTo != null)
                    if (item is ISQLPatternEater)
                        assignTo.Add(item as ISQLPatternEater);
            }


        }
    }
}
