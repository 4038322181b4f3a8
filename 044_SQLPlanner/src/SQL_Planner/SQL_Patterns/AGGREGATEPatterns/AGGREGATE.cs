/*
 * Recognizes aggregate function calls and renders them back as SQL text. TryEat works on a plain
 * token list and accepts only SUM, AVG, MIN or MAX in the form Func(table.field), building a
 * TABLEFIELDSPECIFIER as the argument. TryEatMixed works on a mixed list of tokens and built
 * patterns and accepts any operand between the brackets. Both store Parts and Argument, which
 * ToString and FieldsInvolved read, so a successful match must come first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns.DatabasePatterns;

namespace SQL_Planner.SQL_Patterns.AGGREGATEPatterns
{
    public class AGGREGATE : ISQLPatternEater, IFunction
    {
        /// <summary>
        /// Values start at 1, so the default 0 of Type names no member until a TryEat match sets
        /// it.
        /// </summary>
        public enum AGGREGATETypes
        {
            SUM = 1, AVERAGE = 2, MIN = 3, MAX = 4
        }

        public AGGREGATE()
        {
            this.ConsumedParts = new List<Object>();
        }


        /// <summary>
        /// Parts that were eaten.
        /// </summary>
        public List<Object> ConsumedParts { get; set; }

        /// <summary>
        /// After a match, Parts holds the function token, the open bracket, the argument and the
        /// close bracket; ToString reads Parts[0].
        /// </summary>
        public List<Object> Parts { get; set; }

        public AGGREGATETypes Type { get; set; }

        public ISQLPatternEater Argument { get; set; }

        public List<ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            PatternEatResult peres = new PatternEatResult();
            peres.AteSomething = false;
            peres.AtePortion = new List<ISQLEater>();
            peres.OriginalBeforEat = new List<ISQLEater>();
            peres.PatternEater = this;
            peres.Remaining = new List<ISQLEater>();
            Boolean recognized = false;
            Type[] pattern = null;



            // Each pattern is six token types in order, for example SUM ( Orders . Total ); the
            // four patterns differ only in the first type.
            Type[] SUMPattern = new Type[] { typeof(SQL_Token_Types.Aggregate_Functions.SUM), 
                typeof(OpenRoundBracket),
                typeof(SQL_Token_Types.Unknown.UNKOWNWord),
                typeof(Period),
typeof(SQL_Token_Types.Unknown.UNKOWNWord),
typeof(CloseRoundBracket)};


            Type[] AVGPattern = new Type[] { typeof(SQL_Token_Types.Aggregate_Functions.AVG), 
                typeof(OpenRoundBracket),
                typeof(SQL_Token_Types.Unknown.UNKOWNWord),
                typeof(Period),
typeof(SQL_Token_Types.Unknown.UNKOWNWord),
typeof(CloseRoundBracket)};

            Type[] MINPattern = new Type[] { typeof(SQL_Token_Types.Aggregate_Functions.MIN), 
                typeof(OpenRoundBracket),
                typeof(SQL_Token_Types.Unknown.UNKOWNWord),
                typeof(Period),
typeof(SQL_Token_Types.Unknown.UNKOWNWord),
typeof(CloseRoundBracket)};

            Type[] MAXPattern = new Type[] { typeof(SQL_Token_Types.Aggregate_Functions.MAX), 
                typeof(OpenRoundBracket),
                typeof(SQL_Token_Types.Unknown.UNKOWNWord),
                typeof(Period),
typeof(SQL_Token_Types.Unknown.UNKOWNWord),
typeof(CloseRoundBracket)};

            // The four checks are independent, so if more than one matched, the last one checked
            // would set Type and pattern.
            if (Utilities.DoesSQLPatternMatch(SUMPattern, sqlParts))
            {
                this.Type = AGGREGATETypes.SUM;
                pattern = SUMPattern;
                recognized = true;
            }

            if (Utilities.DoesSQLPatternMatch(AVGPattern, sqlParts))
            {
                this.Type = AGGREGATETypes.AVERAGE;
                pattern = AVGPattern;
                recognized = true;
            }

            if (Utilities.DoesSQLPatternMatch(MINPattern, sqlParts))
            {
                this.Type = AGGREGATETypes.MIN;
                pattern = MINPattern;
                recognized = true;
            }
            if (Utilities.DoesSQLPatternMatch(MAXPattern, sqlParts))
            {
                this.Type = AGGREGATETypes.MAX;
                pattern = MAXPattern;
                recognized = true;
            }

            if (recognized)
            {
                int k = 0;
                peres.AteSomething = true;
                var tfs = new TABLEFIELDSPECIFIER();
                // Table and field are read from fixed positions 2 and 4, which relies on the
                // pattern lining up with the start of sqlParts. For SUM(Orders.Total) this gives
                // table Orders and field Total.
                tfs.TableName = sqlParts[2].AtePortion;
                tfs.FieldName = sqlParts[4].AtePortion;
                this.Argument = tfs;
                // The table, period and field tokens collapse into the single specifier, so Parts
                // has four entries, the same shape TryEatMixed produces.
                this.Parts = new List<Object> { sqlParts[0], sqlParts[1], tfs, sqlParts[5] };


                k = 0;
                // The first six tokens go to AtePortion, the rest to Remaining, and every token to
                // OriginalBeforEat. With eight input tokens, six are eaten and two remain.
                while (k < pattern.Length)
                {
                    peres.AtePortion.Add(sqlParts[k]);
                    k = k + 1;
                }


                k = pattern.Length;
                while (k < sqlParts.Count)
                {
                    peres.Remaining.Add(sqlParts[k]);
                    k = k + 1;
                }
                k = 0;
                while (k < sqlParts.Count)
                {
                    peres.OriginalBeforEat.Add(sqlParts[k]);
                    k = k + 1;
                }
                this.AtePortion = peres.AtePortion;


            }

            return peres;

        }

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<Object> Parts = new List<Object>();


            // Only a token implementing IAggregateFunc at itsp can start a match; otherwise an
            // empty list is returned and stored.
            if (tokensOrPatterns[itsp] is IAggregateFunc)
            {

                Parts.Add(tokensOrPatterns[itsp]);
                this.ConsumedParts.Add(tokensOrPatterns[itsp]);
                for (int i = itsp + 1; i < tokensOrPatterns.Count; i++)
                {
                    // Every visited token, whitespace included, is added to ConsumedParts, even if
                    // the match then fails.
                    this.ConsumedParts.Add(tokensOrPatterns[i]);
                    if (tokensOrPatterns[i].GetType() == typeof(OpenRoundBracket)
                        || tokensOrPatterns[i] is IOperand
                        || tokensOrPatterns[i].GetType() == typeof(CloseRoundBracket))
                    {
                        Parts.Add(tokensOrPatterns[i]);
                    }
                    else if (tokensOrPatterns[i].GetType() == typeof(WhiteSpaceSequence))
                    {
                        continue;
                    }
                    else
                    {
                        Parts.Clear();
                        break;
                    }

                    // Four parts is the full shape: function, open bracket, operand and close
                    // bracket.
                    if (Parts.Count == 4)
                    {
                        break;
                    }
                }

                if (Parts.Count < 4)
                {
                    Parts.Clear();

                }
                else if (Parts[0] is IAggregateFunc &&
                     Parts[1].GetType() == typeof(OpenRoundBracket)
                     && Parts[2] is IOperand &&
                     Parts[3].GetType() == typeof(CloseRoundBracket))
                {

                    // The cast requires the operand to also implement ISQLPatternEater; otherwise
                    // it throws InvalidCastException.
                    Argument = (ISQLPatternEater)Parts[2];

                }
                else
                {
                    Parts.Clear();
                }
            }
            this.Parts = Parts;
            return Parts;
        }

        public override string ToString()
        {
            return this.ToString(null);
        }

        public string ToString(Utilities.Renamer renamer)
        {
            String ret = "";
            // Needs Parts from a successful match; Parts[0] is the function token, whose own
            // ToString supplies the name.
            ret = Parts[0].ToString() + "(";

            Type t = Argument.GetType();
            System.Reflection.MemberInfo[] mi = t.GetMethods();
            Boolean hasToStringRmnr = false;
            if (mi != null)
            {
                foreach (var x in mi)
                {
                    // Checks by signature text whether the argument's runtime type has a public
                    // ToString taking a Renamer, so nested patterns can apply the renamer.
                    if (x.ToString() == "System.String ToString(Renamer)")
                    {
                        hasToStringRmnr = true;
                        break;
                    }
                }

            }



            if (!hasToStringRmnr) { ret = ret + Argument.ToString(); }
            else
            {
                // InvokeMember with a single argument binds to the Renamer overload and passes the
                // renamer down.
                Object retObj = t.InvokeMember("ToString",
                              System.Reflection.BindingFlags.InvokeMethod,
                               null,
                               this.Argument, new object[] { renamer });
                
                ret = ret +(string)retObj;
            }

            ret = ret + ")";
            return ret;
        }



        public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {

                // Delegates to the argument, so it throws while Argument is null; the setter
                // discards assignments.
                return Argument.FieldsInvolved;

            }
            set
            {
            }
        }
    }
}
