using System;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
	public class MergeHelper
	{
		/// <summary>
		/// Performs common logic for merging changes from DB to our in-memory object.
		/// </summary>
		/// <param name="fieldChanged">whether the field has been changed on our side</param>
		/// <param name="originalValue">original value of the field</param>
		/// <param name="diskValue">value from the disk</param>
		/// <param name="myValue">our value</param>
		/// <returns>a MergeAction</returns>
		public static MergeAction Merge( bool fieldChanged, object originalValue, object diskValue, object myValue )
		{
			MergeAction action = MergeAction.None;
			if ( false == fieldChanged )
				originalValue = myValue;

			if ( false == Object.Equals( originalValue, diskValue ) )
			{
				if ( fieldChanged )
				{
					action = MergeAction.Fail;
				}
				else
				{
					action = MergeAction.PullValue;
				}
			}

			return action;
		}

		/// <summary>
		/// Performs common logic for merging changes from DB to our in-memory object.
		/// </summary>
		/// <param name="fieldChanged">whether the field has been changed on our side</param>
		/// <param name="originalValue">original value of the field</param>
		/// <param name="diskValue">value from the disk</param>
		/// <param name="myValue">our value</param>
		/// <param name="failIfMergeRequired">whether to fail if our data has to be changed</param>		
		/// <returns>a MergeAction</returns>
		public static MergeAction Merge
			(  bool fieldChanged, object originalValue, object diskValue, object myValue, bool failIfMergeRequired )
		{
			MergeAction action = Merge( fieldChanged, originalValue, diskValue, myValue );

			if ( action == MergeAction.PullValue )
			{
				if ( failIfMergeRequired )
					action = MergeAction.Fail;
			}

			return action;
		}
	}
}
