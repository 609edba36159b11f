Imports DRABETRO.Data
Partial Public Class frmSynchro

    ''' <summary>
    ''' The designer setup runs first, then the captions are translated and the banner image is
    ''' loaded, so the controls must already exist when those two calls run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()
        Trad()
        InitForm()
    End Sub

    Private moTrad As Traductor

    ''' <summary>
    ''' WM_QUERYENDSESSION is handled after the base window procedure, so PQuitter runs whenever
    ''' Windows asks the application to end the session.
    ''' </summary>
    Protected Overloads Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        Select Case m.Msg
            Case WM_QUERYENDSESSION
                PQuitter()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' moPilot is set only through this constructor; with the parameterless one it stays Nothing,
    ''' and cmdOK_Click then skips refreshing the pilot form.
    ''' </summary>
    Public Sub New(ByRef oPilot As frmPilot)
        Me.New()
        moPilot = oPilot
    End Sub

    Private moDBRess As DBRess
    Private msMasterURL As String
    Private msResetApp As String
    Private mbAuto As Boolean = False
    Private mbExeUpd As Boolean = False
    Private mbRepair As Boolean = False
    Private moPilot As frmPilot

    Public Sub Trad()
        ' The translation file path is built from the AppPath and Lang parameters, so each
        ' language needs its own Interface\Lang_ folder that contains Lang_Synchro.xml.
        moTrad = New Traductor(IO.Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Synchro.xml"))
        moTrad.TradForm(Me)
    End Sub
    Private Sub InitForm()
        Panel1.BackgroundImage = Image.FromFile(goListImg("BAN_SYNCHRO"))
    End Sub

    Private Sub frmSynchro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' In auto or executable-update mode the form is made visible first so that the log shows
        ' while the synchronisation runs on the UI thread.
        If Me.mbExeUpd Or Me.mbAuto Then
            Me.Visible = True
            cmdOK_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' OK stays disabled after one run, so the form synchronises at most once. On success in auto
    ''' mode Timer1 closes the form; otherwise Cancel is re-enabled so the user can read the log.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim bOK As Boolean
        cmdOK.Enabled = False
        cmdCancel.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        bOK = StartFusion()
        If moPilot IsNot Nothing Then moPilot.InitForm()
        Me.Cursor = Cursors.Default
        If bOK And Me.mbAuto Then
            Timer1.Enabled = True
        Else
            cmdCancel.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Closing by Cancel, or by the timer, records the day of the attempt in LastFusionTry whether
    ''' or not the synchronisation succeeded.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        goPar.Param("LastFusionTry") = Now().ToString("yyyy-MM-dd")
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        cmdCancel_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Each log row gets an empty second column, which ChangeStatus fills later. DoEvents and
    ''' Refresh repaint the form because the calling work blocks the UI thread.
    ''' </summary>
    Public Sub AddAction(ByVal sAction As String)
        With lstDL.Items.Add(sAction)
            .SubItems.Add("")
            .EnsureVisible()
        End With
        Application.DoEvents()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Only the most recent row is updated, so at least one AddAction call must come first.
    ''' </summary>
    Public Sub ChangeStatus(ByVal sEtat As String)
        With lstDL.Items(lstDL.Items.Count - 1)
            .SubItems(1).Text = sEtat
        End With
        Application.DoEvents()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Resources are read from and merged into this database, so it must be set before the
    ''' synchronisation starts.
    ''' </summary>
    Public Property oDBRess As DBRess
        Get
            Return moDBRess
        End Get
        Set(ByVal Value As DBRess)
            moDBRess = Value
        End Set
    End Property
    Public Property sMasterURL As String
        Get
            Return msMasterURL
        End Get
        Set(ByVal Value As String)
            msMasterURL = Value
        End Set
    End Property
    Public Property bAuto() As Boolean
        Get
            Return Me.mbAuto
        End Get
        Set(ByVal Value As Boolean)
            mbAuto = Value
        End Set
    End Property
    Public Property bExeUpd() As Boolean
        Get
            Return Me.mbExeUpd
        End Get
        Set(ByVal Value As Boolean)
            mbExeUpd = Value
        End Set
    End Property
    Public Property bRepair() As Boolean
        Get
            Return Me.mbRepair
        End Get
        Set(ByVal Value As Boolean)
            mbRepair = Value
        End Set
    End Property

    ''' <summary>
    ''' The sequence is: read the master file, check for a newer executable, collect the ROOT lists,
    ''' merge every index list dated on or after LastFusion, optionally repair, then move LastFusion
    ''' forward. Any fatal step returns False and leaves LastFusion unchanged.
    ''' </summary>
    Private Function StartFusion() As Boolean

        Dim oXmlDb As XmlDb
        Dim oXmlNode As Xml.XmlNode
        Dim oRess As Ressource
        Dim oDateUpd As Object
        Dim listSites As New ArrayList
        Dim listURL As New ArrayList
        Dim listCodes As New ArrayList
        Dim i As Integer
        Dim bListKO As Boolean = False

        AddAction(moTrad.Trad("MSG_START"))
        ' The previous fusion date is kept before repair mode overwrites LastFusion, because the
        ' repair pass below compares resource dates against it.
        oDateUpd = FDate(goPar.Param("LastFusion"))

        ' The early date makes every list date pass the date test below, so every list is merged
        ' again.
        If mbRepair Then goPar.Param("LastFusion") = "2000-01-01"

        AddAction(moTrad.Trad("MSG_MASTER"))
        oXmlDb = New XmlDb("master", "info")
        If oXmlDb.InitWriteFromURL(msMasterURL) Then
            ChangeStatus(moTrad.Trad("LIB_OK"))
        Else
            ChangeStatus(moTrad.Trad("LIB_KO"))
            AddAction(moTrad.Trad("ERR_MASTER"))
            AddAction(moTrad.Trad("ERR_FATAL"))
            Return False
        End If
        For Each oXmlNode In oXmlDb.ReadAll("")
            Select Case oXmlNode.SelectSingleNode("type").InnerText
                Case "EXE", "TEST"
                    ' EXE entries are skipped when Target is "XX", and TEST entries are skipped
                    ' for any other Target. As a result, each target checks only one kind of
                    ' executable entry.
                    If Not (oXmlNode.SelectSingleNode("type").InnerText = "EXE" And goPar.Param("Target") = "XX") AndAlso Not (oXmlNode.SelectSingleNode("type").InnerText = "TEST" And goPar.Param("Target") <> "XX") Then
                        Dim oVersion As New Version(oXmlNode.SelectSingleNode("version").InnerText)
                        Dim oCurrentVersion As New Version(goPar.Param("Version"))
                        ' For example, a current version of 1.2 against a listed 1.3 gives
                        ' CompareTo -1, so an update is needed. An equal or older listed version
                        ' takes the MSG_NOEXE branch.
                        If oCurrentVersion.CompareTo(oVersion) < 0 Then
                            ' In executable-update mode a still newer version is not downloaded
                            ' again; the run stops with ERR_AUTO.
                            If Me.mbExeUpd Then
                                AddAction(moTrad.Trad("ERR_AUTO"))
                                Return False
                            Else
                                AddAction(moTrad.Trad("MSG_UPDEXE", New String() {oXmlNode.SelectSingleNode("version").InnerText}))
                                msResetApp = PDownloadEXE(oXmlNode.SelectSingleNode("dl_url").InnerText)
                                If msResetApp = "" Then
                                    ChangeStatus(moTrad.Trad("LIB_KO"))
                                    AddAction(moTrad.Trad("ERR_EXE"))
                                    AddAction(moTrad.Trad("ERR_FATAL"))
                                    Return False
                                Else
                                    ChangeStatus(moTrad.Trad("LIB_OK"))
                                    AddAction(moTrad.Trad("MSG_AUTOINST"))
                                    ' The global resource database and the parameters are saved
                                    ' before the installer is launched, because the End statement
                                    ' below ends the process without the normal form shutdown.
                                    goDBRess.PSaveDB()
                                    goPar.SaveParams()
                                    System.GC.Collect()
                                    System.GC.WaitForPendingFinalizers()
                                    Threading.Thread.Sleep(1000)
                                    Dim ProcessStartInfo1 As New ProcessStartInfo
                                    ProcessStartInfo1.FileName = msResetApp
                                    ' The installer receives the /S argument. If it starts, End
                                    ' terminates this application at once and StartFusion never
                                    ' returns.
                                    ProcessStartInfo1.Arguments = "/S"
                                    Try
                                        Process.Start(ProcessStartInfo1)
                                    Catch ex As Exception
                                        ChangeStatus(moTrad.Trad("LIB_KO"))
                                        AddAction(moTrad.Trad("ERR_FATAL"))
                                        Return False
                                    End Try
                                    End
                                End If
                            End If
                        Else
                            AddAction(moTrad.Trad("MSG_NOEXE", New String() {oXmlNode.SelectSingleNode("version").InnerText}))
                            ChangeStatus(moTrad.Trad("LIB_OK"))
                        End If
                    End If
                Case "CONTACT"
                    goPar.Param("ContactMail") = oXmlNode.SelectSingleNode("mail").InnerText
                Case "HELP"
                    goPar.Param("WebHelp") = oXmlNode.SelectSingleNode("url").InnerText
                Case "VOTE"
                    goPar.Param("VoteFile") = oXmlNode.SelectSingleNode("url").InnerText
                Case "ROOT"
                    ' ROOT entries fill three parallel lists in the same order, so index i refers
                    ' to the same site, URL and code in each list.
                    listSites.Add(oXmlNode.SelectSingleNode("site").InnerText)
                    listURL.Add(oXmlNode.SelectSingleNode("dl_url").InnerText)
                    listCodes.Add(oXmlNode.SelectSingleNode("code").InnerText)
            End Select
        Next
        oXmlDb.CloseWrite()

        ' Resources still marked new from an earlier run are set to present before the lists are
        ' merged.
        For Each oRess In moDBRess.GetAllRess
            If oRess.iStatus = Ressource.cStatus.ciNew Then oRess.iStatus = Ressource.cStatus.ciPresent
        Next

        For i = 0 To listSites.Count - 1
            AddAction(moTrad.Trad("MSG_ROOT", New String() {listSites(i)}))
            oXmlDb = New XmlDb("root", "index")
            If oXmlDb.InitWriteFromURL(listURL(i)) Then
                ChangeStatus(moTrad.Trad("LIB_OK"))
            Else
                ChangeStatus(moTrad.Trad("LIB_KO"))
                AddAction(moTrad.Trad("ERR_ROOT"))
                AddAction(moTrad.Trad("ERR_FATAL"))
                Return False
            End If
            Dim sDate As String
            For Each oXmlNode In oXmlDb.ReadAll("")
                sDate = oXmlNode.SelectSingleNode("date").InnerText
                ' Only lists dated on or after the last successful fusion are merged. A list that
                ' fails sets bListKO but does not stop the remaining lists.
                If FDate(sDate) >= FDate(goPar.Param("LastFusion")) Then
                    AddAction(moTrad.Trad("MSG_DATE", New String() {FDate(sDate)}))
                    If PFusionListe(listCodes(i), oXmlNode.SelectSingleNode("url").InnerText) Then
                        ChangeStatus(moTrad.Trad("LIB_OK"))
                    Else
                        ChangeStatus(moTrad.Trad("LIB_KO"))
                        bListKO = True
                    End If
                End If
            Next
            oXmlDb.CloseWrite()
        Next

        If Me.mbRepair Then
            AddAction(moTrad.Trad("MSG_FILE"))
            Dim sFiles() As String
            Dim oFile As Object
            ' Repair deletes every file in Data\Images and ignores errors on files it cannot
            ' delete. PCheck then runs on each resource that is not deleted.
            sFiles = IO.Directory.GetFiles(IO.Path.Combine(goPar.Param("AppPath"), "Data\Images"))
            For Each oFile In sFiles
                Try : IO.File.Delete(oFile) : Catch oEx As Exception : End Try
            Next
            For Each oRess In moDBRess.GetAllRess
                If oRess.isNotDeleted Then
                    oRess.PCheck()
                    ' A resource still marked new whose XML content is older than the fusion date
                    ' saved at the start is set back to present.
                    If oRess.dtDateXMLContent < oDateUpd And oRess.iStatus = Ressource.cStatus.ciNew Then oRess.iStatus = Ressource.cStatus.ciPresent
                End If
            Next
            ChangeStatus(moTrad.Trad("LIB_OK"))
        End If

        AddAction(moTrad.Trad("MSG_OK"))
        ' A list that could not be read keeps the date, so the next synchronisation reads it again.
        If Not bListKO Then goPar.Param("LastFusion") = Now().ToString("yyyy-MM-dd")
        Return True

    End Function

    ''' <summary>
    ''' The download is written to Patch_TMCP.exe in the application folder, replacing any existing
    ''' file, and the function returns that path for the caller to launch.
    ''' </summary>
    Private Function PDownloadEXE(ByVal sURL As String) As String

        Dim sNewAppPath As String
        Dim oOutFile As IO.FileStream
        Dim arrBuffer(999) As [Byte]
        Dim iRead As Integer
        Dim iTotalLoaded As Long = 0
        Dim iTotalToLoad As Long
        Dim oDateAct As Date
        Dim oCurr As IO.Stream
        Dim oReq As Net.HttpWebRequest
        Dim oResp As Net.HttpWebResponse

        sNewAppPath = IO.Path.Combine(goPar.Param("AppPath"), "Patch_TMCP.exe")
        ' A network or disk error gives "", which the caller reports as a failed download.
        Try
            oOutFile = New IO.FileStream(sNewAppPath, IO.FileMode.Create)
            oReq = Net.HttpWebRequest.Create(sURL)
            oResp = oReq.GetResponse
            oCurr = oResp.GetResponseStream
            iTotalToLoad = oResp.ContentLength
            Do
                ' Read returns 0 at the end of the stream. Loop While converts that 0 to False,
                ' which ends the loop after a final zero-byte write.
                iRead = oCurr.Read(arrBuffer, 0, 1000)
                oOutFile.Write(arrBuffer, 0, iRead)

                'Calcul du compteur à afficher
                If iTotalLoaded + iRead <= iTotalToLoad Then
                    iTotalLoaded = iTotalLoaded + iRead
                Else
                    iTotalLoaded = iTotalToLoad
                End If

                'Rafraichissement immédiat de l'IHM (pas toutes les itérations)
                If oDateAct.AddSeconds(0.25) < Now() Then
                    oDateAct = Now()
                    Application.DoEvents()
                    ChangeStatus(moTrad.Trad("LIB_DL_EXE", New String() {100 * iTotalLoaded \ iTotalToLoad}))
                End If
            Loop While iRead
            oCurr.Close()
        Catch ex As Exception
            If oOutFile IsNot Nothing Then oOutFile.Close()
            Return ""
        End Try
        oOutFile.Close()

        Return sNewAppPath

    End Function
    ''' <summary>
    ''' Each node of the list becomes a new resource loaded with the site code. It is merged into
    ''' the matching existing resource, or added to the database when GetOneRess throws.
    ''' </summary>
    Private Function PFusionListe(ByVal sFlux As String, ByVal sURL As String) As Boolean
        Dim oXmlNode As Xml.XmlNode
        Dim oXmlDB As New XmlDb("index", "ress")
        Dim oRessUpd As Ressource
        Dim oRess As Ressource
        ' False is returned only when the list cannot be loaded from its URL.
        If Not oXmlDB.InitWriteFromURL(sURL) Then Return False
        For Each oXmlNode In oXmlDB.ReadAll("")
            oRessUpd = New Ressource
            oRessUpd.LoadOneXML(sFlux, oXmlNode)
            Try
                oRess = moDBRess.GetOneRess(oRessUpd.sID)
                oRess.FMerge(oRessUpd)
            Catch oException As Exception
                moDBRess.AddRess(oRessUpd)
            End Try
        Next
        oXmlDB.CloseWrite()
        Return True
    End Function

End Class
