/*
 * Names table tNxtPIds and its six columns for the base DbTable; the enum lists the columns in the
 * same order as the field constants, Id first and NextId last.
 */
namespace Simply.Conversion.Verification
{
	class SimplyDbNxtPIds : DbTable
	{
		public const string TABLE_NAME = "tNxtPIds";

		public const string FIELD_ID = "lId";
		public const string FIELD_AUDITSTAMP_DATE = "dtASDATE";
		public const string FIELD_AUDITSTAMP_TIME = "tmASTime";
		public const string FIELD_AUDITSTAMP_USERID = "sASUserId";
		public const string FIELD_AUDITSTAMP_ORGID = "sASOrgId";
		public const string FIELD_NEXTID = "lNextId";

		public enum Fields
		{
			Id,
			ASDate,
			ASTime,
			ASUserId,
			ASOrgId,
			NextId
		}

		public SimplyDbNxtPIds() : base(TABLE_NAME) {}
	};
}
