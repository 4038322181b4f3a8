/*
 * Turns numeric QuickBooks error codes into framework exceptions with readable messages.
 * ComposeFromErrorCode casts the code to OfficeQErrorCode. When the code falls between the first
 * and last known codes, it picks a fixed message from the static table; otherwise it builds a
 * message from the enum name and number. The resulting exception keeps the code both in its Data
 * dictionary and in a field exposed through ErrorCode, while the other constructors leave that
 * field at its default.
 */
using System;
using System.Runtime.Serialization;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
	/// <summary>
	/// Class to capture error codes from QuickBooks
	/// </summary>
	[Serializable()]
	public class DalroNexException : Sage.DALRONO.RALNONO.Framework.DataTypes.FrameworkException
	{
        /// <summary>
        /// Zero stands for no error, but ComposeFromErrorCode never checks for it.
        /// </summary>
        public const int QBERROR_NO_ERROR = 0;
		/// <summary>
		/// These are the bounds of the message table. The range test treats FIRST as the upper
		/// bound and LAST as the lower, so known codes run downward from FIRST to LAST. The message
		/// array must hold one entry per code, in that order, for the index arithmetic to land on
		/// the right text.
		/// </summary>
		private const OfficeQErrorCode OFFICEQ_ERRORCODE_FIRST = OfficeQErrorCode.InvalidXML;
		private const OfficeQErrorCode OFFICEQ_ERRORCODE_LAST = OfficeQErrorCode.AutomaticLoginUnavailable;

		//QuickBooks errors
		private static readonly string[] OFFICEQ_ERROR_MESSAGES = 
			{ "QuickBooks found an error when parsing the provided XML text stream.  [If this occurs, please report it to DalroNex.  It is an error in our code.]", 
				"Could not access QuickBooks (Failure in attempt to connect).",
				"Unexpected error. Check the qbsdklog.txt file for possible additional information.",
				"Could not open the specified QuickBooks company file.",
				"The version of QuickBooks currently running does not support qbXML. [Starting with QB2006, all versions of QB support qbXML]",
				"qbXML components have not been installed.  [Should never occur with 2006.  All versions of QB install qbXML components when program is installed]",
				"Could not determine the version of the QuickBooks company data file, or the data file has been modified and requires a newer version of QuickBooks. [Often occurs on networks where a workstation has updated file to newer version, but other workstations have older versions of QB]",
				"The installation of QuickBooks appears to be incomplete.  Please reinstall QuickBooks.",
				"Could not start QuickBooks.",
				"The current version of QuickBooks cannot work with the specified company data file.",
				"QuickBooks company data file is already open and it is different from the one requested.",
				"Could not get the name of the current QuickBooks company data file.",
				"BeginSession method has not been called or it did not succeed.",
				"The ticket parameter is invalid.",
				"There is not enough memory to complete the request.",
				"The OpenConnection method has not been called.",
				"The QuickBooks company data file is currently open in a mode other than the one specified by your application.",
				"Before calling the BeginSession method, you must call the EndSession method to terminate the current session.",
				"You cannot make multiple successive calls to the OpenConnection method. Call CloseConnection before calling OpenConnection again.",
				"QuickBooks does not support the rollbackOnError value of the onError attribute.",
				"A modal dialog box is showing in the QuickBooks user interface.  Your application cannot access QuickBooks until the user dismisses the dialog box. [Note that dialogs often occur at unexpected times - such as monthly reminders to check for updates or random messages selling additional services]",
				"A call to the OpenConnection method must include the name of your application.",
				"If QuickBooks is not running, a call to the BeginSession method must include the name of the QuickBooks company data file. ??????????",
				"If the QuickBooks company data file is not open, a call to the BeginSession method must include the name of the data file.",
				"This application has not accessed the QuickBooks company data file before.  Only the QuickBooks administrator can grant an application permision to access a QuickBooks company data file for the first time.",
				"The application's certificate is invalid.  An application must have a valid certificate to access QuickBooks company data files.",
				"This application does not have permission to access this QuickBooks company data file.  The QuickBooks administrator can grant access permission through the Integrated Application preferences.",
				"Unable to lock the necessary information to allow this application to access this company data file.  Try again later. [This error apparently only occurs with versions of QB prior to 2006]",
				"An internal QuickBooks error occurred while trying to access the QuickBooks company data file.  [With QB2006, this error occurred when a released version of QB attempted to open a file created with the most recent beta version of QB2006.]",
				"This application is not allowed to log into this QuickBooks company data file automatically.  The QuickBooks administrator can grant permission for automatic login through the Integrated Application preferences.  [Note that 'automatic login' means that the QuickBooks program itself will be started automatically if needed when you attempt to open the file.]",
				"This application's certificate is expired.  If you want to allow the application to log into QuickBooks automatically, log into QuickBooks and try again.  The click Allow Always when you are notified that the certificate has expired.",
				"QuickBooks Basic cannot accept XML requests.  Another product in the QuickBooks line, such as QuickBooks Pro or Premier, 2002 or later, is required. [Only applied to versions prior to 2006.  For QB2006, all versions are supported]",
				"The QuickBooks user has denied access.",
				"The returned text is passed via the qbXML COM Request Processor directly from QuickBooks to your application and is not issued by the qbXML COM Request Processor itself.  You may find it useful to copy the text verbatim to your message window. [No idea what this means!  Probably relevant only with earlier versions of qbXML]",
				"This application requires Single User file access mode and there is already another application sharing data with this QuickBooks company data file.",
				"The version of qbXML that was requested is not supported or in unknown.  [Should never occur with a 2005 or 2006 file.  Please report if it does.  Will definitely occur with any pre 2005 file.]",
				"QuickBooks did not finish its initialization.  Please try again later.",
				"Invalid parameter.",
				"Scripts are not allowed to call QBXMLRP.",
				"The QuickBooks application needs to be registered.",
				"The version of QBXML that was requested is not supported by this version of the QBXMLRP library.",
				"The message set requested cannot be processed through the API that was called.",
				"This call may not be made from a remote system.",
				"Unsupported interface.",
				"Certificate has been revoked.",
				"QuickBooks did not finish opening the data file while launching its UI, and we decided to give up.  Perhaps the user did not complete the QuickBooks login process.",
				"This call cannot be made after calling \"BeginSession\" and before calling \"EndSession\".",
				"The requested connection type could not be found.",
				"This application is unable to log into this QuickBooks company file automatically.  [The user did not click the checkbox to for automatic logins]"
			};

        /// <summary>
        /// Error Code reported by QuickBooks.  Can use this to better inform the user.
        /// </summary>
		private OfficeQErrorCode m_errorCode;

		/// <summary>
		/// Creates an exception with no message; ErrorCode stays at the enum's zero value.
		/// </summary>
		public DalroNexException() : base()
		{
		}
		
		/// <summary>
		/// Message only; ErrorCode is not set and reports the zero value.
		/// </summary>
		public DalroNexException(string message) : base(message)
		{
		}

		/// <summary>
		/// Wraps another exception; ErrorCode is not set here either.
		/// </summary>
		public DalroNexException(string message, Exception innerException) : base(message, innerException)
		{
		}

		/// <summary>
		/// This serialization constructor restores nothing itself, so m_errorCode keeps its zero
		/// value after deserialization.
		/// </summary>
		public DalroNexException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
			{
			}

		/// <summary>
		/// A static factory is used so the code can be stored on the new instance. It returns the
		/// exception without throwing it, and the caller decides whether to throw.
		/// </summary>
		public static DalroNexException ComposeFromErrorCode(int errorCode)
		{
			// Casting an int to an enum never fails, so codes with no defined name still produce a
			// value here.
			OfficeQErrorCode lastError = (OfficeQErrorCode) (errorCode);
			String errorMessage = String.Empty;

			// Both bounds are inclusive; a code above FIRST or below LAST skips the table and goes
			// to the fallback message.
			if (errorCode <= (int)OFFICEQ_ERRORCODE_FIRST && errorCode >= (int)OFFICEQ_ERRORCODE_LAST)
			{
				// The index is the distance from FIRST. With both values negative, FIRST itself
				// gives index 0, and the code one below FIRST gives index 1, the second message.
				errorMessage = OFFICEQ_ERROR_MESSAGES[Math.Abs(errorCode) - Math.Abs((int)OFFICEQ_ERRORCODE_FIRST)];
			}
			else
			{
				// The fallback text shows the enum name (G) and then its decimal value (D). For a
				// code with no name, G also prints the number, so the number appears twice.
				errorMessage = String.Format("Received error {0}({1})", lastError.ToString("G"), lastError.ToString("D"));
			}

			DalroNexException dbException = new DalroNexException(errorMessage);
			// Data keeps the raw int under ErrorCode and the enum under ErrorValue, so code
			// catching a plain Exception can still read the code.
			dbException.Data.Add("ErrorCode", errorCode);
			dbException.Data.Add("ErrorValue", lastError);
			// The private field can be set directly because the factory lives inside the class.
			dbException.m_errorCode = lastError;
			return dbException;
		}

		/// <summary>
		/// Returns the code set by ComposeFromErrorCode; instances from the other constructors
		/// report the zero value.
		/// </summary>
		public OfficeQErrorCode ErrorCode { get { return m_errorCode; } }
		
	}
}
