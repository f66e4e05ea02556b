''' <summary>
''' Represents one attribute set as a collection of attribute objects, with its own name, change
''' flags, tree node and owning collection, plus an optional reference to an Inventor attribute set.
''' Add creates attributes through their own setters, so the load flag decides whether they come out
''' flagged new and edited. Edited status rolls up from the children: a set counts as edited when it
''' was renamed or when any of its attributes is edited, new or deleted.
''' </summary>
Friend Class MyAttributeSet
    Inherits CollectionBase

    Private m_originalName As String = ""
    Private m_name As String = ""
    Private m_Parent As MyAttributeSets
    Private m_Node As TreeNode
    Private m_isEdited As Boolean = False
    Private m_isDeleted As Boolean = False
    Private m_isNew As Boolean = False
    ''' <summary>
    ''' Stays Nothing unless a caller assigns it, as MyAttributeSets.Add does from its optional
    ''' argument.
    ''' </summary>
    Private m_inventorAttributeSet As Inventor.AttributeSet = Nothing

    Public Property IsNew As Boolean
        Set(value As Boolean)
            If g_IgnoreDuringLoad <> True Then
                m_isNew = value
            End If
        End Set
        Get
            Return m_isNew
        End Get
    End Property

    Public Property IsDeleted As Boolean
        Set(value As Boolean)
            If g_IgnoreDuringLoad <> True Then
                m_isDeleted = value
            End If
        End Set
        Get
            Return m_isDeleted
        End Get
    End Property
    Public Function Add(Name As String, AttribType As Inventor.ValueTypeEnum, Value As Object) As MyAttribute
        Try
            Dim NewObj As New MyAttribute
            ' Names are compared upper-cased, so "Width" and "WIDTH" clash; attributes flagged
            ' deleted stay in the list and still count.
            For Each Item As MyAttribute In Me
                If Item.Name.ToUpper = Name.ToUpper Then
                    MsgBox("The specified attribute name already exists.")
                    Return Nothing
                End If
            Next
            NewObj.Name = Name
            NewObj.AttributeType = AttribType
            NewObj.Value = Value
            NewObj.IsNew = True
            NewObj.Parent = Me
            List.Add(NewObj)
            ' Any exception thrown in the block also yields Nothing, without the message shown for
            ' a duplicate.
            Add = NewObj
            NewObj = Nothing
        Catch ex As Exception
            Add = Nothing
        End Try
    End Function

    Public ReadOnly Property IsEdited As Boolean
        Get
            If m_isEdited Then Return True
            For Each Att As MyAttribute In Me
                If Att.IsEdited Or Att.IsNew Or Att.IsDeleted Then Return True
            Next
            Return False
        End Get
    End Property
    Public Property Parent As MyAttributeSets
        Set(value As MyAttributeSets)
            m_Parent = value
        End Set
        Get
            Return m_Parent
        End Get
    End Property
    Public Property Name As String
        Get
            Return m_name
        End Get
        Set(value As String)
            ' The first name set while the name is empty becomes OriginalName.
            If m_name = "" Then m_originalName = value
            m_name = value
            If g_IgnoreDuringLoad <> True Then
                m_isEdited = True
            End If
        End Set
    End Property
    Public ReadOnly Property OriginalName As String
        Get
            Return m_originalName
        End Get
    End Property
    Default Public ReadOnly Property Item(indexKey As Integer) As MyAttribute
        Get
            ' Indexing is one-based: Item(1) reads list position 0, and an out-of-range index
            ' throws from the underlying list.
            Return CType(List.Item(indexKey - 1), MyAttribute)
        End Get
    End Property
    Public Property TreeNode As TreeNode
        Set(value As TreeNode)
            m_Node = value
        End Set
        Get
            Return m_Node
        End Get
    End Property
    Public Property InventorAttributeSet As Inventor.AttributeSet
        Set(value As Inventor.AttributeSet)
            m_inventorAttributeSet = value
        End Set
        Get
            Return m_inventorAttributeSet
        End Get
    End Property
End Class
