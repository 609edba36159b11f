' Saves and restores the game's system config, profile and score files as zip archives in
' sBackupDir; both shared folders must be set before any call. PBackup stores every matching file
' at the archive root under its file name. PRestore sends each entry back to the folder that
' matches its suffix. PAutoBackup adds a daily rotating backup on top of PBackup.
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Public Class clsSaver

	Public Shared sBackupDir As String
	Public Shared sGameDir As String

	Public Sub New()
	End Sub

	Public Shared Sub PAutoBackup()
		Dim iCpt As Integer
		Dim sDelFile As String
		' Runs only when the AutoBackup setting is "1". It runs at most once per calendar day,
		' because the archive name carries the date in yyyyMMdd form.
		If goPar.Param("AutoBackup") <> "1" Then Exit Sub
		If Not Directory.Exists(sBackupDir) Then Directory.CreateDirectory(sBackupDir)
		Dim sDestZip As String = "Auto_" + DateTime.Now.ToString("yyyyMMdd") + ".zip"
		If File.Exists(Path.Combine(sBackupDir, sDestZip)) Then Exit Sub
		' Starting a year ahead lets the first file found become the oldest candidate; the loop
		' then keeps the earliest creation time.
		Dim dtOld As DateTime = DateTime.Now.AddYears(1)
		For Each sFileTmp As String In Directory.GetFiles(sBackupDir, "Auto_*.zip")
			iCpt += 1
			If File.GetCreationTime(sFileTmp) < dtOld Then sDelFile = sFileTmp : dtOld = File.GetCreationTime(sFileTmp)
		Next
		' With four or more automatic archives, the oldest is deleted before the new one is made.
		' Starting from four archives, the count stays at four.
		If iCpt >= 4 Then File.Delete(sDelFile)
		PBackup(sDestZip)
	End Sub

	Public Shared Sub PBackup(ByVal sZip As String)
		If Not Directory.Exists(sBackupDir) Then Directory.CreateDirectory(sBackupDir)
		Dim oZip As New ZipOutputStream(File.Create(Path.Combine(sBackupDir, sZip)))
		' Level 9 is the strongest compression.
		oZip.SetLevel(9)
		Try
			For Each sFile As String In Directory.GetFiles(sGameDir, "*.SystemConfig.Gbx")
				PAddFile(oZip, sFile, Path.GetFileName(sFile))
			Next
			For Each sFile As String In Directory.GetFiles(Path.Combine(sGameDir, "GameData\Profiles"), "*.Profile.Gbx")
				PAddFile(oZip, sFile, Path.GetFileName(sFile))
			Next
			For Each sFile As String In Directory.GetFiles(Path.Combine(sGameDir, "GameData\Scores"), "*.Scores.Gbx")
				PAddFile(oZip, sFile, Path.GetFileName(sFile))
			Next
		Catch ex As Exception
			' A partial archive would stand for the day's automatic backup, so it is removed.
			oZip.Close()
			File.Delete(Path.Combine(sBackupDir, sZip))
			Throw
		End Try
		oZip.Finish()
		oZip.Close()
		oZip = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
	End Sub

	Public Shared Sub PRestore(ByVal sZip As String)
		Dim oZip As New ZipFile(Path.Combine(sBackupDir, sZip))
		Dim oStream As Stream
		Dim sEntryName As String
		Try
			For Each oZEntry As ZipEntry In oZip
				sEntryName = Path.GetFileName(oZEntry.Name)
				If sEntryName = String.Empty Then
					' Directory entries carry no file to restore
				ElseIf sEntryName.ToLower Like "*.SystemConfig.Gbx".ToLower Then
					oStream = oZip.GetInputStream(oZEntry)
					PExtract(oStream, sGameDir + "\" + sEntryName)
				ElseIf sEntryName.ToLower Like "*.Profile.Gbx".ToLower Then
					oStream = oZip.GetInputStream(oZEntry)
					PExtract(oStream, Path.Combine(sGameDir, "GameData\Profiles\" + sEntryName))
				ElseIf sEntryName.ToLower Like "*.Scores.Gbx".ToLower Then
					oStream = oZip.GetInputStream(oZEntry)
					PExtract(oStream, Path.Combine(sGameDir, "GameData\Scores\" + sEntryName))
				End If
			Next
		Finally
			oZip.Close()
		End Try
		oZip = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
	End Sub

	Private Shared Sub PAddFile(ByRef oOutZip As ZipOutputStream, ByVal sSourceFile As String, ByVal sDestFile As String)
		Dim oFS As FileStream = File.OpenRead(sSourceFile)
		' The whole source file is read into memory and written as one entry.
		Dim bData(CInt(oFS.Length) - 1) As Byte
		oFS.Read(bData, 0, bData.Length)
		oFS.Close()
		Dim oZipE As New ZipEntry(sDestFile)
		oOutZip.PutNextEntry(oZipE)
		oOutZip.Write(bData, 0, bData.Length)
	End Sub

	Private Shared Sub PExtract(ByRef oStream As Stream, ByVal sDest As String)
		' Missing destination folders are created and an existing file is overwritten. The entry
		' stream is closed here, not by the caller.
		If Not Directory.Exists(Path.GetDirectoryName(sDest)) Then Directory.CreateDirectory(Path.GetDirectoryName(sDest))
		Dim iSize As Int16
		Dim bData(2048 - 1) As Byte
		Dim oFS As FileStream = File.Create(sDest)
		Try
			Do
				iSize = oStream.Read(bData, 0, bData.Length)
				If iSize > 0 Then oFS.Write(bData, 0, iSize)
			Loop While iSize > 0
		Finally
			oFS.Close()
			oStream.Close()
		End Try
	End Sub

End Class
