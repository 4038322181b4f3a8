		using System;

namespace Sage.DALRONO.RALNONO.Framework.Common.Collections
{
	/// <summary>
	/// Creates a class which stores a key and value as a pair.  The Value 
	/// can later be accessed by querying using the stored key.
	/// <para>The primary uses of this class are located immediately below</para>
	/// <list type="table">
	/// <listheader><term>Called By</term><description>Use</description></listheader>
	/// <item><term>BaseKeyedDataList</term><description>For parallel listing of Entities and BDOs</description></item>
	/// <item><term>BaseLookupTable</term><description>To provide a reference list</description></item>
	/// <item><term>ClassificationListProvider</term><description>To facilitate classification use in Policy</description></item>
	/// <item><term>BaseLetter</term><description>For database copying on the response</description></item>
	/// </list>
	/// </summary>
	/// <remarks>
	/// Uses a list type container to store all of the data to preserve order.
	/// </remarks>
    [Serializable]
	public class KeyValuePair
	{
        private readonly object m_key;
        private object m_value;

		/// <summary>
		/// This is the default constructor that takes the key and value pairs
		/// </summary>
		/// <param name="key">The key to fetch data against</param>
		/// <param name="value">The data stored againsgt key</param>
		public KeyValuePair (object key, object value)
		{
			m_key = key;
			m_value = value;
		}	// 1/30/04 Converted from storeable DB struct to KVP class

		/// <summary>
		/// This is the default constructor that assumes a null value
		/// </summary>
		/// <param name="key">The key to fetch data against</param>
		public KeyValuePair (object key)
		{
			m_key = key;
		}   // 6/1/04
	
		/// <summary>
		/// Getter only for keys, setting is not permited
		/// </summary>
        public object Key
        {
	        get {return m_key;}
        }

		/// <summary>
		/// Getter/settor for the data which is associated with the key
		/// </summary>
        public object Value
        {
	        get {return m_value;}
            set {m_value = value;}
        }

	}	// End class KeyValuePair
}
