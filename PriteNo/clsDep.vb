' Wraps one dependency file name from a challenge header and reports where that file can be found.
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Public Class clsDep

	Public Shared sRootSkins As String
	Private msFile As String

	Public Sub New(ByVal sDep As String)
		msFile = sDep
	End Sub

	Public ReadOnly Property sFile() As String
		Get
			Return msFile
		End Get
	End Property

	Public Function Presence() As DepPresence
		' The checks run in order: an empty or unset root, then a file under the root folder, then
		' a cache lookup.
		If sRootSkins = "" Then Presence = DepPresence.ciNoPresent : Exit Function
		If System.IO.File.Exists(Path.Combine(sRootSkins, msFile)) Then Presence = DepPresence.ciFolder : Exit Function
		Dim oG As New clsTMCacheFile(msFile)
		If oG.GetCacheFileName <> "" Then Presence = DepPresence.ciCache : Exit Function
		Presence = DepPresence.ciNoPresent
	End Function

End Class
