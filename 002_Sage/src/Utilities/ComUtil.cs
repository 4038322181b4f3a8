namespace Sage.Utilities
{

    using System.Runtime.InteropServices;

	public class ComUtil
	{
		public static readonly int S_OK = 0x00000000;
		public static readonly int S_FALSE = 0x00000001;
        /// <summary>
        /// The operation was successful.
        /// </summary>
        public static readonly int ERROR_SUCCESS = 0x00000000;
        /// <summary>
        /// The data area passed to a system call is too small.
        /// </summary>
        public static readonly int ERROR_INSUFFICIENT_BUFFER = unchecked(( int )0x8007007A);

        /// <summary>
        /// Determines if an error code indicates success.
        /// </summary>
        /// <param name="errorCode">The error code.</param>
        /// <returns><c>true</c> if the error code indicates success, otherwise <c>false</c>.</returns>
        public static bool SUCCEEDED( int errorCode )
        {
            return errorCode >= 0;
        }

        /// <summary>
        /// Determines if an error code indicates failure.
        /// </summary>
        /// <param name="errorCode">The error code.</param>
        /// <returns><c>true</c> if the error code indicates failure, otherwise <c>false</c>.</returns>
        public static bool FAILED( int errorCode )
        {
            return errorCode < 0;
        }

        public static void ComCheck( int errorCode )
        {
            if( ComUtil.FAILED( errorCode ) )
            {
                Marshal.ThrowExceptionForHR( errorCode );
            }
        }
    }
}
