using System.Runtime.Serialization.Formatters.Binary;
using System.IO;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Provides functionality to convert an object type from one type to another.
    /// </summary>
    internal class SerializeTypeConverter
    {
        #region Member Variables

        /// <summary>
        /// Internal binary formatter instance used to convert parameter types via serialization/deserialization.
        /// </summary>
        protected static BinaryFormatter ms_formatter = null;
        #endregion
        #region Public Methods

        /// <summary>
        /// Converts an object type to another type by serializing its bits and deserializing using the
        /// specified types binder.
        /// <param name="typesBinder">A serialization binder for the conversion.</param>
        /// <param name="conversionObject">The object to convert.</param>
        /// <returns>An object which has been converted to a new type.</returns>
        /// </summary>
        public static object ConvertToType(SerializationBinder typesBinder, object conversionObject)
        {
            BinaryFormatter formatter = SerializeTypeConverter.Formatter;

            //open a stream
            using (MemoryStream streamFrom = new MemoryStream())
            {
                //serialize the object
                formatter.Serialize(streamFrom, conversionObject);
                formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple;

                //go back to the beginning of the stream
                streamFrom.Position = 0;
                
                //use the types binder to deserialize the object
                formatter.Binder = typesBinder;
                conversionObject = (object)formatter.Deserialize(streamFrom);
            }
            return conversionObject;
        }
        #endregion
        #region Protected Properties

        protected static BinaryFormatter Formatter
        {
            get
            {
                if (ms_formatter == null)
                {
                    ms_formatter = new BinaryFormatter();
                }
                return ms_formatter;
            }
        }
        #endregion
    }
}
