namespace Sage.DALRONO.RALNONO.Framework.Common
{
	/// <summary>
	/// A revision that never changes; shared through the Value property.
	/// </summary>
	public class NullRevision : Revision
	{
		/// <summary>
		/// Default constructor.
		/// </summary>
		protected NullRevision()
		{
		}

		public override void Increment()
		{
		}

		public override void RejectChanges()
		{
		}

		public override object Clone()
		{
			return s_Instance;
		}

		public static NullRevision Value
		{
			get
			{
				if( s_Instance == null )
				{
					s_Instance = new NullRevision();
				}
				return s_Instance;
			}
		}

		private static NullRevision s_Instance;
	}
}
