/*
 * Decides whether a leading asterisk is a select star by looking at two things: the token eaten
 * just before it, read from the shared Utilities.LastEaten, and the character right after it. The
 * answer therefore depends on call order, because LastEaten must describe the preceding token when
 * TryEat runs. A valid star is eaten as a single character.
 */
using SQL_Planner.Interfaces;
using SQL_Planner;
using SQL_Planner.SQL_Token_Types.Functions;

namespace Evdavia.UNISQL.SQL_Token_Types.Database
{
    class STAR : ISQLEater
    {
        /// <summary>
        /// Three tests must all hold. The input begins with *, the previous token is whitespace, a
        /// period or a comma, and the rest is empty or is accepted by the whitespace or comma
        /// eater. So "t.*," passes, as does "t.*" at the end of the input. "2*3" after a number
        /// fails.
        /// </summary>
        private bool IsSTARValid(string SQLDinner)
        {
            bool rv = true;
            if (SQLDinner.Length > 0)
            {

                if (SQLDinner[0].ToString() == "*")
                {
                    // With no previous token recorded, the star is refused outright.
                    if (Utilities.LastEaten != null)
                    {
                        if (Utilities.LastEaten.GetType() != typeof(WhiteSpace))
                        {
                            if (Utilities.LastEaten.GetType() != typeof(Period))
                            {
                                if (Utilities.LastEaten.GetType() != typeof(Comma))
                                {
                                    rv = false;
                                }
                            }
                        }
                        string repl = SQLDinner;
                        repl = repl.Substring(1);

                        // An asterisk that ends the input needs no lookahead.
                        if (repl != "")
                        {
                            // Throwaway eaters test what follows the star, and only their
                            // AteSomething flags are read. A star followed by anything other than
                            // whitespace or a comma is rejected.
                            WhiteSpace ws = new WhiteSpace();
                            Comma c = new Comma();
                            EatResult rr = ws.TryEat(repl);
                            EatResult cr = c.TryEat(repl);
                            if (!rr.AteSomething)
                            {
                                if (!cr.AteSomething)
                                {
                                    rv = false; //false positivei!!!
                                }
                            }
                        }

                    }
                    else
                    {
                        rv = false;
                    }
                }
                else
                {
                    rv = false;
                }
            }
            else
            {
                rv = false;
            }
            return rv;
        }
        public EatResult TryEat(string SQLDinner)
        {
            EatResult rv = new EatResult();
            rv.Eater = this;
            rv.AteSomething = false;
            rv.AtePortion = "";
            //if start with * then flag it
            if (IsSTARValid(SQLDinner))
            {
                rv.AteSomething = true;
                rv.AtePortion = SQLDinner.Substring(0, 1);
            }
            AtePortion = rv.AtePortion;
            AteResult = rv;
            return rv;
        }


        public EatResult AteResult
        {
            get;
            set;
        }

        public string AtePortion
        {
            get;
            set;
        }

        public override string ToString()
        {
            return "*";
        }
    }
}
