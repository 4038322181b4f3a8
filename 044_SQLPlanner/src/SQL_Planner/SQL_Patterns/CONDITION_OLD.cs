/*
 * Matches one comparison condition, an optional AND or OR followed by operand, comparator and
 * operand, in a list of tokens, and renders it back to SQL. TryEat describes the expected shape as
 * four slots of allowed types and hands the matching to Utilities.TryEatMixedBag. On a match it
 * stores the four parts in fields and returns the consumed part, the original and the remainder.
 * ToString(renamer) rebuilds the text from those fields, so it needs a prior successful TryEat:
 * before that LHS is null and GetType throws. FieldsInvolved and TryEatMixed throw, so only the
 * list-based TryEat path works.
 */
using System;
using System.Collections.Generic;
using SQL_Planner.Interfaces;
using SQL_Planner;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using SQL_Planner.SQL_Patterns.AGGREGATEPatterns;
using SQL_Planner.SQL_Token_Types.Literals;
using SQL_Planner.SQL_Token_Types.Keywords;

namespace SQL_Planner.SQL_Patterns
{
    public class CONDITION_OLD : ISQLPatternEater, IConditionContainerOperand
    {
        #region Instance Fields

        /// <summary>
        /// Null when the condition has no leading AND or OR; ToString then omits the operator.
        /// </summary>
        ISQLEater _booleanOperator;
        /// <summary>
        /// Typed as object because an operand may be an aggregate, a field specifier, a quoted
        /// string literal or a number literal, as the operand slot allows.
        /// </summary>
        object _LHS;
        Comparator _comparator;
        object _RHS;

        #endregion

        #region Properties

        public SQL_Planner.Interfaces.ISQLEater BooleanOperator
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

        /// <summary>
        /// Read-only; set only by a successful TryEat.
        /// </summary>
        public object LHS
        {
            get
            {
                return _LHS;
            }
        }

        public object RHS
        {
            get
            {
                return _RHS;
            }
        }

        public Comparator Comparator
        {
            get
            {
                return _comparator;
            }
        }

        #endregion

        #region ISQLPatternEater Members


        public List<SQL_Planner.Interfaces.ISQLEater> AtePortion { get; set; }

        public PatternEatResult TryEat(List<SQL_Planner.Interfaces.ISQLEater> sqlParts)
        {
            PatternEatResult CERes = new PatternEatResult();
            CERes.AteSomething = false;
            CERes.AtePortion = new List<SQL_Planner.Interfaces.ISQLEater>();
            CERes.OriginalBeforEat = new List<SQL_Planner.Interfaces.ISQLEater>();
            CERes.PatternEater = this;
            CERes.Remaining = new List<SQL_Planner.Interfaces.ISQLEater>();

            //Boolean operator
            Type[] BooleanOperatorTypes = new Type[] {
                typeof(AND),
                typeof(OR),
                null
            };
            //Operand on either side of the comparator
            Type[] OperandTypes = new Type[] {
                typeof(AGGREGATE),
                typeof(TABLEFIELDSPECIFIER),
                typeof(SingleQuoteStringLiteral),
                typeof(NumberLiteral)
            };
            //Comparator
            Type[] ComparatorTypes = new Type[] {
                typeof(Comparator)
            };

            // Slot order fixes the match order: boolean operator, left operand, comparator, right
            // operand. Both operand slots share one type list.
            Type[][] MixedBag = new Type[][] {
                BooleanOperatorTypes,
                OperandTypes,
                ComparatorTypes,
                OperandTypes
            };

            Evdavia.UNISQL.MixedBagEatResult BagRes = Utilities.TryEatMixedBag(MixedBag, sqlParts);

            // MatchParts is indexed by slot. Example: tokens [AND, price, >, 10] give
            // _booleanOperator AND, _LHS price, _comparator > and _RHS 10.
            if (BagRes.IsMatch)
            {
                _booleanOperator = (ISQLEater)BagRes.MatchParts[0];
                _LHS = BagRes.MatchParts[1];
                _comparator = (Comparator)BagRes.MatchParts[2];
                _RHS = BagRes.MatchParts[3];

                this.AtePortion = BagRes.Consumed;

                // The result lists are built with Utilities.CopyListOfSQLEaters from index 0,
                // while the instance AtePortion holds BagRes.Consumed itself.
                CERes.AtePortion = Utilities.CopyListOfSQLEaters(BagRes.Consumed, 0);
                CERes.AteSomething = true;
                CERes.OriginalBeforEat = Utilities.CopyListOfSQLEaters(sqlParts, 0);
                CERes.PatternEater = this;
                CERes.Remaining = BagRes.Remaining;
            }

            return CERes;
        }

        public override string ToString()
        {
            return ToString(null);
        }

        /// <summary>
        /// No spaces are added around the comparator. Example: AND, price, &gt;, 10 render as "AND
        /// price&gt;10", assuming each part renders as its own text.
        /// </summary>
        public string ToString(Utilities.Renamer renamer)
        {
            string StringVersion = "";

            if (this.BooleanOperator != null)
            {
                StringVersion = this.BooleanOperator.ToString() + " ";
            }
            else
            {
                StringVersion = "";
            }

            //LHS Component
            if (this.LHS.GetType() == typeof(TABLEFIELDSPECIFIER) && renamer != null)
            {
                // A field specifier is handed whole to the renamer, while an aggregate receives
                // the renamer so it can rename its own inner fields; without a renamer both use
                // plain ToString.
                StringVersion += renamer((ISQLPatternEater)this.LHS);
            }
            else if (this.LHS.GetType() == typeof(AGGREGATE) && renamer != null)
            {
                StringVersion += ((AGGREGATE)this.LHS).ToString(renamer);
            }
            else
            {
                //This item is NOT a SQL_Field. For now, treat this as literal.
                StringVersion += this.LHS.ToString();
            }

            StringVersion += this.Comparator.ToString();

            //RHS Component
            if (this.RHS.GetType() == typeof(TABLEFIELDSPECIFIER) && renamer != null)
            {
                StringVersion += renamer((ISQLPatternEater)this.RHS);
            }
            else if (this.RHS.GetType() == typeof(AGGREGATE) && renamer != null)
            {
                StringVersion += ((AGGREGATE)this.RHS).ToString(renamer);
            }
            else
            {
                //This item is NOT a SQL_Field. For now, treat this as literal.
                StringVersion += this.RHS.ToString();
            }

            return StringVersion;
        }


        #endregion

        #region ISQLPatternEater Members


        /// <summary>
        /// Both the getter and the setter throw.
        /// </summary>
        public List<DatabasePatterns.TABLEFIELDSPECIFIER> FieldsInvolved
        {
            get
            {
                throw new NotImplementedException();
            }
            set
            {
                throw new NotImplementedException();
            }
        }

        #endregion

        #region ISQLPatternEater Members


        /// <summary>
        /// Throws on every call; this class only matches through the list-based TryEat.
        /// </summary>
        public List<object> TryEatMixed(List<object> tokensOrPatterns, object leftNeighbour, int itsp)
        {
            throw new NotImplementedException();
        }

        #endregion
    }
}
