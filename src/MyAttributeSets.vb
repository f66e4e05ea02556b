''' <summary>
''' Holds the attribute sets of one entity and creates them through Add, which links each new set
''' back to this collection and optionally to an Inventor attribute set. IsEdited reports True when
''' any contained set does.
''' </summary>
Friend Class MyAttributeSets
    Inherits CollectionBase
    Private m_parent As MyEntity
    Private m_isEdited As Boolean = False
    Private m_New As Boolean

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
    ''' Unlike MyAttributeSet.Add, this makes no duplicate check, so two sets may share a name;
    ''' exceptions return Nothing.
    ''' </summary>
    Public Function Add(Name As String, Optional InventorAttributeSet As Inventor.AttributeSet = Nothing) As MyAttributeSet
        Try
            Dim NewObj As New MyAttributeSet
            NewObj.Parent = Me
            NewObj.Name = Name
            NewObj.InventorAttributeSet = InventorAttributeSet
            ' Ignored while loading, so sets created from existing data stay unflagged.
            NewObj.IsNew = True
            List.Add(NewObj)
            Add = NewObj
            NewObj = Nothing
        Catch ex As Exception
            Add = Nothing
        End Try
    End Function

    Public ReadOnly Property IsEdited As Boolean
        Get
            If m_isEdited Then Return True
            For Each AttributeSet As MyAttributeSet In Me
                If AttributeSet.IsEdited Then Return True
            Next
            Return False
        End Get
    End Property
    Public Property Parent As MyEntity
        Set(value As MyEntity)
            m_parent = value
        End Set
        Get
            Return m_parent
        End Get
    End Property

    Default Public ReadOnly Property Item(indexKey As Integer) As MyAttributeSet
        Get
            ' One-based: Item(1) returns the first set added.
            Return CType(List.Item(indexKey - 1), MyAttributeSet)
        End Get
    End Property

End Class
