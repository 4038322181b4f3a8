' Turns tree nodes and class-ID/unique-ID pairs into IAEntity objects and shows them in a
' TreeView. CTreeObjIdentifier reads a node's Tag, and GetAEntityObject hands the resulting IDs
' and a connection string to an AEntityNodeObject to load the entity. ShowAIEntityTreeNode then
' adds either the entity's children under ParentNode or the entity itself at the tree root. Tags
' join class ID and identifier with a dot, so added nodes can later be resolved the same way.
Imports GARVOFEN
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Data.OleDb

Module modNETEntityInterface

    Function GetAEntityObjectFromNode(ByRef NodeX As TreeNode, _
                                      ByVal ConnectionString As String) As IAEntity

        Dim NodeObject As New CTreeObjIdentifier(CStr(NodeX.Tag))
        GetAEntityObjectFromNode = GetAEntityObject(NodeObject.ClassID, NodeObject.UniqueID, ConnectionString)

    End Function

    Function GetAEntityObject(ByVal ClassID As String, _
                              ByVal UniqueID As Object, _
                              ByVal ConnectionString As String) As IAEntity

        Dim TheAEntitynObject As New AEntityNodeObject
        With TheAEntitynObject
            .UniqueIdentifier = UniqueID
            .BaseType = ClassID

            GetAEntityObject = .GetAEntityObject(ConnectionString)
        End With

    End Function

    Sub ShowAIEntityTreeNode(ByRef TheTree As TreeView, _
                              ByVal NodeIdentifier As CTreeObjIdentifier, _
                              Optional ByVal ShowChildren As Boolean = False, _
                              Optional ByRef ParentNode As TreeNode = Nothing, Optional ByVal ConnectionString As String = "")

        Dim Node As TreeNode
        Dim ObjectX As Object

        Dim AEntity As IAEntity = GetAEntityObject(NodeIdentifier.ClassID, _
                                                          NodeIdentifier.UniqueID, _
                                                          ConnectionString)
        If AEntity IsNot Nothing Then

            ObjectX = AEntity

            ' Parent comes from ParentNode's own parent, not ParentNode itself; with no
            ' ParentNode, or one at root level, Parent stays unset.
            If ParentNode IsNot Nothing Then
                If ParentNode.Parent IsNot Nothing Then
                    AEntity.Parent = GetAEntityObjectFromNode(ParentNode.Parent, ConnectionString)
                End If
            End If

            ' Here ParentNode must be supplied, since children go into its Nodes; the filter
            ' prompt runs before Children is read.
            If ShowChildren Then
                If TypeOf (AEntity) Is IAFilterChildren Then
                    If CType(ObjectX, IAFilterChildren).CanBeFiltered Then
                        CType(ObjectX, IAFilterChildren).FilterCriteria = InputBox("Enter Filter")
                    End If
                End If

                If AEntity.Children IsNot Nothing Then
                    For Each Child As IAEntity In AEntity.Children
                        ' A child without a class ID stops the loop, and children already added
                        ' stay in the tree.
                        If Child.ClsID Is Nothing Then Throw New Exception("Class ID for object " & Child.Name & " is nothing.")
                        ' For ClsID "C" and UniqueIdentifier 7, key and tag are both "C.7" and the
                        ' tooltip is "Key : 7 : Type : " plus TypeName.
                        Node = AddTreeNode(ParentNode.Nodes, Child.ClsID & "." & Child.UniqueIdentifier, Child.Name, Child.ClsID & "." & Child.UniqueIdentifier, "Key : " & Child.UniqueIdentifier & " : Type : " & Child.TypeName, Child.TypeKEY)
                    Next
                End If
            Else
                ' Key uses the loaded entity's IDs, while Tag reuses the requested NodeIdentifier
                ' values, so the two differ if the entity reports other IDs.
                Node = AddTreeNode(TheTree.Nodes, AEntity.ClsID & "." & AEntity.UniqueIdentifier, AEntity.Name, NodeIdentifier.ClassID & "." & NodeIdentifier.UniqueID, "Key : " & AEntity.UniqueIdentifier & " : Type : " & AEntity.TypeName, AEntity.TypeKEY)
            End If
        End If

        AEntity = Nothing
        Node = Nothing

    End Sub

    Function RefAIEntityTreeNode() As Object

    End Function

End Module
