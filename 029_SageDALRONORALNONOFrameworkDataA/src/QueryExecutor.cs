using System;
using System.Text;
using System.Data;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.DataAccess
{
	/// <summary>
	/// Query Executors provide a means to bypass the use of the DLO for execution
	/// </summary>
	public abstract class QueryExecutor
	{
		/// <summary>
		/// Executes a query exposing the results as a <see cref="DataSet"/>, it is sufficient
		/// that this is a single table result.
		/// </summary>
		/// <param name="settings">Context Settings that pertain to this query</param>
		/// <param name="dbOperation">The database operation in which this query was executed.</param>
		public abstract DataSet Execute(
			QuerySettings settings,
			DbOperationContext dbOperation);

		/// <summary>
		/// Strips any and all control characters from the query string passed.
		/// Replaces tabs, formfeeds, linefeeds, backspaces, nulls, and many others
		/// and replaces all control chars with a single space
		/// </summary>
		/// <param name="text">The original text of a query statement.</param>
		/// <returns>The query text with whitespace consolidated to one space</returns>
		protected string StripControlChars(string text)
		{
			bool lastControl = false;
			bool lastSpace = false;

			StringBuilder sb = new StringBuilder(text.Length, text.Length);

			foreach (char currentChar in text)
			{
				if (Char.IsWhiteSpace(currentChar))
				{
					if (Char.IsControl(currentChar))
					{
						lastControl = true;
					}
					else
					{
						// if there was just some whitespace, don't put in anything
						if (!lastSpace)
						{
							lastSpace = true;
							lastControl = false;
							// normal whitespace i.e. SPACE - note that unicode has many different whitespace chars
							sb.Append(currentChar);
						}
					}
				}
				else
				{
					lastSpace = false;

					// only if there is an outstanding Control char, put in a space
					if (lastControl)
					{
						sb.Append(' ');
						lastControl = false;
					}

					sb.Append(currentChar);
				}
			}
			return sb.ToString();
		}
	}
}
