''' <summary>
''' The local catalogue: every Ressource by its sID, stored in the same shape as the downloaded
''' lists, so LoadOneXML reads it back and SaveOneXML writes it.
''' </summary>
Public Class DBRess
    Private moRess As New Hashtable
    Private msFile As String

    Public Sub New(ByVal sFile As String)
        Dim oDb As New DRABETRO.Data.XmlDb("index", "ress")
        Dim oRess As Ressource
        msFile = sFile
        For Each oNode As Xml.XmlNode In oDb.ReadAll(sFile)
            oRess = New Ressource
            If oRess.LoadOneXML("", oNode) Then AddRess(oRess)
        Next
        oDb.CloseWrite()
    End Sub

    Public Sub PSaveDB()
        Dim oDb As New DRABETRO.Data.XmlDb("index", "ress")
        oDb.DelAll(msFile)
        oDb.InitWrite(msFile)
        For Each oRess As Ressource In moRess.Values
            oRess.SaveOneXML(oDb)
        Next
        oDb.SaveWrite(msFile)
        oDb.CloseWrite()
    End Sub

    ''' <summary>
    ''' Validated items count in the total, and as new or update by their status; the others count
    ''' as not validated. Deleted items and types that are not registered are left out.
    ''' </summary>
    Public Sub PCountRess()
        goTypes.ResetCount()
        For Each oRess As Ressource In moRess.Values
            If oRess.isNotDeleted Then
                Try
                    If oRess.bValidated Then
                        goTypes.CptTot(oRess.sType)
                        If oRess.iStatus = Ressource.cStatus.ciNew Then goTypes.CptNew(oRess.sType)
                        If oRess.iStatus = Ressource.cStatus.ciNeedUpdate Then goTypes.CptUpd(oRess.sType)
                    Else
                        goTypes.CptVal(oRess.sType)
                    End If
                Catch ex As NullReferenceException
                End Try
            End If
        Next
    End Sub

    Public Function GetRessByFilter(ByRef oFilter As Filter) As ArrayList
        Dim oList As New ArrayList
        For Each oRess As Ressource In moRess.Values
            If UCase(oRess.sType) = UCase(oFilter("Type")) Then oList.Add(oRess)
        Next
        Return oList
    End Function

    Public Function GetOneRess(ByVal sID As String) As Ressource
        Return CType(moRess(sID), Ressource)
    End Function

    Public Function GetAllRess() As ICollection
        Return moRess.Values
    End Function

    Public Sub AddRess(ByRef oRess As Ressource)
        moRess(oRess.sID) = oRess
    End Sub

End Class
