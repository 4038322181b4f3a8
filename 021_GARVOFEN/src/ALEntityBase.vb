' Wraps one PLLIB.IBrowsable cursor so callers can step through records and their child lists
' through IABrowseable. The two-argument constructor makes the underlying object, through COM
' CreateObject when the ClassID starts with "PL" and otherwise by loading "<assembly>.dll" and
' creating the class by reflection. Most members simply forward to mobjCOMIbrowsable, so they work
' only once an IBrowsable object is held. Children wraps a refreshed child cursor in a new
' instance through the Friend constructor. Callers position the cursor with SSeek or the Move
' methods before reading Name, TypeKEY, TypeName or UniqueIdentifier.
Option Explicit On 
Option Strict Off
Public Class ALEntityBase
	Implements IABrowseable, IDisposable
	Private mblnUseCOM As Boolean = True
	Private mobjObject As Object
	Private mobjCOMIbrowsable As PLLIB.IBrowsable
	Private mstrClsID As String
	Private mobjParent As ALEntityBase
	Private mobjChildren As ALEntityBase
	Private mstrConn As String
	Private mstrINI As String
	Private mobjUniqueID As Object

	Public Overridable Property ClsID() As String Implements IABrowseable.ClsID
		Get
			Return mstrClsID
		End Get
		Set(ByVal Value As String)
			mstrClsID = Value
		End Set
	End Property

	Friend Property _BrowseObject() As PLLIB.IBrowsable
		Get
			Return mobjCOMIbrowsable
		End Get
		Set(ByVal Value As PLLIB.IBrowsable)
			mobjCOMIbrowsable = Value
		End Set
	End Property

	Friend Property _BaseObject() As Object
		Get
			Return mobjObject
		End Get
		Set(ByVal Value As Object)
			mobjObject = Value
		End Set
	End Property

	Public Sub New(ByVal ConnString As String, ByVal ClassID As String)
		Dim oAsm As System.Reflection.Assembly
		Dim oISD As PLLIB.ISnapDetails
		Dim strAssemblyName As String
		Dim strClassName As String


		Me.ClsID = ClassID

		'   Is a PL Framework Class?
		strClassName = ClsID
		' The assembly name is the text before the first "."; for "Foo.Bar" the dll is "Foo.dll"
		' and the created class is "Foo.Bar". A ClassID with no "." makes IndexOf return -1, and
		' Substring then throws.
		strAssemblyName = ClsID.Substring(0, ClsID.IndexOf("."))
		If strClassName.Substring(0, 2) = "PL" Then
			'   Returns an instance of the specified class - PLFramework
			'   This is the classic CreateObject
			mobjObject = CreateObject(strClassName)
		Else
			'   Returns an instance of the specified class - else
			'   This is the .NET approach
			oAsm = System.Reflection.Assembly.LoadFrom(strAssemblyName & ".dll")
			mobjObject = oAsm.CreateInstance(strClassName)
		End If

		' A created object that is not IBrowsable leaves mobjCOMIbrowsable as Nothing, so every
		' forwarding member below then has no cursor to use.
		If TypeOf mobjObject Is PLLIB.IBrowsable Then
			mobjCOMIbrowsable = mobjObject
			' Settings go in before Refresh so that the first load already uses the INI file and
			' the connection string. ConnString is not stored in mstrConn here.
			If TypeOf mobjCOMIbrowsable Is PLLIB.ISnapDetails Then
				oISD = CType(mobjCOMIbrowsable, PLLIB.ISnapDetails)
				oISD.INIFile = My.MySettings.Default.INIFile
				oISD.ConnectionString = ConnString
				oISD = Nothing
			End If
			mobjCOMIbrowsable.Refresh()
		End If
	End Sub

	Public Sub New(ByVal ConnString As String, ByVal ClassID As String, ByVal UniqueIdentifier As Object)
		Me.New(ConnString, ClassID)
		If Not mobjCOMIbrowsable Is Nothing Then
			' A non-numeric identifier seeks to 0. A numeric one such as "42" becomes 42 and seeks
			' that ID; a value outside the Integer range makes CInt overflow.
			Dim intUniqueIdentifier As Long = CLng(IIf(IsNumeric(UniqueIdentifier) = False, 0, UniqueIdentifier))
			mobjCOMIbrowsable.SSeek(CInt(intUniqueIdentifier))
		End If
	End Sub

	''' <summary>
	''' Used by Children to wrap a cursor that already exists. ClsID and the identifier are taken
	''' from its current row after the refresh. When Nothing is passed, the instance is left with no
	''' cursor.
	''' </summary>
	Friend Sub New(ByRef oIBrowse As PLLIB.IBrowsable)
		If Not oIBrowse Is Nothing Then
			mblnUseCOM = True
			mobjObject = oIBrowse
			mobjCOMIbrowsable = mobjObject
			mobjCOMIbrowsable.Refresh()
			mstrClsID = CStr(oIBrowse.DerivedField("CLSID"))
			mobjUniqueID = CObj(oIBrowse.ID)
		End If
	End Sub

#Region " IABrowsable "
	Public ReadOnly Property BOF() As Boolean Implements IABrowseable.BOF
		Get
			Return mobjCOMIbrowsable.BOF
		End Get
	End Property

	Public ReadOnly Property Children() As ALEntityBase Implements IABrowseable.Children
		Get
			Dim oIB As PLLIB.IBrowsable
			Dim objChildren As PLLIB.IBrowsable 'Children

			oIB = mobjCOMIbrowsable.Children
			' mobjChildren is cleared before the test, so each read builds a fresh wrapper over a
			' newly refreshed child cursor. Nothing is returned when there is no child cursor or
			' when it holds no rows.
			mobjChildren = Nothing
			If mobjChildren Is Nothing Then
				If Not oIB Is Nothing Then
					oIB.Refresh()
					If Not oIB.NoData Then
						mobjChildren = New ALEntityBase(oIB)
						Return mobjChildren
					End If
				End If
			End If
		End Get
	End Property

	Public ReadOnly Property DerivedField(ByVal Name As String) As Object
		Get
			Return mobjCOMIbrowsable.DerivedField(Name)
		End Get
	End Property

	Public ReadOnly Property EOF() As Boolean Implements IABrowseable.EOF
		Get
			Return mobjCOMIbrowsable.EOF
		End Get
	End Property

	Public Property UniqueIdentifier() As Object Implements IABrowseable.UniqueIdentifier
		Get
			' Reads the ID of the row the cursor is on, so the value changes after Move or SSeek.
			' The setter discards the value it is given.
			Return mobjCOMIbrowsable.ID
		End Get
		Set(ByVal Value As Object)
		End Set
	End Property

	Public Sub MoveFirst() Implements IABrowseable.MoveFirst
		mobjCOMIbrowsable.MoveFirst()
	End Sub

	Public Sub MoveLast() Implements IABrowseable.MoveLast
		mobjCOMIbrowsable.MoveLast()
	End Sub

	Public Sub MoveNext() Implements IABrowseable.MoveNext
		mobjCOMIbrowsable.MoveNext()
	End Sub

	Public Sub MovePrevious() Implements IABrowseable.MovePrevious
		mobjCOMIbrowsable.MovePrevious()
	End Sub

	Public ReadOnly Property Name() As String Implements IABrowseable.Name
		Get
			Return mobjCOMIbrowsable.Name
		End Get
	End Property

	Public ReadOnly Property NoData() As Boolean Implements IABrowseable.NoData
		Get
			Return mobjCOMIbrowsable.NoData
		End Get
	End Property

	Public Property Parent() As ALEntityBase Implements IABrowseable.Parent
		Get
			Return mobjParent
		End Get
		Set(ByVal Value As ALEntityBase)
			mobjParent = Value
		End Set
	End Property

	Public ReadOnly Property RawData() As Array Implements IABrowseable.RawData
		Get
			' GetRows binds late under Option Strict Off, so whatever RawData returns must support
			' it at run time.
			Return mobjCOMIbrowsable.RawData.GetRows()
		End Get
	End Property

	Public Sub Refresh() Implements IABrowseable.Refresh
		mobjCOMIbrowsable.Refresh()
	End Sub

	Public Function SSeek(ByVal ID As Integer) As Boolean Implements IABrowseable.SSeek
		Return mobjCOMIbrowsable.SSeek(ID)
	End Function

	Public ReadOnly Property TypeKEY() As String Implements IABrowseable.TypeKEY
		Get
			Return mobjCOMIbrowsable.TypeKEY
		End Get
	End Property

	Public ReadOnly Property TypeName() As String Implements IABrowseable.TypeName
		Get
			Return mobjCOMIbrowsable.TypeName
		End Get
	End Property

	''' <summary>
	''' The value is only kept in mstrConn. It never reaches the cursor, which received its
	''' connection string in the constructor.
	''' </summary>
	Public WriteOnly Property ConnectionString() As String
		Set(ByVal Value As String)
			mstrConn = Value
		End Set
	End Property

#End Region

#Region "IDisposable Support"
	Private disposedValue As Boolean = False        ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' References are dropped only on the first call. A forced collection follows when a COM
		' cursor was held, so the runtime can release it. The flag is set even when disposing is
		' False.
		If Not Me.disposedValue Then
			If disposing Then
				mobjObject = Nothing
				mobjParent = Nothing
				mobjChildren = Nothing
				If mobjCOMIbrowsable IsNot Nothing Then
					mobjCOMIbrowsable = Nothing
					GC.Collect() '   if com, gc.collect()
				End If
			End If
		End If
		Me.disposedValue = True
	End Sub

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

#End Region

	''' <summary>
	''' Ties the public members to one contract. ClsID, Parent and UniqueIdentifier are read/write,
	''' and the rest are read-only or actions on the cursor.
	''' </summary>
	Private Interface IABrowseable
		Property ClsID() As String
		ReadOnly Property Name() As String
		Property UniqueIdentifier() As Object
		ReadOnly Property Children() As ALEntityBase
		Property Parent() As ALEntityBase
		Sub Refresh()
		Sub MoveFirst()
		Sub MoveLast()
		Sub MoveNext()
		Sub MovePrevious()
		Function SSeek(ByVal ID As Integer) As Boolean
		ReadOnly Property BOF() As Boolean
		ReadOnly Property EOF() As Boolean
		ReadOnly Property NoData() As Boolean
		ReadOnly Property RawData() As Array
		ReadOnly Property TypeKEY() As String
		ReadOnly Property TypeName() As String
	End Interface
End Class
