Public Class ALAccountCodes
    Inherits GARMEFEN.ALHierarchy

	Public Sub New(ByVal ConnectionString As String, ByVal HierarchyID As Long)
		MyBase.New(ConnectionString, HierarchyID)
	End Sub


	Public Sub New(ByVal ConnectionString As String, ByVal HierarchyName As String)

		'Get the account hierarchy ID
		'Account codes are made up of only 1 level - Leaf level
		MyBase.New(ConnectionString, HierarchyName)

	End Sub

	Public Sub New(ByVal ConnectionString As String, ByVal HierarchyID As Long, ByVal BaseTable As String)
		MyBase.New(ConnectionString, HierarchyID, BaseTable)
	End Sub

	'================================
	' Overridables
	'================================
	Public Overrides Function GetListOf() As Collections.ArrayList
		'All account codes are leaf levels
		Return GetListOfLeaves()
	End Function

	''' <summary>
	''' Loads the full leaf list just to count it, across all hierarchies.
	''' </summary>
	Public Overrides ReadOnly Property Count() As Long

		Get
			'Accounts are made up of 1 levels only and 
			'all account are leaves
			'so number of leaves is same as all account codes
			Return GetListOfLeaves.Count()
		End Get

	End Property

End Class
