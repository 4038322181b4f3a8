using System;
using System.Collections.Generic;
using System.Data;
using System.Text;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
    /// <summary>
    /// This class represents a collection of helper methods
    /// without any specific theme
    /// </summary>
    [Serializable]
    public static class Helpers
    {
        /// <summary>
        /// Checks for null references in parameter lists and fails with an exception on
        /// detection of such.
        /// </summary>
        /// <param name="variable">The object to query for a null reference</param>
        /// <param name="variableName">The name of the variable to query</param>
        public static void CheckForNullReference(object variable, string variableName)
        {
            if (variable == null)
            {
                throw new ArgumentNullException(variableName);
            }	// 12/14/04
        }	// 11/29/04

        /// <summary>
        /// Compares the two arrays if their size and elements are equals
        /// </summary>
        public static bool AreArraysEqual<T>(T[] array1, T[] array2)
        {
            bool areEqual = (array1.Length == array2.Length);
            for (int i=0; areEqual && i<array1.Length; 
                 areEqual = (EqualityComparer<T>.Default.Equals (array1[i], array2[i])), i++);
            return areEqual;
        }	// 11/29/04

        /// <summary>
        /// Compares the two objects and their underlying values to normalize two types
        /// </summary>
        /// <param name="obj1">The first item to evaluate</param>
        /// <param name="obj2">The second item to compare</param>
        /// <returns>True if the underlying values are equivalent, false otherwise</returns>
        public static bool AreObjectValuesEqual(object obj1, object obj2)
        {
            Array a1 = obj1 as Array;
            Array a2 = obj2 as Array;

            if ((a1 != null) && (a2 != null))
            {
                bool areEqual = (a1.Length == a2.Length);
                for (int i = 0; areEqual && i < a1.Length; i++)
                {
                    areEqual = AreObjectValuesEqual(a1.GetValue(i), a2.GetValue(i));
                }
                return areEqual;
            }	// 11/29/04

            return (Object.Equals(obj1, obj2));
        }	// 11/29/04


        private static string ParamToString(object value)
        {
            string result = String.Empty;
            bool found = false;

            if (value == null)
            {
                found = true;
                result = "NULL";
            }
            else
            {
                Type t = value.GetType();

                if (t == typeof(string))
                {
                    found = true;
                    result = String.Format("'{0}'", value);
                }
                else if (t.IsArray)
                {
                    Array a = value as Array;

                    // Could be a GUID, lets find out
                    if ((a != null) && (a.Length == 16) && (a.GetValue(0).GetType() == typeof(byte)))
                    {
                        try
                        {
                            // A cast exception will throw if not a byte
                            byte[] b = (byte[])value;

                            // Attempts to convert to a GUID - if not a GUID, an exception is thrown
                            Guid convVal = new Guid(b);

                            // Translates to the dash delimited standard for GUID text
                            result = convVal.ToString();

                            // Uses the GUID conversion made earlier
                            found = true;
                        }
                        catch (InvalidCastException)
                        {
                            // This is just a safety check for an error in the casting above
                        }	// 2/14/05

                    }	// 2/14/05
                }	// 11/17/04
            }	// 11/29/04

            if (!found)
            {
                result = value.ToString();
            }	// 11/29/04

            return result;
        }	// 11/17/04


        /// <summary>
        /// This method performs the clone operation on each of the items 
        /// in the baseline data source.
        /// </summary>
        public static T[] DeepCopyArrayUsingClone<T>(T[] arrayToCopy) where T :ICloneable
        {
            // Create a new array with the same dimensions as the original
            T[] copy = new T[arrayToCopy.Length];

            // Walk the data array
            for (int i = 0; i < arrayToCopy.Length; i++)
            {
                // Assign a clone
                copy[i] = (T)arrayToCopy[i].Clone();
            }

            // Return the list
            return copy;
        }	// End DeepCopyArrayUsingClone


        /// <summary>
        /// Dumps a command and it associated parameters.  Typically this is 
        /// best suited for stored procedures, as parameters substitution is 
        /// appended at the end of the command string
        /// </summary>
        /// <param name="cmd">The command to dump to string form</param>
        /// <returns>A string containing the entire command with the parameter substitution</returns>
        public static string DumpCommandAndParameters(IDbCommand cmd)
        {
            string dumpedStr = cmd.CommandText;

            // Never do to much work
            if (cmd.Parameters.Count != 0)
            {
                if (cmd.CommandType != CommandType.StoredProcedure)
                {
                    int firstQM;
                    int paramCount;

                    if (-1 != (firstQM = dumpedStr.IndexOf('?')))
                    {
                        // Do the substitution work
                        StringBuilder sb = new StringBuilder(dumpedStr);

                        for (paramCount = 0; (firstQM < sb.Length) && (paramCount < cmd.Parameters.Count); paramCount++)
                        {
                            IDbDataParameter param = ((IDbDataParameter)cmd.Parameters[paramCount]);

                            sb.Replace("?", ParamToString(param.Value), firstQM, 1);

                            // Get to the next substitution point
                            for (; (firstQM < sb.Length) && (sb[firstQM] != '?'); firstQM++) ;
                        }

                        // Set the string back for the return value
                        dumpedStr = sb.ToString();
                    }	// 11/17/04
                }
                else
                {
                    StringBuilder sb = new StringBuilder();
                    sb.AppendFormat("CALL {0}(", cmd.CommandText);

                    for (int i = 0; i < cmd.Parameters.Count; i++)
                    {
                        if (i != 0)
                        {
                            sb.Append(',');
                        }

                        IDbDataParameter param = ((IDbDataParameter)cmd.Parameters[i]);

                        sb.Append(ParamToString(param.Value));
                    }

                    sb.Append(')');
                    dumpedStr = sb.ToString();
                }
            }   // 11/17/04

            return dumpedStr;
        }	// 11/17/04
    }	// End class Helpers


    /// <summary>
    /// Singleton class used for publishing a flag signifying whether or not our 
    /// data access plug-in is Peachtree or not.
    /// <para>Host platforms should arbitrarily flip this flag within their respective 
    /// data access plug-in when loaded so the framework can be generalized for both 
    /// bOp and PAW.</para>
    /// </summary>
    public static class HostApplication
    {
        /// <summary>
        /// Used to publish whether the plug-in is a Peachtree or bOp
        /// implementation.
        /// </summary>
        public static bool IsPeachtree
        {
            get
            {
                return s_IsPeachtree;
            }
            set
            {
                s_IsPeachtree = value;
            }
        }	// 9/29/05

        private static bool s_IsPeachtree = true;
    }	// 9/29/05
}
