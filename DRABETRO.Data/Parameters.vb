''' <summary>
''' Keeps a table of named string settings, each with a default, and reads and writes them through
''' an XmlDb whose root is params and whose records are param elements keyed by an id attribute.
''' Parameters must be registered with AddParam before LoadParams, because loading only fills names
''' already in the table and ignores other records in the file. LoadParams remembers the file so the
''' parameterless SaveParams can rewrite it.
''' </summary>
Public Class Parameters

    Private Class Parameter

        Private msValue As String
        Private msDefaut As String
        Public sName As String
        Public bSaved As Boolean

        Public Sub New(ByVal vsName As String, ByVal sDefault As String, ByVal vbSaved As Boolean)
            sName = vsName
            msValue = ""
            msDefaut = sDefault
            bSaved = vbSaved
        End Sub

        Public Property Val() As String
            Get
                ' An empty stored value means the default is in effect, so an explicitly empty
                ' setting reads back as the default.
                Return IIf(msValue = "", msDefaut, msValue)
            End Get
            Set(ByVal Value As String)
                ' Assigning the default stores an empty string, so Val keeps reading the default.
                msValue = IIf (Value = msDefaut, "", Value)
            End Set
        End Property

    End Class

    Private moList As New Hashtable
    Private msfile As String


    Public Sub AddParam(ByVal sName As String, ByVal sDefault As String, ByVal bSaved As Boolean)
        Dim oParam As Parameter

        oParam = New Parameter(sName, sDefault, bSaved)
        ' Hashtable.Add throws on a duplicate name, so each parameter can be registered only once.
        moList.Add(oParam.sName, oParam)

    End Sub

    Public Sub LoadParams(ByVal sFile As String)
        Dim oDb As New XmlDb("params", "param")
        Dim oParam As Parameter

        msfile = sFile

        oDb.InitWrite(sFile)
        For Each oParam In moList.Values
            ' A missing record makes ReadTextS throw, which is swallowed so that parameter keeps
            ' its default.
            Try
                oParam.Val = oDb.ReadTextS(oParam.sName)
            Catch
            End Try
        Next
        oDb.CloseWrite()
        oDb = Nothing
    End Sub

    Default Public Property Param(ByVal sName As String) As String
        Get
            ' An unregistered name yields Nothing from the Hashtable, so reading Val throws.
            Return CType(moList.Item(sName), Parameter).Val
        End Get

        Set(ByVal Value As String)
            CType(moList.Item(sName), Parameter).Val = Value
        End Set

    End Property

    Public Sub SaveParams(ByVal sFile As String)
        Dim oDb As New XmlDb("params", "param")
        Dim oParam As Parameter

        ' The file is deleted first, so only parameters flagged as saved survive a save.
        oDb.DelAll(sFile)

        oDb.InitWrite(sFile)
        For Each oParam In moList.Values
            If oParam.bSaved Then
                ' An empty field name sets the text of the pending record itself.
                oDb.BuildNode("", oParam.Val)
                oDb.AddOne(oParam.sName)
            End If
        Next
        oDb.SaveWrite(sFile)
        oDb.CloseWrite()
        oDb = Nothing
    End Sub

    Public Sub SaveParams()
        ' Uses the file given to the last LoadParams call.
        SaveParams(msfile)
    End Sub

End Class
