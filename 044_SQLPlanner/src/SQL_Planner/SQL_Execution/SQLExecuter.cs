/*
 * Runs a SELECT statement over tables that may sit in one source database or in several
 * connections, and it does the work in two stages. The statement is tokenized and parsed into
 * per-clause pattern lists. The leading run of FROM tables that one native connection can join is
 * fetched with a single native query, and each remaining table is fetched with its own filtered
 * query. Unless ExecuteInMemory is set, these results are loaded into a temporary Access or SQL CE
 * worker database, with the merged rows in WORKERTABLE under column names prefixed by table
 * position, and the original query is rewritten through the Renamer callback to run there. Execute
 * sets the instance fields in order, and later helpers read them: _SQLStatement, then the clause
 * lists, then the merged and separately fetched table lists. Execute also writes the static
 * Utilities.EvdaviaSQLStandardID and Utilities.CurrentSQLExecutionContext.
 */
using System;
using System.Collections.Generic;
using System.Data;
using FENVELIN;
using System.Reflection;
using SQL_Planner.SQL_Token_Types.Keywords;
using System.Diagnostics;
using SQL_Planner.Interfaces;
using SQL_Planner.SQL_Patterns;
using SQL_Planner.SQL_Patterns.DatabasePatterns;
using System.Runtime.InteropServices;
using Evdavia.UNISQL;
using Evdavia.UNISQL.Interfaces;
using SQL_Planner;
using SQL_Planner.SQL_Token_Types;
using SQL_Planner.SQL_Token_Types.Literals;
using Evdavia.UNISQL.SQL_Patterns.DatabasePatterns;
using Evdavia.UNISQL.SQL_Patterns.SELECTPatterns;
using Evdavia.UNISQL.GUI;
using System.Threading;

namespace SQL_Planner.SQL_Execution
{
    /// <summary>
    /// ComVisible exposes the class to COM clients. With ReturnADODBRecordset set, Execute returns
    /// an ADODB recordset object instead of a DataTable.
    /// </summary>
    [ComVisible(true)]
    public class SQLExecuter
    {
        /// <summary>
        /// Holds the statement text of the latest Execute call. GetSQLPatterns reads it, so it must
        /// be assigned before parsing.
        /// </summary>
        private string _SQLStatement;
        /// <summary>
        /// Set in the constructor. True selects an Access worker database and renders TOP with the
        /// pattern's own text; false selects SQL CE and renders TOP(n).
        /// </summary>
        private bool _useACCESSWorkerDB;

        /// <summary>
        /// The clause pattern lists are copied from the PatternParser by GetSQLPatterns and stay
        /// null until it runs. GetTableNameIfAlias, FillFieldsInvolvedForAnyALLFIELDs, Execute and
        /// GetWorkerDBSQLQuery all read them.
        /// </summary>
        private List<SQL_Planner.Interfaces.ISQLPatternEater> _SELECTparts;
        /// <summary>
        /// FROM order is the query's table order. It drives both the scan that decides which tables
        /// merge into the native query and the join chain rebuilt around WORKERTABLE.
        /// </summary>
        private List<SQL_Planner.Interfaces.ISQLPatternEater> _FROMparts;
        private List<SQL_Planner.Interfaces.ISQLPatternEater> _WHEREparts;
        private List<SQL_Planner.Interfaces.ISQLPatternEater> _GROUPBYparts;
        private List<SQL_Planner.Interfaces.ISQLPatternEater> _HAVINGparts;
        private List<SQL_Planner.Interfaces.ISQLPatternEater> _ORDERBYparts;
        /// <summary>
        /// Holds the tables whose rows were fetched together into WORKERTABLE. A table's position
        /// in this list is the number that prefixes its columns there, which is how CorrectField
        /// builds "[index_field]".
        /// </summary>
        private List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLESPECIFIER> _tablesmergedinWORKERTABLE;
        /// <summary>
        /// Holds the tables fetched separately into their own worker tables.
        /// TableFieldSpecifierUnAliasRenamer maps aliases to table names through this list, so its
        /// result depends on how far Execute has progressed.
        /// </summary>
        private List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLESPECIFIER> _lstWorkerDBTables;

        /// <summary>
        /// DebugTokens gets one token type name per line and is only ever appended to.
        /// DebugPatterns is rebuilt on each parse. DebugInfo accumulates phase timings and every
        /// generated SQL statement.
        /// </summary>
        public string DebugTokens { get; set; }
        public string DebugPatterns { get; set; }
        public string DebugInfo { get; set; }
        /// <summary>
        /// When true, a successful Execute leaves the worker database in place instead of calling
        /// Delete. A failed Execute still deletes it in the catch block.
        /// </summary>
        public bool KeepWorkerDBAlive { get; set; }
        /// <summary>
        /// When set, no worker database is created. The separately fetched tables are kept as
        /// DataTables named after their source tables.
        /// </summary>
        public bool ExecuteInMemory { get; set; }
        /// <summary>
        /// Interactive shows a progress form, updates its description at each phase, and checks its
        /// Cancelled flag after each table is loaded into the worker database.
        /// </summary>
        public bool Interactive { get; set; }
        /// <summary>
        /// When true, GetOptimizationFilter returns an empty string, so the native and per-table
        /// queries fetch their rows without pushed-down WHERE filters.
        /// </summary>
        public bool NoIntelligentFiltering { get; set; }
        public bool NoIntelligentIndexing { get; set; }

        /// <summary>
        /// A value of -1 after construction means unset; Execute then takes
        /// NumberOfLeftJoinsSupported instead. A value of 8 stops LEFT JOINs from being merged into
        /// the native query.
        /// </summary>
        public int EvdaviaSQLStandardID { get; set; }
        /// <summary>
        /// Execute assigns the SELECTQuery built from the parsed parts. GetWorkerDBSQLQuery reads
        /// its DISTINCT, TOP, GROUPBY, HAVING and ORDERBY, and Execute checks its ALLFIELDS to
        /// detect SELECT *.
        /// </summary>
        public SELECTQuery SQLQuery { get; set; }
        public long NumberOfLeftJoinsSupported { get; set; }

        /// <summary>
        /// Used for the native query, for separate tables without a ConnectionID, and for schema
        /// lookups. A table's ConnectionID is resolved through GetEvdaviaConnectionString instead.
        /// </summary>
        public string SourceDataConnectionString { get; set; }
        /// <summary>
        /// Copied into query.FROM.UseOJEscape before the native FROM fragment is rendered, so it
        /// selects the join syntax sent to the source database.
        /// </summary>
        public bool ODBCStyleJoin { get; set; }
        public bool ReturnADODBRecordset { get; set; }
        
        /// <summary>
        /// Holds the token stream of the most recent parse, kept for inspection.
        /// </summary>
        public List<SQL_Planner.Interfaces.ISQLEater> Tokens { get; set; }

        /// <summary>
        /// Only stores settings; all parsing and fetching happens per Execute call.
        /// </summary>
        public SQLExecuter(string sourceDataConnectionString, bool useACCESSWorkerDB)
        {
            SourceDataConnectionString = sourceDataConnectionString;
            _tablesmergedinWORKERTABLE = new List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLESPECIFIER>();
            _useACCESSWorkerDB = useACCESSWorkerDB;
            _lstWorkerDBTables = new List<SQL_Planner.SQL_Patterns.DatabasePatterns.TABLESPECIFIER>();
            EvdaviaSQLStandardID = -1;
        }

        //Get SQL language Patterns
        private void GetSQLPatterns()
        {
            // TokenScanner turns the text into tokens, and PatternParser groups those tokens into
            // per-clause pattern lists. The parser is constructed with the raw statement and is
            // also handed the tokens.
            TokenScanner ts = new TokenScanner();
            PatternParser pp = new PatternParser(_SQLStatement);

            DebugInfo += "SQL Eaters eating up SQL string....\r\n\r\n";
            List<SQL_Planner.Interfaces.ISQLEater> tokens = ts.Parse(_SQLStatement);
            Tokens = tokens;
            DebugInfo += "Ate SQL string and created token stream......\r\n\r\n";
            foreach (SQL_Planner.Interfaces.ISQLEater it in tokens)
            {
                DebugTokens += it.GetType().Name + "\r\n";
            }
            DebugInfo += "SQL Pattern Eaters eating up SQL token stream....\r\n\r\n";
            // After Parse, the parser's SELECT, FROM, WHERE, GROUPBY, HAVING and ORDERBY lists
            // hold the detected patterns; they are logged and then adopted as the instance's
            // clause lists.
            pp.Parse(tokens);
            DebugInfo += "Ate SQL token stream and detected patterns....\r\n\r\n"; 

            // DebugPatterns is assigned here rather than appended to, so it describes only the
            // latest parse.
            DebugPatterns = "SELECT Patterns\r\n---------------\r\n";
            foreach (SQL_Planner.Interfaces.ISQLPatternEater pe in pp.SELECT)
            {
                DebugPatterns += pe.GetType().ToString() + "\r\n";
            }

            DebugPatterns += "FROM Patterns\r\n-------------\r\n";
            foreach (SQL_Planner.Interfaces.ISQLPatternEater pe in pp.FROM)
            {
                DebugPatterns += pe.GetType().ToString() + "\r\n";
            }

            DebugPatterns += "WHERE Patterns\r\n--------------\r\n";
            foreach (SQL_Planner.Interfaces.ISQLPatternEater pe in pp.WHERE)
            {
                DebugPatterns += pe.GetType().ToString() + "\r\n";
            }

            DebugPatterns += "GROUPBY Patterns\r\n--------------\r\n";
            foreach (SQL_Planner.Interfaces.ISQLPatternEater pe in pp.GROUPBY)
            {
                DebugPatterns += pe.GetType().ToString() + "\r\n";
            }

            DebugPatterns += "HAVING Patterns\r\n--------------\r\n";
            foreach (SQL_Planner.Interfaces.ISQLPatternEater pe in pp.HAVING)
            {
                DebugPatterns += pe.GetType().ToString() + "\r\n";
            }

            DebugPatterns += "ORDERBY Patterns\r\n--------------\r\n";
            foreach (SQL_Planner.Interfaces.ISQLPatternEater pe in pp.ORDERBY)
            {
                DebugPatterns += pe.GetType().ToString() + "\r\n";
            }

            // The instance's clause lists become the parser's own list objects, and every later
            // step works on these same lists.
            _SELECTparts = pp.SELECT;
            _FROMparts  = pp.FROM;
            _WHEREparts = pp.WHERE;
            _GROUPBYparts = pp.GROUPBY;
            _HAVINGparts = pp.HAVING;
            _ORDERBYparts = pp.ORDERBY;
        }

        /// <summary>
        /// Builds one TABLEFIELDSPECIFIER per column that CData reports for the table. Each one is
        /// tagged with the name exactly as passed, so callers must pass a real table name, not an
        /// alias.
        /// </summary>
        private List<TABLEFIELDSPECIFIER> GetAllTableFieldsFromSchema(string tableName, string connectionString)
        {
            List<TABLEFIELDSPECIFIER> lst = new List<TABLEFIELDSPECIFIER>();            
            FENVELIN.CData cDt = new CData(connectionString);
            string[] fields = cDt.GetSchema_TableFields(tableName);

            TABLEFIELDSPECIFIER tfsp;
            foreach (string fldName in fields)
            {
                // Null or empty column names returned by the schema call are skipped.
                if(!String.IsNullOrEmpty(fldName))
                {
                    tfsp = new TABLEFIELDSPECIFIER();
                    tfsp.TableName = tableName;
                    tfsp.FieldName = fldName;
                    lst.Add(tfsp);
                }
            }

            return lst;
        }

        /// <summary>
        /// Resolves a numeric connection id to a full connection string from configuration. The
        /// first line of the ini file that starts with CONN= (case-insensitive) gives the path of a
        /// Jet database, whose connection_info and connection_type tables hold the server details
        /// and a template. Returns an empty string when there is no CONN= line.
        /// </summary>
        private string GetEvdaviaConnectionString(int connectionID)
        {
            string appPath = "";
            string connectString = "";
            string str = System.IO.File.ReadAllText(@"c:\evdavia60\evdavia.ini");
            // Splitting on both CR and LF and dropping empty entries handles CRLF and bare-LF
            // files alike.
            string[] lines = str.Split("\r\n".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            foreach (string s in lines)
            {
                if (s.ToUpper().StartsWith("CONN="))
                {
                    // Substring(5) drops the five characters of "CONN=", leaving the database
                    // path.
                    appPath = s.Substring(5);
                    break;
                }
            }

            if (appPath != "")
            {
                string cString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + appPath + ";Jet OLEDB:Database Password=<DATABASE_PASSWORD>;";
                CData cDt = new CData(cString);
                // The id is an int concatenated into the query text. If no row matches, Rows[0]
                // throws, and Execute's catch block cleans up and rethrows.
                DataTable connectionInfo = cDt.GetDataTable("select * from connection_info where id = " + connectionID);
                // The format column of the matching connection_type row is the template, and its
                // placeholders are filled from the connection_info row. For example,
                // "Server=%SERVER%;Database=%CAT%" with server S1 and catalog Sales becomes
                // "Server=S1;Database=Sales".
                connectString = cDt.ExecuteScalar("select format from connection_type where id = " + connectionInfo.Rows[0]["connection_type_id"].ToString()).ToString();
                connectString = connectString.Replace("%SERVER%", connectionInfo.Rows[0]["server"].ToString());
                connectString = connectString.Replace("%CAT%", connectionInfo.Rows[0]["catalog"].ToString());
                connectString = connectString.Replace("%UID%", connectionInfo.Rows[0]["uid"].ToString());
                // The stored pwd only decides whether %PWD% is replaced by an empty string or by a
                // fixed value.
                string temp = connectionInfo.Rows[0]["pwd"].ToString();
                if (!string.IsNullOrEmpty(temp))
                    temp = "<SOURCE_PASSWORD>";
                connectString = connectString.Replace("%PWD%", temp);
                // @APPPATH@ expands to the same fixed directory that holds the ini file.
                connectString = connectString.Replace("@APPPATH@", @"c:\evdavia60");
            }

            return connectString;
        }
        
        public List<TABLEFIELDSPECIFIER> GetFieldEquivalentsFromJoins(TABLEFIELDSPECIFIER tblfld)
        {
            return null;
        }

        /// <summary>
        /// Maps an alias used in FROM to its table name by scanning the first table and then the
        /// joins in order. The first exact, case-sensitive alias match wins, and any other string,
        /// including a real table name, comes back unchanged.
        /// </summary>
        private string GetTableNameIfAlias(string possibleALIAS)
        {
            string alias = possibleALIAS;
            foreach (SQL_Planner.Interfaces.ISQLPatternEater fromChunk in _FROMparts)
            {
                // FIRSTTABLE is matched by exact type, while joins are matched through the IJOIN
                // interface, so any join type that implements it is checked.
                if (fromChunk.GetType() == typeof(SQL_Planner.SQL_Patterns.FIRSTTABLE))
                {
                    if((fromChunk as SQL_Planner.SQL_Patterns.FIRSTTABLE).Table.AliasName == possibleALIAS)
                    {
                        alias = (fromChunk as SQL_Planner.SQL_Patterns.FIRSTTABLE).Table.TableName;
                        break;
                    }
                }

                if (fromChunk is SQL_Planner.Interfaces.IJOIN)
                {
                    if ((fromChunk as SQL_Planner.Interfaces.IJOIN).Table.AliasName == possibleALIAS)
                    {
                        alias = (fromChunk as SQL_Planner.Interfaces.IJOIN).Table.TableName;
                        break;
                    }
                }
            }

            return alias;
        }

        /// <summary>
        /// For each table.* item (ALLTABLEFIELDS) in SELECT, resolves the alias to a table name and
        /// fills FieldsInvolved with every schema column of that table. It reads the
        /// SourceDataConnectionString schema and needs _FROMparts to be filled first.
        /// </summary>
        private void FillFieldsInvolvedForAnyALLFIELDs()
        {
            foreach(ISQLPatternEater sp in _SELECTparts)
            {
                if(sp.GetType() == (typeof(ALLTABLEFIELDS)))
                {
                    ALLTABLEFIELDS allfld = (ALLTABLEFIELDS)sp;                    
                    allfld.FieldsInvolved = GetAllTableFieldsFromSchema(GetTableNameIfAlias(allfld.TableName), SourceDataConnectionString);
                }
            }
        }
        
        /// <summary>
        /// 3rd party renamer for any tablefieldspecifier where the tables are unaliased
        /// </summary>        
        public string TableFieldSpecifierUnAliasRenamer(ISQLPatternEater tblfld)
        {
            // Renames only exact TABLEFIELDSPECIFIER items whose table part matches, ignoring
            // case, the alias of an entry in _lstWorkerDBTables. The result is the real table and
            // field names, each double-quoted; for example o.id, where o aliases Orders, becomes
            // "Orders"."id". Everything else is rendered by its own ToString.
            if (tblfld.GetType() == typeof(TABLEFIELDSPECIFIER))
            {
                TABLEFIELDSPECIFIER TableFldSpec = (TABLEFIELDSPECIFIER)tblfld;
                string renamed = TableFldSpec.ToString();
                foreach(TABLESPECIFIER mergedTableSpec in _lstWorkerDBTables)
                {
                    // Entries without an alias are skipped, so references written with a bare
                    // table name keep their original text.
                    if(!string.IsNullOrEmpty(mergedTableSpec.AliasName) && TableFldSpec.TableName.ToUpper() == mergedTableSpec.AliasName.ToUpper())
                    {
                        renamed = "\"" + mergedTableSpec.TableName + "\".\"" + TableFldSpec.FieldName + "\"";
                        break;
                    }
                }
                return renamed;
            }
            return tblfld.ToString();
        }
        
        /// <summary>
        /// Collects the conditions in one container that can be pushed into a native query for the
        /// given tables. Each kept condition compares a field of one of fortables (matched by name
        /// or alias, ignoring case) with a string, number, date or timestamp literal. Kept
        /// conditions are joined with AND, nested containers are gathered recursively, and the
        /// result is parenthesised. An OR directly in this container discards this container's
        /// whole filter, because keeping only one side of an OR would drop rows that the other side
        /// admits.
        /// </summary>
        private string GetConditionContainerAvailbleFilter(List<TABLESPECIFIER> fortables, CONDITIONCONTAINER condcont, SELECTQuery fullSQLQuery)
        {
            string filter = "";
            bool mix = false;

            // Example: with fortables [a], the parts [a.x = 5, AND, b.y = 'k', AND, a.z = b.w]
            // give "(a.x = 5)". The b condition is outside scope, and the last one has no literal
            // side.
            foreach (object part in condcont.Parts)
            {
                // Boolean operators other than OR are skipped; the " AND " separator added between
                // kept conditions stands in for them.
                if (part is IBooleanOperator)
                {
                    if (part.GetType() != typeof(OR))
                        continue;
                    
                    // Breaking here stops the scan early; whatever filter was built so far is
                    // cleared below anyway.
                    mix = true;
                    break;
                }                

                if (part.GetType() == typeof(CONDITION))
                {
                    CONDITION cond = part as CONDITION;
                    // The LHS and RHS checks are independent. A field-to-field comparison never
                    // passes either one, because the opposite side must be a literal.
                    if (cond.LHS.GetType() == typeof(TABLEFIELDSPECIFIER))
                    {
                        #region LHS is field, so resolve the tableame
                        TABLEFIELDSPECIFIER tbfld = cond.LHS as TABLEFIELDSPECIFIER;
                        bool isTableInList = false;
                        foreach(TABLESPECIFIER table in fortables)
                        {
                            if (tbfld.TableName.ToUpper() == table.TableName.ToUpper())
                            {
                                isTableInList = true;
                                break;
                            }
                            else
                                if (!String.IsNullOrEmpty(table.AliasName) && tbfld.TableName.ToUpper() == table.AliasName.ToUpper())
                                {
                                    isTableInList = true;
                                    break;
                                }
                        }                        

                        if(isTableInList)
                        {
                            #region Table is in the list. Check if its filterable
                            // Only these literal types qualify. A comparison against any other
                            // expression is left for the worker database to evaluate.
                            if (cond.RHS.GetType() == typeof(SingleQuoteStringLiteral) ||
                                cond.RHS.GetType() == typeof(NumberLiteral) ||
                                cond.RHS.GetType() == typeof(ODBCDateLiteral) ||
                                cond.RHS.GetType() == typeof(ODBCTimestampLiteral) ||
                                cond.RHS.GetType() == typeof(ACCESSDateLiteral))
                            {
                                if (filter != "")
                                    filter += "\r\n AND ";
                                
                                // Rendered with TableFieldSpecifierUnAliasRenamer, so aliases
                                // listed in _lstWorkerDBTables become quoted table names, and
                                // other aliases keep their text.
                                filter += cond.ToString(new Utilities.Renamer(TableFieldSpecifierUnAliasRenamer), false);
                            }

                            #endregion
                        }
                        #endregion
                    }
                    // Mirrors the LHS case for conditions written literal first, such as 5 = a.x.
                    if (cond.RHS.GetType() == typeof(TABLEFIELDSPECIFIER))
                    {
                        #region RHS is field, so resolve the tableame
                        TABLEFIELDSPECIFIER tbfld = cond.RHS as TABLEFIELDSPECIFIER;
                        bool isTableInList = false;
                        foreach(TABLESPECIFIER table in fortables)
                        {
                            if (tbfld.TableName.ToUpper() == table.TableName.ToUpper())
                            {
                                isTableInList = true;
                                break;
                            }
                            else
                                if (!String.IsNullOrEmpty(table.AliasName) && tbfld.TableName.ToUpper() == table.AliasName.ToUpper())
                                {
                                    isTableInList = true;
                                    break;
                                }
                        }                        

                        if(isTableInList)
                        {
                            #region Table is in the list. Check if its filterable
                            if (cond.LHS.GetType() == typeof(SingleQuoteStringLiteral) ||
                                cond.LHS.GetType() == typeof(NumberLiteral) ||
                                cond.LHS.GetType() == typeof(ODBCDateLiteral) ||
                                cond.LHS.GetType() == typeof(ODBCTimestampLiteral) ||
                                cond.LHS.GetType() == typeof(ACCESSDateLiteral))
                            {
                                if (filter != "")
                                    filter += "\r\n AND ";

                                filter += cond.ToString(new Utilities.Renamer(TableFieldSpecifierUnAliasRenamer), false);
                            }

                            #endregion
                        }
                        #endregion
                    }
                }
                else if (part.GetType() == typeof(CONDITIONCONTAINER))
                {
                    // A nested container contributes only its own pushable parts, already
                    // parenthesised. An OR inside it empties only that nested part, not the outer
                    // filter.
                    string FILTERREMOVEDparts = GetConditionContainerAvailbleFilter(fortables, part as CONDITIONCONTAINER, fullSQLQuery);
                    if (FILTERREMOVEDparts != "")
                    {
                        if (filter != "")
                            filter += "\r\nAND ";
                        filter += FILTERREMOVEDparts; ;
                    }
                }
            }                    
                    

            if (mix)//ignore if its a mixed condition container. The user has done it intentionally so dun change the bahaviour
                filter = "";

            // An empty result stays empty rather than becoming "()", so callers can test it
            // against "".
            if (filter != "")
                filter = "(" + filter + ")";

            return filter;
        }

        /// <summary>
        /// Get a a string that has had the OR and AND clauses removed. If a clause is partly usable, it will include it in the logic
        /// So if there is a condition container that contains part's that do not meet the criteria, it will remove those parts only.
        /// The filter will be in the correct format that is suitable for SQL to use complex filters
        /// </summary>
        /// <param name="fortables">The list of tablespecifiers. This is the 'scope'</param>
        /// <param name="fullSQLQuery">The SQL SELECTQuery to use. Required for reference</param>
        /// <returns>A string that has had the OR and AND clauses removed. If a clause is partly usable, it will include it in the logic</returns>
        private string GetOptimizationFilter(List<TABLESPECIFIER> fortables, SELECTQuery fullSQLQuery)
        {
            string filter = "";
            string onFilter = "";
            string whereFilter = "";
                        
            // The switch turns off every pushed-down filter, both for the merged native query and
            // for the separately fetched tables.
            if(NoIntelligentFiltering)
                return "";
            #region Resolve joins
            //Resolve joins join condition container
            foreach (ISQLPatternEater FROMpatterneater in fullSQLQuery.FROM.Items)
            {
                // Only joins whose ON clause was parsed into a JoinConditionContainer
                // (JoinConditions null) contribute. The pushable parts of separate joins are
                // combined with OR and parenthesised as one group.
                if (FROMpatterneater is IJOIN && (FROMpatterneater as IJOIN).JoinConditions == null)
                {
                    //Only JoinConditionContainer
                    CONDITIONCONTAINER condcont = (FROMpatterneater as IJOIN).JoinConditionContainer;
                    string FILTERREMOVEDparts = GetConditionContainerAvailbleFilter(fortables, condcont, fullSQLQuery);
                    if (FILTERREMOVEDparts != "")
                    {
                        if (onFilter != "")
                            onFilter += "\r\n OR ";
                        onFilter += FILTERREMOVEDparts; ;
                    }
                }
            }

            if (!String.IsNullOrEmpty(onFilter))
                onFilter = "(" + onFilter + ")";

            #endregion
            #region Resolve WHERE
            //Resolve WHERE WHERECONDITIONCONTAINER
            foreach (ISQLPatternEater WHEREpatterneater in fullSQLQuery.WHERE.Items)
            {
                // A top-level OR in WHERE clears whatever was gathered and stops the scan, so no
                // WHERE condition is pushed down at all.
                if (WHEREpatterneater is IBooleanOperator && WHEREpatterneater.GetType() == typeof(OR))
                {
                    //Its mixed, just ignore everything in the WHERE as its got user intention dun touch!
                    whereFilter = "";
                    break;
                }
                
                // Only CONDITIONCONTAINER items are examined here; a bare CONDITION at the top
                // level of WHERE is not pushed down.
                if (WHEREpatterneater.GetType() == typeof(CONDITIONCONTAINER))
                {
                    CONDITIONCONTAINER condcont = WHEREpatterneater as CONDITIONCONTAINER;
                    string FILTERREMOVEDparts = GetConditionContainerAvailbleFilter(fortables, condcont, fullSQLQuery);
                    if (FILTERREMOVEDparts != "")
                    {
                        if (whereFilter != "")
                            whereFilter += "\r\n AND ";
                        whereFilter += FILTERREMOVEDparts; ;
                    }
                }
            }

            #endregion
            // Example: onFilter "((a.x = 5))" and whereFilter "(a.y > 2)" combine into "((a.x =
            // 5))\r\nAND (a.y > 2)". If either half is empty, the other is returned alone with no
            // AND.
            filter = onFilter;
            if (filter != "" && whereFilter != "")
                filter += "\r\nAND ";
            filter += whereFilter;
            return filter;
        }

        /// <summary>
        /// Execute SQL for target source database using native SQL
        /// </summary>
        /// <param name="SQLStatement"></param>
        public object Execute(string SQLStatement)
        {
            // Declared outside the try block so that the catch can delete a partly built worker
            // database and close the progress form.
            WorkerDB wrkdb = null;
            fmProgress progress = null;
            // A negative standard id falls back to NumberOfLeftJoinsSupported. The result is also
            // copied into the static Utilities field, where it is shared process-wide.
            if (EvdaviaSQLStandardID < 0)
                EvdaviaSQLStandardID = (int)NumberOfLeftJoinsSupported;
            //Set global standard id
            Utilities.EvdaviaSQLStandardID = EvdaviaSQLStandardID;
            // The context is Native while native SQL is produced, and it is switched to WorkerDB
            // before the final worker query is generated.
            Utilities.CurrentSQLExecutionContext = Utilities.SQLExecutionContext.Native;

            try
            {
                if (Interactive)
                {
                    progress = new fmProgress("  Executing via Universal Query Engine", "Initialising custom SQL execution", /*innerProgress:*/false);
                    progress.Show();
                }

                // One Stopwatch is reused for every phase: each phase does Start, Stop, logs to
                // DebugInfo, then Reset.
                Stopwatch stpw = new Stopwatch();
                _SQLStatement = SQLStatement;

                if (Interactive)
                    progress.UpdateDescription("Parsing SQL query");

                stpw.Start();
                // Must run first, because it fills the clause lists that every later step reads.
                GetSQLPatterns();
                stpw.Stop();
                DebugInfo += "\r\n\r\nGetSQLPatterns -> " + stpw.Elapsed.ToString();
                if (Interactive)
                    progress.UpdateDescription("Analyzing query");
                stpw.Reset();

                stpw.Start();
                // Needs the parsed SELECT list and the FROM list for alias lookup, so it sits
                // between parsing and SELECTQuery construction.
                FillFieldsInvolvedForAnyALLFIELDs();
                stpw.Stop();

                DebugInfo += "\r\n\r\nFillFieldsInvolvedForAnyALLFIELDs -> " + stpw.Elapsed.ToString();
                stpw.Reset();

                stpw.Start();
                SELECTQuery query = new SELECTQuery(_SELECTparts, _FROMparts, _WHEREparts, _GROUPBYparts, _HAVINGparts, _ORDERBYparts);
                SQLQuery = query;
                stpw.Stop();
                DebugInfo += "\r\n\r\nInstantiate SELECTQuery -> " + stpw.Elapsed.ToString();
                stpw.Reset();

                stpw.Start();
                //1. Implement rules
                //- IMPLEMENT FILTERS - For tables that have filters or implementable joins, full table filter will go across
                List<TABLESPECIFIER> lstMultipleDBSupportedTables = new List<TABLESPECIFIER>();
                string connectionID = "";
                string leftFrag = " ";
                int indexPos = 0, indexPos2 = 0;

                List<TABLESPECIFIER> fortables = new List<TABLESPECIFIER>();

                List<TABLEFIELDSPECIFIER> lstTableFieldSpecifiers = new List<TABLEFIELDSPECIFIER>();
                indexPos = 0;

                // Scans FROM in order and stops at the first entry that cannot join into the
                // native query. On exit, indexPos marks where the remaining entries start, and it
                // later becomes startFrom for the worker query. Example: FROM a INNER JOIN b ...
                // LEFT JOIN c, with c carrying a ConnectionID, collects [a, b] and stops with
                // indexPos 2 on the LEFT JOIN.
                for (; indexPos < _FROMparts.Count; indexPos++)
                {
                    ISQLPatternEater FROMpatterneater = _FROMparts[indexPos];
                    //Do first table
                    if (FROMpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.FIRSTTABLE))
                    {
                        TABLESPECIFIER table = (FROMpatterneater as SQL_Planner.SQL_Patterns.FIRSTTABLE).Table;
                        //Check if its the last table, or if the last table is joined to it
                        bool lastTABLEMatch = false;
                        // If any later join uses the same table name as the first table, the first
                        // table is fetched alone.
                        for (indexPos2 = indexPos + 1; indexPos2 < _FROMparts.Count; indexPos2++)
                        {
                            ISQLPatternEater FROMpatterneater2 = _FROMparts[indexPos2];
                            if (FROMpatterneater2 is IJOIN)
                            {
                                string tablename = FROMpatterneater2 as IJOIN != null ? (FROMpatterneater2 as IJOIN).Table.TableName : null;
                                if (table.TableName.ToUpper() == tablename.ToUpper())
                                    lastTABLEMatch = true;
                            }
                        }
                        //Fill the lists
                        if (String.IsNullOrEmpty(table.ConnectionID) || lstMultipleDBSupportedTables.Count == 0 || String.IsNullOrEmpty(table.AliasName))
                            lstMultipleDBSupportedTables.Add(table);

                        if (lastTABLEMatch)
                        {
                            // indexPos is advanced before breaking so that the first table is not
                            // fetched again. The join checks below break without advancing, which
                            // leaves indexPos on the join that stopped the merge.
                            indexPos++;
                            break;
                        }
                        else if (!String.IsNullOrEmpty(table.ConnectionID))
                        {
                            connectionID = table.ConnectionID;
                            indexPos++;
                            break;
                        }                        

                    }

                    //Quit if the INNERJOIN next table is the last one
                    bool lastJOINMatch = false;
                    // A join whose table name appears again in a later join stops the merge before
                    // this join is added.
                    if (FROMpatterneater is IJOIN)
                    {
                        //Do joins
                        string tablename = (FROMpatterneater as IJOIN).Table.TableName;
                        for (indexPos2 = indexPos + 1; indexPos2 < _FROMparts.Count; indexPos2++)
                        {
                            ISQLPatternEater FROMpatterneater2 = _FROMparts[indexPos2];
                            if (FROMpatterneater2 is IJOIN)
                            {
                                string tablename2 = (FROMpatterneater2 as IJOIN).Table.TableName;
                                if (tablename.ToUpper() == tablename2.ToUpper())
                                    lastJOINMatch = true;
                            }
                        }
                    }

                    if (lastJOINMatch)
                        break;

                    if (FROMpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.INNERJOIN))
                    {
                        SQL_Planner.SQL_Patterns.INNERJOIN inJN = (SQL_Planner.SQL_Patterns.INNERJOIN)FROMpatterneater;
                        //-  INNERJOINS - Stop at a table that comes from another connection, otherwise add it to the scope
                        if (!String.IsNullOrEmpty(inJN.Table.ConnectionID))
                            break;

                        lstMultipleDBSupportedTables.Add(inJN.Table);
                    }
                    //-  FULLJOINS - Stop any other implementation (filter or reduction as there might be NULLs)
                    if (FROMpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.FULLJOIN))
                    {
                        break;
                    }
                    //-  LEFTJOINS - Stop at a table that comes from another connection or when the SQL standard does not support it
                    if (FROMpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.LEFTJOIN))
                    {
                        SQL_Planner.SQL_Patterns.LEFTJOIN leftJN = (SQL_Planner.SQL_Patterns.LEFTJOIN)FROMpatterneater;
                        // A LEFT JOIN merges only when the standard id is not 8 and the joined
                        // table carries no ConnectionID.
                        if (EvdaviaSQLStandardID == 8 || !String.IsNullOrEmpty(leftJN.Table.ConnectionID))
                            break;

                        lstMultipleDBSupportedTables.Add(leftJN.Table);
                    }
                }

                #region TEST Bit

                // ODBCStyleJoin is applied before rendering so that the FROM fragment uses the
                // chosen join syntax.
                query.FROM.UseOJEscape = ODBCStyleJoin;

                // The FROM fragment is rendered by query.FROM.ToString from the name and alias of
                // the last merged table. Reading the last entry requires the list to be non-empty
                // at this point.
                leftFrag = query.FROM.ToString(lstMultipleDBSupportedTables[lstMultipleDBSupportedTables.Count - 1].TableName,
                    lstMultipleDBSupportedTables[lstMultipleDBSupportedTables.Count - 1].AliasName);

                // From here on, CorrectTable and CorrectField treat these tables as living in
                // WORKERTABLE, with column prefixes taken from their list positions.
                _tablesmergedinWORKERTABLE = lstMultipleDBSupportedTables;
                #endregion
                //- Build up all fields that are needed, create a select statement and piece of FROM clause like above but with the newly merged FROM
                indexPos2 = indexPos;
                // Every FROM entry from the stopping point onward, including the join that stopped
                // the merge, goes into fortables to be fetched separately.
                for (; indexPos < _FROMparts.Count; indexPos++)
                {
                    ISQLPatternEater FROMpatterneater = _FROMparts[indexPos];
                    if (FROMpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.FIRSTTABLE))
                    {
                        SQL_Planner.SQL_Patterns.FIRSTTABLE table = (SQL_Planner.SQL_Patterns.FIRSTTABLE)FROMpatterneater;
                        fortables.Add(table.Table);

                    }
                    if (FROMpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.INNERJOIN))
                    {
                        SQL_Planner.SQL_Patterns.INNERJOIN inJN = (SQL_Planner.SQL_Patterns.INNERJOIN)FROMpatterneater;
                        fortables.Add(inJN.Table);
                    }
                    if (FROMpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.FULLJOIN))
                    {
                        SQL_Planner.SQL_Patterns.FULLJOIN fullJN = (SQL_Planner.SQL_Patterns.FULLJOIN)FROMpatterneater;
                        fortables.Add(fullJN.Table);
                    }
                    if (FROMpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.LEFTJOIN))
                    {
                        SQL_Planner.SQL_Patterns.LEFTJOIN leftJN = (SQL_Planner.SQL_Patterns.LEFTJOIN)FROMpatterneater;
                        fortables.Add(leftJN.Table);
                    }
                }

                string partialSelect = "SELECT ";
                string fieldList = "";
                //Get fields from each table and only return those that were involved

                foreach (TABLESPECIFIER t in lstMultipleDBSupportedTables)
                {
                    List<TABLEFIELDSPECIFIER> flds = new List<TABLEFIELDSPECIFIER>(); ;
                    // Without SELECT *, only the fields the query references are fetched. With
                    // SELECT *, every schema column of each merged table is listed.
                    if (SQLQuery.SELECT.ALLFIELDS == null)
                    {
                        //Get the specific fields
                        flds = query.TableFieldsInvolved(t.TableName);
                    }
                    else
                    {
                        //Get all from each table
                        if (String.IsNullOrEmpty(connectionID))
                        {
                            flds = GetAllTableFieldsFromSchema(t.TableName, SourceDataConnectionString);
                        }
                        else
                        {
                            flds = GetAllTableFieldsFromSchema(t.TableName, GetEvdaviaConnectionString(int.Parse(connectionID)));
                        }
                    }

                    foreach (TABLEFIELDSPECIFIER tblfld in flds)
                    {
                        //See if its already in the collection of fields
                        bool exists = true;
                        foreach (TABLEFIELDSPECIFIER tfTest in lstTableFieldSpecifiers)
                        {
                            if (tfTest.TableName.ToUpper() == tblfld.TableName.ToUpper() &&
                                tfTest.FieldName.ToUpper() == tblfld.FieldName.ToUpper())
                            {
                                exists = false;
                                break;
                            }
                        }

                        if (exists)
                        {
                            if (fieldList != "")
                                fieldList += ",";

                            // The order of fieldList and lstTableFieldSpecifiers is the same. That
                            // list is later handed to the WorkerDB to name the WORKERTABLE
                            // columns.
                            fieldList += tblfld.ToString();
                            lstTableFieldSpecifiers.Add(tblfld);
                        }
                    }
                }

                partialSelect += fieldList;

                #region ADD IN ON Filter Clause
                //Get the ON part of the inclusive filter
                string filter = "";
                // Builds the pushable ON and WHERE conditions for the merged tables.
                // _lstWorkerDBTables still holds its previous content here (empty on a new
                // instance), so the unalias renamer usually leaves aliases as written.
                filter = GetOptimizationFilter(lstMultipleDBSupportedTables, query);

                
                #region OLD SQL JOIN STYLE - LAME
                // In the old join style, each join's ON condition up to the last merged table is
                // added to WHERE as a parenthesised AND term. Whether the join is a LEFTJOIN is
                // passed to the container's ToString.
                if (Utilities.IsOldSQLJoinStyle())
                {
                    string lastTable = "";
                    foreach (ISQLPatternEater FROMpatterneater in query.FROM.Items)
                    {
                        if (FROMpatterneater is SQL_Planner.SQL_Patterns.FIRSTTABLE)
                        {
                            lastTable = (FROMpatterneater as SQL_Planner.SQL_Patterns.FIRSTTABLE).Table.TableName;
                        }
                        else
                        {
                            IJOIN inJN = (IJOIN)FROMpatterneater;
                            lastTable = inJN.Table.TableName;
                            string onFrag = inJN.JoinConditionContainer.ToString(FROMpatterneater is SQL_Planner.SQL_Patterns.LEFTJOIN);
                            onFrag = "(" + onFrag + ")";

                            if (filter != "") filter += " AND ";
                            filter += onFrag;
                        }
                        // The scan stops once it reaches the last merged table, so joins that are
                        // fetched separately add no ON terms.
                        if (lastTable.ToUpper() == lstMultipleDBSupportedTables[lstMultipleDBSupportedTables.Count - 1].TableName.ToUpper())
                            break;
                    }
                }
                #endregion
                if (filter != "")
                    filter = "\r\nWHERE " + filter;

                //Left join FROM part
                string nativeSQLSource = partialSelect + " " + leftFrag + filter;

                // This connection runs the native query, and it is reused below for separate
                // tables that carry no ConnectionID.
                string connectionS = SourceDataConnectionString;
                if (!String.IsNullOrEmpty(connectionID))
                    connectionS = GetEvdaviaConnectionString(int.Parse(connectionID));

                CData c = new CData(connectionS);
                #endregion
                stpw.Stop();

                DebugInfo += "\r\n\r\nDetermine native query -> " + stpw.Elapsed.ToString();

                //- Pull down results
                //- Insert the results into the worker database
                //- Analyze the new query and pull out new native sql for the worker database
                //- Execute the native SQL against the worker database

                if (Interactive)
                    progress.UpdateDescription("Executing native database SQL query");

                DebugInfo += string.Format("\r\nExecuting native query:\r\n{0}", nativeSQLSource);

                stpw.Reset();
                stpw.Start();

                // All merged rows are pulled into one in-memory DataTable before anything is
                // written to the worker database.
                DataTable atable = c.GetDataTable(nativeSQLSource);

                stpw.Stop();

                DebugInfo += "\r\n\r\nNative query executed -> " + stpw.Elapsed.ToString();               

                if (!ExecuteInMemory)
                {
                    // The engine follows the constructor flag. The progress form is shared so that
                    // the worker database can report progress and see a cancellation.
                    if (_useACCESSWorkerDB)
                        wrkdb = new WorkerDB("ACCESS");
                    else
                        wrkdb = new WorkerDB("SQLCE");

                    wrkdb.Interactive = Interactive;
                    wrkdb.ProgressForm = progress;

                    DebugInfo += string.Format("\r\n\r\nCreating WORKERTABLE: {0} rows ", atable.Rows.Count);
                    stpw.Reset();
                    stpw.Start();

                    if(Interactive)
                        progress.UpdateDescription("Scanning " + atable.Rows.Count + " rows");

                    // Creates WORKERTABLE from the native rows, naming columns from
                    // lstTableFieldSpecifiers and the merged table list. CorrectField assumes that
                    // the column of the table at index i is named i_field.
                    wrkdb.CreateTableFromDataTableUsingTableNumberPrefixedNames(atable, "WORKERTABLE", lstTableFieldSpecifiers, lstMultipleDBSupportedTables);

                    // Cancellation is checked after the load. A COMException with a fixed HRESULT
                    // is thrown, and the catch block then deletes the worker database.
                    if (progress != null && progress.Cancelled)
                    {
                        COMException ex = new COMException("Cancelled", -1147121152);
                        throw ex;
                    }
                    stpw.Stop();
                    DebugInfo += "\r\n\r\nWORKERTABLE created -> " + stpw.Elapsed.ToString();
                }

                if (Interactive)
                    progress.UpdateDescription("Creating data cache");
                //2. Remove filters that cannot be used for native driver usage (OR namely)
                //- Native driver based on this filter usage.

                //3. Create a filter for native usage. This WHERE filter will then feed into the worker tables queries
                
                List<DataTable> addTableListForMemoryExecutionMode = new List<DataTable>();
                List<string> addTableName = new List<string>();

                // From here on, TableFieldSpecifierUnAliasRenamer maps the aliases of the
                // separately fetched tables to their names.
                _lstWorkerDBTables = fortables;

                //For any tables listed that exist separately, create separate worker db tables for their usage
                foreach (TABLESPECIFIER aTBL in fortables)
                {
                    bool alreadyExists = false;
                    foreach(string aTBLName in addTableName)
                    {
                        if (aTBLName.ToUpper() == aTBL.TableName.ToUpper())
                        {
                            alreadyExists = true;
                            break;
                        }
                    }

                    if (!alreadyExists)
                    {
                        string fields = "";
                        List<TABLESPECIFIER> tablesInTO = new List<TABLESPECIFIER>();
                        //Get all filterable scopes that apply to this table.
                        for (int i = fortables.IndexOf(aTBL); i < fortables.Count; i++)
                        {
                            TABLESPECIFIER workingTBLTable = fortables[i];
                            string checkTBLString = string.IsNullOrEmpty(workingTBLTable.AliasName) ? "" : workingTBLTable.AliasName;
                            //If the table we're working with from the query is joined to the table we're currently adding, then add the table to the
                            //TABLESPECIFIER list. We then use this list to generate a native driver filter using it
                            if (checkTBLString.ToUpper() == aTBL.TableName.ToUpper() ||
                                workingTBLTable.TableName.ToUpper() == aTBL.TableName.ToUpper())
                            {
                                tablesInTO.Add(workingTBLTable);
                                foreach (TABLEFIELDSPECIFIER t in query.TableFieldsInvolved(string.IsNullOrEmpty(workingTBLTable.AliasName) ? workingTBLTable.TableName : workingTBLTable.AliasName))
                                {
                                    string fld = t.ToString(new Utilities.Renamer(TableFieldSpecifierUnAliasRenamer));
                                    // Appending "," to both sides matches whole list entries, so
                                    // "t.id" is not taken as already present inside "t.idx".
                                    if ((fields + ",").IndexOf(fld + ",", StringComparison.OrdinalIgnoreCase) < 0)
                                    {
                                        if (fields != "")
                                            fields += ",";
                                        fields += t.ToString(new Utilities.Renamer(TableFieldSpecifierUnAliasRenamer));
                                    }
                                }
                            }
                        }

                        // SELECT * fetches every column, and an empty field list also falls back
                        // to "*".
                        if (SQLQuery.SELECT.ALLFIELDS != null)
                            fields = "*";
                        string filterg = "";
                        // The filter is limited to conditions on this table's occurrences, so only
                        // rows that can still match are fetched.
                        filterg = GetOptimizationFilter(tablesInTO, query);
                       
                        if (filterg != "")
                            filterg = "\n WHERE " + filterg;

                        if(fields == "")
                            fields = "*";
                        string sql = "select " + fields + " from " + Utilities.WrapSQLTableOrField(aTBL.TableName) + filterg;

                        if (Interactive)
                            progress.UpdateDescription("Creating data cache [" + aTBL.TableName + "]");
                        DataTable dt = null;

                        DebugInfo += "\r\nPrepared SQL Statement for additional worker table [" + aTBL.TableName + "]\r\n" + sql;
                        // Tables without a ConnectionID reuse the native query's connection; the
                        // others open a connection resolved from their own id.
                        if (String.IsNullOrEmpty(aTBL.ConnectionID))
                            dt = c.GetDataTable(sql);
                        else
                        {
                            CData cx = new CData(GetEvdaviaConnectionString(int.Parse(aTBL.ConnectionID)));
                            dt = cx.GetDataTable(sql);
                        }

                        if (Interactive)
                            progress.UpdateDescription("Creating data cache [" + aTBL.TableName + "] - " + dt.Rows.Count.ToString() + " rows");

                        if (!ExecuteInMemory)
                        {
                            DebugInfo += string.Format("\r\n\r\nCreating table {0} in worker database : {1} rows ", aTBL.TableName, dt.Rows.Count);
                            stpw.Reset();
                            stpw.Start();
                            // The worker table takes the source table's name, which is what
                            // CorrectTable brackets for tables that were not merged.
                            wrkdb.CreateTableFromDataTable(dt, aTBL.TableName);
                            if (progress != null && progress.Cancelled)
                            {
                                COMException ex = new COMException("Cancelled", -1147121152);
                                throw ex;
                            }

                            addTableName.Add(aTBL.TableName);                            
                            stpw.Stop();
                            DebugInfo += "\r\n\r\ntable created -> " + stpw.Elapsed.ToString();
                        }
                        else
                        {
                            // In memory mode, the DataTable is named after its source table and
                            // collected in a list instead of being written to a database.
                            dt.TableName = aTBL.TableName;
                            addTableListForMemoryExecutionMode.Add(dt);
                        }
                    }
                }
                
                // Switched before the final query is rendered, so Utilities code that checks the
                // context renders for the worker database.
                Utilities.CurrentSQLExecutionContext = Utilities.SQLExecutionContext.WorkerDB;

                object objRet = null;
                stpw.Reset();
                stpw.Start();

                if(!ExecuteInMemory)
                {
                    if(Interactive)
                        progress.UpdateDescription("Executing query");

                    // indexPos2 is where merging stopped; only the joins from there onward are
                    // rebuilt around WORKERTABLE.
                    DebugInfo += "\r\n\r\nExecuting worker db query \r\n" + indexPos2;
                    // ReturnADODBRecordset chooses between a DataTable with de-prefixed column
                    // names and an ADODB recordset with its column names as returned.
                    if (!ReturnADODBRecordset)
                        objRet = ExecuteAgainstWorkerDB(wrkdb, indexPos2);
                    else
                        objRet = ExecuteAgainstWorkerDBAndGetADODBRecordset(wrkdb, indexPos2);
                    
                }
                 
                stpw.Stop();
                DebugInfo += "\r\nFinal query -> " + stpw.Elapsed.ToString();

                // Forcing a collection and waiting for pending finalizers before Delete lets
                // unreferenced objects that still hold the worker database be finalized first.
                GC.Collect();
                GC.WaitForPendingFinalizers();
                if (!KeepWorkerDBAlive && !ExecuteInMemory)
                    wrkdb.Delete();
                
                if (Interactive)
                {
                    progress.UpdateDescription("Query execution complete");
                    progress.Close();
                }

                return objRet;
            }
            catch
            {
                #region Progress Fail
                // Deletion is tried once, then once more after a one-second pause. A second
                // failure is swallowed, so the original exception is the one that reaches the
                // caller.
                if (wrkdb != null)
                {
                    try
                    {
                        wrkdb.Delete();
                    }
                    catch 
                    {
                        try
                        {
                            Thread.Sleep(1000);
                            wrkdb.Delete();
                        }
                        catch
                        {

                        }
                    }
                }

                if (Interactive && progress != null)
                {
                    progress.UpdateDescription("ERROR");
                    progress.Close();
                }
                #endregion
                // A bare throw rethrows the original exception with its stack trace intact.
                throw;
            }
        }

        /// <summary>
        /// A table name (not an alias) found among the merged tables, ignoring case, maps to
        /// WORKERTABLE. Any other name is wrapped in brackets, which matches the separately created
        /// worker tables.
        /// </summary>
        private string CorrectTable(string tableName)
        {
            bool mergedTable = false;
            foreach (TABLESPECIFIER t in _tablesmergedinWORKERTABLE)
            {
                if (t.TableName.ToUpper() == tableName.ToUpper())
                {
                    mergedTable = true;
                    break;
                }
            }

            if (mergedTable)
                return "WORKERTABLE";
            else
                return "[" + tableName + "]";
        }

        /// <summary>
        /// For merged tables the column becomes "[i_field]", where i is the table's position in
        /// _tablesmergedinWORKERTABLE; for example customers at index 1 with field name gives
        /// "[1_name]". Other tables keep "[field]".
        /// </summary>
        private string CorrectField(TABLEFIELDSPECIFIER tblfld)
        {
            bool mergedTable = false;
            int indexpos = -1;
            foreach (TABLESPECIFIER t in _tablesmergedinWORKERTABLE)
            {
                if (t.TableName.ToUpper() == tblfld.TableName.ToUpper())
                {
                    mergedTable = true;
                    indexpos = _tablesmergedinWORKERTABLE.IndexOf(t);
                    break;
                }
            }

            if (mergedTable)
                return "[" + indexpos.ToString() + "_" + tblfld.FieldName + "]";
            else
                return "[" + tblfld.FieldName + "]";
        }

        /// <summary>
        /// This is the callback handed to the pattern ToString methods. For example, customers.name
        /// with customers merged at index 1 becomes "WORKERTABLE.[1_name]", and orders.id with
        /// orders fetched separately becomes "[orders].[id]". A table.* item becomes WORKERTABLE.*
        /// or [t].*, and any other pattern renders itself.
        /// </summary>
        public string Renamer(SQL_Planner.Interfaces.ISQLPatternEater tblfld)
        {
            if (tblfld.GetType() == typeof(TABLEFIELDSPECIFIER))
            {
                TABLEFIELDSPECIFIER res = (TABLEFIELDSPECIFIER)tblfld;

                return CorrectTable(res.TableName) + "." + CorrectField(res);
            }
            else if (tblfld.GetType() == typeof(Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.ALLTABLEFIELDS))
            {
                Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.ALLTABLEFIELDS res = (Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.ALLTABLEFIELDS)tblfld;
                string s;
                s = CorrectTable(res.TableName) + ".*";
                return s;
            }
            else
            {
                return tblfld.ToString();
            }
        }

        /// <summary>
        /// Builds an empty WORKERTABLE schema with table1's columns followed by table2's. A table2
        /// column whose name matches a table1 column, ignoring case, gets table2's name and "_" as
        /// a prefix; for example id in both, with table2 named B, becomes B_id.
        /// </summary>
        private DataTable GetNewDataTableFrom2DataTables(DataTable table1, DataTable table2)
        {
            DataTable newtable = new DataTable();
            newtable.TableName = "WORKERTABLE";
            foreach (DataColumn tcol in table1.Columns)
            {
                DataColumn newcol = new DataColumn(tcol.ColumnName, tcol.DataType);
                newtable.Columns.Add(newcol);
            }

            foreach (DataColumn tcol in table2.Columns)
            {
                string prefix = "";
                foreach (DataColumn opcol in table1.Columns)
                {
                    if (tcol.ColumnName.ToUpper() == opcol.ColumnName.ToUpper())
                    {
                        prefix = table2.TableName + "_";
                    }
                }
                DataColumn newcol = new DataColumn(prefix + tcol.ColumnName, tcol.DataType);
                newtable.Columns.Add(newcol);
            }

            return newtable;
        }

        /// <summary>
        /// Fills a new row of the merged table with row1's values followed by row2's. flag ends at
        /// row1's column count minus one, so with 3 columns in row1, row2[0] lands at position 3.
        /// The columns must be in the order that GetNewDataTableFrom2DataTables created.
        /// </summary>
        private DataRow GetNewDataRowFromMergedTable(DataTable mergedTable, DataRow row1, DataRow row2)
        {
            DataRow row = mergedTable.NewRow();

            int flag = -1;
            for (int y = 0; y < row1.Table.Columns.Count; y++)
            {
                row[y] = row1[y];       
                flag++;
            }

            for (int y = 0; y < row2.Table.Columns.Count; y++)
            {
                row[y + flag + 1] = row2[y];
            }                                

            return row;
        }

        /// <summary>
        /// Build the query to run against the worker database
        /// </summary>
        /// <param name="wdb"></param>
        /// <param name="startFrom"></param>
        /// <returns></returns>
        private string GetWorkerDBSQLQuery(WorkerDB wdb, int startFrom)
        {
            // FROM starts at WORKERTABLE, and each join from startFrom onward is appended. After
            // the first join the text so far is parenthesised, so two joins give
            // "(WORKERTABLE<join1>)<join2>".
            string sql = "FROM ";
            string rewrittenSQL = "WORKERTABLE";

            int indexPos = 0;
            indexPos = startFrom; //Start after the FIRSTTABLE and n'th join (where n is  the table index at which collapse occurred)

            for (; indexPos < _FROMparts.Count; indexPos++)
            {
                ISQLPatternEater FROMpatterneater = _FROMparts[indexPos];
                if(FROMpatterneater is IJOIN)
                {
                    rewrittenSQL = string.Format("{0}", rewrittenSQL == "WORKERTABLE" ? rewrittenSQL : "(" + rewrittenSQL + ")");    
                    // InvokeMember with BindingFlags.InvokeMethod picks, at run time, the ToString
                    // overload that accepts the Renamer argument for the join's concrete type.
                    rewrittenSQL += FROMpatterneater.GetType().InvokeMember("ToString", BindingFlags.InvokeMethod, null, FROMpatterneater, new object[] { new Utilities.Renamer(this.Renamer) });
                }
            }
            sql += rewrittenSQL;
            string wheresql = "";
            int indexPos2 = 0;
            // WHERE is rebuilt from the top-level CONDITION and CONDITIONCONTAINER parts only,
            // each rendered through Renamer and preceded by a space.
            for (indexPos2 = 0; indexPos2 < _WHEREparts.Count; indexPos2++)
            {
                ISQLPatternEater WHEREpatterneater = _WHEREparts[indexPos2];
                if (WHEREpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.CONDITION))
                {
                    SQL_Planner.SQL_Patterns.CONDITION cond = (SQL_Planner.SQL_Patterns.CONDITION)WHEREpatterneater;
                    wheresql = wheresql + " " + cond.ToString(new Utilities.Renamer(this.Renamer), false);
                }

                if (WHEREpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.CONDITIONCONTAINER))
                {
                    SQL_Planner.SQL_Patterns.CONDITIONCONTAINER condcont = (SQL_Planner.SQL_Patterns.CONDITIONCONTAINER)WHEREpatterneater;
                    wheresql = wheresql + " " + condcont.ToString(new Utilities.Renamer(this.Renamer));
                }
            }

            string mainSELECTStatement = "";
            // Each SELECT item is rendered through Renamer according to its type. A comma is added
            // before an item whenever text is already present.
            foreach (ISQLPatternEater SELECTpatterneater in _SELECTparts)
            {
                if (mainSELECTStatement != "")
                    mainSELECTStatement += ",";

                if (SELECTpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER))
                {
                    SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER tblfld = SELECTpatterneater as SQL_Planner.SQL_Patterns.DatabasePatterns.TABLEFIELDSPECIFIER;
                    mainSELECTStatement += tblfld.ToString(new Utilities.Renamer(this.Renamer));
                }
                else if (SELECTpatterneater.GetType() == typeof(SQL_Planner.SQL_Patterns.AGGREGATEPatterns.AGGREGATE))
                {
                    SQL_Planner.SQL_Patterns.AGGREGATEPatterns.AGGREGATE aggregatefld = SELECTpatterneater as SQL_Planner.SQL_Patterns.AGGREGATEPatterns.AGGREGATE;
                    mainSELECTStatement += aggregatefld.ToString(new Utilities.Renamer(this.Renamer));
                }
                else if (SELECTpatterneater.GetType() == typeof(Evdavia.UNISQL.SQL_Patterns.ComplexPatterns.MathExpression))
                {
                    mainSELECTStatement += Utilities.GetCorrectToString(SELECTpatterneater, new Utilities.Renamer(this.Renamer));
                }
                else if (SELECTpatterneater.GetType() == typeof(Evdavia.UNISQL.SQL_Patterns.ComplexPatterns.CASEStatement))
                {
                    mainSELECTStatement += Utilities.GetCorrectToString(SELECTpatterneater, new Utilities.Renamer(this.Renamer));
                }
                else if (SELECTpatterneater is IFunction)
                {
                    // A function is checked by reflection for a public method whose signature
                    // prints as "System.String ToString(Renamer)". Only then is it called with the
                    // Renamer; otherwise the plain ToString is used and field names inside it are
                    // not renamed.
                    Type t = SELECTpatterneater.GetType();
                    MethodInfo[] m = t.GetMethods();
                    bool toStringImplemented = false;
                    if (m != null)
                    {
                        foreach (MemberInfo mi in m)
                        {
                            if (mi.ToString() == "System.String ToString(Renamer)")
                            {
                                toStringImplemented = true;
                                break;
                            }
                        }
                    }

                    if (!toStringImplemented)
                        mainSELECTStatement += SELECTpatterneater.ToString();
                    else
                    {
                        Utilities.Renamer renamerf = new Utilities.Renamer(this.Renamer);
                        object rets = t.InvokeMember("ToString", BindingFlags.InvokeMethod, null, SELECTpatterneater, new object[] { renamerf });
                        mainSELECTStatement += (string)rets;
                    }
                }
                else if (SELECTpatterneater.GetType() == typeof(Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.ALLTABLEFIELDS))
                {
                    //Here the table might be gone if it was merged... so find the table, get the tablespecifiers, pump out the select fields that way
                    string correctedtablename = Utilities.GetCorrectToString(SELECTpatterneater, new Utilities.Renamer(this.Renamer));
                    // "WORKERTABLE.*" would return the prefixed columns of every merged table. So
                    // a merged table's * is expanded into its own schema columns, each renamed to
                    // its prefixed WORKERTABLE column.
                    if (correctedtablename == "WORKERTABLE.*")
                    {
                        //Found a table, search for table, get tablespecifier
                        Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.ALLTABLEFIELDS selpatt = SELECTpatterneater as Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.ALLTABLEFIELDS;
                        string thistablename = selpatt.TableName;
                        // The pattern may hold an alias, so it is mapped to the table name through
                        // the merged list before the schema lookup.
                        foreach (TABLESPECIFIER t2 in _tablesmergedinWORKERTABLE)
                        {
                            string alias = string.IsNullOrEmpty(t2.AliasName) ? "" : t2.AliasName;
                            if (alias.ToUpper() == thistablename.ToUpper())
                            {
                                thistablename = t2.TableName;
                                break;
                            }
                        }

                        //Get fields
                        List<TABLEFIELDSPECIFIER> getallfrom = GetAllTableFieldsFromSchema(thistablename, SourceDataConnectionString);

                        //Lets output the fields
                        bool isFirst = true;
                        // isFirst keeps a comma off the first expanded column, because the outer
                        // loop has already added one when needed.
                        foreach (TABLEFIELDSPECIFIER tfs2 in getallfrom)
                        {
                            if (mainSELECTStatement != "" && isFirst == false)
                                mainSELECTStatement += ",";
                            
                            isFirst = false;
                            mainSELECTStatement += tfs2.ToString(new Utilities.Renamer(this.Renamer));
                        }
                    }
                    else
                    {
                        mainSELECTStatement += Utilities.GetCorrectToString(SELECTpatterneater, new Utilities.Renamer(this.Renamer));
                    }
                }
                else if (SELECTpatterneater is ILiteralSELECTField)
                {
                    mainSELECTStatement += Utilities.GetCorrectToString(SELECTpatterneater, new Utilities.Renamer(this.Renamer));
                }
                else if (SELECTpatterneater.GetType() == typeof(Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.DISTINCT) || SELECTpatterneater.GetType() == typeof(Evdavia.UNISQL.SQL_Patterns.SELECTPatterns.TOP_N))
                {
                    // DISTINCT and TOP are not columns; they are emitted from SQLQuery.SELECT when
                    // the statement head is built.
                    continue;
                }
                else if (SELECTpatterneater.GetType() == typeof(Evdavia.UNISQL.SQL_Patterns.DatabasePatterns.ALLFIELDS))
                {
                    // A plain * selects every column of the worker tables in the FROM chain.
                    mainSELECTStatement += "*";
                }
                else
                {
                    // Any SELECT pattern type not handled above stops query building with an
                    // exception.
                    throw new Exception("Unhandled type in ExecuteAgainstWorkerDB " + SELECTpatterneater.GetType().ToString());
                }

                
                // Operands and literal fields keep their aliases, written as AS "alias", for
                // example AS "Total".
                if(SELECTpatterneater is IOperand)
                {
                    IOperand ille = SELECTpatterneater as IOperand;
                    if(!String.IsNullOrEmpty(ille.Alias))
                        mainSELECTStatement += " AS \"" + ille.Alias + "\"";                        
                }

                if (SELECTpatterneater is ILiteralSELECTField)
                {
                    ILiteralSELECTField ille = SELECTpatterneater as ILiteralSELECTField;
                    if (!String.IsNullOrEmpty(ille.Alias))
                        mainSELECTStatement += " AS \"" + ille.Alias + "\"";
                }
            }

            {
                // The statement is assembled in this order: SELECT, optional DISTINCT, optional
                // TOP, the select list, the FROM chain, WHERE, and then GROUP BY, HAVING and ORDER
                // BY. The last three are rendered through Renamer and appended directly.
                string finalSQL = "SELECT";
                if (SQLQuery.SELECT.DISTINCT != null)
                    finalSQL += " " + SQLQuery.SELECT.DISTINCT.ToString();
                if (SQLQuery.SELECT.TOP != null)
                {
                    // Access takes TOP as the pattern renders it, while SQL CE gets TOP(n) built
                    // from NumberOfRows, for example TOP(10).
                    if (_useACCESSWorkerDB)
                        finalSQL += " " + SQLQuery.SELECT.TOP.ToString();
                    else//Implement TOP Rows N for SQLCE
                        finalSQL += " TOP(" + SQLQuery.SELECT.TOP.NumberOfRows.ToString() + ")";

                }

                finalSQL = finalSQL + " " + mainSELECTStatement + " " + sql;
                if (wheresql != "")
                    finalSQL = finalSQL + " WHERE " + wheresql;

                finalSQL += SQLQuery.GROUPBY.ToString(new Utilities.Renamer(this.Renamer));
                finalSQL += SQLQuery.HAVING.ToString(new Utilities.Renamer(this.Renamer));
                finalSQL += SQLQuery.ORDERBY.ToString(new Utilities.Renamer(this.Renamer));
                return finalSQL;
            }
        }

        private object ExecuteAgainstWorkerDBAndGetADODBRecordset(WorkerDB wdb, int startFrom)
        {
            // Builds the same SQL as ExecuteAgainstWorkerDB, but returns the recordset with the
            // prefixed column names unchanged.
            string finalSQL = GetWorkerDBSQLQuery(wdb, startFrom);
            DebugInfo += "\r\nExecuting query against worker db : \r\n\r\n" + finalSQL;
            ADODB.Recordset rs = wdb.ExecuteADODBQuery(finalSQL) as ADODB.Recordset;
            return (object)rs;
        }

        private DataTable ExecuteAgainstWorkerDB(WorkerDB wdb, int startFrom)
        {
            string finalSQL = GetWorkerDBSQLQuery(wdb, startFrom);
            DebugInfo += "\r\nExecuting query against worker db : \r\n\r\n" + finalSQL;

            DataTable dt = wdb.ExecuteQuery(finalSQL);
            
            // Strips the "n_" prefix (n from 0 to 99) that merged columns carry, so "1_name"
            // becomes "name". If that name is already taken, suffixes 0 to 99 are tried, giving
            // for example "name0". A column with no matching prefix keeps its name.
            foreach (DataColumn dc in dt.Columns)
            {
                for (int v = 0; v < 100; v++)
                {
                    string tst = v.ToString() + "_";
                    //-- Quit is tst found is longer than column name
                    if (tst.Length > dc.ColumnName.Length)
                        break;

                    // The prefix is compared case-sensitively with the start of the name, so
                    // "10_x" matches at v = 10 and not at v = 1.
                    if (tst == dc.ColumnName.Substring(0, tst.Length))
                    {
                        string newColName = dc.ColumnName.Substring(tst.Length);
                        try
                        {
                            dc.ColumnName = newColName;
                            break;
                        }
                        catch
                        {
                            for (int x = 0; x < 100; x++)
                            {
                                try
                                {
                                    dc.ColumnName = newColName + x.ToString();
                                    break;
                                }
                                catch
                                {

                                }
                            }
                            break;
                        }
                    }
                }
            }
            
            return dt;
        }

        private void GetNativeQueryParts()
        {

        }
    }
}
