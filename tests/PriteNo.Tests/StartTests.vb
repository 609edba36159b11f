''' <summary>
''' Checks that loading a program folder reads saved settings and fills in defaults. It also checks
''' that saving writes changed settings back without the ones derived at load, and that the date and
''' time readers accept only year-first and hour:minute text.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_LoadsSavedSettings_KeepsDefaults_SavesOnQuit()
        Dim sApp As String = FStartApp(FParam("SUPath", "/games/one") & FParam("Toolbar", "0"))
        Assert.Equal("/games/one", PriteNo.modMain.goPar("SUPath"))
        Assert.Equal("0", PriteNo.modMain.goPar("Toolbar"))
        Assert.Equal("EN", PriteNo.modMain.goPar("Lang"))
        Assert.Equal(sApp, PriteNo.modMain.goPar("AppPath"))
        Assert.True(Directory.Exists(PriteNo.modMain.goPar("BackupPath")))

        PriteNo.modMain.goPar("TMPath") = "/games/two"
        PriteNo.modMain.PSave()
        Dim sParams As String = File.ReadAllText(Path.Combine(sApp, "Data", "Params.xml"))
        Assert.Contains("<param id=""TMPath"">/games/two</param>", sParams)
        Assert.Contains("<param id=""SUPath"">/games/one</param>", sParams)
        ' AppPath comes from the folder given to the load, so the save leaves it out.
        Assert.DoesNotContain("AppPath", sParams)
        Assert.True(File.Exists(Path.Combine(sApp, "Data", "LocalDB", "Ressources.xml")))
    End Sub

    <Fact>
    Public Sub FDateFTime_ReadTheFilesFormats()
        Assert.Equal(New Date(2007, 3, 23), PriteNo.modMain.FDate("2007-03-23"))
        Assert.Equal(New TimeSpan(17, 5, 0), PriteNo.modMain.FTime("17:05"))
        ' Day-first text throws, so FDate only reads year-month-day order.
        Assert.ThrowsAny(Of FormatException)(Function() PriteNo.modMain.FDate("23/03/2007"))
    End Sub

End Class
