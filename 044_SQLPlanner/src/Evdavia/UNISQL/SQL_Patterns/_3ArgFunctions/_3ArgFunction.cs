/*
 * Recognizes a three-argument function in a mixed list of tokens and already-built patterns, and
 * renders it back as SQL text. TryEatMixed scans forward from a given index and stores the
 * function token and its three arguments. It returns the eight matched parts, or an empty list
 * when there is no match. ToString and FieldsInvolved then read those stored members, so a
 * successful TryEatMixed has to come first. When the function is an IIF, the text is emitted as a
 * CASE WHEN expression.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SQL_Planner;
using SQL_Planner.Interfaces;
using Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions;
using SQL_Planner.SQL_Patterns;
namespace Evdavia.UNISQL.SQL_Patterns._3ArgFunctions
{
    class _3ArgFunction : ISQLPatternEater , IFunction,IOperand
    {

        /// <summary>
        /// ConsumedParts starts empty and only grows; nothing in this class clears it between
        /// calls.
        /// </summary>
        public _3ArgFunction()
        {
            this.ConsumedParts = new List<Object>();
        }

        #region ISQLPatternEater Members

        public List<object> ConsumedParts { get; set; }

        public List<object> Parts { get; set; }
        /// <summary>
        /// Function and the three arguments are set only by a successful TryEatMixed; until then
        /// they are null.
        /// </summary>
        public IFunction3Arg Function { get; set; }
        public Object Argument1 { get; set; }
        public Object Argument2 { get; set; }
        public Object Argument3 { get; set; }




        public List<ISQLEater> AtePortion { get; set; }
        /// <summary>
        /// Always reports that nothing was eaten, with empty lists; this pattern is matched through
        /// TryEatMixed instead.
        /// </summary>
        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            PatternEatResult peres = new PatternEatResult();
            peres.AteSomething = false;
            peres.AtePortion = new List<ISQLEater>();
            peres.OriginalBeforEat = new List<ISQLEater>();
            peres.PatternEater = this;
            peres.Remaining = new List<ISQLEater>();
            return peres;
        }

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<Object> Parts = new List<Object>();


            if (tokensOrPatterns[itsp] is IFunction3Arg)
            {

                Parts.Add(tokensOrPatterns[itsp]);
                this.ConsumedParts.Add(tokensOrPatterns[itsp]);
                // Every visited token is appended to ConsumedParts, even when the match later
                // fails; this includes skipped whitespace and the token that ends the scan.
                for (int i = itsp + 1; i < tokensOrPatterns.Count; i++)
                {
                    this.ConsumedParts.Add(tokensOrPatterns[i]);
                    // This only filters token kinds; their order is verified after the loop.
                    // Conditions pass here only when the function token is an IIF.
                    if (tokensOrPatterns[i].GetType() == typeof(OpenRoundBracket)
                        || tokensOrPatterns[i] is IOperand
                        || (tokensOrPatterns[itsp] is IIF &&
                        (tokensOrPatterns[i] is CONDITIONCONTAINER
                        || tokensOrPatterns[i] is CONDITION))

                        || tokensOrPatterns[i].GetType() == typeof(Comma)
                         || tokensOrPatterns[i].GetType() == typeof(CloseRoundBracket))
                    {
                        Parts.Add(tokensOrPatterns[i]);
                    }
                    else if (tokensOrPatterns[i].GetType() == typeof(WhiteSpaceSequence))
                    {
                        // Whitespace is not counted towards the eight parts.
                        continue;
                    }
                    else
                    {
                        // Any other kind of token ends the scan with no match.
                        Parts.Clear();
                        break;
                    }

                    // Eight parts is the full shape: name, open bracket, three arguments, two
                    // commas and close bracket. For example, IIF ( c , x , y ) reaches eight at
                    // the close bracket.
                    if (Parts.Count == 8)
                    {
                        break;
                    }
                }

                // Fewer than eight means the list ran out or a foreign token cleared the parts.
                if (Parts.Count < 8)
                {
                    Parts.Clear();

                }
                else if (Parts[0] is IFunction3Arg &&
                     Parts[1].GetType() == typeof(OpenRoundBracket)
                     && (Parts[2] is IOperand || (Parts[0] is IIF &&
                        (Parts[2] is CONDITIONCONTAINER
                        || Parts[2] is CONDITION)))
                     && Parts[3].GetType() == typeof(Comma) 
                     && Parts[4] is IOperand
                     && Parts[5].GetType() == typeof(Comma) 
                     && Parts[6] is IOperand
                     && Parts[7].GetType() == typeof(CloseRoundBracket))
                {

                    // Reached only when the positions alternate correctly; a condition is allowed
                    // only as the first argument, and only for IIF.
                    Function = (IFunction3Arg)Parts[0]; 
                    Argument1 = Parts[2];
                    Argument2 = Parts[4];
                    Argument3 = Parts[6];
                }
                else
                {
                    Parts.Clear();
                }
            }
            // The Parts property is overwritten on every call and is left empty on failure.
            this.Parts = Parts;
            return Parts;
        }

        public List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                // Only arguments that are themselves patterns contribute fields; plain tokens add
                // none, and duplicates across arguments are kept.
                List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved=new List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER>();
                if (this.Argument1 is ISQLPatternEater)
                {
                    FieldsInvolved.AddRange(((ISQLPatternEater)Argument1).FieldsInvolved);

                }
                if (this.Argument2 is ISQLPatternEater)
                {
                    FieldsInvolved.AddRange(((ISQLPatternEater)Argument2).FieldsInvolved);

                }
                if (this.Argument3 is ISQLPatternEater)
                {
                    FieldsInvolved.AddRange(((ISQLPatternEater)Argument3).FieldsInvolved);

                }

                return FieldsInvolved;
            }
            // Assignments are discarded; the value is always rebuilt from the arguments.
            set
            {
            }
        }

        #endregion
        public override string ToString()
        {
            // Renders with a null renamer, which is passed on to arguments that accept one.
            return this.ToString(null);
        }

        public string ToString(Utilities.Renamer renamer)
        {
            String ret = "";
            String arg1 = "";
            String arg2 = "";
            String arg3 = "";
            ret = ret + this.Function.ToString();
            ret = ret + "(";

            // GetType throws if any argument is null, so this needs a prior successful
            // TryEatMixed.
            Type t1 = Argument1.GetType();
            Type t2 = Argument2.GetType();
            Type t3 = Argument3.GetType();

            System.Reflection.MemberInfo[] mi1 = t1.GetMethods();
            System.Reflection.MemberInfo[] mi2 = t2.GetMethods();
            System.Reflection.MemberInfo[] mi3 = t3.GetMethods();
            Boolean hasToStringRmnr1 = false;
            Boolean hasToStringRmnr2 = false;
            Boolean hasToStringRmnr3 = false;

            if (mi1 != null)
            {
                foreach (var x in mi1)
                {
                    // Matching the signature text finds a public ToString that takes a Renamer on
                    // the argument's runtime type, so nested patterns can apply the renamer.
                    if (x.ToString() == "System.String ToString(Renamer)")
                    {
                        hasToStringRmnr1 = true;
                        break;
                    }
                }

            }

            if (mi2 != null)
            {
                foreach (var x in mi2)
                {
                    if (x.ToString() == "System.String ToString(Renamer)")
                    {
                        hasToStringRmnr2 = true;
                        break;
                    }
                }

            }

            if (mi3 != null)
            {
                foreach (var x in mi3)
                {
                    if (x.ToString() == "System.String ToString(Renamer)")
                    {
                        hasToStringRmnr3 = true;
                        break;
                    }
                }

            }


            if (!hasToStringRmnr1) 
            { 
                ret = ret + Argument1.ToString(); 
                arg1 =Argument1.ToString();
            }
            else
            {
                // InvokeMember with a single argument binds to the Renamer overload and passes the
                // renamer down.
                Object retObj = t1.InvokeMember("ToString",
                              System.Reflection.BindingFlags.InvokeMethod,
                               null,
                               this.Argument1, new object[] { renamer });
                
                ret = ret +(string)retObj;
                arg1 = (string)retObj;
            }
            ret = ret + ",";

            if (!hasToStringRmnr2)
            {
                ret = ret + Argument2.ToString();
                arg2 = Argument2.ToString();
            }
            else
            {
                Object retObj = t2.InvokeMember("ToString",
                              System.Reflection.BindingFlags.InvokeMethod,
                               null,
                               this.Argument2, new object[] { renamer });

                ret = ret + (string)retObj;
                arg2 = (string)retObj;
            }

            ret = ret + ",";

            if (!hasToStringRmnr3)
            {
                ret = ret + Argument3.ToString();
                arg3 = Argument3.ToString();
            }
            else
            {
                Object retObj = t3.InvokeMember("ToString",
                              System.Reflection.BindingFlags.InvokeMethod,
                               null,
                               this.Argument3, new object[] { renamer });

                ret = ret + (string)retObj;
                arg3 = (string)retObj;
            }

            ret = ret + ")";

            if (this.Function is IIF)
            {
                // For IIF, the Function(a,b,c) text built above is replaced. Arguments "x>1",
                // "'a'" and "'b'" give CASE WHEN (x>1) THEN 'a' ELSE 'b' END, with a trailing
                // space.
                ret = "CASE WHEN (" + arg1 + ") THEN " + arg2 + " ELSE " + arg3 + " END ";
            }
            
            return ret;
        }

        public string Alias { get; set; }


    }
}
