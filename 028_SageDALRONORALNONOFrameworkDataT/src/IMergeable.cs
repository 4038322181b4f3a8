/*
 * Declares two void methods with the same parameters: an object and a bool flag.
 */
namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
	public interface IMergeable
	{
		void Merge(object fromDisk, bool throwIfMergeRequired); 
		void PerformSpecialMerging(object fromDisk, bool throwIfMergeRequired); 
	}
}
