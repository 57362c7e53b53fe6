'Namespace declarations.
Public Class DirList : Inherits CollectionBase
    ' default Item property.
    Public Default ReadOnly Property Item(ByVal index As Integer) As DirFile
        Get
            ' Looks up by position in the underlying list, so an index outside 0 to Count - 1
            ' throws rather than returning Nothing.
            Return CType(InnerList.Item(index), DirFile)
        End Get
    End Property

    ''' <summary>
    ''' Linear scan by name: the first entry whose Name matches wins when names repeat, and Nothing
    ''' comes back when none match, so callers must check the result.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal FileName As String) As DirFile
        Get
            Dim Position As Integer

            For Position = 0 To InnerList.Count - 1
                If CType(InnerList.Item(Position), DirFile).Name = FileName _
                        Then
                    Return CType(InnerList.Item(Position), DirFile)
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Same name match as the string indexer but returns only whether a match exists, so callers
    ''' can test before indexing.
    ''' </summary>
    Public ReadOnly Property Exists(ByVal FileName As String) As Boolean
        Get
            Dim Entry As DirFile
            ' Each element is cast to DirFile as the loop runs, which relies on the type checks in
            ' the hooks below.
            For Each Entry In Me.InnerList
                If (Entry.Name = FileName) Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property


    ''' <summary>
    ''' CollectionBase calls these hooks for changes made through its IList view; they reject any
    ''' element that is not a DirFile before the change is stored.
    ''' </summary>
    Protected Overrides Sub OnSet(ByVal index As Integer, _
                                    ByVal oldValue As [Object], _
                                    ByVal newValue As [Object])

        If Not TypeOf newValue Is DirFile Then
            Throw New ArgumentException( _
                    String.Format("Cannot add a {0} type to this " & _
                                    "collection", _
                                    newValue.GetType().ToString()), _
                                    "Value")
        End If

    End Sub

    Protected Overrides Sub OnInsert(ByVal index As Integer, _
                                        ByVal value As Object)

        If Not TypeOf value Is DirFile Then
            Throw New ArgumentException( _
                    String.Format("Cannot add a {0} type to this " & _
                                    "collection", _
                                    value.GetType().ToString()), _
                                    "Value")
        End If

    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, _
                                        ByVal value As Object)

        If Not TypeOf value Is DirFile Then
            Throw New ArgumentException( _
                    String.Format("Cannot add a {0} type to this " & _
                                    "collection", _
                                    value.GetType().ToString()), _
                                    "Value")
        End If

    End Sub

    ''' <summary>
    ''' Writes straight to InnerList and returns the new element's index; the DirFile parameter type
    ''' keeps the element type here.
    ''' </summary>
    Public Function Add(ByVal value As DirFile) As Integer
        Return (Me.InnerList.Add(value))

    End Function

    Public Sub Remove(ByVal value As DirFile)
        ' Remove matching object from collection if present
        Me.InnerList.Remove(value)

    End Sub

    ''' <summary>
    ''' Matches by Equals on the DirFile, not by name as Exists does.
    ''' </summary>
    Public Function Contains(ByVal value As DirFile) As Boolean
        Return (Me.InnerList.Contains(value))

    End Function
    ''' <summary>
    ''' No comparer is passed, so the order comes from the elements' own comparison.
    ''' </summary>
    Public Sub Sort()
        Me.InnerList.Sort()
    End Sub
End Class
