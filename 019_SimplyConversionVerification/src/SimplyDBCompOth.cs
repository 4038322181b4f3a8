/*
 * Reads the nActHistSt column of tCompOth through a fixed SELECT; HistStor, value 0, matches that
 * column's position.
 */
using System;

namespace Simply.Conversion.Verification
{
	class SimplyDbCompOth : DbCustomTable
	{
		public const string TABLE_NAME = "tCompOth";

		public const string FIELD_HISTSTOR = "nActHistSt";

		public enum Fields
		{
			HistStor
		};

		public SimplyDbCompOth() : base(TABLE_NAME, String.Format("SELECT {0} FROM {1}",
			FIELD_HISTSTOR, TABLE_NAME)) {}

	};
}
