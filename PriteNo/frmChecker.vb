Imports System.IO
Imports DRABETRO.Data

''' <summary>
''' Shows the header of a track file: its fields, its four times and where each dependency is
''' found.
''' </summary>
Public Class frmChecker

    ''' <summary>
    ''' Only the path constructor loads this, through Trad, and InitForm and PAnalyse take all their
    ''' texts from it.
    ''' </summary>
    Private moTrad As Traductor
    ' Set before ShowDialog to analyse that file at once.
    Public sFile As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal sPath As String)
        Me.New()
        ' These are shared fields, so they apply to every instance and must be set before PAnalyse
        ' looks up dependencies.
        clsDep.sRootSkins = Path.Combine(sPath, "GameData\Skins")
        clsTMCacheFile.sRootCache = Path.Combine(sPath, "GameData\Cache")
        ' Trad comes before InitForm, because InitForm reads the column titles from moTrad.
        Trad()
        InitForm()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' The base handler runs first, and then PQuitter is called when the session is ending.
        If m.Msg = WM_QUERYENDSESSION Then PQuitter()
    End Sub

    Public Sub Trad()
        moTrad = New Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Checker.xml"))
        moTrad.TradForm(Me)
    End Sub

    Private Sub InitForm()
        Panel1.BackgroundImage = Image.FromFile(goListImg("BAN_CHECKER"))
        colField.Text = moTrad.Trad("COL_FIELD")
        colValue.Text = moTrad.Trad("COL_VALUE")
        colDep.Text = moTrad.Trad("COL_DEP")
        colPresence.Text = moTrad.Trad("COL_PRESENCE")
    End Sub

    Private Sub frmChecker_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Load runs when the form is shown, so sFile has to be set before ShowDialog. If it is
        ' left empty, both lists stay blank.
        If sFile <> "" Then PAnalyse(sFile)
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpen.Click
        dlgOpen.Filter = moTrad.Trad("LIB_FILTER")
        If dlgOpen.ShowDialog() = DialogResult.OK Then
            sFile = dlgOpen.FileName
            PAnalyse(sFile)
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Public Sub PAnalyse(ByVal sTrack As String)
        Dim oMap As clsChecker
        ' Both lists are cleared before loading, so a file that fails to load leaves them empty
        ' rather than showing the previous track.
        lstInfo.Items.Clear()
        lstDeps.Items.Clear()
        Try
            oMap = New clsChecker(sTrack)
        Catch ex As Exception
            ' Any exception from clsChecker, whatever its cause, is reported as the same message
            ' with the path.
            MsgBox(moTrad.Trad("MSG_NOTRACK", sTrack), MsgBoxStyle.Critical)
            Exit Sub
        End Try
        PAddInfo("LIB_NAME", oMap.sName)
        PAddInfo("LIB_AUTHOR", oMap.sAuthor)
        PAddInfo("LIB_ENV", oMap.sEnv)
        PAddInfo("LIB_MOOD", oMap.sMood)
        PAddInfo("LIB_TYPE", oMap.sType)
        PAddInfo("LIB_LAPS", oMap.iLaps)
        PAddInfo("LIB_COST", oMap.iCost)
        PAddInfo("LIB_UID", oMap.sUID)
        PAddInfo("LIB_EXEVER", oMap.sExeVer)
        PAddInfo("LIB_AUTHTIME", FTimeMap(oMap.dtAuthTime))
        PAddInfo("LIB_GOLD", FTimeMap(oMap.dtGold))
        PAddInfo("LIB_SILVER", FTimeMap(oMap.dtSilver))
        PAddInfo("LIB_BRONZE", FTimeMap(oMap.dtBronze))
        For Each oDep As clsDep In oMap.oDeps
            ' The presence value is turned into its number to build the text key, so a value of 0
            ' reads "PRESENCE_0".
            lstDeps.Items.Add(oDep.sFile).SubItems.Add(moTrad.Trad("PRESENCE_" & CInt(oDep.Presence())))
        Next
    End Sub

    Private Sub PAddInfo(ByVal sCode As String, ByVal sValue As String)
        lstInfo.Items.Add(moTrad.Trad(sCode)).SubItems.Add(sValue)
    End Sub

    ''' <summary>
    ''' Minutes:seconds.milliseconds, e.g. 65432 ms gives 1:05.432.
    ''' </summary>
    Private Function FTimeMap(ByVal dtTime As DateTime) As String
        ' TotalMinutes is not limited to 59, so 75 minutes and 3 seconds gives "75:03.000". The
        ' ":" and "." are escaped, so they stay literal in every culture.
        Return Math.Floor(dtTime.TimeOfDay.TotalMinutes) & dtTime.ToString("\:ss\.fff")
    End Function

End Class
