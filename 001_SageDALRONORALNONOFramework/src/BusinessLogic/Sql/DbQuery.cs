using System.Collections.Generic;
using System.Text;

namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic.Sql
{
	/// <summary>
	/// One part of an SQL query (the table, the selected columns or the WHERE condition) with the values
	/// of its parameters, in the order their placeholders appear in the text.
	/// </summary>
	public class DbQuery
	{
		/// <summary>
		/// Joins the predicates of a WHERE part so that all of them must hold.
		/// </summary>
		public const string And = "AND";

		private readonly string m_text;
		private readonly object[] m_values;

		protected DbQuery(string text, object[] values)
		{
			m_text = text;
			m_values = values;
		}

		/// <summary>
		/// Gets the SQL text of this part.
		/// </summary>
		public string Text
		{
			get { return m_text; }
		}

		/// <summary>
		/// Gets the values of the parameters in the text, in order.
		/// </summary>
		public object[] Values
		{
			get { return m_values; }
		}

		/// <summary>
		/// The table to query.
		/// </summary>
		public static DbQuery From(string tableName)
		{
			return new DbQuery(tableName, new object[0]);
		}

		/// <summary>
		/// The column(s) to select.
		/// </summary>
		public static DbQuery Select(string columns)
		{
			return new DbQuery(columns, new object[0]);
		}

		/// <summary>
		/// The condition made of the predicates joined by the given conjunction.
		/// </summary>
		public static DbQuery Where(string conjunction, DbPredicate[] predicates)
		{
			StringBuilder text = new StringBuilder();
			List<object> values = new List<object>();
			foreach (DbPredicate predicate in predicates)
			{
				if (text.Length > 0)
				{
					text.AppendFormat(" {0} ", conjunction);
				}
				text.AppendFormat("({0})", predicate.Text);
				values.AddRange(predicate.Values);
			}
			return new DbQuery(text.ToString(), values.ToArray());
		}
	}
}
