''' <summary>
''' Wraps one Inventor object together with its attribute sets and the tree node that shows it. The
''' constructor creates the attribute set collection and points it back here, so AttributeSets is
''' never Nothing after construction. SelectEntity brings the entity's node into view in its tree.
''' </summary>
Friend Class MyEntity
    Private m_Entity As Object
    Private m_AttributeSets As MyAttributeSets
    Private m_Node As TreeNode
    Private m_New As Boolean

    Public Sub SelectEntity()
        ' Does nothing when no node has been assigned.
        If m_Node IsNot Nothing Then
            m_Node.TreeView.SelectedNode = m_Node
            m_Node.Expand()
        End If
    End Sub

    Public Property IsNew As Boolean
        Set(value As Boolean)
            If g_IgnoreDuringLoad <> True Then
                m_New = value
            End If
        End Set
        Get
            Return m_New
        End Get
    End Property
    ''' <summary>
    ''' Derived only from the attribute sets; the entity's own new flag is checked separately, as
    ''' HasChanges does.
    ''' </summary>
    Public ReadOnly Property IsEdited As Boolean
        Get
            For Each AttributeSet As MyAttributeSet In AttributeSets
                If AttributeSet.IsEdited Then Return True
            Next
            Return False
        End Get
    End Property
    Public Property Entity() As Object
        Set(value As Object)
            m_Entity = value
        End Set
        Get
            Return m_Entity
        End Get
    End Property
    Public ReadOnly Property AttributeSets() As MyAttributeSets
        Get
            Return m_AttributeSets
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
    Public Sub New()
        m_AttributeSets = New MyAttributeSets
        m_AttributeSets.Parent = Me
        m_Entity = Nothing
    End Sub
End Class
