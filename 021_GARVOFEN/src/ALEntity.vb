#Region "Option Statements and imports"
Option Explicit On
Option Strict Off
Imports FENVELIN
#End Region

''' <summary>
''' Presents one record through the FENVELIN interfaces. A ClassID starting with "PL" is handled by an
''' ALEntityBase worker, and any other ClassID by a .NET object loaded from a dll. Calls are
''' forwarded to whichever one is held, and mobjObject is set only for the .NET case.
''' </summary>
Public Class ALEntity
#Region "Member Variables"
	Implements IAEntity, IAEditable, IACustomMethods, IAFilterChildren, IAReportStatus, IDisposable
	Private mobjObject As IAEntity

	Private WithEvents mobjStatusReport As IAReportStatus

	Private mobjWorkerBase As ALEntityBase
	Private mintID As Integer
	Private mobjUniqueID As Object
	Private mstrName As String
	Private mstrClsID As String
	Private mobjParent As IAEntity
	Private mcolChildren As Collection
	Private mstrConn As String
	Private mstrClassID As String
	Private mstrTypeName As String
	Private mstrTypeKey As String
#End Region
#Region "Constructors"
	Public Sub New()
	End Sub

	Public Sub New(ByVal ConnString As String, ByVal ClassID As String)
		Dim strAssemblyName As String, strClassName As String

		' ClassID must contain a dot, otherwise Substring throws. The text before the first dot
		' names the dll, so "C:\Mods\Sales.Order" loads "C:\Mods\Sales.dll".
		strAssemblyName = ClassID.Substring(0, ClassID.IndexOf("."))
		strClassName = ClassID
		'   Try to instantiate our object
		'   If it is a PL Framework object, we'll use the old method
		If ClassID.Substring(0, 2) = "PL" Then
			' PL classes leave mobjObject as Nothing, so the property setters below only store
			' values locally and forward nothing.
			mobjWorkerBase = New ALEntityBase(ConnString, ClassID)
			With mobjWorkerBase
				Name = .Name
				TypeKEY = .TypeKEY
				TypeName = .TypeName
				If .UniqueIdentifier IsNot Nothing Then UniqueIdentifier = .UniqueIdentifier
			End With
		Else

			' Only a path with a backslash after its first character is trimmed.
			' "C:\Mods\Sales.Order" becomes class name "Sales.Order", while the assembly name
			' keeps the folder.
			If strClassName.IndexOf("\") > 0 Then
				strClassName = StripFileFromPath(strClassName)
			End If
			' With no worker, the _BaseObject setter stores into mobjObject and hooks status
			' events. If CreateInstance finds no type, mobjObject is Nothing and the With block
			' throws.
			_BaseObject = System.Reflection.Assembly.LoadFrom(CStr(strAssemblyName & ".dll")).CreateInstance(CStr(strClassName))
			With mobjObject
				Name = .Name
				TypeKEY = .TypeKEY
				TypeName = .TypeName
				If .UniqueIdentifier IsNot Nothing Then UniqueIdentifier = .UniqueIdentifier
			End With
		End If
		' Set after the object exists so the setter can forward the string to it.
		ConnectionString = ConnString
		ClsID = ClassID

	End Sub

	Public Sub New(ByVal ConnString As String, ByVal ClassID As String, ByVal UniqueIdentifier As Object)
		Me.New(ConnString, ClassID)
		' PL records are positioned by seeking, so the identifier must convert with CInt. The .NET
		' object only receives it through the setter on the next line.
		If mobjWorkerBase IsNot Nothing Then mobjWorkerBase.SSeek(CInt(UniqueIdentifier))
		Me.UniqueIdentifier = UniqueIdentifier
	End Sub
#End Region
	''' <summary>
	''' .NET objects supply their own Children on every call. PL children are read once and cached
	''' in mcolChildren, so later calls return the first result. An empty set is not cached and
	''' yields a new empty Collection.
	''' </summary>
	Public ReadOnly Property Children() As Collection Implements IAEntity.Children
		Get
			Dim objNewNode As ALEntity
			Dim objChildren As ALEntityBase 'Children
			If mobjObject IsNot Nothing Then
				Return mobjObject.Children
			Else
				If mcolChildren Is Nothing Then
					If mobjWorkerBase Is Nothing Then mobjWorkerBase = New ALEntityBase(mstrConn, mstrClsID, mobjUniqueID)
					'Let us set the parent if we have one...
					If Not Parent Is Nothing Then
						' The parent is rebuilt as a worker from its ClsID and identifier so the
						' worker has that context before its children are read.
						mobjWorkerBase.Parent = New ALEntityBase(mstrConn, Parent.ClsID, Parent.UniqueIdentifier)
					End If
					objChildren = mobjWorkerBase.Children
					If objChildren IsNot Nothing Then
						objChildren.Refresh()
						If Not objChildren.NoData Then
							mcolChildren = New Collection
							Do While Not objChildren.EOF
								objNewNode = New ALEntity
								With objNewNode
									.Parent = Me  'My Parent - ME!!!
									.ConnectionString = mstrConn
									.Name = objChildren.Name
									' Name is assigned first, so this setter does not replace it
									' with the identifier text.
									.UniqueIdentifier = objChildren.UniqueIdentifier
									.ClsID = objChildren.ClsID
									.TypeKEY = objChildren.TypeKEY
									.TypeName = objChildren.TypeName
								End With
								' Keyed by ClsID and identifier, so "PLX.Order" with ID 42 gives
								' "PLX.Order.42". A repeated key makes Add throw.
								mcolChildren.Add(objNewNode, CStr(objChildren.ClsID & "." & objChildren.UniqueIdentifier), Nothing, Nothing)
								objChildren.MoveNext()
							Loop
						End If
					End If
				End If
			End If
			If mcolChildren Is Nothing Then Return New Collection Else Return mcolChildren
		End Get
	End Property

	Public Property ClsID() As String Implements IAEntity.ClsID
		Get
			Return mstrClsID
		End Get
		Set(ByVal Value As String)
			mstrClsID = Value
		End Set
	End Property

	Public ReadOnly Property DerivedField(ByVal Name As String) As Object Implements IAEntity.DerivedField
		Get
			Return Nothing
		End Get
	End Property

	Public Property UniqueIdentifier() As Object Implements IAEntity.UniqueIdentifier
		Get
			Return mobjUniqueID
		End Get
		Set(ByVal Value As Object)
			If mobjObject IsNot Nothing Then
				mobjObject.UniqueIdentifier = Value
			End If
			mobjUniqueID = Value
			' An unnamed entity takes its identifier as its name, so ID 42 gives "42".
			If Me.Name Is Nothing Then Name = CStr(Value)
		End Set
	End Property

	Public Property Name() As String Implements IAEntity.Name
		Get
			Return mstrName
		End Get
		Set(ByVal Value As String)
			mstrName = Value
			If mobjObject IsNot Nothing Then mobjObject.Name = Value
		End Set
	End Property

	Public Property Parent() As IAEntity Implements IAEntity.Parent
		Get
			Return mobjParent
		End Get
		Set(ByVal Value As IAEntity)
			mobjParent = Value
			If mobjObject IsNot Nothing Then mobjObject.Parent = Value
		End Set
	End Property

	Public Property TypeKEY() As String Implements IAEntity.TypeKEY
		Get
			Return mstrTypeKey
		End Get
		Set(ByVal Value As String)
			mstrTypeKey = Value
			If mobjObject IsNot Nothing Then mobjObject.TypeKEY = Value
		End Set
	End Property

	Public Property TypeName() As String Implements IAEntity.TypeName
		Get
			Return mstrTypeName
		End Get
		Set(ByVal Value As String)
			mstrTypeName = Value
			If mobjObject IsNot Nothing Then mobjObject.TypeName = Value
		End Set
	End Property
	Public ReadOnly Property EditFields() As FENVELIN.CFieldPropertyMap() Implements IAEditable.EditFields
		Get
			If _EditableObject IsNot Nothing Then Return _EditableObject.EditFields Else Return Nothing
		End Get
	End Property

	Public ReadOnly Property HasEdits() As Boolean Implements IAEditable.HasEdits
		Get
			Return _EditableObject IsNot Nothing
		End Get
	End Property

	Public Sub Update(ByVal Fields() As FENVELIN.CFieldPropertyMap) Implements IAEditable.Update
		If _EditableObject IsNot Nothing Then _EditableObject.Update(Fields)
	End Sub

	Public Function ValueField(ByVal strPropertyName As String) As Object Implements IAEditable.ValueField
		' There is no Nothing check here, so call it only when HasEdits is True.
		Return _EditableObject.ValueField(strPropertyName)
	End Function
	''' <summary>
	''' Returns the base object only when it implements PLLIB.IEditable or IAEditable,
	''' otherwise Nothing. With Option Strict Off, calls on the result bind late to whichever
	''' interface it has.
	''' </summary>
	Private ReadOnly Property _EditableObject() As Object
		Get
			'if a PL object, then IEditable...else IAEditable
			If TypeOf Me._BaseObject Is PLLIB.IEditable Then
				Return Me._BaseObject
			ElseIf TypeOf Me._BaseObject Is IAEditable Then
				Return Me._BaseObject
			End If

		End Get
	End Property
	''' <summary>
	''' FENVELIN is checked first, so an object implementing both uses IACustomMethods. An object
	''' implementing neither does nothing.
	''' </summary>
	Public Sub ExecMethod(ByVal Name As Object) Implements IACustomMethods.ExecMethod
		If TypeOf _BaseObject Is IACustomMethods Then
			CType(_BaseObject, IACustomMethods).ExecMethod(Name)
		ElseIf TypeOf _BaseObject Is PLLIB.ICustomMethods Then
			CType(_CustomMethodObject, PLLIB.ICustomMethods).ExecMethod(Name)
		End If
	End Sub

	Public ReadOnly Property HasMethods() As Boolean Implements IACustomMethods.HasMethods
		Get
			' True only when MethodCallList is an array. Objects with neither interface report
			' False.
			If TypeOf _BaseObject Is PLLIB.ICustomMethods Then
				Return _CustomMethodObject IsNot Nothing AndAlso IsArray(_CustomMethodObject.MethodCallList)
			ElseIf TypeOf _BaseObject Is IACustomMethods Then
				Return IsArray(CType(_BaseObject, IACustomMethods).MethodCallList)
			End If
		End Get
	End Property

	Public ReadOnly Property MethodCallList() As Object Implements IACustomMethods.MethodCallList
		Get
			If Me.HasMethods Then
				If TypeOf _BaseObject Is PLLIB.ICustomMethods Then
					Return CType(_CustomMethodObject, PLLIB.ICustomMethods).MethodCallList
				ElseIf TypeOf _BaseObject Is IACustomMethods Then
					Return CType(_BaseObject, IACustomMethods).MethodCallList
				End If
			Else
				Return Nothing
			End If
		End Get
	End Property
	Public ReadOnly Property MethodDescList() As Object Implements IACustomMethods.MethodDescList
		Get
			If HasMethods Then
				If TypeOf _BaseObject Is PLLIB.ICustomMethods Then
					Return CType(_CustomMethodObject, PLLIB.ICustomMethods).MethodDescList
				ElseIf TypeOf _BaseObject Is IACustomMethods Then
					Return CType(_BaseObject, IACustomMethods).MethodDescList
				End If
			Else
				Return Nothing
			End If
		End Get
	End Property
	Public ReadOnly Property UsesToolbar() As Object Implements IACustomMethods.UsesToolbar
		Get
			' Late-bound with no interface check, so the base object must expose UsesToolbar.
			Return _BaseObject.UsesToolbar
		End Get
	End Property

	Private ReadOnly Property _CustomMethodObject() As PLLIB.ICustomMethods
		Get
			If TypeOf _BaseObject Is PLLIB.ICustomMethods Then Return _BaseObject
		End Get
	End Property

	Public Function ToBaseObject() As Object
		Return _BaseObject
	End Function

	''' <summary>
	''' For PL classes this returns the COM object created by the worker. The setter sends the value
	''' to the worker when there is one, and in that case status events are never hooked.
	''' </summary>
	Friend Property _BaseObject() As Object
		Get
			If mobjObject IsNot Nothing Then
				Return mobjObject
			Else
				If Not mobjWorkerBase Is Nothing Then
					Return mobjWorkerBase._BaseObject 'We can use ALEntityBase's to return the object if it's a PLClass def't
				End If
			End If
		End Get
		Set(ByVal Value As Object)
			'   we will either be setting the base object or the ALEntityBase
			If Not mobjWorkerBase Is Nothing Then
				mobjWorkerBase._BaseObject = Value
			Else
				mobjObject = CType(Value, IAEntity)
				' Assigning the WithEvents field is what connects the object's Status event to the
				' relay below.
				If TypeOf Value Is IAReportStatus Then mobjStatusReport = CType(Value, IAReportStatus)
			End If
		End Set
	End Property
#Region "IAFilterChildren Members"
	Public ReadOnly Property CanBeFiltered() As Boolean Implements IAFilterChildren.CanBeFiltered
		Get
			' PL objects never report filtering.
			If mobjObject IsNot Nothing AndAlso TypeOf mobjObject Is IAFilterChildren Then
				Return CType(mobjObject, IAFilterChildren).CanBeFiltered
			End If
		End Get
	End Property

	'if the object can be filtered, then the list will be filtered based on FilterCriteria
	'The criteria is in a standard and simple format consisting of AND and field=value pairs
	Public Property FilterCriteria() As String Implements IAFilterChildren.FilterCriteria
		Get
			If CanBeFiltered Then
				Return CType(mobjObject, IAFilterChildren).FilterCriteria
			End If
		End Get
		Set(ByVal Value As String)
			' The cast is not checked, so set this only when CanBeFiltered is True.
			CType(mobjObject, IAFilterChildren).FilterCriteria = Value
		End Set
	End Property
#End Region

#Region "Status Reporting"

	Public Event Status(ByVal Message As String) Implements IAReportStatus.Status
	''' <summary>
	''' Re-raises the inner object's messages as this wrapper's own Status event.
	''' </summary>
	Private Sub mobjStatusReport_Status(ByVal Message As String) Handles mobjStatusReport.Status
		RaiseEvent Status(Message)
	End Sub
#End Region

	Public Property ConnectionString() As String Implements IAEntity.ConnectionString
		Get
			Return mstrConn
		End Get
		Set(ByVal Value As String)
			mstrConn = Value
			If mobjObject IsNot Nothing Then mobjObject.ConnectionString = Value
			If Not mobjWorkerBase Is Nothing Then mobjWorkerBase.ConnectionString = Value
		End Set
	End Property

#Region "IDisposable Support"
	Private disposedValue As Boolean = False        ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				If mobjWorkerBase IsNot Nothing Then
					mobjWorkerBase.Dispose()
					mobjWorkerBase = Nothing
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
	''' Returns the last backslash-separated segment. A trailing backslash yields an empty string.
	''' </summary>
	Private Function StripFileFromPath(ByVal FullPath As String) As String
		Dim aryPath As Object = Split(FullPath, "\")
		If IsArray(aryPath) AndAlso UBound(CType(aryPath, Array)) >= 0 Then
			StripFileFromPath = CStr(aryPath(UBound(CType(aryPath, Array))))
		End If
	End Function
End Class
