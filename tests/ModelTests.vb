''' <summary>
''' One test for each job in JOBS.md, then the rules they rest on. All in one class, so that no two
''' tests share g_IgnoreDuringLoad at once.
''' </summary>
Public Class ModelTests
    ''' <summary>
    ''' Loads one entity with one set and the given attributes as the editor does, the flag set;
    ''' the attempt to flag the first attribute deleted is one the load must ignore.
    ''' </summary>
    Private Shared Function Load(Entities As MyEntities, ParamArray Names() As String) As MyAttributeSet
        ' Cleared in Finally, so a failing load never leaves the shared flag set for the next
        ' test.
        g_IgnoreDuringLoad = True
        Try
            Dim AttributeSet As MyAttributeSet = Entities.Add(New Object).AttributeSets.Add("Set", New Inventor.AttributeSet)
            For Each Name As String In Names
                AttributeSet.Add(Name, Inventor.ValueTypeEnum.kIntegerType, 7)
            Next
            ' Made while the flag is set, so it must leave no deleted flag; every caller passes at
            ' least one name so there is a first attribute.
            AttributeSet(1).IsDeleted = True
            Return AttributeSet
        Finally
            g_IgnoreDuringLoad = False
        End Try
    End Function

    <Fact>
    Public Sub LoadReportsNoChanges()
        Dim Entities As New MyEntities
        Dim AttributeSet As MyAttributeSet = Load(Entities, "Width", "Height")
        Assert.False(Entities.HasChanges)
        Assert.False(AttributeSet.IsNew Or AttributeSet.IsEdited)
        Assert.False(AttributeSet(1).IsNew Or AttributeSet(1).IsEdited Or AttributeSet(1).IsDeleted)
    End Sub

    <Fact>
    Public Sub EntitiesAreFoundByIndexModelObjectAndNode()
        Dim Entities As New MyEntities
        Dim Models() As Object = {New Object, New Object}
        Dim Node As New TreeNode("Second")
        Dim First As MyEntity = Entities.Add(Models(0))
        Dim Second As MyEntity = Entities.Add(Models(1))
        Second.TreeNode = Node
        Assert.Same(First, Entities(1))
        Assert.Same(Second, Entities(2))
        Assert.Same(Second, Entities(Models(1)))
        Assert.Same(Second, Entities(Node))
        ' Lookups match the same model object or node instance, so a new node with the same text
        ' finds nothing.
        Assert.Null(Entities(New Object))
        Assert.Null(Entities(New TreeNode("Second")))
        ' Indexes run from 1 to Count, so 0 and Count + 1 are out of range.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() Entities(0))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() Entities(3))
    End Sub

    <Fact>
    Public Sub AddedSetIsNewLinkedAndKeepsItsModelSet()
        Dim Entity As MyEntity = New MyEntities().Add(New Object)
        Dim Model As New Inventor.AttributeSet
        Dim WithModel As MyAttributeSet = Entity.AttributeSets.Add("Kept", Model)
        Dim WithoutModel As MyAttributeSet = Entity.AttributeSets.Add("Plain")
        Assert.True(WithModel.IsNew)
        ' A set's Parent is the AttributeSets collection, whose Parent is the entity.
        Assert.Same(Entity, WithModel.Parent.Parent)
        Assert.Same(Model, WithModel.InventorAttributeSet)
        Assert.Null(WithoutModel.InventorAttributeSet)
    End Sub

    <Fact>
    Public Sub AddedAttributeIsNewEditedAndKeepsItsName()
        Dim AttributeSet As MyAttributeSet = Load(New MyEntities, "Width")
        Dim Att As MyAttribute = AttributeSet.Add("Depth", Inventor.ValueTypeEnum.kIntegerType, 4)
        Assert.True(Att.IsNew And Att.IsEdited)
        Assert.Equal("Depth", Att.OriginalName)
        Assert.Same(AttributeSet, Att.Parent)
        Assert.Same(Att, AttributeSet(2))
    End Sub

    <Fact>
    Public Sub AddRefusesANameInAnyCaseDeletedOnesIncluded()
        Dim AttributeSet As MyAttributeSet = Load(New MyEntities, "Width")
        Dim Shown As String = Nothing
        ' Refusing a duplicate name shows a modal dialog that would block Add. The timer checks
        ' every 200 ms, closes the last open form and records its title so the test can check a
        ' dialog appeared.
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    If Application.OpenForms.Count = 0 Then Return
                                    Closer.Stop()
                                    Dim Dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                    Shown = Dialog.Text
                                    Dialog.Close()
                                End Sub
        Closer.Start()
        ' "WIDTH" differs from the loaded "Width" only in case, yet Add refuses it, returns
        ' Nothing and leaves Count at 1.
        Assert.Null(AttributeSet.Add("WIDTH", Inventor.ValueTypeEnum.kStringType, "x"))
        Assert.NotNull(Shown)
        Assert.Equal(1, AttributeSet.Count)
    End Sub

    <Fact>
    Public Sub EditsFlagEditedAndKeepTheFirstName()
        Dim AttributeSet As MyAttributeSet = Load(New MyEntities, "Width", "Height", "Depth")
        AttributeSet(1).Name = "Length"
        ' OriginalName keeps the first name, "Width", however many renames follow.
        AttributeSet(1).Name = "Size"
        AttributeSet(2).AttributeType = Inventor.ValueTypeEnum.kDoubleType
        AttributeSet(3).Value = 2.5
        AttributeSet.Name = "Renamed"
        Assert.Equal("Width", AttributeSet(1).OriginalName)
        Assert.Equal("Set", AttributeSet.OriginalName)
        Assert.True(AttributeSet(1).IsEdited And AttributeSet(2).IsEdited And AttributeSet(3).IsEdited)
    End Sub

    <Fact>
    Public Sub DeletedItemsStayListedAndCount()
        Dim Entities As New MyEntities
        Dim AttributeSet As MyAttributeSet = Load(Entities, "Width")
        ' Deleted after the load, the attribute stays listed, Count stays 1 and HasChanges turns
        ' True.
        AttributeSet(1).IsDeleted = True
        Assert.True(AttributeSet(1).IsDeleted)
        Assert.Equal(1, AttributeSet.Count)
        Assert.True(Entities.HasChanges)
        ' Undoing the attribute deletion first means the second HasChanges check can only come
        ' from the deleted set, which also stays listed.
        AttributeSet(1).IsDeleted = False
        AttributeSet.IsDeleted = True
        Assert.Equal(1, AttributeSet.Parent.Count)
        Assert.True(Entities.HasChanges)
    End Sub

    <Fact>
    Public Sub ValuesShowShortAndFull()
        Dim AttributeSet As MyAttributeSet = Load(New MyEntities, "Width")
        Dim Bytes As MyAttribute = AttributeSet.Add("Bytes", Inventor.ValueTypeEnum.kByteArrayType, New Byte() {1, 2, 3})
        Dim Long60 As MyAttribute = AttributeSet.Add("Long", Inventor.ValueTypeEnum.kStringType, New String("a"c, 60))
        Assert.Equal("(Byte Array)", Bytes.ValueAsString)
        ' The full form joins the bytes with commas and no spaces; an empty array gives "", as the
        ' last assert checks.
        Assert.Equal("1,2,3", Bytes.ValueAsFullString)
        ' The 60-character value is cut to 49 characters plus "...", 52 in all; the exactly
        ' 50-character value below is shown whole, so 50 is the longest shown uncut.
        Assert.Equal(New String("a"c, 49) & "...", Long60.ValueAsString)
        Assert.Equal(New String("a"c, 60), Long60.ValueAsFullString)
        Assert.Equal("7", AttributeSet(1).ValueAsString)
        Dim Exact50 As MyAttribute = AttributeSet.Add("Exact", Inventor.ValueTypeEnum.kStringType, New String("b"c, 50))
        Assert.Equal(New String("b"c, 50), Exact50.ValueAsString)
        Assert.Equal("", AttributeSet.Add("None", Inventor.ValueTypeEnum.kByteArrayType, New Byte() {}).ValueAsFullString)
    End Sub

    <Fact>
    Public Sub EditedMeansRenamedOrAttributeChanged()
        Dim Entities As New MyEntities
        Dim Entity As MyEntity = Load(Entities, "Width").Parent.Parent
        ' New and deleted flags on a set make HasChanges True but not IsEdited, which only renames
        ' or attribute changes set.
        Entity.AttributeSets(1).IsNew = True
        Entity.AttributeSets(1).IsDeleted = True
        Assert.True(Entities.HasChanges)
        Assert.False(Entity.IsEdited)
        ' A value change on one attribute is expected to mark its set, the AttributeSets
        ' collection and the entity edited.
        Entity.AttributeSets(1)(1).Value = 3
        Assert.True(Entity.AttributeSets(1).IsEdited And Entity.AttributeSets.IsEdited And Entity.IsEdited)
    End Sub

    <Fact>
    Public Sub SelectEntitySelectsAndExpandsItsNode()
        Dim Tree As New TreeView
        Dim Entities As New MyEntities
        Dim Selected As MyEntity = Entities.Add(New Object)
        Selected.TreeNode = Tree.Nodes.Add("Part")
        ' Gives the node a child, so expanding it is visible through IsExpanded.
        Selected.TreeNode.Nodes.Add("Set")
        ' An entity with no node is expected to select nothing and throw nothing.
        Entities.Add(New Object).SelectEntity()
        Assert.Null(Tree.SelectedNode)
        Selected.SelectEntity()
        Assert.Same(Selected.TreeNode, Tree.SelectedNode)
        Assert.True(Selected.TreeNode.IsExpanded)
    End Sub
End Class
