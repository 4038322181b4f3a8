/*
 * Recognises the opening condition of a WHERE list in a sequence of already-scanned tokens. TryEat
 * compares the parts against five fixed type sequences: qualified field against qualified field,
 * or a qualified field against a single-quoted string or number literal on either side. On a match
 * it records in ArgType which shape was found and splits the parts into the eaten prefix and the
 * remainder. Only TryEat works; the mixed token/pattern entry point and FieldsInvolved throw.
 */
using SQL_Planner.SQL_Token_Types.Unknown;
using SQL_Planner.Interfaces;
using System.Collections.Generic;
using SQL_Planner.SQL_Token_Types.Literals;
using System;

namespace SQL_Planner.SQL_Patterns.WHEREPatterns
{
    /// <summary>
    /// Represents the first condition of e ASQLWhere-Conditionlist. It can be of various types depending on it's args.
    /// </summary>
    internal class FIRSTCONDITION : ISQLPatternEater
    {
        /// <summary>
        /// The possibilities of arguments
        /// </summary>
        public enum ArgTypes { field_field, field_stringliteral, stringliteral_field, field_numberliteral, numberliteral_field };

        /// <summary>
        /// The type of the args of that condition
        /// </summary>
        public ArgTypes ArgType { get; set; }

        /// <summary>
        /// Portion of SQL part list eaten
        /// </summary>
        public List<ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            // The result starts as a failed eat with empty lists, and that is what comes back when
            // no sequence matches; the instance's AtePortion is then left as it was.
            PatternEatResult result = new PatternEatResult();
            result.AteSomething = false;
            result.AtePortion = new List<ISQLEater>();
            result.OriginalBeforEat = new List<ISQLEater>();
            result.PatternEater = this;
            result.Remaining = new List<ISQLEater>();




            // Each array lists token types in order; a qualified field is three tokens (word,
            // period, word), so this field-to-field shape is seven tokens long and the other four
            // shapes are five.
            Type[] tableDotField_comop_tableDotField = {
                                                        typeof(UNKOWNWord),
                                                        typeof(Period), 
                                                        typeof(UNKOWNWord), 
                                                        typeof(Comparator), 
                                                        typeof(UNKOWNWord), 
                                                        typeof(Period), 
                                                        typeof(UNKOWNWord)
                                                       };


            Type[] stringLiteral_comop_tableDotField = {
                                                            typeof(SingleQuoteStringLiteral), 
                                                            typeof(Comparator), 
                                                            typeof(UNKOWNWord),  
                                                            typeof(Period),
                                                            typeof(UNKOWNWord) 
                                                       };

            Type[] tableDotField_comop_stringLiteral = {
                                                            typeof(UNKOWNWord),  
                                                            typeof(Period),
                                                            typeof(UNKOWNWord), 
                                                            typeof(Comparator), 
                                                            typeof(SingleQuoteStringLiteral)
                                                       };


            Type[] numberLiteral_comop_tableDotField = {
                                                            typeof(NumberLiteral),
                                                            typeof(Comparator), 
                                                            typeof(UNKOWNWord),  
                                                            typeof(Period),
                                                            typeof(UNKOWNWord) 
                                                       };

            Type[] tableDotField_comop_numberLiteral = {
                                                            typeof(UNKOWNWord),  
                                                            typeof(Period),
                                                            typeof(UNKOWNWord), 
                                                            typeof(Comparator), 
                                                            typeof(NumberLiteral)
                                                       };


            // The combined test only decides whether anything is eaten; the separate tests below
            // then choose which shape applies.
            if (Utilities.DoesSQLPatternMatch(tableDotField_comop_tableDotField, sqlParts) ||
                Utilities.DoesSQLPatternMatch(stringLiteral_comop_tableDotField,sqlParts) ||
                Utilities.DoesSQLPatternMatch(tableDotField_comop_stringLiteral, sqlParts) ||
                Utilities.DoesSQLPatternMatch(numberLiteral_comop_tableDotField,sqlParts) ||
                Utilities.DoesSQLPatternMatch(tableDotField_comop_numberLiteral,sqlParts))
            {
                // The tests below run one after another without else, so if more than one shape
                // matched, the last matching one sets ArgType and test.
                Type[] test = null;
                
                if (Utilities.DoesSQLPatternMatch(tableDotField_comop_tableDotField, sqlParts))
                {
                    ArgType = ArgTypes.field_field;
                    test = tableDotField_comop_tableDotField;
                }
                if (Utilities.DoesSQLPatternMatch(stringLiteral_comop_tableDotField, sqlParts))
                {
                    ArgType = ArgTypes.stringliteral_field;
                    test = stringLiteral_comop_tableDotField;
                }
                if (Utilities.DoesSQLPatternMatch(tableDotField_comop_stringLiteral, sqlParts))
                {
                    ArgType = ArgTypes.field_stringliteral;
                    test = tableDotField_comop_stringLiteral;
                }
                if (Utilities.DoesSQLPatternMatch(numberLiteral_comop_tableDotField,sqlParts))
                {
                    ArgType = ArgTypes.numberliteral_field;
                    test = numberLiteral_comop_tableDotField;
                }
                if(Utilities.DoesSQLPatternMatch(tableDotField_comop_numberLiteral,sqlParts))
                {
                    ArgType = ArgTypes.field_numberliteral;
                    test = tableDotField_comop_numberLiteral;
                }


                int i = 0;

                result.AteSomething = true;

                // The eaten count is the length of the matched shape: for parts t . a = 'x'
                // followed by AND and more, field_stringliteral applies, the first five parts go
                // to AtePortion and everything from index five on goes to Remaining.
                for (i = 0; i < test.Length; i++)
                {
                    result.AtePortion.Add((ISQLEater)sqlParts[i]);
                }

                for (i = test.Length; i < sqlParts.Count; i++)
                {
                    result.Remaining.Add(sqlParts[i]);
                }

                // OriginalBeforEat keeps every input part, so the caller holds both the split and
                // the unsplit sequence.
                for (i = 0; i < sqlParts.Count; i++)
                {
                    result.OriginalBeforEat.Add(sqlParts[i]);
                }

                // Only a successful eat updates the instance's AtePortion, which refers to the
                // same list object as the result.
                AtePortion = result.AtePortion;
            }

            

            return result;

        }

        /// <summary>
        /// Unsupported: this pattern is only driven through TryEat on a list of ISQLEater parts.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Field extraction is not offered for this pattern; both accessors throw
        /// NotSupportedException.
        /// </summary>
        public List<SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                throw new NotSupportedException();
            }
            set
            {
                throw new NotSupportedException();
            }
        }
    }
}
