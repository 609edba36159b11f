''' <summary>
''' Criteria read by Ressource.isFiltered, by name. Empty texts and a zero status select
''' everything; Valid 1 keeps the validated items, 0 the others.
''' </summary>
Public Class Filter
    Private moCrit As New Hashtable

    Public Sub New()
        moCrit("Type") = ""
        moCrit("Author") = ""
        moCrit("Name") = ""
        moCrit("Date") = ""
        moCrit("Valid") = 1
        moCrit("Status") = 0
    End Sub

    Default Public Property Crit(ByVal sName As String) As Object
        Get
            Return moCrit(sName)
        End Get
        Set(ByVal Value As Object)
            moCrit(sName) = Value
        End Set
    End Property

End Class
