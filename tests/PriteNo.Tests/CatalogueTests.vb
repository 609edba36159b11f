Imports PriteNo

''' <summary>
''' Browse, install, uninstall and synchronise, and the rules under them.
''' </summary>
Public Class CatalogueTests

    ''' <summary>
    ''' The name is lower-cased as the author. The one date fills both contentdate and datadate, and
    ''' the time is always 10:00. Without sMore an entry is validated with no status, so FRess("A4",
    ''' "NEWS", "Hello") is a validated news item dated 2026-11-01.
    ''' </summary>
    Private Shared Function FRess(ByVal sId As String, ByVal sType As String, ByVal sName As String, Optional ByVal sDate As String = "2026-11-01", Optional ByVal sMore As String = "<validated>1</validated>") As String
        Return "<ress><id>" & sId & "</id><type>" & sType & "</type><author>" & sName.ToLower & "</author><name>" & sName & "</name>" & sMore &
            "<contentdate>" & sDate & "</contentdate><contenttime>10:00</contenttime><datadate>" & sDate & "</datadate></ress>"
    End Function

    ''' <summary>
    ''' The XML is parsed and loaded into a fresh Ressource through LoadOneXML, with an empty first
    ''' argument.
    ''' </summary>
    Private Shared Function FLoad(ByVal sXml As String) As Ressource
        Dim oDoc As New Xml.XmlDocument
        oDoc.LoadXml(sXml)
        Dim oRess As New Ressource
        oRess.LoadOneXML("", oDoc.DocumentElement)
        Return oRess
    End Function


    <Fact>
    Public Sub Browse_TreeCountsAndListOfOneType()
        Dim sApp As String = FStartApp()
        Dim sSite As String = FNewDir()
        Directory.CreateDirectory(Path.Combine(sSite, "img"))
        Call New Drawing.Bitmap(2, 2).Save(Path.Combine(sSite, "img", "red.png"), Drawing.Imaging.ImageFormat.Png)
        Dim oServer = FServe(sSite)
        ' A1 is validated with status 1 and a preview image on the local server. A2 is validated
        ' with status 2. A3 is unvalidated, and A4 is a news item.
        Dim sIndex As String = FRess("A1", "SKIN_BAY", "Red", sMore:="<validated>1</validated><status>1</status><img_preview>http://127.0.0.1:" & oServer.iPort & "/img/red.png</img_preview>") &
            FRess("A2", "SKIN_BAY", "Blue", sMore:="<validated>1</validated><status>2</status>") &
            FRess("A3", "SKIN_BAY", "Draft", sMore:="<validated>0</validated>") & FRess("A4", "NEWS", "Hello")
        File.WriteAllText(Path.Combine(sApp, "Data", "LocalDB", "Ressources.xml"), "<index>" & sIndex & "</index>")
        modMain.PLoad(sApp)
        Using oFrm As New frmPilot
            oFrm.Show()
            Dim oSkins As TreeNode = oFrm.tvwTypes.Nodes.Cast(Of TreeNode).First(Function(o) o.Text = "Skins")
            ' Bay counts A1 and A2 but not the unvalidated A3, and only A1 is expected under New.
            Assert.Equal("Bay - 2", oSkins.Nodes(0).Text)
            Assert.Equal("New - 1", oSkins.Nodes(0).Nodes(0).Text)
            ' The detail panel is expected to start on the single NEWS entry.
            Assert.Equal("Hello", oFrm.ctrlDetailRess.lblName.Text)

            oFrm.PSelectNode("SKIN_BAY")
            ' The names are sorted so the list order does not matter. Draft must be absent.
            Assert.Equal("Blue,Red", String.Join(",", oFrm.lvwRess.Items.Cast(Of ListViewItem).Select(Function(o) o.SubItems(1).Text).OrderBy(Function(s) s)))
            oFrm.tvwTypes.SelectedNode = oSkins.Nodes(0).Nodes(0)
            Assert.Equal("Red", oFrm.lvwRess.Items.Cast(Of ListViewItem).Single().SubItems(1).Text)
            oFrm.lvwRess.Items(0).Selected = True
            Assert.NotNull(oFrm.ctrlDetailRess.picLogo.Image)
            ' Selecting A1 is expected to fetch its preview and store it under the entry's id in
            ' Data\Images.
            Assert.True(File.Exists(Path.Combine(sApp, "Data", "Images", "A1.png")))
        End Using
        oServer.Stop()
    End Sub

    <Fact>
    Public Sub IsFiltered_ValidStatusType()
        FStartApp()
        Dim oNew As Ressource = FLoad(FRess("A1", "SKIN_BAY", "Red", sMore:="<validated>1</validated><status>1</status>"))
        Dim oDraft As Ressource = FLoad(FRess("A2", "SKIN_BAY", "Draft", sMore:="<validated>0</validated>"))
        Dim oFilter As New Filter
        ' The lower-case type still matches SKIN_BAY, so type matching ignores case. With no Valid
        ' key, only the validated entry passes.
        oFilter("Type") = "skin_bay"
        Assert.True(oNew.isFiltered(oFilter))
        Assert.False(oDraft.isFiltered(oFilter))
        ' A status filter of 5 rejects the entry whose status is 1.
        oFilter("Status") = 5
        Assert.False(oNew.isFiltered(oFilter))
        oFilter("Status") = 0
        ' With Valid set to 0 the unvalidated entry is the one that passes, until the type no
        ' longer matches.
        oFilter("Valid") = 0
        Assert.False(oNew.isFiltered(oFilter))
        Assert.True(oDraft.isFiltered(oFilter))
        oFilter("Type") = "MAP_BAY"
        Assert.False(oDraft.isFiltered(oFilter))
    End Sub

    <Fact>
    Public Sub PCountRess_CountsByStatusAndValidation_SkipsUnknownAndDeleted()
        Dim sApp As String = FStartApp()
        ' A1 is new and A2 has status 5. A3 is unvalidated, A4 has an end date in the past, and A5
        ' has a type that PInitTypes never registers.
        Dim sIndex As String = FRess("A1", "MAP_BAY", "New", sMore:="<validated>1</validated><status>1</status>") &
            FRess("A2", "MAP_BAY", "Upd", sMore:="<validated>1</validated><status>5</status>") &
            FRess("A3", "MAP_BAY", "Draft", sMore:="<validated>0</validated>") &
            FRess("A4", "MAP_BAY", "Gone", sMore:="<validated>1</validated><enddate>2001-01-01</enddate>") &
            FRess("A5", "OTHER", "Unknown")
        File.WriteAllText(Path.Combine(sApp, "Data", "LocalDB", "Ressources.xml"), "<index>" & sIndex & "</index>")
        modMain.PLoad(sApp)
        modMain.goDBRess.PCountRess()
        ' The expected counts are 2 in total (A1, A2), 1 new, 1 update and 1 on the valid count.
        ' The deleted A4 and the unknown A5 are not counted.
        Assert.Equal({2, 1, 1, 1}, {modMain.goTypes.iNbTotal("MAP_BAY"), modMain.goTypes.iNbNew("MAP_BAY"), modMain.goTypes.iNbUpdate("MAP_BAY"), modMain.goTypes.iNbValid("MAP_BAY")})
    End Sub

    <Fact>
    Public Sub FMerge_MarksUpdatesAndDeletions()
        FStartApp(FParam("SUPath", "/game"))
        ' The local copy has status 4 and a local date of 2026-11-01.
        Dim oLocal As Ressource = FLoad(FRess("A1", "SKIN_BAY", "Red", "2026-11-01", "<validated>1</validated><status>4</status><localdate>2026-11-01</localdate><localtime>10:00</localtime>"))
        ' The incoming content dated 2026-12-01 is newer, so the merge takes its name and marks
        ' the entry for update.
        oLocal.FMerge(FLoad(FRess("A1", "SKIN_BAY", "Red v2", "2026-12-01")))
        Assert.Equal(Ressource.cStatus.ciNeedUpdate, oLocal.iStatus)
        Assert.Equal("Red v2", oLocal.sName)

        Dim oOld As Ressource = FLoad(FRess("A2", "SKIN_BAY", "Blue", "2026-12-01"))
        ' Older incoming content (2026-10-01 against 2026-12-01) leaves the name unchanged.
        oOld.FMerge(FLoad(FRess("A2", "SKIN_BAY", "Blue v0", "2026-10-01")))
        Assert.Equal("Blue", oOld.sName)

        ' An entry with only an id and a past end date is enough to mark the entry as deleted.
        oOld.FMerge(FLoad("<ress><id>A2</id><enddate>2001-01-01</enddate></ress>"))
        Assert.False(oOld.isNotDeleted)
    End Sub

    <Fact>
    Public Sub InstallAndUninstall_Pack_WritesLogAndRemovesExactlyThoseFiles()
        Dim sSite As String = FNewDir()
        ' The assertion below expects each zipped map's content to be its own name.
        PZip(Path.Combine(sSite, "files", "pack.zip"), "One.Challenge.Gbx", "Two.Challenge.Gbx")
        Dim sGame As String = FNewDir()
        Dim sApp As String = FStartApp(FParam("SUPath", sGame))
        Dim oServer = FServe(sSite)
        Try
            Dim oRess As Ressource = FLoad(FRess("A9", "MAP_BAY", "Pack", sMore:="<validated>1</validated><pack>1</pack><file>pack.zip</file><dl_url>http://127.0.0.1:" & oServer.iPort & "/files/pack.zip</dl_url>"))
            Dim sMaps As String = Path.Combine(sGame, "GameData", "Tracks", "Challenges", "Downloaded")
            ' This map already exists before the install. It must survive the uninstall, which
            ' shows that only the logged files are removed.
            PWrite(Path.Combine(sMaps, "Mine.Challenge.Gbx"), "mine")
            oRess.PInstall()
            Assert.Equal(Ressource.cStatus.ciInstalled, oRess.iStatus)
            Assert.Equal("One.Challenge.Gbx", File.ReadAllText(Path.Combine(sMaps, "One.Challenge.Gbx")))
            ' The log holds one line per installed file, and the downloaded zip is not left in the
            ' log folder.
            Assert.Equal(2, File.ReadAllLines(Path.Combine(sApp, "Data", "Log", "A9.txt")).Length)
            Assert.False(File.Exists(Path.Combine(sApp, "Data", "Log", "pack.zip")))

            ' A check finds the pack through its log, so the uninstall still goes through the log.
            oRess.PCheck()
            oRess.PUninstall()
            Assert.Equal(Ressource.cStatus.ciPresent, oRess.iStatus)
            Assert.Equal({"Mine.Challenge.Gbx"}, Directory.GetFiles(sMaps).Select(Function(s) Path.GetFileName(s)).ToArray())
            Assert.False(File.Exists(Path.Combine(sApp, "Data", "Log", "A9.txt")))
        Finally
            oServer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub Install_SingleSkin_WritesItsLoc()
        Dim sSite As String = FNewDir()
        ' The content is not a real zip. SKIN types are registered without unzip and with a .loc,
        ' so the file is copied as it is.
        PWrite(Path.Combine(sSite, "red.zip"), "skin")
        Dim sGame As String = FNewDir()
        FStartApp(FParam("SUPath", sGame))
        Dim oServer = FServe(sSite)
        Try
            Dim sUrl As String = "http://127.0.0.1:" & oServer.iPort & "/red.zip"
            Dim oRess As Ressource = FLoad(FRess("A8", "SKIN_COAST", "Red", sMore:="<validated>1</validated><file>red.zip</file><dl_url>" & sUrl & "</dl_url>"))
            oRess.PInstall()
            ' This is the SKIN_COAST output folder from PInitTypes, with [SU] replaced by SUPath.
            Dim sSkin As String = Path.Combine(sGame, "GameData", "Skins", "Vehicles", "CoastCar", "red.zip")
            Assert.Equal("skin", File.ReadAllText(sSkin))
            ' The .loc file holds the download URL.
            Assert.Equal(sUrl, File.ReadAllText(sSkin & ".loc"))
            ' With SUPath empty, the entry can no longer be installed.
            modMain.goPar("SUPath") = ""
            Assert.False(oRess.isDLable())
        Finally
            oServer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub Download_Failure_ReturnsFalseAndKeepsNoPartialFile()
        FStartApp()
        Dim sSite As String = FNewDir()
        Dim oServer = FServe(sSite)
        Try
            ' The "sub" folder does not exist yet.
            Dim sFile As String = Path.Combine(FNewDir(), "sub", "votes.xml")
            Assert.False(New frmDownload().PDownload("http://127.0.0.1:" & oServer.iPort & "/missing.xml", sFile, DLType.File))
            ' Directory.GetFiles would throw on a missing folder, so this expects the folder to be
            ' created and no partial file left after the 404.
            Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(sFile)))
            PWrite(Path.Combine(sSite, "img", "a.png"), "png")
            Assert.True(New frmDownload().PDownload("http://127.0.0.1:" & oServer.iPort & "/img/a.png", sFile, DLType.Image))
            ' An image download gets ".png" added to the target name.
            Assert.True(File.Exists(sFile & ".png"))
        Finally
            oServer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub Synchro_FillsAnEmptyCatalogue_ThenMarksAnInstalledItemForUpdate()
        Dim sSite As String = FNewDir()
        Dim oServer = FServe(sSite)
        Dim sUrl As String = "http://127.0.0.1:" & oServer.iPort & "/"
        Try
            ' The master gives a votes URL and one root site with code A. That root points to
            ' list1, dated today.
            PWrite(Path.Combine(sSite, "master.xml"), "<master><info><type>VOTE</type><url>" & sUrl & "votes.xml</url></info>" &
                "<info><type>ROOT</type><site>Main</site><code>A</code><dl_url>" & sUrl & "root.xml</dl_url></info></master>")
            PWrite(Path.Combine(sSite, "root.xml"), "<root><index><date>" & Now.ToString("yyyy-MM-dd") & "</date><url>" & sUrl & "list1.xml</url></index></root>")
            PWrite(Path.Combine(sSite, "list1.xml"), "<index>" & FRess("7", "SKIN_BAY", "Red", "2026-11-01") & FRess("8", "NEWS", "Hello") & "</index>")
            Dim sGame As String = FNewDir()
            FStartApp(FParam("SUPath", sGame) & FParam("MasterList", sUrl & "master.xml"))
            PSynchro()
            Assert.Equal(sUrl & "votes.xml", modMain.goPar("VoteFile"))
            ' List ids 7 and 8 become "A000007" and "A000008": the site code followed by the id in
            ' six digits.
            Dim oRess As Ressource = modMain.goDBRess.GetOneRess("A000007")
            Assert.Equal("Red", oRess.sName)
            Assert.Equal(Ressource.cStatus.ciNew, oRess.iStatus)
            Assert.NotNull(modMain.goDBRess.GetOneRess("A000008"))
            oRess.iStatus = Ressource.cStatus.ciInstalled
            ' The local date is set equal to the content date, so the later, newer list reads as
            ' an update.
            oRess.dtDateLocal = oRess.dtDateXMLContent

            ' Item 8 is left out of the new list and is then expected to be Present rather than
            ' removed.
            PWrite(Path.Combine(sSite, "list1.xml"), "<index>" & FRess("7", "SKIN_BAY", "Red v2", "2026-12-01") & "</index>")
            PSynchro()
            ' The merge updates the existing object in place instead of replacing it.
            Assert.Same(oRess, modMain.goDBRess.GetOneRess("A000007"))
            Assert.Equal("Red v2", oRess.sName)
            Assert.Equal(Ressource.cStatus.ciNeedUpdate, oRess.iStatus)
            Assert.Equal(Ressource.cStatus.ciPresent, modMain.goDBRess.GetOneRess("A000008").iStatus)

            ' list2.xml is never written, so this synchronisation cannot complete and LastFusion
            ' keeps the value PSynchro set.
            PWrite(Path.Combine(sSite, "root.xml"), "<root><index><date>2026-12-01</date><url>" & sUrl & "list2.xml</url></index></root>")
            PSynchro()
            Assert.Equal("2000-01-01", modMain.goPar("LastFusion"))

            ' An EXE entry with a higher version stops the synchronisation, whether setup.exe is
            ' missing or not a program.
            PWrite(Path.Combine(sSite, "master.xml"), "<master><info><type>EXE</type><version>999.0</version><dl_url>" & sUrl & "setup.exe</dl_url></info></master>")
            PSynchro("Synchronisation stopped.")
            PWrite(Path.Combine(sSite, "setup.exe"), "not a program")
            PSynchro("Synchronisation stopped.")
        Finally
            oServer.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' LastFusion is reset on each call so the dated lists are processed again. The outcome is read
    ''' from the last line of lstDL.
    ''' </summary>
    Private Sub PSynchro(Optional ByVal sLast As String = "Synchronisation finished")
        modMain.goPar("LastFusion") = "2000-01-01"
        Using oFrm As New frmSynchro()
            oFrm.oDBRess = modMain.goDBRess
            oFrm.sMasterURL = modMain.goPar("MasterList")
            oFrm.Show()
            oFrm.cmdOK.PerformClick()
            Assert.Equal(sLast, oFrm.lstDL.Items(oFrm.lstDL.Items.Count - 1).Text)
            Assert.True(oFrm.cmdCancel.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ListViewItemComparer_TextOrDate_BothWays()
        ' Both dates use the current culture's short format. DATE mode must compare them as dates,
        ' so 2026-01-02 comes after 2025-12-30 whatever order the text sorts in.
        Dim oA As New ListViewItem({"1", "b", Date.Parse("2026-01-02").ToString("d")})
        Dim oB As New ListViewItem({"2", "a", Date.Parse("2025-12-30").ToString("d")})
        ' The text of column 1 compares "b" after "a". An order of -1 reverses the sign.
        Assert.True(New ListViewItemComparer(1, 1, "").Compare(oA, oB) > 0)
        Assert.True(New ListViewItemComparer(1, -1, "").Compare(oA, oB) < 0)
        Assert.True(New ListViewItemComparer(2, 1, "DATE").Compare(oA, oB) > 0)
        Assert.True(New ListViewItemComparer(2, -1, "DATE").Compare(oA, oB) < 0)
    End Sub

End Class
