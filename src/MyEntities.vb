''' <summary>
''' Collects the entity wrappers shown in the tree and reports whether anything in them needs
''' saving. Entities can be found by one-based position, by the exact Inventor object they wrap or
''' by their tree node.
''' </summary>
Friend Class MyEntities
    Inherits CollectionBase

    Public Function Add(Entity As Object) As MyEntity
        Try
            Dim NewObj As New MyEntity
            NewObj.Entity = Entity
            List.Add(NewObj)
            Add = NewObj
            NewObj = Nothing
        Catch ex As Exception
            Add = Nothing
        End Try
    End Function

    Public ReadOnly Property HasChanges As Boolean
        Get
            ' Walks the entity, set and attribute levels, returning True at the first new, edited
            ' or deleted item found.
            For Each MyEntity As MyEntity In Me
                If MyEntity.IsEdited Or MyEntity.IsNew Then Return True
                For Each AttributeSet As MyAttributeSet In MyEntity.AttributeSets
                    If AttributeSet.IsDeleted Or AttributeSet.IsEdited Or AttributeSet.IsNew Then Return True
                    For Each Att As MyAttribute In AttributeSet
                        If Att.IsDeleted Or Att.IsEdited Or Att.IsNew Then Return True
                    Next
                Next
            Next
            Return False
        End Get
    End Property


    Default Public ReadOnly Property Item(indexKey As Integer) As MyEntity
        Get
            Return CType(List.Item(indexKey - 1), MyEntity)
        End Get
    End Property
    Default Public ReadOnly Property Item(InventorEntity As Object) As MyEntity
        Get
            For Each MyEntity As MyEntity In Me
                ' Uses reference identity, so only the very object stored through Add matches; an
                ' unmatched lookup returns Nothing.
                If MyEntity.Entity Is InventorEntity Then Return MyEntity
            Next
            Return Nothing
        End Get
    End Property
    Default Public ReadOnly Property Item(Node As TreeNode) As MyEntity
        Get
            For Each MyEntity As MyEntity In Me
                ' Matching is by node reference; returns Nothing when no entity owns the node.
                If MyEntity.TreeNode Is Node Then Return MyEntity
            Next
            Return Nothing
        End Get
    End Property
End Class
