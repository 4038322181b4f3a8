/*
 * Reads nVers and nDataType from tFileVer with a fixed SELECT; the enum values 0 and 1 follow the
 * same column order.
 */
using System;

namespace Simply.Conversion.Verification
{
	class SimplyDbFileVer : DbCustomTable
	{
		public const string TABLE_NAME = "tFileVer";

		public const string FIELD_VERSION = "nVers";
        public const string FIELD_DATATYPE = "nDataType";	

        public enum Fields
		{
			Version,
            DataType
		}

		public SimplyDbFileVer() : base(TABLE_NAME, String.Format("SELECT {0}, {1} FROM {2}",
			FIELD_VERSION, FIELD_DATATYPE, TABLE_NAME)) {}
	};
}
