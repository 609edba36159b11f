' Collects player rankings using four editable limits and saves them as an XML file in a given
' folder. The path constructor runs designer setup, then fills the limit boxes from the players
' object, stores the counter label captions and makes sure the folder exists. The create button
' copies the edited limits back, runs the import while a timer refreshes the counters, and then
' writes the XML.
Imports System.IO
Public Class frmRankingAdm

    '---------------------------------------------------------------------
    '  PROPRIETES
    '---------------------------------------------------------------------
    Private moPlayers As New clsPlayers(Date.Now.Date)
    ''' <summary>
    ''' Holds the original captions of the six counter labels, so each tick can append a count to a
    ''' fixed prefix instead of to the previous value.
    ''' </summary>
    Private msLib(5) As String
    Public sPath As String

    '---------------------------------------------------------------------
    '  CONSTRUCTEURS
    '---------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal sRankPath As String)
        ' Chaining to New() runs InitializeComponent first, so the controls exist before PInitForm
        ' reads and writes them.
        Me.New()

        'Initialisation
        sPath = sRankPath
        PInitForm()
    End Sub

    Private Sub PInitForm()
        'Initialise les variables du formulaire
        With moPlayers
            txtLimGen.Text = .iLimite(0)
            txtLimIsland.Text = .iLimite(1)
            txtLimCoast.Text = .iLimite(2)
            txtLimBay.Text = .iLimite(3)
        End With
        'Récupère le libellé pour information
        msLib(0) = lblPlayGen.Text
        msLib(1) = lblPlayIsland.Text
        msLib(2) = lblPlayCoast.Text
        msLib(3) = lblPlayBay.Text
        msLib(4) = lblPlayers.Text
        msLib(5) = lblPlayHTTP.Text
        'Vérifie l'existence du répertoire
        If Not Directory.Exists(sPath) Then Directory.CreateDirectory(sPath)
    End Sub

    '---------------------------------------------------------------------
    '  METHODES PRIVEES
    '---------------------------------------------------------------------
    Private Sub cmdCreer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreer.Click
        'Controles
        cmdCreer.Enabled = False
        Timer1.Enabled = True

        'Récupère les rankings
        With moPlayers
            .iLimite(0) = txtLimGen.Text
            .iLimite(1) = txtLimIsland.Text
            .iLimite(2) = txtLimCoast.Text
            .iLimite(3) = txtLimBay.Text
        End With
        moPlayers.PImportRanks()

        'Sauvegarde
        Timer1.Enabled = False
        ' The timer is stopped here, so this direct call gives one final counter update. Nothing
        ' is safe for both arguments because the handler never reads them.
        Timer1_Tick(Nothing, Nothing)
        lblStatus.Text = "Etat : Engrsgistrement"
        Refresh()
        ' The file name holds only the date, so a second run on the same day writes to the same
        ' file name.
        moPlayers.PSaveXML(Path.Combine(sPath, "Ranks_" & DateTime.Now.ToString("yyyy-MM-dd") & ".xml"))

        cmdCreer.Enabled = True
        lblStatus.Text = "Etat : Terminé"
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        'Maj des compteurs
        With moPlayers
            lblPlayGen.Text = msLib(0) & .iCptEnv(0)
            lblPlayIsland.Text = msLib(1) & .iCptEnv(1)
            lblPlayCoast.Text = msLib(2) & .iCptEnv(2)
            lblPlayBay.Text = msLib(3) & .iCptEnv(3)

            lblPlayers.Text = msLib(4) & .iCptPlayer
            lblPlayHTTP.Text = msLib(5) & .iCptHTTP
            ' The click handler overwrites this status after its last call to this method.
            lblStatus.Text = "Etat : Téléchargement"

            Refresh()
        End With
    End Sub

End Class
