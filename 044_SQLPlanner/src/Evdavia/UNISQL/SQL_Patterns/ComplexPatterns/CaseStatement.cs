using SQL_Planner;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns;
using Evdavia;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Evdavia.UNISQL.SQL_Patterns.ComplexPatterns
{
    /// <summary>
    /// Represents a CASE-Statement
    /// </summary>
    public class CASEStatement : ISQLPatternEater, IOperand, IArgument
    {
        /// <summary>
        /// C'tor
        /// </summary>
        public CASEStatement()
        {
            ConsumedParts = new List<object>();
            WHENs = new List<CONDITIONCONTAINER>();
            THENs = new List<IOperand>();
        }

        /// <summary>
        /// The consumed SQL parts (including incomplete one)
        /// </summary>
        public List<object> ConsumedParts { get; set; }

        /// <summary>
        /// The SQL parts that form this CASE-Statement
        /// </summary>
        public List<object> Parts { get; set; }

        /// <summary>
        /// The WHENs of the CASE-Statement in form of conditions
        /// </summary>
        public List<CONDITIONCONTAINER> WHENs { get; set; }

        /// <summary>
        /// The THENs of the CASE-Statement
        /// </summary>
        public List<IOperand> THENs { get; set; }

        /// <summary>
        /// The ELSE (if any) of the CASE-Statement, otherwise null.
        /// </summary>
        public IOperand ELSE { get; set; }


        /// <summary>
        /// The tokens eaten (unused)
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
        /// Tries to eat a Case-Statement from the given list of checked SQL "tokens" (of type ISQLEater) or patterns (of type ISQLPatternEater).
        /// </summary>
        /// <param name="tokensOrPatterns">The token and/or pattern list</param>
        /// <param name="leftNeighbour">The left neighbour of where to begin the eat. can be null if theere is no left neighbour</param>
        /// <param name="itsp">The index of the token/pattern from which you want to eat (default 0 == from the beginning)</param>
        /// <returns>The sequence of eaten tokens/patterns. When nothing was eaten, the list is empty</returns>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            List<object> result = new List<object>();
            if (tokensOrPatterns[itsp].GetType() != typeof(SQL_Planner.SQL_Token_Types.Keywords.CASE))
            {
                Parts = result;
                return result;
            }
            result.Add(tokensOrPatterns[itsp]);//Add CASE
            ConsumedParts.Add(tokensOrPatterns[itsp]);
            int i= itsp +1;

            for(;i<tokensOrPatterns.Count;i++)
            {
                ConsumedParts.Add(tokensOrPatterns[i]);
                if (tokensOrPatterns[i].GetType() == typeof(SQL_Planner.SQL_Token_Types.Keywords.WHEN) 
                        || tokensOrPatterns[i].GetType() == typeof(CONDITIONCONTAINER)
                        || tokensOrPatterns[i].GetType() == typeof(SQL_Planner.SQL_Token_Types.Keywords.THEN)
                        || tokensOrPatterns[i] is IOperand
                        || tokensOrPatterns[i].GetType() == typeof(SQL_Planner.SQL_Token_Types.Keywords.ELSE)
                        || tokensOrPatterns[i].GetType() == typeof(SQL_Planner.SQL_Token_Types.Keywords.END))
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
                if (tokensOrPatterns[i].GetType() == typeof(SQL_Planner.SQL_Token_Types.Keywords.END))
                {
                    break;
                }
            }

            if(result.Count > 0)
            {
                if (result[0].GetType() != typeof(SQL_Planner.SQL_Token_Types.Keywords.CASE) ||
                    result[result.Count - 1].GetType() != typeof(SQL_Planner.SQL_Token_Types.Keywords.END))
                {
                    result.Clear();
                }
                if (result.Count > 0)
                {
                    bool allRight = true;
                    int k = 1;
                    do
                    {
                        if(result[k].GetType()==typeof(SQL_Planner.SQL_Token_Types.Keywords.WHEN))
                        {
                            if(k + 3 >= result.Count -1)
                            {
                                allRight = false;
                                break;
                            }
                            if(result[k+1].GetType()==typeof(CONDITIONCONTAINER) && 
                                result[k+2].GetType() == typeof(SQL_Planner.SQL_Token_Types.Keywords.THEN) && 
                                result[k+3] is IOperand)
                            {
                                WHENs.Add(result[k + 1] as CONDITIONCONTAINER);
                                THENs.Add(result[k + 3] as IOperand);
                            }
                            else
                            {
                                allRight = false;
                                break;
                            }
                            k += 4;

                        }
                        else if(result[k].GetType()==typeof(SQL_Planner.SQL_Token_Types.Keywords.ELSE))
                        {
                            if (k + 1 >= result.Count - 1)
                            {
                                allRight = false;
                                break;
                            }
                            if (result[k + 1] is IOperand)
                            {
                                ELSE = result[k+1] as IOperand;
                            }
                            k += 2;
                            if (result[k].GetType() == typeof(SQL_Planner.SQL_Token_Types.Keywords.END))
                                continue;
                            allRight = false;
                            break;
                        }
                        else
                        {
                            allRight = false;
                            break;
                        }
                    } while (k < result.Count - 1);//should at least be == END

                    if (!allRight)
                    {
                        result.Clear();
                        THENs.Clear();
                        WHENs.Clear();
                        ELSE = null;
                    }
                }
                
            }


            Parts = result;
            return result;
        }

        /// <summary>
        /// Lists the fields of source tables that are directly referenced in the CASE-Statement
        /// </summary>
        public List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER> result = new List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER>();
                for (int i = 0; i < WHENs.Count; i++)
                {
                    if(WHENs[i]!=null)
                        result.AddRange(WHENs[i].FieldsInvolved);
                    if(THENs[i] is ISQLPatternEater)
                    {
                        result.AddRange((THENs[i] as ISQLPatternEater).FieldsInvolved);
                    }
                }
                if(ELSE is ISQLPatternEater)
                {
                    result.AddRange((ELSE as ISQLPatternEater).FieldsInvolved);
                }
                return result;
            }
            set
            {
                throw new NotSupportedException();
            }
        }

        /// <summary>
        /// The string representation of the CASE-Statement in "raw" form, that is, with no renaming of tables
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return ToString(null);
        }

        /// <summary>
        /// The string representation of the CASE-Statement
        /// </summary>
        /// <param name="renamer">The renamer to use for table alias renaming</param>
        /// <returns></returns>
        public string ToString(Utilities.Renamer renamer)
        {
            string all = "CASE";
            for(int i=0;i<WHENs.Count;i++)
            {
                all = all + "\r\n" + "WHEN " + WHENs[i].ToString(renamer) + " THEN" + "\r\n"  + "       " + SQL_Planner.Utilities.GetCorrectToString(THENs[i],renamer);
            }
            if(ELSE!=null)
            {
                all = all + "\r\n" + "ELSE" + "\r\n" + "      " + Utilities.GetCorrectToString(ELSE, renamer);
            }
            all += "\r\n" + "END";

            return all;
        }

        /// <summary>
        /// The alias of this CASE-Statement (if any). null when left side is not APPLICABLE
        /// </summary>
        public string Alias { get; set; }
    }
}
