''' <summary>
''' One entry of an FTP folder listing. DirList finds entries by Name and sorts them by it.
''' </summary>
Public Class DirFile : Implements IComparable
    Public Name As String

    Public Sub New(ByVal Name As String)
        Me.Name = Name
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return String.CompareOrdinal(Name, CType(obj, DirFile).Name)
    End Function
End Class
