''' <summary>
''' Holds a group's bounding corners and its members as two parallel arrays, each member being an
''' object kind plus that object's number. MemberClass, the default property, sets the member count
''' when it grows its array, and MemberObjNum fills the matching number. RemoveMember and
''' DeleteMember shrink or clear both arrays together. cBKBoard inherits this to hold the objects of
''' a blackboard.
''' </summary>
Class cGroup
    Dim m_ClassName As String = "cGroup"

    Dim m_pX1 As Single
    Dim m_pY1 As Single
    Dim m_pX2 As Single
    Dim m_pY2 As Single

    Dim m_MemberClass() As EnumObjectSelect
    Dim m_MemberObjNum() As Integer
    Dim m_MemberNum As Integer = 0

    Dim m_FlagBKBoard As Boolean = False


    Property FlagBKBoard() As Boolean
        Get
            Return (m_FlagBKBoard)
        End Get
        Set(Value As Boolean)
            m_FlagBKBoard = Value
        End Set
    End Property

    Property PX1() As Single
        Get
            Return (m_pX1)
        End Get
        Set(Value As Single)
            m_pX1 = Value
        End Set
    End Property

    Property PY1() As Single
        Get
            Return (m_pY1)
        End Get
        Set(Value As Single)
            m_pY1 = Value
        End Set
    End Property

    Property PX2() As Single
        Get
            Return (m_pX2)
        End Get
        Set(Value As Single)
            m_pX2 = Value
        End Set
    End Property

    Property PY2() As Single
        Get
            Return (m_pY2)
        End Get
        Set(Value As Single)
            m_pY2 = Value
        End Set
    End Property

    Default Property MemberClass(Index As Integer) As EnumObjectSelect
        Get
            Return (m_MemberClass(Index))
        End Get
        Set(Value As EnumObjectSelect)
            ' Setting an index past the current upper bound grows the array to that index and sets
            ' the count to Index + 1; setting an existing index keeps the count. Example: setting
            ' index 0 and then index 2 gives a count of 3.
            If (cPublicVar.GetUbound(m_MemberClass, 0) < Index) Then
                ReDim Preserve m_MemberClass(0 To Index)
                m_MemberNum = Index + 1
            End If
            m_MemberClass(Index) = Value
        End Set
    End Property

    Property MemberObjNum(Index As Integer) As Integer
        Get
            Return (m_MemberObjNum(Index))
        End Get
        Set(Value As Integer)
            ' Grows only this array and never changes the count. So each index given to
            ' MemberClass also needs a MemberObjNum, because RemoveMember reads both arrays at
            ' every index of m_MemberClass.
            If (cPublicVar.GetUbound(m_MemberObjNum, 0) < Index) Then
                ReDim Preserve m_MemberObjNum(0 To Index)
            End If
            m_MemberObjNum(Index) = Value
        End Set
    End Property

    ReadOnly Property MemberNum() As String
        Get
            Return (CStr(m_MemberNum))
        End Get

    End Property

    ''' <summary>
    ''' Removes the first member that matches both kind and number. Returns 0 when nothing matches,
    ''' -1 when the group becomes empty, and otherwise the new upper bound.
    ''' </summary>
    Function RemoveMember(ObjType As EnumObjectSelect, ObjNum As Integer) As Integer
        Dim i, j, k As Integer
        Dim FoundIndex As Integer

        FoundIndex = -1
        For i = 0 To cPublicVar.GetUbound(m_MemberClass, 0)
            If ((m_MemberClass(i) = ObjType) And (m_MemberObjNum(i) = ObjNum)) Then
                FoundIndex = i
                Exit For
            End If
        Next

        If (FoundIndex = -1) Then
            Return (0)
        End If

        k = cPublicVar.GetUbound(m_MemberClass, 0)

        ' Shifts the later members down one place in both arrays. Example: with upper bound 2,
        ' removing index 0 moves entries 1 and 2 to 0 and 1, shrinks both arrays to 0..1, lowers
        ' the count from 3 to 2 and returns 1.
        For j = FoundIndex To k - 1
            m_MemberClass(j) = m_MemberClass(j + 1)
            m_MemberObjNum(j) = m_MemberObjNum(j + 1)
        Next

        If (k > 0) Then
            ReDim Preserve m_MemberClass(0 To k - 1)
            ReDim Preserve m_MemberObjNum(0 To k - 1)
            m_MemberNum -= 1

            Return (k - 1)
        Else
            Erase m_MemberClass
            Erase m_MemberObjNum
            m_MemberNum = 0

            Return (-1)
        End If

    End Function

    Sub DeleteMember()
        Erase m_MemberClass
        Erase m_MemberObjNum
        m_MemberNum = 0

    End Sub

End Class
