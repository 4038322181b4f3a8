/*
 * Matches a qualified column reference in a token list and fills ConnectionID, TableName and
 * FieldName from the matched tokens. Two forms are accepted: table.field, or
 * connection.table.field where the connection is a number. TryEatTableField starts at index itsp
 * and splits the list into eaten tokens, remaining tokens, and everything from itsp onward.
 * ToString then prints the reference with an optional alias, or hands printing over to a supplied
 * renamer. FieldsInvolved returns a one-item list holding the instance itself.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner;
using SQL_Planner.SQL_Token_Types.Keywords;
using SQL_Planner.SQL_Token_Types.Unknown;
using SQL_Planner.SQL_Token_Types.Literals;

namespace SQL_Planner.SQL_Patterns.DatabasePatterns
{
    public class TABLEFIELDSPECIFIER : ISQLPatternEater, IArgument, IOperand
    {
        /// <summary>
        /// Set only by the three-part form. ToString never prints it.
        /// </summary>
        public string ConnectionID { get; set; }
        public string TableName { get; set; }
        public string FieldName { get; set; }
        /// <summary>
        /// Only printed when non-empty and outside the ADOSchemaRecordset context.
        /// </summary>
        public string Alias { get; set; }


        /// <summary>
        /// itsp is the index of the first token to test, and nothing before it is read or copied
        /// into the result. When nothing matches, the result has AteSomething false and empty
        /// lists, and the properties keep their old values.
        /// </summary>
        public PatternEatResult TryEatTableField(List<ISQLEater> sqlParts, int itsp)
        {
            bool basic = false;
            bool advanced = false;
            PatternEatResult rv = new PatternEatResult();
            rv.AteSomething = false;
            rv.AtePortion = new List<ISQLEater>();
            rv.OriginalBeforEat = new List<ISQLEater>();
            rv.PatternEater = this;
            rv.Remaining = new List<ISQLEater>();

            // Three token types in order: word, period, word, as in orders.id.
            var basicTableFieldSpecifier = new Type[]
          {
                typeof(UNKOWNWord),
                typeof(Period),
                typeof(UNKOWNWord)
          };


            // Five token types in order: number, period, word, period, word, as in 1.orders.id.
            // This form is tried only when the basic one fails.
            var advancedTableFieldSpecifier = new Type[]
         {
                typeof(NumberLiteral),
                typeof(Period),
                typeof(UNKOWNWord),
                typeof(Period),
                typeof(UNKOWNWord)
         };




            //simple tablefieldpec
            basic = Utilities.DoesSQLPatternMatch2(basicTableFieldSpecifier, sqlParts,itsp );

            // advanced table field pec
            if (!basic)
            {
                advanced = Utilities.DoesSQLPatternMatch2(advancedTableFieldSpecifier, sqlParts,itsp );
            }



            if (basic || advanced)
            {


                int step = 0;
                rv.AteSomething = true;
                Type[] pat = null;

                if (basic)
                {
                    pat = basicTableFieldSpecifier;
                    // The offsets skip the period tokens: the table is at itsp and the field at
                    // itsp + 2.
                    this.TableName = sqlParts[0+itsp].AtePortion;
                    this.FieldName = sqlParts[1 + (1 + itsp)].AtePortion;

                }
                else if (advanced)
                {
                    pat = advancedTableFieldSpecifier;
                    // The connection is at itsp, the table at itsp + 2 and the field at itsp + 4.
                    // Each value is the text its token ate.
                    this.ConnectionID = sqlParts[0+itsp].AtePortion;
                    this.TableName = sqlParts[1 + (1 + itsp)].AtePortion;
                    this.FieldName = sqlParts[1 + (1 + (1 + (1 + itsp)))].AtePortion;

                }
                step = 0;
                while (step < pat.Length)
                {
                    // AtePortion gets exactly pat.Length tokens starting at itsp. For tokens
                    // [space, orders, ., id, comma] with itsp 1, it holds orders . id, Remaining
                    // holds the comma, and OriginalBeforEat holds the four tokens from index 1.
                    rv.AtePortion.Add(sqlParts[step+itsp]);
                    step++;
                }
                step = pat.Length+itsp;
                while (step < sqlParts.Count)
                {
                    rv.Remaining.Add(sqlParts[step]);
                    step++;
                }
                step = 0+itsp;
                while (step < sqlParts.Count)
                {
                    rv.OriginalBeforEat.Add(sqlParts[step]);
                    step++;
                }
                // AtePortion is stored only on a match, so after a failed attempt it still
                // reflects the previous success.
                AtePortion = rv.AtePortion;
            }


            return rv;

        }

        public List<ISQLEater> AtePortion
        {
            get;
            set;
        }

        public PatternEatResult TryEat(List<ISQLEater> sqlParts)
        {
            throw new NotImplementedException();
        }
		
		public override string ToString()
        {
            return this.ToString(null);
        }
        /// <summary>
        /// A non-null renamer takes over printing completely, alias included. Otherwise each name
        /// goes through WrapSQLTableOrField and is joined with a period. " AS " plus the alias is
        /// appended unless the alias is empty or the current execution context is
        /// ADOSchemaRecordset.
        /// </summary>
        public string ToString(Utilities.Renamer renamer)
        {
            if (renamer != null)
            {
                return renamer.Invoke(this);
            }
            return Utilities.WrapSQLTableOrField(TableName) + "." + Utilities.WrapSQLTableOrField(FieldName) + ((string.IsNullOrEmpty(this.Alias) || Utilities.CurrentSQLExecutionContext == Utilities.SQLExecutionContext.ADOSchemaRecordset) ? "" : " AS " + this.Alias);
        }

        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            throw new NotImplementedException();
        }
		
		/// <summary>
		/// A column reference involves only itself, and each get returns a new one-item list.
		/// </summary>
		public List<TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                List<TABLEFIELDSPECIFIER> rv = new List<TABLEFIELDSPECIFIER>();
                rv.Add(this);
                return rv;
            }
            set
            {
                throw new NotImplementedException();
            }
        }
    }

}
