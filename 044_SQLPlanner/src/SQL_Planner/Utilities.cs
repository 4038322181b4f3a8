/*
 * Holds process-wide static state and helpers that the token eaters and pattern matchers share.
 * CurrentSQLExecutionContext and EvdaviaSQLStandardID pick identifier delimiters and the
 * join-style flag. LastEaten records the previous token, and keyword eaters consult it before
 * accepting a whole-word match. The matching helpers compare token lists with arrays of types.
 * Exact runtime type equality decides token types, while pattern types are created through their
 * parameterless constructor and asked to TryEat a copied tail of the list. Because every member is
 * static, every parse in the process shares one set of these values, so the context and LastEaten
 * must be current before eaters run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.Interfaces;
using System.Windows.Forms;
using Evdavia.UNISQL;
using Evdavia.UNISQL.SQL_Patterns;
using Evdavia.UNISQL.SQL_Token_Types.FunctionAliases;

namespace SQL_Planner
{
    public class Utilities
    {
        public enum SQLExecutionContext { Native, WorkerDB, Access, ADOSchemaRecordset, FROMClause };

        /// <summary>
        /// Defaults leave the context Native with ID -1, which falls to the default branch of both
        /// delimiter switches and gives double quotes.
        /// </summary>
        static Utilities()
        {
            CurrentSQLExecutionContext = SQLExecutionContext.Native;
            EvdaviaSQLStandardID = -1;
        }
        
        public static SQLExecutionContext CurrentSQLExecutionContext
        { get; set; }

        public static int EvdaviaSQLStandardID
        { get; set; }


        /// <summary>
        /// True only in the Native context and only for IDs 1, 5, 6 and 7; any other context or ID
        /// gives false.
        /// </summary>
        public static bool IsOldSQLJoinStyle()
        {
            return (CurrentSQLExecutionContext == SQLExecutionContext.Native &&
                (EvdaviaSQLStandardID == 1 || 
                 EvdaviaSQLStandardID == 5 || 
                 EvdaviaSQLStandardID == 6 || 
                 EvdaviaSQLStandardID == 7));
        }

        /// <summary>
        /// For example, in Native with ID 0, Customer becomes [Customer]; with ID 3 it is returned
        /// bare; in any other context it becomes "Customer".
        /// </summary>
        public static string WrapSQLTableOrField(string tableorfield)
        {
            return GetCorrectOpenDelimiter() + tableorfield + GetCorrectCloseDelimiter();
        }

        /// <summary>
        /// In Native, IDs 0 and 6 give a square bracket, ID 3 gives nothing and every other value
        /// gives a double quote; any other context always gives a double quote.
        /// GetCorrectCloseDelimiter mirrors this, so the two must be changed together.
        /// </summary>
        public static string GetCorrectOpenDelimiter()
        {
            //correct work on Btrieve files adopts the quote instead of the square bracket
            if (CurrentSQLExecutionContext == SQLExecutionContext.Native)
            {
                string ret = "\"";
                switch (EvdaviaSQLStandardID)
                {
                    case 0:
                        ret = "[";
                        break;
                    case 1:
                        ret = "\"";
                        break;
                    case 2:
                        ret = "\"";
                        break;
                    case 3:
                        ret = "";
                        break;
                    case 4:
                        ret = "\"";
                        break;
                    case 5:
                        ret = "\"";
                        break;
                    case 6:
                        ret = "[";
                        break;
                    case 7:
                        ret = "\"";
                        break;
                    case 8:
                        ret = "\"";
                        break;
                    default:
                        ret = "\"";
                        break;
                }
                return ret;
            }
            return "\"";
        }

        /// <summary>
        /// Mirror of GetCorrectOpenDelimiter, returning the closing bracket for IDs 0 and 6.
        /// </summary>
        public static string GetCorrectCloseDelimiter()
        {
            //correct work on Btrieve files adopts the quote instead of the square bracket
            if (CurrentSQLExecutionContext == SQLExecutionContext.Native)
            {
                string ret = "\"";
                switch (EvdaviaSQLStandardID)
                {
                    case 0:
                        ret = "]";
                        break;
                    case 1:
                        ret = "\"";
                        break;
                    case 2:
                        ret = "\"";
                        break;
                    case 3:
                        ret = "";
                        break;
                    case 4:
                        ret = "\"";
                        break;
                    case 5:
                        ret = "\"";
                        break;
                    case 6:
                        ret = "]";
                        break;
                    case 7:
                        ret = "\"";
                        break;
                    case 8:
                        ret = "\"";
                        break;
                    default:
                        ret = "\"";
                        break;
                }
                return ret;
            }
            return "\"";
        }
    
    
    /// <summary>
    /// Lets callers substitute text for a pattern during rendering; it is passed down through
    /// ToString(Renamer) overloads such as ORDERBYItem's.
    /// </summary>
    public delegate string Renamer(ISQLPatternEater part);

        /// <summary>
        /// obj must not be null, since GetType is called on it. The helper compares the text form
        /// of each public method with that of a ToString taking a Renamer; on a match it calls that
        /// overload through reflection, otherwise it falls back to plain ToString, so types without
        /// the overload ignore the renamer.
        /// </summary>
        public static string GetCorrectToString(object obj, Renamer renamer)
        {
            string ret = "";
            Type t = obj.GetType();

            System.Reflection.MemberInfo[] m = t.GetMethods();


            bool gotToStringMethodWithRenamer = false;
            if (m!=null)
            {
                foreach (System.Reflection.MemberInfo mm in m)
                {
                    if (mm.ToString()== "System.String ToString(Renamer)")
                    {
                        gotToStringMethodWithRenamer = true;
                        break;
                    }
                }
            }

            if (gotToStringMethodWithRenamer)
            {
                object objreturned = t.InvokeMember("ToString", System.Reflection.BindingFlags.InvokeMethod, null, obj, new object[]{renamer});
                ret = (string)objreturned;
            }
            else
            {
                ret = obj.ToString();
            }

            
            
            return ret;
        }

        /// <summary>
        /// The previously consumed token; the whole-word helpers and ASC read it to decide whether
        /// a keyword may start here, so whatever code sets it controls which keywords can match.
        /// </summary>
        public static ISQLEater LastEaten { get; set; }
 

        /// <summary>
        /// Fails at once if a previous token exists and is not WhiteSpace, or if the text is
        /// shorter than the keyword. It then compares the prefix case-insensitively. An empty
        /// remainder counts as a match, so "SELECT" alone passes; otherwise WhiteSpace.TryEat must
        /// accept the remainder, so "SELECT *" passes while text running straight on into letters
        /// depends on WhiteSpace rejecting it.
        /// </summary>
        public static bool IsBeginMatchAndFollowedByWhiteSpace(string matchString, string wholeString)
        {
            bool ret = true;

            if (LastEaten != null)
            {
                if (LastEaten.GetType() != typeof(WhiteSpace))
                {
                    return false;
                }
            }

            if (wholeString.Length < matchString.Length)
            {
                return false;
            }
            string matchedPortion = wholeString;
            if (String.Compare(matchedPortion.Substring(0, matchString.Length), matchString, true) == 0)
            {
                matchedPortion = matchedPortion.Substring(matchString.Length);

                if (matchedPortion != "")
                {
                    ISQLEater wse = new WhiteSpace();
                    EatResult wsr = wse.TryEat(matchedPortion);
                    if (wsr.AteSomething == false)
                    {
                        ret = false;
                    }
                }
             }
            else
            {
                ret = false;
            }

            return ret;
        }

        /// <summary>
        /// Same steps as the whitespace-only variant, but the previous token may also be a Comma or
        /// OpenRoundBracket, and the text after the keyword may begin with whitespace, a closing
        /// bracket, a comma or an opening bracket, tried in that order until one eater accepts.
        /// </summary>
        public static bool IsBeginMatchAndFollowedByWhiteSpaceOrRoundBracketOrComma(string matchString, string wholeString)
        {
            bool ret = true;

            if (LastEaten != null)
            {
                if (LastEaten.GetType() != typeof(WhiteSpace) && LastEaten.GetType() != typeof(Comma) && LastEaten.GetType() != typeof(OpenRoundBracket))
                {
                    return false;
                }
            }

            if (wholeString.Length < matchString.Length)
            {
                return false;
            }
            string matchedPortion = wholeString;
            if (String.Compare(matchedPortion.Substring(0, matchString.Length), matchString, true) == 0)
            {
                matchedPortion = matchedPortion.Substring(matchString.Length);
                if (matchedPortion != "")
                {
                    ISQLEater wse = new WhiteSpace();
                    EatResult wsr = wse.TryEat(matchedPortion);
                    if (wsr.AteSomething == false)
                    {
                        ISQLEater crbe = new CloseRoundBracket();
                        EatResult crbr = crbe.TryEat(matchedPortion);
                        if (crbr.AteSomething == false)
                        {
                            ISQLEater comme = new Comma();
                            EatResult commr = comme.TryEat(matchedPortion);
                            if (commr.AteSomething == false)
                            {
                                ISQLEater orbe = new OpenRoundBracket();
                                EatResult orbr = orbe.TryEat(matchedPortion);
                                if (orbr.AteSomething == false)
                                {

                                    ret = false;
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                ret = false;
            }

            return ret;
        }

        /// <summary>
        /// Walks the pattern types in order against the tokens, with tokenOffset tracking how many
        /// extra tokens earlier patterns swallowed. A type implementing neither interface is
        /// skipped without consuming a token. Running out of tokens before the pattern ends is a
        /// failure.
        /// </summary>
        public static bool DoesSQLPatternMatch(Type[] pattern, List<ISQLEater> sqlParts)
        {
            bool ret = true;
            int tokenOffset = 0;

            for (int id = 0; id < pattern.Length; id++)
            {
                if (id + tokenOffset > sqlParts.Count - 1)
                {
                    ret = false;
                    break;
                }

                Type[] allInterfaces = pattern[id].GetInterfaces();

                bool isISQLEater = false;
                bool isISQLPatternEater = false;
                
                // The loop stops at the first of the two interfaces it meets, so only one flag can
                // be set for a type.
                foreach (Type t in allInterfaces)
                {
                    if (t == typeof(ISQLEater))
                    {
                        isISQLEater = true;
                        break;
                    }
                    if (t == typeof(ISQLPatternEater))
                    {
                        isISQLPatternEater = true;
                        break;
                    }
                }

                if (isISQLEater)
                {
                    // Token types need exact runtime type equality; a subclass of the pattern's
                    // type does not match.
                    if (sqlParts[id + tokenOffset].GetType() != pattern[id])
                    {
                        ret = false;
                        break;
                    }

                }
                
                if (isISQLPatternEater)
                {
                    ISQLPatternEater p = Activator.CreateInstance(pattern[id]) as ISQLPatternEater;
                    PatternEatResult pr = p.TryEat(Utilities.CopyListOfSQLEaters(sqlParts, id + tokenOffset));
                    if (!pr.AteSomething)
                    {
                        ret = false;
                        break;
                    }
                    // Points the next element at the first token the pattern left. For example,
                    // with 10 tokens and a pattern at id 1 that leaves 6 remaining, tokenOffset
                    // becomes 10-6-1-1=2, so element 2 is checked at index 4.
                    tokenOffset = sqlParts.Count - pr.Remaining.Count - id - 1;
                }

            }

            return ret;
        }

        /// <summary>
        /// Like DoesSQLPatternMatch but starting at index itsp and without an offset: after a
        /// pattern type succeeds, the next element is still compared with the very next token,
        /// whatever the pattern ate.
        /// </summary>
        public static bool DoesSQLPatternMatch2(Type[] pattern, List<ISQLEater> sqlParts, int itsp)
        {
            bool ret = true;

            for (int id = 0; id < pattern.Length; id++)
            {
                if (id + itsp > sqlParts.Count - 1)
                {
                    ret = false;
                    break;
                }

                Type[] allInterfaces = pattern[id].GetInterfaces();

                bool isISQLEater = false;
                bool isISQLPatternEater = false;

                foreach (Type t in allInterfaces)
                {
                    if (t == typeof(ISQLEater))
                    {
                        isISQLEater = true;
                        break;
                    }
                    if (t == typeof(ISQLPatternEater))
                    {
                        isISQLPatternEater = true;
                        break;
                    }
                }

                if (isISQLEater)
                {
                    if (sqlParts[id+itsp].GetType() != pattern[id])
                    {
                        ret = false;
                        break;
                    }

                }

                if (isISQLPatternEater)
                {
                    ISQLPatternEater p = Activator.CreateInstance(pattern[id]) as ISQLPatternEater;
                    PatternEatResult pr = p.TryEat(Utilities.CopyListOfSQLEaters(sqlParts, id + itsp));
                    if (!pr.AteSomething)
                    {
                        ret = false;
                        break;
                    }
                }

            }

            return ret;
        }

     


        /// <summary>
        /// Compares exact runtime types only, with no pattern eating. The length check is done up
        /// front, so a three-type pattern at itsp 5 needs at least 8 items.
        /// </summary>
        public static bool DoesMixedSQLPatternMatch(Type[] pattern, List<object> tokensOrPatterns,int itsp)
        {
            bool ret = true;

            if (pattern.Length + itsp > tokensOrPatterns.Count)
            {
                return false;
            }

            for (int id = 0; id < pattern.Length; id++)
            {


                if (pattern[id]!=tokensOrPatterns[id+itsp].GetType())
                {
                    ret = false;
                    break;
                }

            }

            return ret;
        }



        /// <summary>
        /// Returns a new list holding the same elements in order; the source list is not modified.
        /// </summary>
        public static List<X> CopyList<X>(List<X> listToCopy)
        {
            return CopyList(listToCopy, 0, listToCopy.Count);
        }
        public static List<X> CopyList<X>(List<X> listToCopy, int copyFromIndex)
        {
            return CopyList(listToCopy, copyFromIndex, listToCopy.Count - copyFromIndex);
        }
        /// <summary>
        /// Copies from copyFromIndex forward until howManyToCopy items are taken or the list ends.
        /// For example, 5 items from index 2 with a count of 2 give items 2 and 3; a start at or
        /// beyond the end gives an empty list.
        /// </summary>
        public static List<X> CopyList<X>(List<X> listToCopy, int copyFromIndex, int howManyToCopy)
        {
            List<X> ret = new List<X>();
            int copiedCount = 0;

            for (int i = copyFromIndex; i < listToCopy.Count; i++)
            {
                ret.Add(listToCopy[i]);
                copiedCount++;
                if (copiedCount >= howManyToCopy)
                {
                    break;
                }
            }
            return ret;
        }
        public static List<ISQLEater> CopyListOfSQLEaters(List<ISQLEater> listToCopy)
        {
            return CopyListOfSQLEaters(listToCopy, 0);
        }
        /// <summary>
        /// The matchers pass these tail copies to pattern eaters so the caller's own list is never
        /// the one handed out.
        /// </summary>
        public static List<ISQLEater> CopyListOfSQLEaters(List<ISQLEater> listToCopy, int copyFromIndex)
        {
            List<ISQLEater> ret = new List<ISQLEater>();

            for (int i = copyFromIndex; i < listToCopy.Count; i++)
            {
                ret.Add(listToCopy[i]);
            }

            return ret;
        }
        public static List<ISQLPatternEater> CopyListOfSQLPatternEaters(List<ISQLPatternEater> listToCopy)
        {
            return CopyListOfSQLPatternEaters(listToCopy, 0);
        }
        public static List<ISQLPatternEater> CopyListOfSQLPatternEaters(List<ISQLPatternEater> listToCopy, int copyFromIndex)
        {
            List<ISQLPatternEater> ret = new List<ISQLPatternEater>();

            for (int i = copyFromIndex; i < listToCopy.Count; i++)
            {
                ret.Add(listToCopy[i]);
            }

            return ret;
        }
        /// <summary>
        /// Matches from index 0 using IsAssignableFrom, so a type counts as a token when it
        /// implements ISQLEater even through a base class, and the ISQLEater test wins if both
        /// apply. Pattern successes do not shift later positions.
        /// </summary>
        public static bool DoesSQLMixedPatternMatch(System.Type[] pattern, List<ISQLEater> sqlParts)
        {
            bool ret = true;

            for (int id = 0; id < pattern.Length; id++)
            {
                if (id > sqlParts.Count - 1)
                {
                    ret = false;
                    break;
                }

                if (typeof(ISQLEater).IsAssignableFrom(pattern[id]))
                {
                    if (sqlParts[id].GetType() != pattern[id])
                    {
                        ret = false;
                        break;
                    }

                }
                else if (typeof(ISQLPatternEater).IsAssignableFrom(pattern[id]))
                {
                    ISQLPatternEater p = Activator.CreateInstance(pattern[id]) as ISQLPatternEater;
                    PatternEatResult pr = p.TryEat(Utilities.CopyListOfSQLEaters(sqlParts, id));
                    if (!pr.AteSomething)
                    {
                        ret = false;
                        break;
                    }
                }

            }

            return ret;
        }



      public static MixedBagEatResult TryEatMixedBag(Type[][] mixedBag, List<ISQLEater> sqlParts)
        {
            //Type[array][worm]
            //worm can be a type of ISQLEater, a type of ISQLPatternEater, or it can be null
            //array is a or set. each array represents part of the pattern to eat - each eat of an array (it can have more than 1 worm) can have success or be unsuccessful, in which case the next array is considered
            //one the first array succeeds, we move on to the next, etc

            MixedBagEatResult ret = new MixedBagEatResult();
            // Starts optimistic; only a group with no match and no null, or an unmet group after
            // the input runs out, clears it.
            ret.IsMatch = true;


            // Empty input is never a match, even if every group is optional.
            if (sqlParts.Count == 0)
            {
                ret.IsMatch = false;
                return ret;
            }

            // Works on a copy, so the caller's sqlParts is not changed by consuming tokens here.
            ret.Remaining = CopyListOfSQLEaters(sqlParts, 0);

            for (int id = 0; id < mixedBag.Length; id++)
            {
                bool matchedNull = false;
                bool containsNull = false;


                bool hasMatched = false;
                // Alternatives are tried in array order and the first that matches ends the group,
                // so earlier entries take priority.
                for (int t = 0; t < mixedBag[id].Length; t++)
                {
                    if (mixedBag[id][t]==null)
                    {
                        containsNull=true;
                        continue;
                    }

                    Type seconday = mixedBag[id][t];
                    Type[] interfaces = seconday.GetInterfaces();

                    bool isISQLEater = false;

                    foreach (Type ii in interfaces)
                    {
                        if (ii == typeof(ISQLEater))
                        {
                            isISQLEater = true;
                            break;
                        }

                    }


                    if (isISQLEater)
                    {
                        // Remaining is non-empty here: the input was checked above, and the outer
                        // loop stops as soon as Remaining empties.
                        if (seconday == ret.Remaining[0].GetType())
                        {
                            hasMatched = true;
                            ret.Consumed.Add(ret.Remaining[0]);
                            ret.MatchParts.Add(ret.Remaining[0]);
                            ret.Remaining = CopyListOfSQLEaters(ret.Remaining, 1);
                            break;
                        }
                    }
                    else
                    {
                        // A fresh pattern instance per attempt; on success that instance, not a
                        // type, is stored in MatchParts.
                        ISQLPatternEater p = Activator.CreateInstance(seconday) as ISQLPatternEater;


                        PatternEatResult pr = p.TryEat(ret.Remaining);
                        if (pr.AteSomething)
                        {

                            hasMatched = true;
                            ret.Consumed.AddRange(pr.AtePortion);
                            ret.MatchParts.Add(pr.PatternEater);
                            ret.Remaining = pr.Remaining;
                            break;
                        }
                    }
                }

                if (!hasMatched)
                {
                    // The null placeholder keeps MatchParts aligned one entry per group, so
                    // callers can index results by group position.
                    if (containsNull)
                    {
                        ret.MatchParts.Add(null);
                    }
                }
                if (!hasMatched && !containsNull)
                {
                    ret.IsMatch = false;
                    break;
                }

                // Once the input is used up, every remaining group must contain null. For example,
                // with groups {A}, {B, null} and {C}, input consumed by A fails because {C} has no
                // null. Leftover tokens after the last group still count as a match and stay in
                // Remaining.
                if ( ret.Remaining.Count==0|| !ret.IsMatch)
                {
                    for (int rest = id + 1; ret.IsMatch && rest < mixedBag.Length; rest++)
                    {
                        if (Array.IndexOf<Type>(mixedBag[rest], null) < 0)
                        {
                            ret.IsMatch = false;
                        }
                    }
                    break;
                }
            }

            return ret;

        
        }


      

    }
}
