''' <summary>
''' Keeps an ordered list of name/value pairs in two parallel ArrayLists, where position i in one
''' belongs with position i in the other. Pairs can be looked up by name, by value or by index. A
''' failed lookup is caught as an exception; when AutoAdd is set, the pair is then created through
''' add or insert, using a generated name "NAME" plus a number where no name is given. Every setter,
''' add, insert and Remove call sets Changed to True, and only the constructor clears it. The sort
''' methods reorder one list and rebuild the other from it, so each pair stays together.
''' </summary>
Public Class clsVarList
    ''' <summary>
    ''' Both lists must keep the same length and order; every method that changes one changes the
    ''' other at the same index.
    ''' </summary>
    Dim _Names As ArrayList = New ArrayList
    Dim _Values As ArrayList = New ArrayList
    Public AutoAdd As Boolean = False

    ''' <summary>
    ''' Set True even by writes that fail or remove nothing; only New sets it back to False.
    ''' </summary>
    Public Changed As Boolean = False

    Default Public Property Value(ByVal Name As String, Optional ByVal DefaultValue As Object = "") As Object
        Get
            Try
                ' IndexOf gives -1 for a missing name, and reading index -1 throws, which sends a
                ' miss to the Catch; with duplicate names the first one wins.
                Return _Values(_Names.IndexOf(Name))
            Catch Ex As Exception
                ' With AutoAdd, the missing name is appended with DefaultValue, so the next read
                ' returns that stored value.
                If AutoAdd Then add(Name, DefaultValue)
                Return DefaultValue
            End Try
        End Get
        Set(ByVal Value As Object)
            ' Changed is set before the write is tried, so it becomes True even when nothing is
            ' stored.
            Changed = True
            Try
                _Values(_Names.IndexOf(Name)) = Value
            Catch Ex As Exception
                If AutoAdd Then add(Name, Value)
            End Try
        End Set
    End Property

    Default Public Property Value(ByVal Index As Integer, Optional ByVal DefaultValue As Object = "") As Object
        Get
            Try
                Return _Values(Index)
            Catch Ex As Exception
                ' insert only succeeds for Index from 0 to Count. With 3 pairs, reading index 3
                ' appends "NAME3"; reading index 5 adds nothing, but DefaultValue is still
                ' returned.
                If AutoAdd Then insert(Index, "NAME" & CStr(Index), DefaultValue)
                Return DefaultValue
            End Try
        End Get
        Set(ByVal Value As Object)
            Changed = True
            Try
                _Values(Index) = Value
            Catch Ex As Exception
                If AutoAdd Then insert(Index, "NAME" & CStr(Index), Value)
            End Try
        End Set
    End Property

    Public Property Name(ByVal Val As Object) As String
        Get
            Try
                ' Finds the first pair whose value Equals Val.
                Return CType(_Names(_Values.IndexOf(Val)), String)
            Catch Ex As Exception
                ' The generated name uses the current count, so with 4 pairs it is "NAME4".
                ' Without AutoAdd the getter returns Nothing.
                If AutoAdd Then Dim TmpName As String = "NAME" & CStr(_Names.Count) : add(TmpName, Val) : Return TmpName
            End Try
        End Get
        Set(ByVal Value As String)
            Changed = True
            Try
                _Names(_Values.IndexOf(Val)) = Value
            Catch Ex As Exception
                If AutoAdd Then add(Value, Val)
            End Try
        End Set
    End Property

    Public Property NameByValue(ByVal Val As Object) As String
        Get
            Try
                Return CType(_Names(_Values.IndexOf(Val)), String)
            Catch Ex As Exception
                Try
                    ' The retry compares against CStr(Val), so a number such as 5 can find a
                    ' stored string "5".
                    Return CType(_Names(_Values.IndexOf(CStr(Val))), String)
                Catch ExInner As Exception
                    If AutoAdd Then Dim TmpName As String = "NAME" & CStr(_Names.Count) : add(TmpName, Val) : Return TmpName
                End Try
            End Try
        End Get
        Set(ByVal Value As String)
            Changed = True
            Try
                _Names(_Values.IndexOf(Val)) = Value
            Catch Ex As Exception
                If AutoAdd Then add(Value, Val)
            End Try
        End Set
    End Property

    Public Property Name(ByVal Index As Integer) As String
        Get
            Try
                Return CType(_Names(Index), String)
            Catch Ex As Exception
                ' The auto-created pair gets an empty-string value.
                If AutoAdd Then Dim TmpName As String = "NAME" & CStr(Index) : insert(Index, TmpName, "") : Return TmpName
            End Try
        End Get
        Set(ByVal Value As String)
            Changed = True
            Try
                _Names(Index) = Value
            Catch Ex As Exception
                If AutoAdd Then insert(Index, Value, "")
            End Try
        End Set
    End Property

    Public Property NameByIndex(ByVal Index As Integer) As String
        Get
            Try
                Return CType(_Names(Index), String)
            Catch Ex As Exception
                If AutoAdd Then Dim TmpName As String = "NAME" & CStr(Index) : insert(Index, TmpName, "") : Return TmpName
            End Try
        End Get
        Set(ByVal Value As String)
            Changed = True
            Try
                _Names(Index) = Value
            Catch Ex As Exception
                If AutoAdd Then insert(Index, Value, "")
            End Try
        End Set
    End Property


    Public ReadOnly Property NameIndex(ByVal Name As String) As Integer
        Get
            Try
                ' IndexOf returns -1 for a missing name rather than throwing, so -1 means not
                ' found on either path.
                Return _Names.IndexOf(Name)
            Catch Ex As Exception
                Return -1
            End Try
        End Get
    End Property


    Public ReadOnly Property ValueIndex(ByVal Val As Object) As Integer
        Get
            Try
                Return _Values.IndexOf(Val)
            Catch Ex As Exception
                Return -1
            End Try
        End Get
    End Property

    Public Function add(ByVal Name As String, ByVal Val As Object) As Boolean
        Changed = True
        Try
            _Names.Add(Name)
            _Values.Add(Val)
            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function

    Public Function insert(ByVal index As Integer, ByVal Name As String, ByVal Val As Object) As Boolean
        Changed = True
        Try
            _Names.Insert(index, Name)
            _Values.Insert(index, Val)
            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function

    Public Function Remove(ByVal Name As String) As Boolean
        Changed = True
        Try
            Dim i As Integer
            For i = _Names.Count - 1 To 0 Step -1
                ' Going backward keeps RemoveAt from shifting entries not yet checked, so every
                ' pair with this name goes; True is returned even if none matched.
                If _Names(i) = Name Then
                    _Names.RemoveAt(i)
                    _Values.RemoveAt(i)
                End If
            Next
            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function

    Public Function Remove(ByVal Val As Object) As Object
        Changed = True
        Try
            Dim i As Integer
            For i = _Values.Count - 1 To 0 Step -1
                ' This uses late-bound = on Objects. If a comparison throws, the loop stops and
                ' False is returned, but pairs already removed stay removed.
                If _Values(i) = Val Then
                    _Names.RemoveAt(i)
                    _Values.RemoveAt(i)
                End If
            Next
            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function

    Public Function Remove(ByVal Index As Integer) As Boolean
        Changed = True
        Try
            ' An out-of-range index throws here, before either list changes.
            _Names.RemoveAt(Index)
            _Values.RemoveAt(Index)
            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function


    Public ReadOnly Property Count() As Integer
        Get
            Return _Names.Count
        End Get
    End Property

    Public Sub SortNames(Optional ByVal Reverse As Boolean = False)
        ' Each sorted name takes the value at that name's first position in this unsorted copy
        ' not yet taken, so entries of the same name keep their own values.
        Dim TmpNames As ArrayList = _Names.Clone
        Dim TmpValues As ArrayList = New ArrayList
        _Names.Sort()
        Dim i As Integer
        Dim j As Integer
        For i = 0 To _Names.Count - 1
            j = TmpNames.IndexOf(_Names(i))
            ' Worked example: names B,A,B with values 1,2,3 sort to A,B,B. A takes j=1, so value
            ' 2. The first B takes j=0, so value 1, and slot 0 is blanked. The second B then finds
            ' j=2, so value 3. The values become 2,1,3.
            TmpNames(j) = New Object
            TmpValues.Add(_Values(j))
        Next
        _Values = TmpValues
        ' Reversing appends copies from the end backward and then deletes the originals from the
        ' top down. For example, A,B,C becomes A,B,C,C,B,A, and removing indexes 2,1,0 leaves
        ' C,B,A.
        If Reverse Then
            j = _Names.Count - 1
            For i = j To 0 Step -1
                _Names.Add(_Names(i))
                _Values.Add(_Values(i))
            Next
            For i = j To 0 Step -1
                _Names.RemoveAt(i)
                _Values.RemoveAt(i)
            Next
        End If
    End Sub

    Public Sub SortValues()
        Dim i As Integer
        Dim j As Integer
        Dim TmpValues As ArrayList = _Values.Clone
        Dim TmpNames As ArrayList = New ArrayList
        ' Only ascending order is offered here.
        _Values.Sort()
        For i = 0 To _Values.Count - 1
            ' A taken position is blanked, so equal values keep their own names.
            j = TmpValues.IndexOf(_Values(i))
            TmpValues(j) = New Object
            TmpNames.Add(_Names(j))
        Next
        ' Worked example: values 3,1,3 with names x,y,z sort to 1,3,3, and the names become y,x,z.
        _Names = TmpNames
    End Sub

    Public Sub New(Optional ByVal AutoAdd As Boolean = False)
        Changed = False
        ' Me is needed because the parameter hides the field of the same name.
        Me.AutoAdd = AutoAdd
    End Sub
End Class
