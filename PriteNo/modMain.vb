Imports System.IO

''' <summary>
''' Start of the program: the globals every form reads, the settings with their defaults, the
''' content types, the catalogue, the votes and the automatic backup.
''' </summary>
Module modMain

#Region "Globals"
    ''' <summary>
    ''' All of these are set in PLoad, and each form assumes PLoad has already run.
    ''' </summary>
    Public goPar As DRABETRO.Data.Parameters
    Public goTrad As DRABETRO.Data.Traductor
    Public goTypes As TypeRess
    Public goDBRess As DBRess
    Public goListImg As Hashtable
    Public goVotes As clsVotes

    ''' <summary>
    ''' This is the Windows message sent when the session is ending. Each form's WndProc answers it
    ''' with PQuitter.
    ''' </summary>
    Public Const WM_QUERYENDSESSION As Integer = &H11

    ' The game's program, started with csSetupArg for its setup.
    Private Const csGameExe As String = "Game.exe"
    Private Const csSetupArg As String = "/setup"
#End Region

#Region "Start"
    ''' <summary>
    ''' The "/RANKING" match is exact and case-sensitive. PSave runs once the main form's message
    ''' loop ends.
    ''' </summary>
    Public Sub Main(ByVal tsArgs() As String)
        Randomize()
        PLoad(Application.StartupPath)
        If Array.IndexOf(tsArgs, "/RANKING") >= 0 Then
            Application.Run(New frmRankingAdm(Path.Combine(goPar("AppPath"), "Data\Ranks")))
        Else
            Application.Run(New frmPilot)
        End If
        PSave()
    End Sub

    ''' <summary>
    ''' Loads settings, translations, images, content types, catalogue and votes behind the
    ''' splash, then makes the automatic backup, whose failure does not stop the start.
    ''' </summary>
    Friend Sub PLoad(ByVal sAppPath As String)
        goPar = New DRABETRO.Data.Parameters
        ' The defaults are registered before Params.xml is read, so every name the code asks for
        ' exists even when the file lacks it.
        PInitParams(sAppPath)
        ' CreateDirectory does nothing for a folder that already exists, so these calls are
        ' harmless on every start.
        Directory.CreateDirectory(Path.Combine(sAppPath, "Data", "LocalDB"))
        Directory.CreateDirectory(Path.Combine(sAppPath, "Data", "Images"))
        Directory.CreateDirectory(Path.Combine(sAppPath, "Data", "Log"))
        goPar.LoadParams(Path.Combine(sAppPath, "Data", "Params.xml"))
        ' BackupPath can come from Params.xml. A folder that cannot be created is ignored here.
        Try
            Directory.CreateDirectory(goPar("BackupPath"))
        Catch ex As Exception
        End Try

        ' Lang is read only after LoadParams, so the saved language picks the translation file.
        goTrad = New DRABETRO.Data.Traductor(Path.Combine(sAppPath, "Interface\Lang_" & goPar("Lang") & "\Lang_General.xml"))
        goListImg = New Hashtable
        ' Keys are file names without extension, so "BAN_SPLASH.png" is found as "BAN_SPLASH". Two
        ' files with the same base name keep whichever GetFiles lists last.
        For Each sFile As String In Directory.GetFiles(Path.Combine(Path.Combine(sAppPath, "Interface"), "Images"))
            goListImg(Path.GetFileNameWithoutExtension(sFile)) = sFile
        Next

        ' DoEvents lets the splash paint before the slower loading below blocks the thread.
        Dim oSplash As New frmSplash
        oSplash.Show()
        Application.DoEvents()

        goTypes = New TypeRess
        ' The types are filled before the catalogue is loaded and before the votes.
        PInitTypes()
        goDBRess = New DBRess(Path.Combine(sAppPath, "Data\LocalDB\Ressources.xml"))
        goVotes = New clsVotes
        ' PDLVotes is called before PLoadVotes.
        goVotes.PDLVotes()
        goVotes.PLoadVotes()

        ' The shared folders must be set on clsSaver before PAutoBackup reads them. Any exception
        ' from the backup is swallowed.
        clsSaver.sBackupDir = goPar("BackupPath")
        clsSaver.sGameDir = goPar("SUPath")
        Try
            clsSaver.PAutoBackup()
        Catch ex As Exception
        End Try

        oSplash.Close()
        oSplash.Dispose()
    End Sub

    ''' <summary>
    ''' Registers every parameter the files read. AppPath and Version describe this run and are
    ''' never written.
    ''' </summary>
    Private Sub PInitParams(ByVal sAppPath As String)
        ' The third argument is False for AppPath, Version and also LogPath, so all three are set
        ' from the start folder and the product version on every run.
        goPar.AddParam("AppPath", sAppPath, False)
        goPar.AddParam("Version", Application.ProductVersion, False)
        goPar.AddParam("LogPath", Path.Combine(sAppPath, "Data\Log"), False)
        goPar.AddParam("BackupPath", Path.Combine(sAppPath, "Data\Backup"), True)
        goPar.AddParam("Lang", "EN", True)
        goPar.AddParam("SUPath", "", True)
        goPar.AddParam("TMPath", "", True)
        ' "[SU]" in a path stands for the SUPath setting; the same marker appears in the type
        ' paths below.
        goPar.AddParam("TMXPath", "[SU]\GameData\Tracks\Challenges", True)
        goPar.AddParam("Toolbar", "1", True)
        goPar.AddParam("AutoSynchro", "0", True)
        goPar.AddParam("AutoBackup", "0", True)
        goPar.AddParam("SwapBackup", "0", True)
        goPar.AddParam("AudioViewer", "", True)
        goPar.AddParam("ImageViewer", "", True)
        goPar.AddParam("VideoViewer", "", True)
        goPar.AddParam("MasterList", "http://localhost:8080/master.xml", True)
        ' Both dates use the yyyy-MM-dd form that FDate parses.
        goPar.AddParam("LastFusion", "2000-01-01", True)
        goPar.AddParam("LastFusionTry", "2000-01-01", True)
        goPar.AddParam("ContactMail", "", True)
        goPar.AddParam("VoteFile", "", True)
        goPar.AddParam("WebHelp", "", True)
        goPar.AddParam("WebSite", "", True)
        goPar.AddParam("Target", "", True)
    End Sub

    ''' <summary>
    ''' Code, tree, category, install, start, .loc, unzip, vote, out path.
    ''' </summary>
    Private Sub PInitTypes()
        goTypes.Add("NEWS", "TMC", TypeRess.iCateg.iNoDL, False, True, False, False, False, "")
        goTypes.Add("TUTORIAL", "TMC", TypeRess.iCateg.iNoDL, False, True, False, False, False, "")
        goTypes.Add("WEBSITE", "TMC", TypeRess.iCateg.iNoDL, False, True, False, False, False, "")
        goTypes.Add("VIDEO", "MEDIA", TypeRess.iCateg.iMedia, True, True, False, False, True, "[TMC]\Data\Media")
        goTypes.Add("AUDIO", "MEDIA", TypeRess.iCateg.iMedia, True, True, False, False, True, "[TMC]\Data\Media")
        goTypes.Add("IMAGE", "MEDIA", TypeRess.iCateg.iMedia, True, True, False, False, True, "[TMC]\Data\Media")
        ' The two arrays are matched by index. For i = 2 this gives MAP_BAY, SKIN_BAY and VEH_BAY
        ' in "Vehicles\BayCar", and MOD_BAY in "Skins\Bay\Mod".
        Dim tsEnv() As String = {"ISLAND", "COAST", "BAY"}
        Dim tsCar() As String = {"SportCar", "CoastCar", "BayCar"}
        For i As Integer = 0 To 2
            ' ProperCase turns "ISLAND" into "Island", which is the form the mod folder uses.
            Dim sName As String = StrConv(tsEnv(i), VbStrConv.ProperCase)
            goTypes.Add("MAP_" & tsEnv(i), "MAP", TypeRess.iCateg.iMap, True, False, False, True, True, "[SU]\GameData\Tracks\Challenges\Downloaded")
            ' Skins and mods write a .loc and are not unzipped. Vehicles, maps and panels are
            ' unzipped and write no .loc.
            goTypes.Add("SKIN_" & tsEnv(i), "SKIN", TypeRess.iCateg.iSkin, True, False, True, False, True, "[SU]\GameData\Skins\Vehicles\" & tsCar(i))
            goTypes.Add("VEH_" & tsEnv(i), "VEH", TypeRess.iCateg.iSkin, True, False, False, True, True, "[SU]\GameData\Skins\Vehicles\" & tsCar(i))
            goTypes.Add("MOD_" & tsEnv(i), "MOD", TypeRess.iCateg.iSkin, True, False, True, False, True, "[SU]\GameData\Skins\" & sName & "\Mod")
        Next
        goTypes.Add("PANEL_IMG", "BLOC", TypeRess.iCateg.iPanel, True, False, False, True, True, "[SU]\GameData\Skins\Any\Advertisement")
        goTypes.Add("PANEL_VID", "BLOC", TypeRess.iCateg.iPanel, True, False, False, True, True, "[SU]\GameData\Skins\Any\Advertisement")
        goTypes.Add("PANEL_SIGN", "BLOC", TypeRess.iCateg.iPanel, True, False, False, True, True, "[SU]\GameData\Skins")
        goTypes.Add("PANEL_BUILD", "BLOC", TypeRess.iCateg.iPanel, True, False, False, True, True, "[SU]\GameData\Skins")
        ' LAYER has an empty tree and every flag False.
        goTypes.Add("LAYER", "", TypeRess.iCateg.iNoDL, False, False, False, False, False, "[SU]\GameData\Skins")
    End Sub
#End Region

#Region "Tools"
    ''' <summary>
    ''' Dates in the files are written yyyy-MM-dd.
    ''' </summary>
    Public Function FDate(ByVal sDate As String) As Date
        ' ParseExact throws a FormatException on any other form, for example "2026-1-5".
        Return Date.ParseExact(sDate, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Times in the files are written HH:mm.
    ''' </summary>
    Public Function FTime(ByVal sTime As String) As TimeSpan
        ' The 24-hour "10:00" gives 10 hours. The date part that ParseExact adds is dropped by
        ' TimeOfDay.
        Return Date.ParseExact(sTime, "HH:mm", Globalization.CultureInfo.InvariantCulture).TimeOfDay
    End Function

    Public Sub CleanQuit(ByVal oFrm As Form)
        oFrm.Dispose()
    End Sub

    Public Sub PStartTM(ByVal sPath As String, ByVal bPlay As Boolean)
        Try
            ' With an empty SUPath the path is just "Game.exe", resolved from the working folder.
            Dim oPsi As New ProcessStartInfo(Path.Combine(sPath, csGameExe))
            oPsi.WorkingDirectory = sPath
            ' Without bPlay the game starts with its setup argument instead of playing.
            If Not bPlay Then oPsi.Arguments = csSetupArg
            Process.Start(oPsi)
        Catch ex As Exception
            ' A failed start, such as a missing program, shows a message instead of propagating.
            MsgBox(goTrad.Trad("MSG_NOSTART"), MsgBoxStyle.Critical)
        End Try
    End Sub

    Friend Sub PSave()
        ' The catalogue is saved before the settings.
        goDBRess.PSaveDB()
        goPar.SaveParams()
    End Sub

    ''' <summary>
    ''' The session is ending: everything is saved, then the program stops.
    ''' </summary>
    Public Sub PQuitter()
        ' End stops the process at once without closing the forms, so saving has to come first.
        ' The PSave in Main is not reached on this path.
        PSave()
        End
    End Sub
#End Region

End Module
