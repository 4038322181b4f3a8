Option Strict Off
Option Explicit On 
Imports System.Data.OleDb

Module modAdmin
	'Declaration for the configuration object
	Public GConfig As CConfiguration 'SYSVARS needed everywhere anyway
	Public GAPP As CControl 'utility functions to communicate with the ComPlus package
	Public Const CMD_LINE_PARAM_DELIM_NEW As String = "[_]"

	Public GSysVars As Object 'For system variables
	Public Const CLSID_SYSVAR_TOOL As String = "PLPLUGD.CSystemVariable"
	'CLSID for Join Plugins (implemented as samples)
	Public Const CLSID_JOIN_TOOL As String = "PLPLUGB.CJoinTool"

	Public Function GetDataTypeAttribute(ByVal TType As OleDbType, Optional ByVal AttributeName As String = "TECHDESC", Optional ByVal DateDelimiter As String = "") As Object
		'Returns the description for a column based on its type
		Dim sFunc As String, sDesc As String, sWrapper As String
		Const adUserDefined As Integer = &H84
		Select Case TType
			Case OleDbType.TinyInt 'int (SQL)
				sDesc = "A 1-byte signed integer (DBTYPE_I1)."
			Case OleDbType.SmallInt 'int 
				sDesc = "A 2-byte signed integer (DBTYPE_I2)."
			Case OleDbType.Integer 'int
				sDesc = "A 4-byte signed integer (DBTYPE_I4)."
			Case OleDbType.BigInt 'Numeric(38,0)?
				sDesc = "An 8-byte signed integer (DBTYPE_I8)."
				Dim sDeleteLater As String = ""
			Case OleDbType.UnsignedTinyInt 'numeric (SQL)
				sDesc = "A 1-byte unsigned integer (DBTYPE_UI1)."
			Case OleDbType.UnsignedSmallInt
				sDesc = "A 2-byte unsigned integer (DBTYPE_UI2)."
			Case OleDbType.UnsignedInt 'numeric
				sDesc = "A 4-byte unsigned integer (DBTYPE_UI4)."
			Case OleDbType.UnsignedBigInt
				sDesc = "An 8-byte unsigned integer (DBTYPE_UI8)."

			Case OleDbType.Single 'foat(4)
				sDesc = "A single-precision floating point value (DBTYPE_R4)."
			Case OleDbType.Double 'float (8)
				sDesc = "A double-precision floating point value (DBTYPE_R8)."

				'SQL Server currency: I want to use only money data type; IF you insert a value with more than four digits to the right of the decimal place, 3 beginning with the fifth digit will be lost.
				'Access currency: Monetary data: Numeric data with up to 14 digits to the left of the decimal point and up to four digits to the right.

			Case OleDbType.Currency
				sDesc = "A currency value (DBTYPE_CY). Currency is a fixed-point number with four digits to the right of the decimal point. It is stored in an 8-byte signed integer scaled by 10,000."

			Case OleDbType.Decimal
				sDesc = "An exact numeric value with a fixed precision and scale (DBTYPE_DECIMAL)."

			Case OleDbType.Numeric
				sDesc = "An exact numeric value with a fixed precision and scale (DBTYPE_NUMERIC)."

			Case OleDbType.Boolean 'bit (SQL)
				sDesc = "A Boolean value (DBTYPE_BOOL)."
			Case OleDbType.Error
				sDesc = "A 32-bit error code (DBTYPE_ERROR)."
			Case adUserDefined
				'UDTs are not currently supported by ADO. Data in a table column having a user-defined type is managed
				' as binary data. To set or retrieve the value, use the AppendChunk and GetChunk methods or the Value
				' property of the Parameter or Field object.
				sDesc = "A user-defined variable (DBTYPE_UDT)."
				sWrapper = "'"
			Case OleDbType.Variant
				sDesc = "An Automation Variant (DBTYPE_VARIANT)."
			Case OleDbType.IDispatch
				'NOT IMPLEMENTED, IGNORE
				sDesc = "A pointer to an IDispatch interface on an OLE object (DBTYPE_IDISPATCH)."
			Case OleDbType.IUnknown
				'NOT IMPLEMENTED, IGNORE
				sDesc = "A pointer to an IUnknown interface on an OLE object (DBTYPE_IUNKNOWN)."
			Case OleDbType.Guid
				'NOT IMPLEMENTED, IGNORE
				sDesc = "A globally unique identifier (GUID) (DBTYPE_GUID)."
				sWrapper = "'" 'Surround with inverted commas
			Case OleDbType.Date 'datetime (SQL current windows format)
				sDesc = "A Date value (DBTYPE_DATE). A date is stored as a Double, the whole part of which is the number of days since December 30, 1899, and the fractional part of which is the fraction of a day."
				' Date types use the caller's delimiter, which defaults to "". Types that set no
				' wrapper return Nothing for WRAPPER.
				sWrapper = DateDelimiter
			Case OleDbType.DBDate 'smalldatetime ?
				sDesc = "A date value (yyyymmdd) (DBTYPE_DBDATE)."
				sWrapper = DateDelimiter
			Case OleDbType.DBTime 'smalldatetime (SQL)
				sDesc = "A time value (hhmmss) (DBTYPE_DBTIME)."
				sWrapper = DateDelimiter
			Case OleDbType.DBTimeStamp 'Timestamp (SQL)
				sDesc = "A date-time stamp (yyyymmddhhmmss plus a fraction in billionths) (DBTYPE_DBTIMESTAMP)."
				sWrapper = DateDelimiter
				'Access type data
			Case OleDbType.BSTR 'Text
				sDesc = "A null-terminated character string (Unicode) (DBTYPE_BSTR)."
				sWrapper = "'"
			Case OleDbType.Char 'PARAMETERS ONLY
				sDesc = "A String value (DBTYPE_STR)."
				sWrapper = "'"
			Case OleDbType.VarChar 'Char (SQL)
				sDesc = "A String value (Parameter object only)."
				sWrapper = "'"
			Case OleDbType.LongVarChar 'text (SQL)
				sDesc = "A long String value (Parameter object only)."
				sWrapper = "'"
			Case OleDbType.WChar
				sDesc = "A null-terminated Unicode character string (DBTYPE_WSTR)."
				sWrapper = "'"
			Case OleDbType.VarWChar 'NVarChar (SQL)
				sDesc = "A null-terminated Unicode character string (Parameter object only)."
				sWrapper = "'"
			Case OleDbType.LongVarWChar 'NText (SQL)
				sDesc = "A long null-terminated string value (Parameter object only)."
				sWrapper = "'"
			Case OleDbType.Binary
				sDesc = "A binary value (DBTYPE_BYTES)."
			Case OleDbType.VarBinary
				sDesc = "A binary value (Parameter object only)."
			Case OleDbType.LongVarBinary
				sDesc = "A long binary value (Parameter object only)."
			Case OleDbType.Empty
				sDesc = "No value was specified (DBTYPE_EMPTY)."
		End Select

		' TECHDESC and DESC return the same text. Any other attribute name, or a type not listed
		' above, gives Nothing.
		If AttributeName = "TECHDESC" Then
			GetDataTypeAttribute = sDesc
		ElseIf AttributeName = "DESC" Then
			GetDataTypeAttribute = sDesc
		ElseIf AttributeName = "WRAPPER" Then
			GetDataTypeAttribute = sWrapper
		End If
	End Function
	''' <summary>
	''' The wrapper is kept only for Avg, Sum and None. Every other aggregator gets "", so the value
	''' is written without quotes.
	''' </summary>
	Public Function OverRideWrapperForAggs(ByVal Wrapper As String, ByVal AggType As CRptEntity.eAggregators) As String
		Dim lAggs() As Integer
		ReDim lAggs(2)
		lAggs(0) = CRptEntity.eAggregators.eAvg
		lAggs(1) = CRptEntity.eAggregators.eSum
		lAggs(2) = CRptEntity.eAggregators.eNone
		If modCommonExtensions.IsIn(lAggs, AggType) Then
			OverRideWrapperForAggs = Wrapper
		Else
			OverRideWrapperForAggs = ""
		End If
	End Function
	Public Function IsCorrectType(ByVal Value As Object, ByVal TType As OleDbType, Optional ByVal ReturnCastValue As Boolean = False, Optional ByVal DateFormatMask As String = "", Optional ByVal DateDelimeter As String = "") As Object
		'This function can be used to check if a value is of the correct type for a field
		'Can also be used to CAST a value to the correct type
		Const adUserDefined As Integer = &H84
		Dim Cast As Object
		Dim bDateShort, bDateFull, bTimeOnly As Boolean
		Dim sFormat As String
		Dim VNULL As Object
		VNULL = Value 'For later use
		' Every value is turned into a string after system variables are substituted. VNULL keeps
		' the original for the Variant case.
		Value = CStr(modParameter.SubstituteSysVars(Value)) 'convert ALL values to string
		DateDelimeter = Trim(DateDelimeter) 'make sure any spaces are not counted as usable delimiter!
		'Depends on the date type and format here
		'Shortdate followed by a time as in ShortDate Short Time (dd/mm/yyy hh:mm:ss)
		If DateFormatMask <> "" Then
			sFormat = DateFormatMask
		Else
			sFormat = DateFormatMask
		End If
		sFormat = Trim(sFormat)
		' Only one of the three flags can be true. The matched prefix is cut off so that only the
		' bare format string is left in sFormat.
		bDateShort = (LCase(Left(sFormat, 2)) = "{d") 'DATE short mask
		If bDateShort Then
			sFormat = Mid(sFormat, 3)
		Else
			' "{ts" must be tested before "{t", or a timestamp mask would be taken as time-only
			' and keep its "s" in the format.
			bDateFull = (LCase(Left(sFormat, 3)) = "{ts") 'DATE AND TIME PROVIDED
			If bDateFull Then
				sFormat = Mid(sFormat, 4)
			Else
				bTimeOnly = (LCase(Left(sFormat, 2)) = "{t") 'TIME ONLY PROVIDED
				If bTimeOnly Then
					sFormat = Mid(sFormat, 3)
				Else
					'Leave sFormat as is
				End If
			End If
		End If

		' Error handling is switched off from here on. Any failed conversion below leaves Err set,
		' so the check mode returns False. In cast mode, Value keeps its string form from the line
		' that failed.
		On Error Resume Next
		Select Case TType
			Case OleDbType.BigInt 'int (SQL)
				Value = CLng(Value)
			Case OleDbType.Binary 'Array of Bytes?
			Case OleDbType.Boolean 'bit (SQL)
				' Abs maps the VB True value -1 and the value 1 to the same 1, so either spelling
				' counts as true.
				Value = System.Math.Abs(CInt(Value))
				Cast = CBool(Value)
			Case OleDbType.BSTR 'Text
				Value = CStr(Value)

			Case OleDbType.Char 'PARAMETERS ONLY
				Value = CStr(Value)
			Case OleDbType.Currency
				Value = CDec(Value)
			Case OleDbType.Date
				' Only checked: the comparator keeps the form it was written in, as VB's Format takes
				' .NET patterns and would spoil an empty or an ODBC {d '...'} mask.
				Cast = CDate(Value)

			Case OleDbType.DBDate 'smalldatetime ?
				Cast = CDate(Value)
			Case OleDbType.DBTime 'smalldatetime (SQL)
				Cast = CDate(Value)
			Case OleDbType.DBTimeStamp 'Timestamp (SQL)
				Cast = CDate(Value)
			Case OleDbType.Decimal
				Value = CDec(Value)
			Case OleDbType.Double
				Value = CDbl(Value)
			Case OleDbType.Empty
			Case OleDbType.Error
				Value = IsError(VNULL)
				' Error 5 is raised whenever IsError is False, which makes the check fail for this
				' type.
				If Value = False Then Err.Raise(5)
			Case OleDbType.Guid 'Guid
			Case OleDbType.IDispatch
			Case OleDbType.Integer
				Value = CLng(Value)
			Case OleDbType.IUnknown
			Case OleDbType.LongVarBinary
			Case OleDbType.LongVarChar 'text (SQL)
				Value = CStr(Value)
			Case OleDbType.LongVarWChar 'NText (SQL)
				Value = CStr(Value)
			Case OleDbType.Numeric
				' Without cast mode, a non-numeric value raises error 5 and the check returns
				' False. In cast mode, it comes back unchanged as its string.
				If IsNumeric(Value) Then
					If ReturnCastValue Then
						Value = CDbl(Value)
					Else
						Value = True
					End If
				Else
					If Not ReturnCastValue Then Err.Raise(5)
				End If

			Case OleDbType.Single
				Value = CSng(Value)
			Case OleDbType.SmallInt 'int 
				Value = CInt(Value)
			Case OleDbType.TinyInt 'int (SQL)
				'Only 0 and 1 by our Business rules
				Value = CInt(Value)

			Case OleDbType.UnsignedBigInt
				Value = CLng(Value)
			Case OleDbType.UnsignedInt 'numeric
				Value = CLng(Value)
			Case OleDbType.UnsignedSmallInt
				Value = CInt(Value)
			Case OleDbType.UnsignedTinyInt 'numeric (SQL)
				Value = CInt(Value)
			Case adUserDefined
			Case OleDbType.VarBinary 'PARAMETERS ONLY
			Case OleDbType.VarChar 'Char (SQL)
				Value = CStr(Value)
			Case OleDbType.Variant
				Value = VNULL 'Return original before cast (number but with string conversions)
			Case OleDbType.VarWChar 'NVarChar (SQL)
				Value = CStr(Value)
			Case OleDbType.WChar
				Value = CStr(Value)
		End Select
		If ReturnCastValue Then
			IsCorrectType = Value
		Else
			IsCorrectType = Err.Number = 0
		End If
	End Function
	''' <summary>
	''' Unless RaiseErrorIfCant is set, a creation failure is swallowed, so the caller gets Nothing
	''' instead of an error and must test for it.
	''' </summary>
	Public Function TryGetObject(ByVal CLASSID As String, ByVal RaiseErrorIfCant As Boolean) As Object
		'Tries to get an object, if cannot then returns nothing
		'Now with ZMQ plugins a component can be registered but not creatable because the memory clash tests fail
		'So we purposefully want to catch this error
		Dim Obj As Object
		Dim Desc As String
		Dim lNum As Integer
		On Error Resume Next
		Obj = CreateObject(CLASSID)
		If Err.Number Then
			Desc = Err.Description
			lNum = Err.Number
			On Error GoTo 0
			If RaiseErrorIfCant Then Err.Raise(lNum, "TryGetObject", Desc)
		End If
		TryGetObject = Obj
	End Function

	Public Function UseInvertedCommas() As Boolean
		Const ParamName As String = "SQLModeOption1"
		Const Profile As String = "Publisher"
		' GAPP is created on first use, so this works before anything else has set it.
		If IsNothing(GAPP) Then GAPP = New CControl("")
		' The comparison ignores case. Any value other than YES, including an empty one, turns
		' quoting off.
		If UCase(GAPP(ParamName, Profile)) = "YES" Then
			UseInvertedCommas = True
		Else
			UseInvertedCommas = False
		End If
	End Function
	''' <summary>
	''' Creating the object alone is not enough; reading the named property confirms the instance
	''' can be used.
	''' </summary>
	Public Function IsComponentRegistered(ByVal Name As String, ByVal DummyTestProperty As String) As Boolean
		'Try and create the component
		On Error GoTo ErrHand
		Dim obj As Object
		obj = CreateObject(Name)
		CallByName(obj, DummyTestProperty, CallType.Get) 'Try and access a property
		obj = Nothing
		IsComponentRegistered = True
		Exit Function
ErrHand:
		' Only error 429 (ActiveX component can't create object) counts as not registered. Any
		' other failure, such as a missing property, is raised again as vbObjectError.
		If Err.Number = 429 Then
			IsComponentRegistered = False
			Exit Function
		Else
			Err.Raise(vbObjectError, "IsComponentRegistered", "Unexpected Error trying to check library registration.")
		End If
	End Function
End Module
