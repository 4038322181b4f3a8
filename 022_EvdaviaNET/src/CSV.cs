/*
 * Reads a text file line by line, splits each line into fields with a table-driven state machine,
 * and copies the accepted rows into a rectangular string array. ToArray reads the file and filters
 * rows. CSVParser walks each line through a transition table, using GetInputID to classify each
 * character and PerformAction to append to the current field, store it, or clear the row's field
 * list. The first row's field count fixes the width of the result.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Collections;
namespace Evdavia.NET {
    namespace IO {
        public class CSV {
            /// <summary>
            /// Accepts a string file name, parses the file, and returns a 2D string array with the field values.
            /// </summary>
            /// <param name="FileName"></param>
            /// <returns></returns>
            public string[,] ToArray(string FileName) {
                ArrayList RowData = new ArrayList();
                int COLS;
                string Row;
                ArrayList alCols;
                long COUNT = 0;

                COLS = 0;

                // The true argument lets a byte order mark override UTF-8; ReadLine splits on CR,
                // LF or CR LF, so each physical line is parsed separately.
                using (StreamReader dataDataStream = new StreamReader(FileName, Encoding.UTF8, true)) {
                    while ((Row = dataDataStream.ReadLine()) != null) {
                        alCols = CSVParser(Row);
                        // determine the number of columns expected (1st time only)
                        if (COUNT == 0)
                            COLS = alCols.Count;
                        // validate each row has the expected number of columns if not, don't
                        // add to data array
                        if (alCols.Count >= COLS) {
                            // Rows shorter than the first row are skipped, while longer ones are
                            // kept and cut to COLS when copied; if the first line parses to an
                            // empty list, COLS is 0 and every row is accepted with no columns.
                            RowData.Add(alCols.Clone());
                            COUNT += 1;
                        }	// end if

                    }
                }

                // create the output string array with one element for each record
                // and one element for each column
                string[,] DataArray = new string[COUNT, COLS];
                long IndxCNT = 0;
                int IndxColCNT;
                foreach (ArrayList rsData in RowData) {
                    for (IndxColCNT = 0; IndxColCNT < COLS; IndxColCNT++) {
                        DataArray[IndxCNT, IndxColCNT] = (string)rsData[IndxColCNT];
                    }
                    IndxCNT++;
                }// #end for

                return (DataArray);

            }// #End CSVtoArray

            /// <summary>
            /// States: 0 field start, 1 unquoted field, 2 after an opening or doubled quote, 3
            /// inside quotes, 4 after a quote inside quotes, 5 row done, 6 malformed, 7 and 8
            /// closing quote before end or comma. Example a,"b""c": a is stored at the comma, b is
            /// kept, the doubled quote keeps one quote, c is kept, and state 7 drops the closing
            /// quote, giving b"c.
            /// </summary>
            private static ArrayList CSVParser(String strInputString) {
                int intInCount = 0;

                int intInputLen;
                StringBuilder strElem = new StringBuilder();
                ArrayList alParsedCsv = new ArrayList();
                intInputLen = strInputString.Length;
                strElem = strElem.Append("");
                int intCurrState = 0;
                // Columns are input classes quote, comma, other, and end of line (column 3), which
                // GetInputID never returns and is used only after the loop.
                int[][] intStateTable = { new int[] { 2, 0, 1, 5 }, 
                            new int[] {6, 0, 1, 5}, 
                            new int[] {4, 3, 3, 6}, 
                            new int[] {4, 3, 3, 6}, 
                            new int[] {2, 8, 6, 7}, 
                            new int[] {5, 5, 5, 5}, 
                            new int[] {6, 6, 6, 6}, 
                            new int[] {5, 5, 5, 5}, 
                            new int[] {0, 0, 0, 0}};

                for (intInCount = 0; intInCount < intInputLen; intInCount++) {
                    // The state changes before the action, so PerformAction acts on the state just
                    // entered, with the character that caused it.
                    intCurrState = intStateTable[intCurrState][GetInputID(strInputString[intInCount])];
                    PerformAction(ref intCurrState, strInputString[intInCount], ref strElem, ref alParsedCsv);
                }// intInCount
                // End of line flushes the last field; an empty line goes from state 0 to 5 and
                // yields one empty field.
                intCurrState = intStateTable[intCurrState][3];
                PerformAction(ref intCurrState, (char)0, ref strElem, ref alParsedCsv);

                return alParsedCsv;
            }// # end CSVParser

            private static int GetInputID(char chrInput) {
                if (chrInput == '"') return 0;
                if (chrInput == ',') return 1;
                return 2;
            }// # end GetInputId

            private static void PerformAction(ref int intCurrState, char chrInputChar, ref StringBuilder strElem, ref ArrayList alParsedCsv) {
                string strTemp = null;
                // State 2 has no case, so an opening quote and the second quote of a doubled pair
                // are never stored.
                switch (intCurrState) {
                    case 0:
                        strTemp = strElem.ToString();
                        alParsedCsv.Add(strTemp);
                        strElem = new StringBuilder();
                        break;
                    case 1:
                    case 3:
                    case 4:
                        strElem.Append(chrInputChar);
                        break;
                    case 5:
                        strTemp = strElem.ToString();
                        alParsedCsv.Add(strTemp);
                        break;
                    // State 6 maps to itself on every input, so the list is cleared at each
                    // remaining step and the row comes back empty: a quote in an unquoted field,
                    // text after a closing quote, or a line ending inside quotes.
                    case 6:
                        alParsedCsv.Clear();
                        break;
                    case 7:
                        // State 4 appended the closing quote, so it is removed before the field is
                        // stored.
                        strElem.Remove(strElem.Length - 1, 1);
                        strTemp = strElem.ToString();
                        alParsedCsv.Add(strTemp);
                        strElem = new StringBuilder();
                        intCurrState = 5;
                        break;
                    case 8:
                        strElem.Remove(strElem.Length - 1, 1);
                        strTemp = strElem.ToString();
                        alParsedCsv.Add(strTemp);
                        strElem = new StringBuilder();
                        // The next character then starts a new field, as after an unquoted comma.
                        intCurrState = 0;
                        break;
                }// switch
            }// #End PerformAction

        }


    }
}
