''' <summary>
''' Sorts list rows on the text of one column, read as dates for the "DATE" type. A negative
''' order sorts the other way.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    Private miColumn As Integer
    Private miOrder As Integer
    Private msType As String

    Public Sub New(ByVal iColumn As Integer, ByVal iOrder As Integer, ByVal sType As String)
        miColumn = iColumn
        miOrder = iOrder
        msType = sType
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim sX As String = CType(x, ListViewItem).SubItems(miColumn).Text
        Dim sY As String = CType(y, ListViewItem).SubItems(miColumn).Text
        If msType = "DATE" Then
            Return Date.Compare(Date.Parse(sX), Date.Parse(sY)) * miOrder
        End If
        Return String.Compare(sX, sY) * miOrder
    End Function

End Class
