Imports System.IO
Imports DRABETRO.Data

''' <summary>
''' Installs a scenery mod into one environment, puts its original files back, or drops the
''' backup of those originals.
''' </summary>
Public Class frmModer

    Private moTrad As Traductor
    ''' <summary>
    ''' Root folder given by the caller and passed to each new clsEnvir.
    ''' </summary>
    Private msPath As String
    ''' <summary>
    ''' WithEvents keeps eMsg wired when a new environment object replaces this one.
    ''' </summary>
    Private WithEvents moEnvir As clsEnvir

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal sPath As String)
        ' Me.New runs InitializeComponent before Trad and InitForm touch the controls.
        Me.New()
        msPath = sPath
        Trad()
        ' InitForm sets SelectedIndex to 0, which raises SelectedIndexChanged; that creates
        ' moEnvir and fills the list before any button can be clicked.
        InitForm()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = WM_QUERYENDSESSION Then PQuitter()
    End Sub

    Public Sub Trad()
        moTrad = New Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Moder.xml"))
        moTrad.TradForm(Me)
    End Sub

    Private Sub InitForm()
        Panel1.BackgroundImage = Image.FromFile(goListImg("BAN_MODER"))
        ' The selected text is passed to clsEnvir as the environment name.
        cboEnv.Items.AddRange(New String() {"Island", "Coast", "Bay"})
        cboEnv.SelectedIndex = 0
    End Sub

    Private Sub cboEnv_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboEnv.SelectedIndexChanged
        moEnvir = New clsEnvir(msPath, cboEnv.Text)
        PList()
    End Sub

    Private Sub PList()
        lstMods.Items.Clear()
        Try
            ' Only file names are shown. A listing error is logged, and the active-mod label is
            ' still updated.
            For Each sMod As String In moEnvir.ListMods()
                lstMods.Items.Add(Path.GetFileName(sMod))
            Next
        Catch ex As Exception
            lstLog.Items.Add(ex.Message)
        End Try
        lblActive.Text = moTrad.Trad("LIB_ACTIVE", moEnvir.GetModName())
    End Sub

    Private Sub cmdInstall_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdInstall.Click
        ' With no mod selected, nothing runs and nothing is logged.
        If lstMods.SelectedItem Is Nothing Then Exit Sub
        PRun(AddressOf PInstall)
    End Sub

    Private Sub PInstall()
        moEnvir.PMod(lstMods.SelectedItem)
    End Sub

    Private Sub cmdRestore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRestore.Click
        ' AddressOf binds to the moEnvir that exists at click time, so the currently chosen
        ' environment is used.
        PRun(AddressOf moEnvir.PRestore)
    End Sub

    Private Sub cmdPurge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPurge.Click
        PRun(AddressOf moEnvir.PPurge)
    End Sub

    ''' <summary>
    ''' Runs one action on the environment, shows its failure in the log, and lists again.
    ''' </summary>
    Private Sub PRun(ByVal oAction As MethodInvoker)
        ' The action runs on the UI thread, so the wait cursor stays until it returns.
        Me.Cursor = Cursors.WaitCursor
        Try
            oAction()
            lstLog.Items.Add(moTrad.Trad("MSG_DONE"))
        Catch ex As Exception
            lstLog.Items.Add(moTrad.Trad("MSG_ERROR", ex.Message))
        End Try
        Me.Cursor = Cursors.Default
        ' The list is refreshed after success and failure alike.
        PList()
    End Sub

    Private Sub moEnvir_eMsg(ByVal sMsg As String, ByVal sEnv As String, ByVal sZip As String) Handles moEnvir.eMsg
        ' sMsg is a translation key, and sEnv and sZip fill its placeholders.
        lstLog.Items.Add(moTrad.Trad(sMsg, sEnv, sZip))
        ' Scrolls so the newest line stays in view.
        lstLog.TopIndex = lstLog.Items.Count - 1
        ' DoEvents lets the log repaint while a long action is still running.
        Application.DoEvents()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
