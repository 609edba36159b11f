' Installs zip mods into one game environment's image and sound folders and can undo them. PMod
' restores any active mod, backs up the original files once, writes ActiveMod.txt into the backup
' folder and extracts the zip. PRestore puts the originals back and removes the marker, and PPurge
' restores and then deletes the backup folder. Progress is reported through eMsg with a message
' key, the environment name and, for installs, the zip name.
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Public Class clsEnvir

	Public Event eMsg(ByVal sMsg As String, ByVal sEnv As String, ByVal sZip As String)

	Private msName, msRootDir As String

	Public Sub New(ByVal sRootDir As String, ByVal sName As String)
		msName = sName
		msRootDir = sRootDir
	End Sub

	Public ReadOnly Property sName() As String
		Get
			Return msName
		End Get
	End Property

	Private ReadOnly Property sDirEnvImage() As String
		Get
			Return Path.Combine(Path.Combine(msRootDir, "GameData"), Path.Combine(msName, "Media\Texture\Image"))
		End Get
	End Property
	Private ReadOnly Property sDirEnvAudio() As String
		Get
			Return Path.Combine(Path.Combine(msRootDir, "GameData"), Path.Combine(msName, "Media\Audio\Sound\wav"))
		End Get
	End Property
	Private ReadOnly Property sDirBackup() As String
		Get
			Return Path.Combine(msRootDir, Path.Combine("DMS_Backup", msName))
		End Get
	End Property
	Private ReadOnly Property sDirMod() As String
		Get
			Return Path.Combine(Path.Combine(msRootDir, "GameData\Skins"), Path.Combine(msName, "Mod"))
		End Get
	End Property

	''' <summary>
	''' Returns full paths of the zip files in the Mod folder. The folder is created first, so a
	''' missing folder yields an empty list instead of an error.
	''' </summary>
	Public Function ListMods() As String()
		If Not Directory.Exists(sDirMod) Then Directory.CreateDirectory(sDirMod)
		Return Directory.GetFiles(sDirMod, "*.zip")
	End Function

	''' <summary>
	''' Returns the first line of ActiveMod.txt, which is the zip last passed to PMod, or an empty
	''' string when no mod is active.
	''' </summary>
	Public Function GetModName() As String
		Dim sMod As String = ""
		If File.Exists(Path.Combine(sDirBackup, "ActiveMod.txt")) Then
			Dim oSR As New StreamReader(Path.Combine(sDirBackup, "ActiveMod.txt"))
			sMod = oSR.ReadLine()
			oSR.Close()
		End If
		Return sMod
	End Function

	''' <summary>
	''' PRestore must come first so the folders hold the originals again before PBackup runs.
	''' PBackup copies only when the backup folder is missing, so the backup keeps the files from
	''' before the first mod.
	''' </summary>
	Public Sub PMod(ByVal sZip As String)

		PRestore()
		PBackup()

		' The marker is written before extraction, so that the originals can be restored even when
		' extraction stops partway. PRestore does nothing unless this file exists.
		Dim oSW As New StreamWriter(Path.Combine(sDirBackup, "ActiveMod.txt"))
		oSW.WriteLine(sZip)
		oSW.Close()

		RaiseEvent eMsg("MSG_INSTALL", msName, sZip)
		' sZip may be a bare file name or a full path from ListMods, because Path.Combine returns
		' its second argument unchanged when that argument is rooted.
		PExtract(Path.Combine(sDirMod, sZip))

	End Sub

	Public Sub PRestore()
		If File.Exists(Path.Combine(sDirBackup, "ActiveMod.txt")) Then
            RaiseEvent eMsg("MSG_RETORE", msName, "")
			' Every current file is deleted before the backup is copied back, so files a mod added
			' that are absent from the backup are removed too.
			For Each sFile As String In Directory.GetFiles(sDirEnvImage)
				File.Delete(Path.Combine(sDirEnvImage, Path.GetFileName(sFile)))
			Next
			For Each sFile As String In Directory.GetFiles(Path.Combine(sDirBackup, "image"))
				File.Copy(Path.Combine(sDirBackup, "image\" + Path.GetFileName(sFile)), Path.Combine(sDirEnvImage, Path.GetFileName(sFile)), True)
			Next
			For Each sFile As String In Directory.GetFiles(sDirEnvAudio)
				File.Delete(Path.Combine(sDirEnvAudio, Path.GetFileName(sFile)))
			Next
			For Each sFile As String In Directory.GetFiles(Path.Combine(sDirBackup, "sound"))
				File.Copy(Path.Combine(sDirBackup, "sound\" + Path.GetFileName(sFile)), Path.Combine(sDirEnvAudio, Path.GetFileName(sFile)), True)
			Next
			File.Delete(Path.Combine(sDirBackup, "ActiveMod.txt"))
		End If

	End Sub

	Public Sub PPurge()
		PRestore()
		If Directory.Exists(sDirBackup) Then
			RaiseEvent eMsg("MSG_REMOVE", msName, "")
			Directory.Delete(sDirBackup, True)
		End If
	End Sub

	''' <summary>
	''' Paths inside the zip are dropped and directory entries are skipped. Each file is written
	''' under its own name: .wav files in any letter case go to the sound folder and all others to
	''' the image folder, overwriting files of the same name.
	''' </summary>
	Private Sub PExtract(ByVal sFile As String)
		Dim oZipS As New ZipInputStream(File.OpenRead(sFile))
		Dim oZE As ZipEntry
		Dim oFS As FileStream
		Dim iSize As Int16
		Dim bData(2048 - 1) As Byte
		Dim sFileName As String
		Try
			oZE = oZipS.GetNextEntry
			Do Until oZE Is Nothing
				sFileName = Path.GetFileName(oZE.Name)
				If sFileName <> String.Empty Then
					If Path.GetExtension(LCase(sFileName)) = ".wav" Then
						oFS = File.Create(Path.Combine(sDirEnvAudio, sFileName))
					Else
						oFS = File.Create(Path.Combine(sDirEnvImage, sFileName))
					End If
					Do
						iSize = oZipS.Read(bData, 0, bData.Length)
						If iSize > 0 Then oFS.Write(bData, 0, iSize)
					Loop While iSize > 0
					oFS.Close()
				End If
				oZE = oZipS.GetNextEntry()
			Loop
		Finally
			If oFS IsNot Nothing Then oFS.Close()
			oZipS.Close()
		End Try
	End Sub

	''' <summary>
	''' Runs only when the backup folder is absent, so a later mod never overwrites the saved
	''' originals.
	''' </summary>
	Private Sub PBackup()
		If Not Directory.Exists(sDirBackup) Then
			RaiseEvent eMsg("MSG_BACKUP", msName, "")
			Directory.CreateDirectory(sDirBackup)
			Directory.CreateDirectory(Path.Combine(sDirBackup, "image"))
			Directory.CreateDirectory(Path.Combine(sDirBackup, "sound"))
			For Each sFile As String In Directory.GetFiles(sDirEnvImage)
				File.Copy(Path.Combine(sDirEnvImage, Path.GetFileName(sFile)), Path.Combine(sDirBackup, "image\" + Path.GetFileName(sFile)), True)
			Next
            For Each sFile As String In Directory.GetFiles(sDirEnvAudio)
                File.Copy(Path.Combine(sDirEnvAudio, Path.GetFileName(sFile)), Path.Combine(sDirBackup, "sound\" + Path.GetFileName(sFile)), True)
            Next
		End If
	End Sub

End Class
