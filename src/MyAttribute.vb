''' <summary>
''' Holds one attribute's name, value type and value, along with change flags, a link to its owning
''' set and the tree node that displays it. The name, type and value setters mark the attribute
''' edited, and the new and deleted flags are stored, unless the global load flag is set, so objects
''' filled while loading start unchanged. The first name assigned is kept as the original name. Two
''' read-only properties format the value for display.
''' </summary>
Friend Class MyAttribute
    Private m_Name As String = ""
    ''' <summary>
    ''' Set only by the Name setter, from the first name given while m_Name is still empty.
    ''' </summary>
    Private m_OriginalName As String
    Private m_Type As Inventor.ValueTypeEnum
    Private m_Value As Object
    Private m_parent As MyAttributeSet
    Private m_Node As TreeNode
    Private m_IsEdited As Boolean = False
    Private m_Deleted As Boolean = False
    Private m_New As Boolean = False

    Public Property IsNew As Boolean
        Set(value As Boolean)
            ' While loading, the flag keeps its current value rather than taking the new one.
            If g_IgnoreDuringLoad <> True Then
                m_New = value
            End If
        End Set
        Get
            Return m_New
        End Get
    End Property
    Public Property IsDeleted As Boolean
        Set(value As Boolean)
            If g_IgnoreDuringLoad <> True Then
                m_Deleted = value
            End If
        End Set
        Get
            Return m_Deleted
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
    Public Property Name As String
        Set(value As String)
            ' Capturing before the assignment means setting "A" then "B" leaves OriginalName as
            ' "A" and Name as "B".
            If m_Name = "" Then m_OriginalName = value
            m_Name = value
            If g_IgnoreDuringLoad <> True Then
                m_IsEdited = True
            End If
        End Set
        Get
            Return m_Name
        End Get
    End Property

    Public ReadOnly Property OriginalName As String
        Get
            Return m_OriginalName
        End Get
    End Property
    Public Property AttributeType As Inventor.ValueTypeEnum
        Set(value As Inventor.ValueTypeEnum)
            m_Type = value
            If g_IgnoreDuringLoad <> True Then
                m_IsEdited = True
            End If
        End Set
        Get
            Return m_Type
        End Get
    End Property
    Public Property Value As Object
        Set(value As Object)
            m_Value = value
            If g_IgnoreDuringLoad <> True Then
                m_IsEdited = True
            End If
        End Set

        Get
            Return m_Value
        End Get

    End Property
    Public ReadOnly Property ValueAsString As String
        Get
            If Me.AttributeType = Inventor.ValueTypeEnum.kByteArrayType Then
                Return "(Byte Array)"
            ElseIf Me.AttributeType = Inventor.ValueTypeEnum.kStringType Then
                Dim Str As String
                Str = m_Value
                ' A 60-character string returns its first 49 characters followed by "..."; strings
                ' of 50 or fewer characters come back whole.
                If Str.Length > 50 Then
                    Return Str.Substring(0, 49) + "..."
                Else
                    Return m_Value
                End If
            Else
                Return m_Value.ToString
            End If
        End Get
    End Property
    Public ReadOnly Property ValueAsFullString As String
        Get
            Dim Str As String = ""

            If AttributeType = Inventor.ValueTypeEnum.kByteArrayType Then
                ' Byte arrays render as comma-separated decimal values, so bytes 1, 2 and 255 give
                ' "1,2,255".
                For Each B As Byte In m_Value
                    If Str = "" Then
                        Str = B
                    Else
                        Str = Str & "," & B
                    End If
                Next
                Return Str
            Else
                Return m_Value.ToString
            End If
        End Get
    End Property
    Public ReadOnly Property IsEdited As Boolean
        Get
            Return m_IsEdited
        End Get
    End Property
    Public Property Parent As MyAttributeSet
        Set(value As MyAttributeSet)
            m_parent = value
        End Set
        Get
            Return m_parent
        End Get
    End Property
End Class
