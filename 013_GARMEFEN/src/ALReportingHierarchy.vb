''' <summary>
''' Maps a row of the hierarchy table (name, active) and manages which hierarchy is active.
''' Assigning Active clears the flag on every other hierarchy and saves this one at once, and
''' GetActiveHierarchy returns the first row flagged active. A second constructor finds the row by
''' name, and Purge deletes the hierarchy together with its accounthierarchy rows.
''' </summary>
Public Class ALReportingHierarchy
    Inherits FENVELIN.CDataEntity

	Private mstrName As String = ""
	Private mblnActive As Boolean

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New("hierarchy", "id", "ID", ConnectionString, True)

    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal HierarchyName As String)
        MyBase.New("hierarchy", "id", "ID", ConnectionString, True)

        Dim ID As Long
        Dim oData As New FENVELIN.CData(ConnectionString)
        ' Single quotes in the name are doubled so the SQL literal stays intact, so O'Brien
        ' becomes O''Brien.
        ID = oData.ExecuteScalar("SELECT id FROM hierarchy WHERE name = '" & Replace(HierarchyName, "'", "''") & "'")
        Me.ID = ID
        oData.DisConnect()
        oData = Nothing

    End Sub

	Public Property Name() As String
		Get
			Return mstrName
		End Get
		Set(ByVal Value As String)
			mstrName = Value
		End Set
	End Property

	Public Property Active() As Boolean
		Get
			Return mblnActive
		End Get
        Set(ByVal Value As Boolean)
            mblnActive = Value
            Dim oData As New FENVELIN.CData(ConnectionString)
            ' Whatever the new value, every other hierarchy row is set to 0 and this one is saved,
            ' so setting False also leaves the others inactive.
            oData.ExecTransaction("UPDATE hierarchy SET active = 0 WHERE id <> " & ID)
            oData.DisConnect()
            oData = Nothing
            Save()
        End Set
	End Property

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub


	Public Overrides Function GetNewInstance() As Object
		Return New ALReportingHierarchy(ConnectionString)
	End Function

	Protected Overrides Sub SetChildObjectExposers()

	End Sub

	Protected Overrides Sub SetFieldPropertyMappings()

		AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.StringFormat)
		AddFieldPropertyMap("active", "Active", FENVELIN.CData.SQLFormatEnum.NumberFormat)

	End Sub

	Protected Overrides Sub SetForeignObjectExposers()

	End Sub

	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

	End Function

	''' <summary>
	''' Returns the first row found with active True, or Nothing when there is none.
	''' </summary>
	Public Function GetActiveHierarchy() As ALReportingHierarchy
		Dim oHier As ALReportingHierarchy
		Dim oW(1, 0) As Object
		oW(0, 0) = "active"
		oW(1, 0) = True
		For Each oHier In GetSearchedListOf(oW)
			Return oHier
		Next
	End Function

    Public Sub Purge()
        Dim oData As New FENVELIN.CData(ConnectionString)
        ' Links in accounthierarchy are removed before the hierarchy row itself.
        oData.ExecTransaction("DELETE FROM accounthierarchy WHERE hierarchy_id = " & ID.ToString)
        oData.ExecTransaction("DELETE FROM hierarchy WHERE id = " & ID.ToString)
        oData.DisConnect()
        oData = Nothing
    End Sub

End Class
