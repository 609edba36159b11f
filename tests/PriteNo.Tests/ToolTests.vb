Imports PriteNo

''' <summary>
''' Checker, Grabber, Moderator, Solver, Options and About, and the classes they drive.
''' </summary>
Public Class ToolTests

    ''' <summary>
    ''' A track header template whose {0} lap count lets one test pass a number and another pass a
    ''' non-number; times are in milliseconds, and three vehicle dependencies follow.
    ''' </summary>
    Private Const csTrack As String = "GBX<header type=""challenge"" version=""5"" exever=""2.11""><ident uid=""u1"" name=""Sunny%20Loop"" author=""zoé""/>" &
        "<desc envir=""Bay"" mood=""Day"" type=""Race"" nlaps=""{0}"" price=""1234""/><times bronze=""60000"" silver=""50000"" gold=""45000"" authortime=""65432""/>" &
        "<deps><dep file=""Vehicles\BayCar\blue.zip""/><dep file=""Vehicles\BayCar\red.zip""/><dep file=""Vehicles\BayCar\none.zip""/></deps></header>BINARYDATA"

    ''' <summary>
    ''' Renders each row as its first column, an equals sign, then its second column, the form the
    ''' asserts compare.
    ''' </summary>
    Private Function FValues(ByVal oList As ListView) As String()
        Return oList.Items.Cast(Of ListViewItem).Select(Function(o) o.Text & "=" & o.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub Checker_ShowsFieldsTimesAndWhereEachDependencyIs()
        FStartApp()
        Dim sGame As String = FNewDir()
        ' One dependency sits in the skins tree and one in the cache, stored under a numeric
        ' prefix with backslashes encoded as %5c; the third exists nowhere.
        PWrite(Path.Combine(sGame, "GameData", "Skins", "Vehicles", "BayCar", "blue.zip"), "")
        PWrite(Path.Combine(sGame, "GameData", "Cache", "12_Vehicles%5cBayCar%5cred.zip"), "")
        Dim sTrack As String = Path.Combine(sGame, "t.Challenge.Gbx")
        File.WriteAllText(sTrack, String.Format(csTrack, "3"))
        Using oFrm As New frmChecker(sGame), oBox As New MsgBoxAnswer(DialogResult.OK)
            oFrm.sFile = sTrack
            oFrm.Show()
            Dim tsInfo() As String = FValues(oFrm.lstInfo)
            Assert.Contains("Name=Sunny Loop", tsInfo)
            Assert.Contains("Author=zoé", tsInfo)
            Assert.Contains("Environment=Bay", tsInfo)
            ' Times in milliseconds are shown as m:ss.fff, so 65432 becomes 1:05.432 and the
            ' bronze 60000 becomes 1:00.000.
            Assert.Contains("Author time=1:05.432", tsInfo)
            Assert.Contains("Bronze=1:00.000", tsInfo)
            ' Dependencies keep header order, each labelled with where it was found, or Missing.
            Assert.Equal({"Vehicles\BayCar\blue.zip=Skins folder", "Vehicles\BayCar\red.zip=Cache", "Vehicles\BayCar\none.zip=Missing"}, FValues(oFrm.lstDeps))
        End Using
    End Sub

    <Fact>
    Public Sub Checker_BadNumber_KeepsTheFieldsReadBefore()
        Dim sTrack As String = Path.Combine(FNewDir(), "t.Challenge.Gbx")
        ' With nlaps set to many, reading stops at that attribute. Fields read before it keep
        ' their values, while the later price, times and dependencies stay at zero, MinValue and
        ' empty.
        File.WriteAllText(sTrack, String.Format(csTrack, "many"))
        Dim oMap As New clsChecker(sTrack)
        Assert.Equal("Sunny Loop", oMap.sName)
        Assert.Equal("5", oMap.sVer)
        Assert.Equal("Bay", oMap.sEnv)
        Assert.Equal(0, oMap.iCost)
        Assert.Equal(Date.MinValue, oMap.dtGold)
        Assert.Empty(oMap.oDeps)
    End Sub

    <Fact>
    Public Sub Grabber_GrabsACacheSkinOnce_ThenUngrabsIt()
        FStartApp()
        Dim sGame As String = Path.Combine(FNewDir(), "my_game")
        ' Two cache copies of the same skin exist, and the 12_ copy gets an older write time; the
        ' grab must copy the content of the 13_ copy.
        PWrite(Path.Combine(sGame, "GameData", "Cache", "12_Vehicles%5cBayCar%5cred.zip"), "old")
        PWrite(Path.Combine(sGame, "GameData", "Cache", "13_Vehicles%5cBayCar%5cred.zip"), "new")
        File.SetLastWriteTime(Path.Combine(sGame, "GameData", "Cache", "12_Vehicles%5cBayCar%5cred.zip"), New Date(2020, 1, 1))
        ' The grabber takes no folders, so it reads the cache and skins roots from these shared
        ' fields, which must be set before the form loads.
        clsTMCacheFile.sRootCache = Path.Combine(sGame, "GameData\Cache")
        clsTMCacheFile.sRootSkins = Path.Combine(sGame, "GameData\Skins")
        Dim sSkin As String = Path.Combine(sGame, "GameData", "Skins", "Vehicles", "BayCar", "red.zip")
        Using oFrm As New frmGrabber
            oFrm.Show()
            Assert.Equal({"Vehicles\BayCar\red.zip=SKIN_BAY"}, FValues(oFrm.lstSkins))
            oFrm.lstSkins.Items(0).Selected = True
            ' Grabbing writes the skin into the skins tree with a .txt beside it and marks the
            ' third column Yes; ungrabbing deletes the skin and sets the column to No.
            oFrm.cmdGrab.PerformClick()
            Assert.Equal("new", File.ReadAllText(sSkin))
            Assert.True(File.Exists(Path.ChangeExtension(sSkin, ".txt")))
            Assert.Equal("Yes", oFrm.lstSkins.Items(0).SubItems(2).Text)
            oFrm.lstSkins.Items(0).Selected = True
            oFrm.cmdUngrab.PerformClick()
            Assert.False(File.Exists(sSkin))
            Assert.Equal("No", oFrm.lstSkins.Items(0).SubItems(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub Moderator_InstallsAMod_RestoresTheOriginals_PurgesTheBackup()
        FStartApp()
        Dim sGame As String = FNewDir()
        Dim sImage As String = Path.Combine(sGame, "GameData", "Bay", "Media", "Texture", "Image")
        Dim sSound As String = Path.Combine(sGame, "GameData", "Bay", "Media", "Audio", "Sound", "wav")
        PWrite(Path.Combine(sImage, "sky.dds"), "sky")
        PWrite(Path.Combine(sSound, "wind.wav"), "wind")
        ' Each zip entry holds its own name as text, so an installed file shows which zip it came
        ' from; rain.WAV has an upper-case extension.
        PZip(Path.Combine(sGame, "GameData", "Skins", "Bay", "Mod", "night.zip"), "sky.dds", "rain.WAV")
        Dim sBroken As String = Path.Combine(sGame, "GameData", "Skins", "Bay", "Mod", "broken.zip")
        PZip(sBroken, "sky.dds", "moon.dds")
        Dim ab() As Byte = File.ReadAllBytes(sBroken)
        ' Cuts the broken zip ten bytes after the second PK 03 04 local header signature,
        ' searching from offset 4 to skip the first, which leaves the first entry whole and the
        ' second truncated.
        File.WriteAllBytes(sBroken, ab.Take(Text.Encoding.ASCII.GetString(ab).IndexOf("PK" & Chr(3) & Chr(4), 4) + 10).ToArray())
        Using oFrm As New frmModer(sGame)
            oFrm.Show()
            oFrm.cboEnv.SelectedItem = "Bay"
            oFrm.lstMods.SelectedItem = "night.zip"
            ' Installing replaces sky.dds in the image folder and puts rain.WAV in the sound
            ' folder; the label and the log then name the active mod.
            oFrm.cmdInstall.PerformClick()
            Assert.Equal("sky.dds", File.ReadAllText(Path.Combine(sImage, "sky.dds")))
            Assert.True(File.Exists(Path.Combine(sSound, "rain.WAV")))
            Assert.Equal("Active mod: night.zip", oFrm.lblActive.Text)
            Assert.Contains("Bay: installing night.zip", oFrm.lstLog.Items.Cast(Of String))

            ' Restore brings back the original sky.dds and removes the added sound, leaving only
            ' the original wav. Purge then deletes the environment's backup folder without
            ' touching the restored files.
            oFrm.cmdRestore.PerformClick()
            Assert.Equal("sky", File.ReadAllText(Path.Combine(sImage, "sky.dds")))
            Assert.Equal({"wind.wav"}, Directory.GetFiles(sSound).Select(Function(s) Path.GetFileName(s)).ToArray())
            oFrm.cmdPurge.PerformClick()
            Assert.False(Directory.Exists(Path.Combine(sGame, "DMS_Backup", "Bay")))
            Assert.Equal("sky", File.ReadAllText(Path.Combine(sImage, "sky.dds")))

            oFrm.lstMods.SelectedItem = "broken.zip"
            ' The broken zip still applies its readable first entry, and restore undoes that
            ' change.
            oFrm.cmdInstall.PerformClick()
            Assert.Equal("sky.dds", File.ReadAllText(Path.Combine(sImage, "sky.dds")))
            oFrm.cmdRestore.PerformClick()
            Assert.Equal("sky", File.ReadAllText(Path.Combine(sImage, "sky.dds")))
        End Using
    End Sub

    <Fact>
    Public Sub Solver_ListsOnlyOrphanAutosaves_AndDeletesTheChosenOne()
        FStartApp()
        Dim sGame As String = FNewDir()
        Dim sAuto As String = Path.Combine(sGame, "Autosaves")
        Dim sProfiles As String = Path.Combine(sGame, "Profiles")
        ' One replay's name prefix matches a profile and one matches none; the text file isn't a
        ' replay. Only the unmatched replay is listed, with its prefix in the second column.
        PWrite(Path.Combine(sProfiles, "alice.Profile.Gbx"), "")
        PWrite(Path.Combine(sAuto, "alice_T1.Replay.Gbx"), "")
        PWrite(Path.Combine(sAuto, "carol_T2.Replay.Gbx"), "")
        PWrite(Path.Combine(sAuto, "notes.txt"), "")
        Using oFrm As New frmSolver(sAuto, sProfiles), oBox As New MsgBoxAnswer(DialogResult.Yes)
            oFrm.Show()
            Assert.Equal({"carol_T2.Replay.Gbx=carol"}, FValues(oFrm.lstRep))
            oFrm.lstRep.Items(0).Selected = True
            oFrm.cmdDelete.PerformClick()
            Assert.False(File.Exists(Path.Combine(sAuto, "carol_T2.Replay.Gbx")))
            Assert.True(File.Exists(Path.Combine(sAuto, "alice_T1.Replay.Gbx")))
            Assert.Empty(oFrm.lstRep.Items)
        End Using
    End Sub

    <Fact>
    Public Sub Options_OkSavesTheChoices_CancelLeavesThem()
        Dim sApp As String = FStartApp()
        ' Creating a Lang_FR Interface folder is what makes FR an offered language.
        Directory.CreateDirectory(Path.Combine(sApp, "Interface", "Lang_FR"))
        Using oFrm As New frmOptions
            oFrm.cboLang.SelectedItem = "FR"
            oFrm.chkToolbar.Checked = False
            oFrm.txtSUPath.Text = "/games/one"
            oFrm.Show()
            ' OK writes the choices to Params.xml, with the language as FR and the unchecked
            ' toolbar as 0.
            oFrm.cmdOK.PerformClick()
        End Using
        Dim sParams As String = File.ReadAllText(Path.Combine(sApp, "Data", "Params.xml"))
        Assert.Contains("<param id=""Lang"">FR</param>", sParams)
        Assert.Contains("<param id=""Toolbar"">0</param>", sParams)
        Assert.Contains("<param id=""SUPath"">/games/one</param>", sParams)
        Using oFrm As New frmOptions
            oFrm.txtSUPath.Text = "/games/two"
            oFrm.Show()
            ' Cancel discards the edited path, so the setting keeps the value OK saved.
            oFrm.cmdCancel.PerformClick()
        End Using
        Assert.Equal("/games/one", modMain.goPar("SUPath"))
    End Sub

    <Fact>
    Public Sub About_ShowsVersionAndCredits()
        FStartApp(FParam("ContactMail", "team@example.org"))
        Using oFrm As New frmSplash
            ' Credit mode shows the contact address from the settings along with an OK button.
            oFrm.bCredit = True
            oFrm.Show()
            Assert.Equal("Version " & modMain.goPar("Version"), oFrm.lblVersion.Text)
            Assert.Contains("team@example.org", oFrm.lblCredit.Text)
            Assert.True(oFrm.cmdOK.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TMFile_ClassifiesByNameByPathAndByZipContent()
        Dim sDir As String = FNewDir()
        Dim sZip As String = Path.Combine(sDir, "pack.zip")
        PZip(sZip, "Windows1.dds", "Other.txt")
        Dim oList As New clsTMFilelist
        ' A replay is typed by its file name, a skin by its folder path, and an unnamed zip by its
        ' content, where a Windows1.dds member makes it BUILD_BAY.
        Assert.Equal("REP", oList.PAddFile(Path.Combine(sDir, "a_T1.Replay.Gbx")).sType)
        Assert.Equal("SKIN_BAY", oList.PAddFile("Skins\Vehicles\BayCar\red.zip").sType)
        Assert.Equal("BUILD_BAY", oList.PAddFile(sZip).sType)
        ' PAddZip returns one entry per zip member, in the order the members were written.
        Dim oEntries As ArrayList = oList.PAddZip(sZip)
        Assert.Equal(2, oEntries.Count)
        Assert.Equal("Windows1.dds", CType(oEntries(0), clsTMFile).sFilePath)
    End Sub

End Class
