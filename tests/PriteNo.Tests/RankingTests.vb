Imports PriteNo

''' <summary>
''' The ranking import (admin): paging, limits, saving and loading.
''' </summary>
Public Class RankingTests

    <Fact>
    Public Sub Import_PagesUntilAPlayerUnderTheLimit_AndSavesTheRanks()
        Dim sSite As String = FNewDir()
        ' All.txt lists p1 to p12 with scores 999 down to 988, then "low" at 99, then "after" at
        ' 5000.
        PWrite(Path.Combine(sSite, "rankings", "All.txt"), String.Join(vbLf, Enumerable.Range(1, 12).Select(Function(i) "p" & i & " FR " & (1000 - i))) & vbLf & "low FR 99" & vbLf & "after FR 5000")
        PWrite(Path.Combine(sSite, "rankings", "Island.txt"), "p1 FR 300" & vbLf & "p2 FR 49")
        PWrite(Path.Combine(sSite, "rankings", "Coast.txt"), "p3 FR 30")
        PWrite(Path.Combine(sSite, "rankings", "Bay.txt"), "")
        Dim sApp As String = FStartApp()
        Dim oServer = FServe(sSite)
        ' Requests go through the proxy as full URLs, and the local server answers those by their
        ' path.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & oServer.iPort)
        Try
            Using oFrm As New frmRankingAdm(Path.Combine(sApp, "Data\Ranks"))
                oFrm.Show()
                ' The Island limit is 40, so p1 (300) and p2 (49) both stay above it.
                oFrm.txtLimIsland.Text = "40"
                oFrm.cmdCreer.PerformClick()
                Assert.EndsWith(": 7", oFrm.lblPlayHTTP.Text)
                ' Twelve players are expected, p1 to p12.
                Assert.EndsWith(":12", oFrm.lblPlayers.Text)
            End Using
        Finally
            Net.WebRequest.DefaultWebProxy = Nothing
            oServer.Stop()
        End Try
        Dim oDoc As New Xml.XmlDocument
        oDoc.Load(Path.Combine(sApp, "Data", "Ranks", "Ranks_" & Now.ToString("yyyy-MM-dd") & ".xml"))
        Assert.Equal(12, oDoc.SelectNodes("rank/player").Count)
        Assert.Null(oDoc.SelectSingleNode("rank/player[@name='low']"))
        ' Paging stops at "low", which is under the limit, so "after" is never read despite its
        ' score of 5000.
        Assert.Null(oDoc.SelectSingleNode("rank/player[@name='after']"))
        Dim oP1 As Xml.XmlNode = oDoc.SelectSingleNode("rank/player[@name='p1']")
        Assert.Equal("FR", oP1.Attributes("country").Value)
        ' Env 0 holds the general score 999 (1000 - 1). Env 1 is Island, where p1 ranks first.
        Assert.Equal("999", oP1.SelectSingleNode("env[@id='0']/@score").Value)
        Assert.Equal("1", oP1.SelectSingleNode("env[@id='1']/@rank").Value)
        Assert.Equal("49", oDoc.SelectSingleNode("rank/player[@name='p2']/env[@id='1']/@score").Value)
    End Sub

    <Fact>
    Public Sub SaveThenLoad_FirstLoadRebuilds_SecondAddsDatedValues()
        Dim sFile As String = Path.Combine(FNewDir(), "ranks.xml")
        ' Ann has env 0 and env 2, and Low has a single env 0 score of 50.
        File.WriteAllText(sFile, "<rank date=""2026-03-01""><player name=""Ann"" country=""FR""><env id=""0"" rank=""4"" score=""500"" /><env id=""2"" rank=""2"" score=""40"" /></player>" &
            "<player name=""Low"" country=""DE""><env id=""0"" rank=""9"" score=""50"" /></player></rank>")
        Dim oPlayers As New clsPlayers(Now.Date)
        ' Passing True rebuilds the list. GetPlayer is expected to ignore case, since "ANN" finds
        ' Ann, and Low is expected to be absent.
        oPlayers.PLoadXML(sFile, True)
        Assert.Null(oPlayers.GetPlayer("low"))
        Dim oAnn As clsPlayer = oPlayers.GetPlayer("ANN")
        Assert.Equal(4, oAnn(RankEnv.iGen))
        ' Env id 2 is read as the Coast environment.
        Assert.Equal(40.0, oAnn.dScore(RankEnv.iCoast))

        Dim sSaved As String = Path.Combine(FNewDir(), "saved.xml")
        oPlayers.PSaveXML(sSaved)
        ' The saved date becomes 2026-02-01 and rank 4 becomes 7.
        File.WriteAllText(sSaved, File.ReadAllText(sSaved).Replace(Now.ToString("yyyy-MM-dd"), "2026-02-01").Replace("rank=""4""", "rank=""7"""))
        ' Loading with False adds dated values, so the value at 2026-02-01 is 7 while the current
        ' rank stays 4.
        oPlayers.PLoadXML(sSaved, False)
        Assert.Equal(7, oAnn(RankEnv.iGen, New Date(2026, 2, 1)))
        Assert.Equal(500.0, oAnn.dScore(RankEnv.iGen, New Date(2026, 2, 1)))
        Assert.Equal(4, oAnn(RankEnv.iGen))
    End Sub

End Class
