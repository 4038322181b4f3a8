/*
 * Splits a SQL text into a flat list of token objects in three passes. The first pass tries the
 * registered eaters, in list order, on the head of the remaining text: the first one that eats
 * becomes the token, gets its start offset and is swapped for a fresh instance, while characters
 * no eater takes are gathered into UNKOWNWord runs. The second pass merges adjacent UNKNOWNChar
 * and WhiteSpace tokens and turns square-bracket and double-quoted literals into UNKOWNWord tokens
 * without their delimiters. The third pass retypes the first word inside DATEPART( or DATEADD( as
 * a date-part argument token.
 */
namespace SQL_Planner
{
    using Evdavia.UNISQL.SQL_Token_Types.Database;
    using Evdavia.UNISQL.SQL_Token_Types.DataTypes;
    using Evdavia.UNISQL.SQL_Token_Types.Functions;
    using Evdavia.UNISQL.SQL_Token_Types.Keywords;
    using Evdavia.UNISQL.SQL_Token_Types.NonSQLFunctions;
    using SQL_Planner.Interfaces;
    using SQL_Planner.SQL_Token_Types.Aggregate_Functions;
    using SQL_Planner.SQL_Token_Types.Keywords;
    using SQL_Planner.SQL_Token_Types.Literals;
    using SQL_Planner.SQL_Token_Types.Unknown;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Windows.Forms;

    internal class TokenScanner
    {
        /// <summary>
        /// Returns a new list on each call; the eater instances in it hold the text and offsets of
        /// the tokens they matched.
        /// </summary>
        public List<ISQLEater> Parse(string FROMClause)
        {
            // Raw tokens from the first pass, in input order, including UNKOWNWord runs that are
            // still being filled.
            List<ISQLEater> Sink = new List<ISQLEater>();
            List<ISQLEater> CleanedSink = new List<ISQLEater>();
            bool MeasurePerformanceOfEaters = false;
            // Order in this list is priority: the first eater whose TryEat succeeds wins, so a
            // longer name such as CHARINDEX must sit before CHAR, and LEFT is tried before LEFTFn.
            List<ISQLEater> Eaters = new List<ISQLEater>();
            //WhiteSpaces & White Space Sequences are the most commonly eaten, 
            //put them first so we don't have to hit ALL of the other Keywords every character in the SQL Passed in
            Eaters.Add(new WhiteSpace());
            //Parameter Eaters are the other second most common eaters
            Eaters.Add(new Comma());
            Eaters.Add(new Comparator());
            Eaters.Add(new OpenRoundBracket());
            Eaters.Add(new CloseRoundBracket());
            Eaters.Add(new Period());
            //SQL KEYWORDS IN OTHER EATERS
            Eaters.Add(new SELECT());
            Eaters.Add(new TOP());
            Eaters.Add(new DISTINCT());
            ///Keywords:
            Eaters.Add(new STAR());
            Eaters.Add(new FROM());
            Eaters.Add(new WHERE());
            Eaters.Add(new GROUP());
            Eaters.Add(new BY());
            Eaters.Add(new HAVING());
            Eaters.Add(new ORDER());
            Eaters.Add(new ASC());
            Eaters.Add(new DESC());
            Eaters.Add(new AND());
            Eaters.Add(new OR());
            Eaters.Add(new FULL());
            Eaters.Add(new INNER());
            Eaters.Add(new OUTER());
            Eaters.Add(new LEFT());
            Eaters.Add(new JOIN());
            Eaters.Add(new ON());
            Eaters.Add(new AS());
            Eaters.Add(new CASE());
            Eaters.Add(new WHEN());
            Eaters.Add(new THEN());
            Eaters.Add(new ELSE());
            Eaters.Add(new END());
            Eaters.Add(new SUM());
            Eaters.Add(new AVG());
            Eaters.Add(new MIN());
            Eaters.Add(new MAX());
            ///Functions:
            Eaters.Add(new SUBSTRING());
            Eaters.Add(new CONCAT());
            Eaters.Add(new COALESCE());
            Eaters.Add(new ISNULL());
            Eaters.Add(new LOWER());
            Eaters.Add(new UPPER());
            Eaters.Add(new LTRIM());
            Eaters.Add(new RTRIM());
            Eaters.Add(new TOLONG());
            Eaters.Add(new TOSTRING());
            Eaters.Add(new TODECIMAL());
            Eaters.Add(new DATEPART());
            Eaters.Add(new DATEADD());
            Eaters.Add(new ABS());
            Eaters.Add(new SIGN());
            Eaters.Add(new CAST());
            Eaters.Add(new YEAR());
            Eaters.Add(new MONTH());
            Eaters.Add(new DAY());            
            Eaters.Add(new GETDATE());
            Eaters.Add(new ROUND());
            Eaters.Add(new LEN());
            Eaters.Add(new CHARINDEX());
            Eaters.Add(new PATINDEX());
            Eaters.Add(new REPLACE());
            ///Non-SQL Functions
            Eaters.Add(new CBOOL());
            Eaters.Add(new CDATE());
            Eaters.Add(new CINT());
            Eaters.Add(new CLNG());
            Eaters.Add(new CSTR());
            Eaters.Add(new IIF());
            Eaters.Add(new LCASE());
            Eaters.Add(new LEFTFn());
            Eaters.Add(new MID());
            Eaters.Add(new NOW());
            Eaters.Add(new RIGHTFn());
            Eaters.Add(new UCASE());
            Eaters.Add(new INSTR());

            ///Data Types:
            Eaters.Add(new BIGINT());
            Eaters.Add(new BIT());
            Eaters.Add(new CHAR());
            Eaters.Add(new DATETIME());
            Eaters.Add(new DECIMAL());
            Eaters.Add(new FLOAT());
            Eaters.Add(new INT());
            Eaters.Add(new MONEY());
            Eaters.Add(new NCHAR());
            Eaters.Add(new NUMERIC());
            Eaters.Add(new NVARCHAR());
            Eaters.Add(new REAL());
            Eaters.Add(new SMALLINT());
            Eaters.Add(new TINYINT());
            Eaters.Add(new VARCHAR());
            ///Operator eater goes before UNKNOWNWord because it shouldn't be eaten as part of a UNKNOWNORD
            Eaters.Add(new Operator());
            ///Literals:
            ///Double Literals are treated differently
            Eaters.Add(new NumberLiteral());
            // The string literal eaters take a constructor argument, which is why they are
            // recreated by hand after a match instead of through CreateInstance.
            Eaters.Add(new SingleQuoteStringLiteral("''"));
            Eaters.Add(new DoubleQuoteStringLiteral(""));
            Eaters.Add(new SquareBracketStringLiteral());
            Eaters.Add(new ODBCDateLiteral());
            Eaters.Add(new ODBCTimestampLiteral());
            Eaters.Add(new ACCESSDateLiteral());
            ///Make sure these go last!!
            List<KeyValuePair<Type, double>> PerformanceTestResults = new List<KeyValuePair<Type, double>>();
            Stopwatch MyStopWatch = new Stopwatch();
            if (MeasurePerformanceOfEaters)
            {
                MyStopWatch = new Stopwatch();
                foreach (ISQLEater ISQLEater in Eaters)
                {
                    PerformanceTestResults.Add(new KeyValuePair<Type, double>(ISQLEater.GetType(), 0));
                }
            }
            // A null FROMClause becomes a single space here. The extra space is scanned like any
            // other text, so a token at the very end is followed by whitespace.
            string FROMCLAUSE = FROMClause + " ";
            // Reset to null whenever an eater matches, so one run of unmatched characters between
            // two tokens becomes one UNKOWNWord.
            UNKOWNWord CurrentUnknown = null;
            // Offset of the head of FROMCLAUSE from the start of the input. It is stored on each
            // token as OriginalBeforeEatPtr.
            int CharactersProcessed = 0;
            while (FROMCLAUSE.Length > 0)
                {
                // Each pass of the outer loop consumes one token or one unmatched character and
                // then restarts the eater list from its start.
                ISQLEater TokenEater = null;
                bool AteSomething = false;
                for (int i = 0; i < Eaters.Count; i++)
                {
                    if (MeasurePerformanceOfEaters)
                    {
                        MyStopWatch.Reset();
                        MyStopWatch.Start();
                    }
                    bool extralogos = false;
                    EatResult ER = null;
                    if(!extralogos)
                    {
                        TokenEater = Eaters[i];
                        // Each eater sees the whole remaining text and decides only whether its
                        // token starts at position 0.
                        ER = TokenEater.TryEat(FROMCLAUSE);
                    }
                    
                    if (MeasurePerformanceOfEaters)
                    {
                        MyStopWatch.Stop();
                        for (int j = 0; j < PerformanceTestResults.Count; j++)
                        {
                            KeyValuePair<Type, double> x = PerformanceTestResults[i];
                            if (x.Key == TokenEater.GetType())
                            {
                                PerformanceTestResults[i] = new KeyValuePair<Type, double>(x.Key, x.Value + MyStopWatch.Elapsed.TotalMilliseconds);
                                break;
                            }
                        }
                    }
                    if (ER.AteSomething)
                    {
                        //We have stopped processing an UnknownWord or WhiteSpace
                        //White space tokens no longer need to be separate tokens to UNKOWNWORDs
                        AteSomething = true;
                        CurrentUnknown = null;
                        // For the eaters shown, AteResult is the same object as ER. For input "AS
                        // t", AS gets offset 0 and CharactersProcessed becomes 2.
                        TokenEater.AteResult.OriginalBeforeEatPtr = CharactersProcessed;
                        CharactersProcessed += ER.AtePortion.Length;
                        // Drops the eaten prefix so the next pass starts right after this token.
                        FROMCLAUSE = FROMCLAUSE.Substring(ER.AtePortion.Length);
                        //ADD Result to pile and remove from remaining string
                        Sink.Add(TokenEater);
                        Utilities.LastEaten = TokenEater;
                        // Lets the Windows Forms message loop run between tokens, so UI events can
                        // be handled while a long text is scanned.
                        Application.DoEvents();
                        //refresh the tokeneater - in otherwords, make it parse the next token, not the same one over and over...
                        if (TokenEater.GetType() == typeof(DoubleQuoteStringLiteral))
                        {
                            Eaters[i] = new DoubleQuoteStringLiteral("");
                            break;
                        }
                        if (TokenEater.GetType() == typeof(SingleQuoteStringLiteral))
                        {
                            Eaters[i] = new SingleQuoteStringLiteral("''");
                            break;
                        }
                        //recreate Token Eater and insert
                        Eaters[i] = (ISQLEater)TokenEater.GetType().Assembly.CreateInstance(TokenEater.GetType().ToString());
                        // Stops at the first match; lower-priority eaters are not tried for this
                        // position.
                        break;
                    }
                }
                // No eater took the head character, so it is moved into the current unknown run
                // one character at a time.
                if (!AteSomething && FROMCLAUSE != "")
                {
                    if (CurrentUnknown == null)
                    {
                        CurrentUnknown = new UNKOWNWord();
                        CurrentUnknown.AteResult = new EatResult();
                        // The run's offset is that of its first character, because later
                        // characters are appended without changing it.
                        CurrentUnknown.AteResult.OriginalBeforeEatPtr = CharactersProcessed;//because we assume we are not comsuming 
                        //ADD Result to pile and remove from remaining string
                        Sink.Add(CurrentUnknown);
                        Utilities.LastEaten = CurrentUnknown;
                    }
                    CurrentUnknown.AtePortion += FROMCLAUSE.Substring(0, 1);
                    FROMCLAUSE = FROMCLAUSE.Substring(1);
                    CharactersProcessed++;
                }
            }
            // Measure Performance of Eaters
            if (MeasurePerformanceOfEaters)
            {
                double TotalMilliSeconds = 0;
                foreach (KeyValuePair<Type, double> x in PerformanceTestResults)
                {
                    TotalMilliSeconds += x.Value;
                }
            }
            
            // Second pass: compares exact types with GetType, so subclasses fall into the final
            // else and pass through unchanged, as do the UNKOWNWord runs from the first pass.
            UNKOWNWord UNKOWNWordAccumulator = null;
            WhiteSpaceSequence WhiteSpaceSequenceAccumulator = null;
            foreach (ISQLEater x in Sink)
            {
                if (x.GetType() == typeof(UNKNOWNChar))
                {
                    if (WhiteSpaceSequenceAccumulator != null)
                        CleanedSink.Add(WhiteSpaceSequenceAccumulator);
                    WhiteSpaceSequenceAccumulator = null;
                    if (UNKOWNWordAccumulator == null)
                    {
                        UNKOWNWordAccumulator = new UNKOWNWord();
                        UNKOWNWordAccumulator.AtePortion = "";
                        // The merged word reuses the first character's AteResult, so its offset is
                        // the start of the run.
                        UNKOWNWordAccumulator.AteResult = x.AteResult;
                    }
                    UNKOWNWordAccumulator.AtePortion += x.AtePortion;

                }
                else if (x.GetType() == typeof(WhiteSpace))
                {
                    //Consecutive white spaces are merged into one sequence

                    if (UNKOWNWordAccumulator != null) CleanedSink.Add(UNKOWNWordAccumulator);

                    UNKOWNWordAccumulator = null;
                    if (WhiteSpaceSequenceAccumulator == null)
                    {
                        WhiteSpaceSequenceAccumulator = new WhiteSpaceSequence();
                        WhiteSpaceSequenceAccumulator.AtePortion = "";
                        // Adjacent WhiteSpace tokens become one WhiteSpaceSequence whose offset is
                        // that of the first space.
                        WhiteSpaceSequenceAccumulator.AteResult = x.AteResult;
                    }
                    WhiteSpaceSequenceAccumulator.AtePortion += x.AtePortion;
                }
                else if (x.GetType() == typeof(SquareBracketStringLiteral))
                {
                    if (UNKOWNWordAccumulator != null)
                        CleanedSink.Add(UNKOWNWordAccumulator);
                    UNKOWNWordAccumulator = null;
                    if (WhiteSpaceSequenceAccumulator != null)
                        CleanedSink.Add(WhiteSpaceSequenceAccumulator);
                    WhiteSpaceSequenceAccumulator = null;
                    UNKOWNWord ans = new UNKOWNWord();
                    // Strips the delimiters, so "[Order Date]" becomes the word Order Date. This
                    // needs at least two characters, or the second Remove gets index -1 and
                    // throws.
                    ans.AtePortion = x.AtePortion.Remove(0, 1);
                    ans.AtePortion = ans.AtePortion.Remove(ans.AtePortion.Length - 1, 1);
                    // Keeps the literal's AteResult, so the offset still points at the opening
                    // bracket.
                    ans.AteResult = x.AteResult;
                    CleanedSink.Add(ans);
                }
                else if (x.GetType() == typeof(DoubleQuoteStringLiteral))
                {
                    if (UNKOWNWordAccumulator != null)
                        CleanedSink.Add(UNKOWNWordAccumulator);
                    UNKOWNWordAccumulator = null;
                    if (WhiteSpaceSequenceAccumulator != null)
                        CleanedSink.Add(WhiteSpaceSequenceAccumulator);
                    WhiteSpaceSequenceAccumulator = null;
                    UNKOWNWord ans = new UNKOWNWord();
                    // Same stripping as for square brackets: "\"col\"" becomes col. Single-quoted
                    // literals are not converted and stay string literal tokens.
                    ans.AtePortion = x.AtePortion.Remove(0, 1);
                    ans.AtePortion = ans.AtePortion.Remove(ans.AtePortion.Length - 1, 1);
                    ans.AteResult = x.AteResult;
                    CleanedSink.Add(ans);
                }
                else
                {
                    if (UNKOWNWordAccumulator != null)
                        CleanedSink.Add(UNKOWNWordAccumulator);
                    UNKOWNWordAccumulator = null;
                    if (WhiteSpaceSequenceAccumulator != null)
                        CleanedSink.Add(WhiteSpaceSequenceAccumulator);
                    WhiteSpaceSequenceAccumulator = null;
                    // Any other token ends both pending runs, which are written out first so
                    // output order matches input order.
                    CleanedSink.Add(x);
                }
            }
            //Assign Data Argument types based on the unknown word followwing the literal
            List<ISQLEater> CleanedSink2 = new List<ISQLEater>();
            // Third pass state. DATEPART or DATEADD sets a flag, a following OpenRoundBracket arms
            // NeedsDatePartArg, and the next UNKOWNWord is then tested as a date-part argument.
            bool NeedsDatePart = false;
            bool NeedsDateOffset = false;
            bool NeedsDatePartArg = false;
            bool LastAteWasOpenRoundBracket = false;
            foreach (ISQLEater x in CleanedSink)
            {
                if (x.GetType() == typeof(DATEPART))
                {
                    NeedsDatePart = true;
                    LastAteWasOpenRoundBracket = true;
                    CleanedSink2.Add(x);
                }
                else if (x.GetType() == typeof(DATEADD))
                {
                    NeedsDateOffset = true;
                    LastAteWasOpenRoundBracket = true;
                    CleanedSink2.Add(x);
                }
                else if (x.GetType() == typeof(WhiteSpaceSequence))
                {
                    // Whitespace passes through without clearing the flags, so "DATEPART ( yy" is
                    // handled like "DATEPART(yy".
                    CleanedSink2.Add(x);
                }
                else if (x.GetType() == typeof(OpenRoundBracket))
                {
                    // Both branches add the bracket; only the flag differs. A bracket with no
                    // pending function leaves the flags as they are.
                    if (NeedsDatePart != false || NeedsDateOffset != false)
                    {
                        CleanedSink2.Add(x);
                        NeedsDatePartArg = true;
                    }
                    else
                        CleanedSink2.Add(x);
                }
                else if (x.GetType() == typeof(UNKOWNWord) && NeedsDatePartArg != false)
                {
                    if (NeedsDatePart)
                    {
                        DATEPART_DATEPARTARG NewArgToken = new DATEPART_DATEPARTARG();
                        // The candidate is tried on the word's whole text. If it eats, the new
                        // token replaces the word; otherwise the original UNKOWNWord is kept.
                        EatResult DatePartTestResult = NewArgToken.TryEat(x.AtePortion);
                        if (DatePartTestResult.AteSomething) CleanedSink2.Add(NewArgToken);
                        else CleanedSink2.Add(x);
                    }
                    else if (NeedsDateOffset)
                    {
                        DATEADD_DATEPARTARG NewArgToken = new DATEADD_DATEPARTARG();
                        EatResult DatePartTestResult = NewArgToken.TryEat(x.AtePortion);
                        if (DatePartTestResult.AteSomething) CleanedSink2.Add(NewArgToken);
                        else CleanedSink2.Add(x);
                    }
                    else
                        CleanedSink2.Add(x);
                    // Only the first word after the bracket is considered, so the flags are
                    // cleared whether or not it matched.
                    NeedsDateOffset = false;
                    NeedsDatePart = false;
                    NeedsDatePartArg = false;
                    LastAteWasOpenRoundBracket = false;
                }
                else
                {
                    // Any other token, such as a comma or keyword, cancels a pending date-part
                    // check.
                    NeedsDateOffset = false;
                    NeedsDatePart = false;
                    NeedsDatePartArg = false;
                    LastAteWasOpenRoundBracket = false;
                    CleanedSink2.Add(x);
                }
            }
            // This list, not Sink or CleanedSink, is the result of the scan.
            return CleanedSink2;

        }
    }

}
