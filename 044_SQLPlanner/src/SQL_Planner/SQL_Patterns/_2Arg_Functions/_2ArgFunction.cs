/*
 * Matches a two-argument function call written as name, "(", operand, ",", operand, ")" in a mixed
 * list of tokens and patterns, and renders it back as SQL. TryEatMixed scans forward from the
 * function token, skips whitespace, collects up to six elements and then checks their kinds by
 * position; only a full match sets Function, Argument1 and Argument2. ToString(renamer) reads
 * those properties, so it needs a successful match first, and uses reflection to find out whether
 * each argument takes a renamer. Some functions are reshaped when rendered: CONCAT becomes infix
 * "+", LEFTFn gets an inserted 1, RIGHTFn a computed middle argument, and INSTR becomes CHARINDEX
 * with its arguments swapped.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SQL_Planner.Interfaces;
using SQL_Planner;
using SQL_Planner.SQL_Patterns.DatabasePatterns;

namespace SQL_Planner.SQL_Patterns._2Arg_Functions
{
    public class _2ArgFunction : ISQLPatternEater, IFunction, IOperand
    {
        public _2ArgFunction()
        {
            // ConsumedParts is never reset, so it piles up across calls, including scans that
            // fail.
            ConsumedParts = new List<Object>();
        }

        #region IFunction Members


        public List<object> ConsumedParts { get; set; }


        public List<object> Parts { get; set; }

        #endregion

        #region IFunction Members


        public Interfaces.IFunction2Arg Function { get; set; }

        #endregion

        #region IFunction Members


        public object Argument1 { get; set; }

        public object Argument2 { get; set; }




        #endregion

        #region ISQLPatternEater Members

        public List<SQL_Planner.Interfaces.ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<SQL_Planner.Interfaces.ISQLEater> sqlParts)
        {
            throw new NotImplementedException();
        }

        //CONVERT(NVARCHAR, x)
        // CONVERT( datatype [ ( length ) ] , expression [ , style ] )

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> Ate = new List<object>();

            // The scan starts only when the element at itsp is a two-argument function token;
            // otherwise Parts ends up empty.
            if (tokensOrPatterns[itsp] is Interfaces.IFunction2Arg)
            {
                Ate.Add(tokensOrPatterns[itsp]);
                ConsumedParts.Add(tokensOrPatterns[itsp]);

                for (int i = itsp + 1; i < tokensOrPatterns.Count; i++)
                {
                    // Every scanned element goes into ConsumedParts, including whitespace and the
                    // element that stops the scan.
                    ConsumedParts.Add(tokensOrPatterns[i]);

                    // Brackets, commas and operands are kept, whitespace is skipped, and anything
                    // else clears Ate and ends the scan.
                    if (tokensOrPatterns[i].GetType() == typeof(OpenRoundBracket)
                        || tokensOrPatterns[i] is Interfaces.IOperand
                        || tokensOrPatterns[i].GetType() == typeof(Comma)
                        || tokensOrPatterns[i].GetType() == typeof(CloseRoundBracket))
                    {
                        Ate.Add(tokensOrPatterns[i]);
                    }
                    else if (tokensOrPatterns[i].GetType() == typeof(WhiteSpaceSequence))
                    {
                        //Do nothing
                    }
                    else
                    {
                        Ate.Clear();
                        break;
                    }

                    // The scan stops at six kept elements. Example: "LEFT ( a , 3 )" keeps LEFT,
                    // "(", a, ",", 3 and ")"; the spaces are not counted.
                    if (Ate.Count == 6) //Eat: FN(expression, expression)
                        break;
                }

                // Fewer than six means the input ran out or the scan was stopped.
                if (Ate.Count < 6) //Eat: FN(expression, expression)
                {
                    Ate.Clear();
                }
                else //We found a pattern with at least known header elements. Now verify
                {
                    // The loop accepted the allowed kinds in any order, so the order is checked
                    // here. Ate holds exactly six elements at this point, so every index is valid,
                    // and the non-short-circuit | evaluates all six tests.
                    if (!(Ate[0] is IFunction2Arg) |
                        Ate[1].GetType() != typeof(OpenRoundBracket) |
                        !(Ate[2] is IOperand) |
                        Ate[3].GetType() != typeof(Comma) |
                        !(Ate[4] is IOperand) |
                        Ate[5].GetType() != typeof(CloseRoundBracket))
                    {
                        Ate.Clear();
                    }
                    else //Completed sucessful eat of full standard pattern.
                    //Also function is not aggregate function
                    {
                        // Example: Ate [fn, "(", x, ",", y, ")"] gives Argument1 x and Argument2
                        // y.
                        Function = (IFunction2Arg)Ate[0];
                        Argument1 = Ate[2];
                        Argument2 = Ate[4];
                    }
                }
            }

            // Parts mirrors the return value: six elements on success and empty otherwise.
            Parts = Ate;
            return Ate;
        }

        #endregion

        #region ISQLPatternEater Members


        /// <summary>
        /// Only arguments that are patterns add fields; literal arguments and null arguments add
        /// none.
        /// </summary>
        public List<DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<DatabasePatterns.TABLEFIELDSPECIFIER> RetFields = new List<DatabasePatterns.TABLEFIELDSPECIFIER>();

                if (Argument1 is ISQLPatternEater)
                {
                    RetFields.AddRange(((ISQLPatternEater)Argument1).FieldsInvolved);
                }

                if (Argument2 is ISQLPatternEater)
                {
                    RetFields.AddRange(((ISQLPatternEater)Argument2).FieldsInvolved);
                }

                return RetFields;
            }
            set
            {
                throw new NotImplementedException();
            }
        }

        #endregion

        public override string ToString()
        {
            return ToString(null);
        }

        public string ToString(Utilities.Renamer renamer)
        {
            string StringedSTuff = "";
            string Arg1 = "";
            string Arg2 = "";

            // CONCAT drops its name, so the result is a bare bracketed expression such as "(a+b)".
            if (!(Function.GetType() == typeof(Evdavia.UNISQL.SQL_Token_Types.Functions.CONCAT)))
            {
                StringedSTuff += Function.ToString();
            }
            
            StringedSTuff += "(";


            Type Arg1Type = this.Argument1.GetType();
            Type Arg2Type = this.Argument2.GetType();

            // GetMethods returns the public methods, and each one's text is compared with the
            // signature of a ToString overload that takes a Renamer.
            System.Reflection.MemberInfo[] MembersArg1 = Arg1Type.GetMethods();
            System.Reflection.MemberInfo[] MembersArg2 = Arg2Type.GetMethods();
            bool Found1 = false;
            bool Found2 = false;

            if (MembersArg1 != null)
            {
                foreach (System.Reflection.MemberInfo MI in MembersArg1)
                {
                    if (MI.ToString() == "System.String ToString(Renamer)")
                    {
                        Found1 = true;
                        break;
                    }
                }
            }

            if (MembersArg2 != null)
            {
                foreach (System.Reflection.MemberInfo MI in MembersArg2)
                {
                    if (MI.ToString() == "System.String ToString(Renamer)")
                    {
                        Found2 = true;
                        break;
                    }
                }
            }

            if (!Found1)
            {
                StringedSTuff += this.Argument1.ToString();
                Arg1 = this.Argument1.ToString();
            }
            else
            {
                // Calls the argument's own ToString with the renamer, so nested fields are renamed
                // too.
                object theStringObj = Arg1Type.InvokeMember("ToString",
                    System.Reflection.BindingFlags.InvokeMethod,
                    null,
                    this.Argument1,
                    new object[] { renamer });

                StringedSTuff += (string)theStringObj;
                Arg1 = (string)theStringObj;
            }

            // CONCAT joins its arguments with "+"; every other function uses a comma.
            if (Function.GetType() == typeof(Evdavia.UNISQL.SQL_Token_Types.Functions.CONCAT))
            {
                StringedSTuff += "+";
            }
            else
            {
                StringedSTuff += ",";
            }

            if (Function is Evdavia.UNISQL.SQL_Token_Types.Functions.LEFTFn)
            {
                StringedSTuff += "1,";
            }

            // Arg2 is worked out here but appended only after any RIGHTFn extra argument, unlike
            // Arg1, which was appended at once.
            if (!Found2)
            {
                Arg2 = this.Argument2.ToString();            
            }
            else
            {
                object theStringObj = Arg2Type.InvokeMember("ToString",
                    System.Reflection.BindingFlags.InvokeMethod,
                    null,
                    this.Argument2,
                    new object[] { renamer });

                Arg2 = (string)theStringObj;
            }

            // Example: Arg1 name and Arg2 3 give "(name,LEN(name) - (3) + 1,3)" after the function
            // name.
            if (Function is Evdavia.UNISQL.SQL_Token_Types.Functions.RIGHTFn)
            {
                StringedSTuff += String.Format("LEN({0}) - ({1}) + 1", Arg1, Arg2) + ",";
            }

            StringedSTuff += Arg2;

            StringedSTuff += ")";

            // Everything built so far is replaced. Example: Arg1 name and Arg2 'x' give
            // "CHARINDEX('x', name)".
            if (Function is Evdavia.UNISQL.SQL_Token_Types.Functions.INSTR)
            {
                StringedSTuff = String.Format("CHARINDEX({0}, {1})", Arg2, Arg1);
            }

            return StringedSTuff;
        }

        #region IOperand Members


        public string Alias { get; set; }


        #endregion
    }
}
