''' <summary>
''' Does the editor window's part: loads two model objects, makes the user's edits and selects an
''' entity, printing what the change-tracking model reports.
''' </summary>
Module Example
    Sub Main()
        Dim Tree As New TreeView
        Dim Entities As New MyEntities
        Dim Models() As Object = {New Object, New Object}

        ' Setting the flag before loading keeps the loaded entities, sets and attributes from
        ' counting as new or edited, so the first HasChanges line is expected to print False.
        g_IgnoreDuringLoad = True
        For Index As Integer = 0 To 1
            Dim Entity As MyEntity = Entities.Add(Models(Index))
            ' Linking the node lets the entity be found by node later and lets SelectEntity select
            ' and expand it.
            Entity.TreeNode = Tree.Nodes.Add("Entity " & (Index + 1))
            Dim AttributeSet As MyAttributeSet = Entity.AttributeSets.Add("Set" & (Index + 1), New Inventor.AttributeSet)
            ' The note is 60 characters, over the 50-character short form, so ValueAsString prints
            ' the first 49 characters plus "..." and ValueAsFullString prints all 60.
            AttributeSet.Add("Note", Inventor.ValueTypeEnum.kStringType, New String("n"c, 60))
            AttributeSet.Add("Width", Inventor.ValueTypeEnum.kDoubleType, 12.5)
            AttributeSet.Add("Data", Inventor.ValueTypeEnum.kByteArrayType, New Byte() {1, 2, 3})
        Next
        ' The flag is cleared before any edit so that the edits below are tracked and HasChanges
        ' turns True.
        g_IgnoreDuringLoad = False
        Console.WriteLine("After load: HasChanges = " & Entities.HasChanges)

        ' Collections are 1-based, so index 1 is the first entity and its first set.
        Dim FirstSet As MyAttributeSet = Entities(1).AttributeSets(1)
        Console.WriteLine("Set1 keeps its model set: " & (FirstSet.InventorAttributeSet IsNot Nothing))
        ' Added after the load, so Count is reported new and edited and becomes FirstSet(4).
        FirstSet.Add("Count", Inventor.ValueTypeEnum.kIntegerType, 4)
        FirstSet(2).Name = "Length"
        ' After two renames the name is "Depth" but OriginalName stays "Width", the name it was
        ' loaded with.
        FirstSet(2).Name = "Depth"
        FirstSet(1).Value = "short note"
        ' Deleting only flags Data; it stays in the set and is still printed by the loop.
        FirstSet(3).IsDeleted = True
        Entities(2).AttributeSets(1).Name = "Renamed"
        For Each Entity As MyEntity In Entities
            For Each AttributeSet As MyAttributeSet In Entity.AttributeSets
                Console.WriteLine("Set {0} (was {1}): edited {2}; entity edited {3}",
                                  AttributeSet.Name, AttributeSet.OriginalName, AttributeSet.IsEdited, Entity.IsEdited)
                For Each Att As MyAttribute In AttributeSet
                    Console.WriteLine("  {0} (was {1}): ""{2}"" / ""{3}"" new {4} edited {5} deleted {6}",
                                      Att.Name, Att.OriginalName, Att.ValueAsString, Att.ValueAsFullString,
                                      Att.IsNew, Att.IsEdited, Att.IsDeleted)
                Next
            Next
        Next
        Console.WriteLine("After edits: HasChanges = " & Entities.HasChanges)

        ' The model object given to Add is the lookup key.
        Dim Found As MyEntity = Entities(Models(1))
        Console.WriteLine("Found by node too: " & (Entities(Found.TreeNode) Is Found))
        Found.SelectEntity()
        Console.WriteLine("Selected: {0}, expanded {1}", Tree.SelectedNode.Text, Tree.SelectedNode.IsExpanded)
    End Sub
End Module
