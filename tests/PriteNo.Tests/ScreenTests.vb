Imports PriteNo

''' <summary>
''' The screens that were already written: Swapper, Saver, TMX helper, Play and Param.
''' </summary>
Public Class ScreenTests

    ''' <summary>
    ''' Builds a game folder holding two system configs, Default and Race, whose contents are their
    ''' lowercase names so later reads show which one was copied where.
    ''' </summary>
    Private Function FGameWithConfigs() As String
        Dim sGame As String = FNewDir()
        PWrite(Path.Combine(sGame, "Default.SystemConfig.Gbx"), "default")
        PWrite(Path.Combine(sGame, "Race.SystemConfig.Gbx"), "race")
        ' Gives the Race config a fixed write time of its own rather than the moment it was
        ' written.
        File.SetLastWriteTime(Path.Combine(sGame, "Race.SystemConfig.Gbx"), New Date(2026, 1, 1))
        Return sGame
    End Function

    ''' <summary>
    ''' Renders a list as comma-joined row texts and adds an asterisk to each row that has a column
    ''' beyond its first, so a Race row with one subitem becomes "Race*".
    ''' </summary>
    Private Function FRows(ByVal oList As ListView) As String
        Return String.Join(",", oList.Items.Cast(Of ListViewItem).Select(Function(o) o.Text & If(o.SubItems.Count > 1, "*", "")))
    End Function

    <Fact>
    Public Sub Swapper_DuplicatesRenamesDeletesAndSwaps()
        FStartApp()
        Dim sGame As String = FGameWithConfigs()
        ' The Yes answerer accepts every confirmation the swapper asks for, so each button runs to
        ' the end without a modal box blocking the test.
        Using oFrm As New frmSwapper(sGame), oBox As New MsgBoxAnswer(DialogResult.Yes)
            oFrm.Show()
            ' Duplicating the second row adds a third config file beside the two originals.
            oFrm.lstConf.Items(1).Selected = True
            oFrm.cmdDup.PerformClick()
            Assert.Equal(3, Directory.GetFiles(sGame).Length)
            oFrm.txtName.Text = "Night"
            ' The rename must produce a Night config from the selected row.
            oFrm.cmdRename.PerformClick()
            Assert.True(File.Exists(Path.Combine(sGame, "Night.SystemConfig.Gbx")))

            ' With backup on, swapping Race in copies its text over Default and leaves exactly one
            ' Backup-prefixed config in the folder.
            oFrm.chkBackup.Checked = True
            oFrm.lstConf.Items.Cast(Of ListViewItem).First(Function(o) o.Text = "Race").Selected = True
            oFrm.cmdSwap.PerformClick()
            Assert.Equal("race", File.ReadAllText(Path.Combine(sGame, "Default.SystemConfig.Gbx")))
            Assert.Single(Directory.GetFiles(sGame, "Backup*.SystemConfig.Gbx"))
            ' After the swap the Race row carries an extra column, which FRows shows as "Race*".
            Assert.Contains("Race*", FRows(oFrm.lstConf))

            oFrm.lstConf.Items.Cast(Of ListViewItem).First(Function(o) o.Text = "Night").Selected = True
            oFrm.cmdSuppr.PerformClick()
            Assert.False(File.Exists(Path.Combine(sGame, "Night.SystemConfig.Gbx")))
        End Using
    End Sub

    <Fact>
    Public Sub Swapper_RefusesToRenameOrDeleteDefault()
        FStartApp()
        Dim sGame As String = FGameWithConfigs()
        ' OK answers the two warnings expected, one for renaming Default and one for deleting it;
        ' neither action changes Default or creates an Other config.
        Using oFrm As New frmSwapper(sGame), oBox As New MsgBoxAnswer(DialogResult.OK)
            oFrm.Show()
            oFrm.lstConf.Items(0).Selected = True
            oFrm.txtName.Text = "Other"
            oFrm.cmdRename.PerformClick()
            oFrm.cmdSuppr.PerformClick()
            Assert.Equal(2, oBox.tsTexts.Count)
            Assert.Equal("default", File.ReadAllText(Path.Combine(sGame, "Default.SystemConfig.Gbx")))
            Assert.False(File.Exists(Path.Combine(sGame, "Other.SystemConfig.Gbx")))
        End Using
    End Sub

    ''' <summary>
    ''' Adds a profile and a scores file under GameData, so one save backup spans three folders: the
    ''' game root, Profiles and Scores.
    ''' </summary>
    Private Function FGameWithSaves() As String
        Dim sGame As String = FGameWithConfigs()
        PWrite(Path.Combine(sGame, "GameData", "Profiles", "alice.Profile.Gbx"), "alice")
        PWrite(Path.Combine(sGame, "GameData", "Scores", "alice.Scores.Gbx"), "scores")
        Return sGame
    End Function

    <Fact>
    Public Sub Saver_BacksUpRestoresEachFileToItsFolderAndDeletes()
        Dim sGame As String = FGameWithSaves()
        ' The settings' game path names the same folder the form is opened on.
        FStartApp(FParam("SUPath", sGame))
        Using oFrm As New frmSaver(sGame), oBox As New MsgBoxAnswer(DialogResult.Yes)
            oFrm.Show()
            oFrm.cmdBackup.PerformClick()
            Assert.Equal(1, oFrm.lstConf.Items.Count)
            ' Rewriting one file, deleting a second and rewriting a third checks that restore
            ' returns each archived file to its own subfolder, even when the file is gone.
            File.WriteAllText(Path.Combine(sGame, "Default.SystemConfig.Gbx"), "changed")
            File.Delete(Path.Combine(sGame, "GameData", "Profiles", "alice.Profile.Gbx"))
            File.WriteAllText(Path.Combine(sGame, "GameData", "Scores", "alice.Scores.Gbx"), "changed")

            oFrm.lstConf.Items(0).Selected = True
            oFrm.cmdRestore.PerformClick()
            Assert.Equal("default", File.ReadAllText(Path.Combine(sGame, "Default.SystemConfig.Gbx")))
            Assert.Equal("alice", File.ReadAllText(Path.Combine(sGame, "GameData", "Profiles", "alice.Profile.Gbx")))
            Assert.Equal("scores", File.ReadAllText(Path.Combine(sGame, "GameData", "Scores", "alice.Scores.Gbx")))

            oFrm.lstConf.Items(0).Selected = True
            oFrm.cmdSuppr.PerformClick()
            Assert.Equal(0, oFrm.lstConf.Items.Count)
            ' Deleting the only backup empties the default backup folder made at load.
            Assert.Empty(Directory.GetFiles(modMain.goPar("BackupPath")))
        End Using
        ' A backup folder that does not exist yet lists nothing, yet the first backup still
        ' succeeds and shows up in the list.
        modMain.goPar("BackupPath") = Path.Combine(FNewDir(), "gone")
        Using oFrm As New frmSaver(sGame)
            oFrm.Show()
            Assert.Equal(0, oFrm.lstConf.Items.Count)
            oFrm.cmdBackup.PerformClick()
            Assert.Equal(1, oFrm.lstConf.Items.Count)
        End Using
        modMain.goPar("BackupPath") = FNewDir()
        ' Pointing the saved game path at another folder that holds only configs makes a backup
        ' from the form's folder show one message and write no archive.
        modMain.goPar("SUPath") = FGameWithConfigs()
        Using oFrm As New frmSaver(sGame), oBox As New MsgBoxAnswer(DialogResult.OK)
            oFrm.Show()
            oFrm.cmdBackup.PerformClick()
            Assert.Single(oBox.tsTexts)
            Assert.Empty(Directory.GetFiles(modMain.goPar("BackupPath")))
        End Using
    End Sub

    <Fact>
    Public Sub AutoBackup_OneADay_KeepsAtMostFour()
        Dim sGame As String = FGameWithSaves()
        ' Loading with automatic backup on creates today's archive straight away.
        Dim sApp As String = FStartApp(FParam("SUPath", sGame) & FParam("AutoBackup", "1"))
        Dim sBackup As String = modMain.goPar("BackupPath")
        Assert.Single(Directory.GetFiles(sBackup, "Auto_*.zip"))
        ' Adds four older dated archives whose creation times are one day apart.
        For i As Integer = 1 To 4
            Dim sOld As String = Path.Combine(sBackup, "Auto_2000010" & i & ".zip")
            File.WriteAllText(sOld, "")
            File.SetCreationTime(sOld, New Date(2000, 1, i))
        Next
        ' Removing today's archive lets the next load create it again; that load then sees five
        ' archives and must trim to four, keeping today's.
        File.Delete(Path.Combine(sBackup, "Auto_" & Now.ToString("yyyyMMdd") & ".zip"))
        modMain.PLoad(sApp)
        Dim tsLeft() As String = Directory.GetFiles(sBackup, "Auto_*.zip").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray()
        Assert.Equal(4, tsLeft.Length)
        Assert.Contains("Auto_" & Now.ToString("yyyyMMdd") & ".zip", tsLeft)
    End Sub

    ''' <summary>
    ''' A real drag and drop can't be driven from a test, so reflection calls the form's private
    ''' DragDrop handler with a text payload holding the link.
    ''' </summary>
    Private Sub PDrop(ByVal oFrm As frmTMXHelper, ByVal sLink As String)
        Dim oArgs As New DragEventArgs(New DataObject(DataFormats.Text, sLink), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(frmTMXHelper).GetMethod("frmTMXHelper_DragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oFrm, New Object() {oFrm, oArgs})
    End Sub

    <Fact>
    Public Sub TMXHelper_InstallsDroppedLinksThroughTheSite_ListsAndUninstalls()
        Dim sSite As String = FNewDir()
        ' Each fake track has a readable header with a URL-encoded name, such as Loop%20One,
        ' followed by opaque bytes.
        PWrite(Path.Combine(sSite, "tracks", "12.Gbx"), "x<header type=""challenge""><ident name=""Loop%20One"" author=""bob""/></header>BINARYDATA")
        PWrite(Path.Combine(sSite, "tracks", "13.Gbx"), "x<header type=""challenge""><ident name=""Loop%20Two"" author=""amy""/></header>BINARYDATA")
        PWrite(Path.Combine(sSite, "tracks", "14.Gbx"), "x<header type=""challenge""><ident name=""Loop%20Three"" author=""amy""/></header>BINARYDATA")
        Dim sGame As String = FNewDir()
        Directory.CreateDirectory(Path.Combine(sGame, "GameData", "Tracks", "Challenges"))
        FStartApp(FParam("SUPath", sGame))
        Dim oServer = FServe(sSite)
        ' Sending web requests through the local stub server lets the track links resolve to these
        ' files without any network access.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & oServer.iPort)
        Try
            Using oFrm As New frmTMXHelper(""), oBox As New MsgBoxAnswer(DialogResult.Yes)
                oFrm.Show()
                ' The four drops are a track page link, a direct download link, a link to an
                ' unrelated host, and a download link with an extra query parameter.
                PDrop(oFrm, "http://sunrise.tm-exchange.com/main.aspx?action=trackshow&id=12")
                PDrop(oFrm, "http://sunrise.tm-exchange.com/get.aspx?action=trackgbx&id=13")
                PDrop(oFrm, "http://example.org/track/14")
                PDrop(oFrm, "http://sunrise.tm-exchange.com/get.aspx?action=trackgbx&id=14&lang=en")
                ' Only one of the four drops raises a message. Three tracks are installed with
                ' their names decoded and listed in reverse drop order.
                Assert.Single(oBox.tsTexts)
                Assert.Equal("Loop Three,Loop Two,Loop One", String.Join(",", oFrm.lstMap.Items.Cast(Of ListViewItem).Select(Function(o) o.Text)))
                ' The installed file is named after the decoded track name plus .Challenge.Gbx.
                Dim sTrack As String = Path.Combine(sGame, "GameData", "Tracks", "Challenges", "Loop One.Challenge.Gbx")
                Assert.True(File.Exists(sTrack))

                For Each oItem As ListViewItem In oFrm.lstMap.Items
                    oItem.Selected = (oItem.Text = "Loop One")
                Next
                ' Here cmdBackup uninstalls the selected track and removes its file.
                oFrm.cmdBackup.PerformClick()
                Assert.False(File.Exists(sTrack))
            End Using
            ' A fresh form still lists the two remaining tracks, so the list is kept outside the
            ' form.
            Using oFrm As New frmTMXHelper("")
                Assert.Equal("Loop Three,Loop Two", String.Join(",", oFrm.lstMap.Items.Cast(Of ListViewItem).Select(Function(o) o.Text)))
            End Using
        Finally
            ' The default proxy is process-wide, so resetting it and stopping the server keep
            ' later tests from reaching the stopped stub.
            Net.WebRequest.DefaultWebProxy = Nothing
            oServer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub PlayAndParam_StartTheGame()
        FStartApp()
        Dim sGame As String = FNewDir()
        ' Game.exe is a shell script that appends its bracketed arguments to a log; it is marked
        ' executable so the start routine can run it.
        File.WriteAllText(Path.Combine(sGame, "Game.exe"), "#!/bin/sh" & vbLf & "echo ""[$*]"" >> started.log" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(sGame, "Game.exe") & """").WaitForExit()
        ' True starts the game with /setup, and False starts it with no arguments.
        modMain.PStartTM(sGame, True)
        modMain.PStartTM(sGame, False)
        ' Both processes run on their own, so the test waits and then sorts the lines ordinally
        ' because either may write first; '/' sorts before ']', so "[/setup]" comes before "[]".
        Threading.Thread.Sleep(1000)
        Assert.Equal({"[/setup]", "[]"}, File.ReadAllLines(Path.Combine(sGame, "started.log")).OrderBy(Function(s) s, StringComparer.Ordinal))
    End Sub

End Class
