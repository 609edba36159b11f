''' <summary>
''' Keeps a list of analysed clsTMFile objects. PAddFile wraps and classifies one path. PAddZip
''' drops the first listed item whose path equals the archive path, then adds one classified item
''' per entry and returns only those.
''' </summary>
Public Class clsTMFilelist
    Private _oListe As New ArrayList

    Sub New()
        MyBase.New()
    End Sub

    Public Function PAddFile(ByVal sFilePath As String) As clsTMFile
        Dim oNewFile As clsTMFile = New clsTMFile(sFilePath)
        oNewFile.PFileAnalyse()
        _oListe.Add(oNewFile)
        Return oNewFile
    End Function

	Public Function PAddZip(ByVal sZip As String) As ArrayList
		Dim oZip As New ICSharpCode.SharpZipLib.Zip.ZipFile(sZip)
		Dim oFileOld, oFileToAdd As clsTMFile
		Dim oRet As New ArrayList

		For Each oFileOld In _oListe
			If oFileOld.sFilePath = sZip Then
				' Exit For must follow Remove, because the ArrayList enumerator fails once the
				' list changes.
				_oListe.Remove(oFileOld)
				Exit For
			End If
		Next
		For Each oEntr As ICSharpCode.SharpZipLib.Zip.ZipEntry In oZip
			oFileToAdd = New clsTMFile(oEntr.Name, sZip)
			oFileToAdd.PFileAnalyse()
            _oListe.Add(oFileToAdd)
            oRet.Add(oFileToAdd)
		Next
		oZip.Close()
		Return oRet
	End Function

End Class
