using System;
using System.Collections.Generic;
using System.Linq;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Token_Types.Unknown;
using SQL_Planner.SQL_Token_Types.Keywords;
using SQL_Planner.SQL_Token_Types.Literals;

namespace SQL_Planner.SQL_Patterns
{
    /// <summary>
    /// Represents a comparison of two operands (left and right).
    /// The structure is the following: <b>operand comparator operand</b>
    /// </summary>
    public class CONDITION : ISQLPatternEater, IConditionContainerOperand
    {
        /// <summary>
        /// The C'tor
        /// </summary>
        public CONDITION()
        {
            ConsumedParts = new List<object>();
        }

        /// <summary>
        /// The consumed SQL parts (including incomplete one)
        /// </summary>
        public List<object> ConsumedParts { get; set; }

        /// <summary>
        /// The SQL parts that form this CONDITION
        /// </summary>
        public List<object> Parts { get; set; }

        /// <summary>
        /// Indicates if the condition is used inside a join
        /// </summary>
        public bool IsLeftJoinCondition { get; set; }

        private ISQLEater _booleanOperator;
        /// <summary>
        /// (Optional) Listeral boolean operator which may show before that condition
        /// </summary>
        public ISQLEater BooleanOperator
        {
            get
            {
                return _booleanOperator;
            }
            set
            {
                    _booleanOperator = value;
            }
        }

        private object _LHS;

        /// <summary>
        /// The left operand of that condition
        /// </summary>
        public object LHS
        {
            get
            {
                return _LHS;
            }
        }

        private object _RHS;

        /// <summary>
        /// The right operand of that condition
        /// </summary>
        public object RHS
        {
            get
            {
                return _RHS;
            }
        }

        private Comparator _comparator;

        /// <summary>
        /// The compare operation of that condition
        /// </summary>
        public Comparator Comparator
        {
            get
            {
                return _comparator;
            }
        }





        /// <summary>
        /// Unused
        /// </summary>
        public List<ISQLEater> AtePortion { get; set; }

        /// <summary>
        /// Unused
        /// </summary>
        /// <param name="sqlParts"></param>
        /// <returns></returns>
        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Tries to eat a condition container from the given list of checked SQL "tokens" (of type ISQLEater) or patterns (of type ISQLPatternEater).
        /// </summary>
        /// <param name="tokensOrPatterns">The list of tokens and/or patterns</param>
        /// <param name="leftNeighbour">The left neighbour of the condition</param>
        /// <param name="itsp">The index of the starting token/pattern from which you want the eat (default 0)</param>
        /// <returns>The eaten patterns/tokens. If nothing was eaten the list is empty</returns>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> result = new List<object>();

            bool IsOperand = false;
            if (tokensOrPatterns[itsp] is IOperand)
                IsOperand = true;
            //IOperands on the right of an operator cannot be LHS of a condition
            if(IsOperand && itsp>0)
            {
                if (tokensOrPatterns[itsp-1] is Operator)
                    IsOperand = false;
                else if (tokensOrPatterns[itsp - 1] is WhiteSpaceSequence && itsp>1)
                {
                    if (tokensOrPatterns[itsp - 2] is Operator)
                        IsOperand = false;
                }
            }


            if (IsOperand)
            {
                result.Add(tokensOrPatterns[itsp]);
                ConsumedParts.Add(tokensOrPatterns[itsp]);
                
                int i = itsp + 1;

                for (; i < tokensOrPatterns.Count; i++)
                {
                    ConsumedParts.Add(tokensOrPatterns[i]);
                    if (tokensOrPatterns[i].GetType() == typeof(Comparator) ||
                        tokensOrPatterns[i] is IOperand)
                    {
                        result.Add(tokensOrPatterns[i]);
                    }
                    else if(tokensOrPatterns[i].GetType()==typeof(WhiteSpaceSequence))
                    {
                        continue;
                    }
                    else
                    {
                        result.Clear();
                        break;
                    }
                    if(result.Count == 3)
                    {
                        break;
                    }
                }

                if(result.Count < 3)
                {
                    result.Clear();
                }
                else if(!(result[0] is IOperand) || result[1].GetType() !=typeof(Comparator) || !(result[2] is IOperand))
                {
                    result.Clear();
                }
                else
                {
                    _LHS = result[0];
                    _comparator = (Comparator)result[1];
                    _RHS = result[2];
                }

            }


            Parts = result;
            return result;

        }

        /// <summary>
        /// Lists all the fields involved in that condition
        /// </summary>
        public List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> result = new List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER>();


                if(LHS is ISQLPatternEater)
                {
                    result.AddRange((LHS as ISQLPatternEater).FieldsInvolved);
                }
                if(RHS is ISQLPatternEater)
                {
                    result.AddRange((RHS as ISQLPatternEater).FieldsInvolved);
                }


                return result;
            }
            set
            {
                throw new NotSupportedException();
            }
        }


        /// <summary>
        /// The string representation of the condition in "raw" form with no renaming of tables
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return ToString(null, false);
        }

        /// <summary>
        /// The string representation of the condition
        /// </summary>
        /// <param name="renamer">The renamer to use for table alias renaming</param>
        /// <returns></returns>
        public string ToString(Utilities.Renamer renamer, bool oldStyleLeftJoin)
        {
            string str = "";
            if (BooleanOperator != null) str = BooleanOperator.ToString() + " ";
            else str = "";



            if (this.LHS.GetType() == typeof(SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER) && renamer!=null)
                str = str + renamer(LHS as ISQLPatternEater);
            else
                str = str + SQL_Planner.Utilities.GetCorrectToString(LHS, renamer);
            if (oldStyleLeftJoin)
            {
                if (Utilities.EvdaviaSQLStandardID == (int)Interfaces.SQLStandard.MSSQLServer2005_2010
                    || Utilities.EvdaviaSQLStandardID == (int)Interfaces.SQLStandard.ANSISQL92)
                {
                    if (this.Comparator.ToString()=="=" && Utilities.CurrentSQLExecutionContext == Utilities.SQLExecutionContext.FROMClause)
                    {
                        str = str + " *= ";
                    }
                    else
                        str = str + " " + this.Comparator.ToString() + " ";
                }
                else
                    str = str + " " + this.Comparator.ToString() + " ";
            }
            else
                str = str + " " + this.Comparator.ToString() + " ";

            if (this.RHS.GetType() == typeof(SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER) && renamer!=null)
                str = str + renamer(RHS as ISQLPatternEater);
            else
                str = str  + SQL_Planner.Utilities.GetCorrectToString(RHS, renamer);


            if(oldStyleLeftJoin)
            {
                if (Utilities.EvdaviaSQLStandardID == (int)Interfaces.SQLStandard.NCR_TERADATA_8_2 ||
                    Utilities.EvdaviaSQLStandardID == (int)Interfaces.SQLStandard.DB2_OS390_7)
                {
                    if(Utilities.CurrentSQLExecutionContext == Utilities.SQLExecutionContext.FROMClause)
                    {
                        str = str + " (+) ";
                    }
                }
                else if(Utilities.EvdaviaSQLStandardID == (int)Interfaces.SQLStandard.Oracle10)
                {
                    str = str + " + ";
                }
            }

            return str;
            
        }

       

        

    }
}
