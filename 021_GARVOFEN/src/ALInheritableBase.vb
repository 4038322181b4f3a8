''' <summary>
''' Base for .NET modules loaded through ALEntity. It only stores values, returns a new empty
''' Children collection on each call and Nothing for DerivedField. Derived classes override what
''' they need.
''' </summary>
Public Class ALInheritableBase
	Implements IAEntity

#Region "IAEntity Implementation"

	Private mstrName As String
	Private mobjUniqueID As Object
	Private mstrTypeKey As String
	Private mstrTypeName As String
	Private mobjParent As IAEntity
	Private mstrConnString As String
	Private mstrClsID As String

	'Parent - name of the parent (returns an object)
	Public Overridable Property Parent() As IAEntity Implements IAEntity.Parent
		Get
			Return mobjParent
		End Get
		Set(ByVal Value As IAEntity)
			mobjParent = Value
		End Set
	End Property

	'UniqueIdentifier - Identifier for this class
	Public Overridable Property UniqueIdentifier() As Object Implements IAEntity.UniqueIdentifier
		Get
			Return mobjUniqueID
		End Get
		Set(ByVal Value As Object)
			mobjUniqueID = Value
		End Set
	End Property

	'Children - children of this node - call the children property and return the corresponding
	'objects
	Public Overridable ReadOnly Property Children() As Microsoft.VisualBasic.Collection Implements IAEntity.Children
		Get
			Return New Microsoft.VisualBasic.Collection
		End Get
	End Property

	'Name - Name of the class
	Public Overridable Property Name() As String Implements IAEntity.Name
		Get
			Return mstrName
		End Get
		Set(ByVal Value As String)
			mstrName = Value
		End Set
	End Property

	'TypeName - Friendly TypeName
	Public Overridable Property TypeName() As String Implements IAEntity.TypeName
		Get
			Return mstrTypeName
		End Get
		Set(ByVal Value As String)
			mstrTypeName = Value
		End Set
	End Property

	'Typekey - internal PL type key
	Public Overridable Property TypeKEY() As String Implements IAEntity.TypeKEY
		Get
			Return mstrTypeKey
		End Get
		Set(ByVal Value As String)
			mstrTypeKey = Value
		End Set
	End Property

	'Derived property
	Public Overridable ReadOnly Property DerivedField(ByVal Name As String) As Object Implements IAEntity.DerivedField
		Get
			Return Nothing
		End Get
	End Property

	'ClsID - returns the class ID of the object.  This is an abstract method,
	'which will be implemented in the deriving class
	Public Overridable Property ClsID() As String Implements IAEntity.ClsID
		Get
			' Nothing is turned into an empty string so the Length test below cannot throw.
			If mstrClsID Is Nothing Then mstrClsID = ""
			If mstrClsID.Length > 0 Then
				Return mstrClsID
			Else
				With MyClass.GetType
					' GetType returns the runtime type, so the derived class name is used.
					' "C:\Mods\Sales.dll" with class Order gives "C:\Mods\Sales.Order", which
					' ALEntity splits back into dll and class name, provided the folders contain
					' no dot.
					Dim strLocation As String = .Assembly.Location
					If strLocation.EndsWith(".dll", System.StringComparison.OrdinalIgnoreCase) Then strLocation = strLocation.Substring(0, strLocation.Length - 4)
					Return strLocation & "." & .Name
				End With
			End If
		End Get
		Set(ByVal Value As String)
			mstrClsID = Value
		End Set
	End Property

	Public Overridable Property ConnectionString() As String Implements IAEntity.ConnectionString
		Get
			Return mstrConnString
		End Get
		Set(ByVal Value As String)
			mstrConnString = Value
		End Set
	End Property

#End Region
End Class
