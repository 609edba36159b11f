Imports System.Windows.Forms
Imports System.IO
Imports DRABETRO.Data

Public Class frmSaver
    Inherits System.Windows.Forms.Form

    Private moTrad As Traductor
    Private msGameDir As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New( _
                    ByVal sGameDir As String _
                  )
        ' Me.New() runs InitializeComponent first, so the controls exist before Trad and InitForm
        ' touch them.
        Me.New()

        ' Trad must run before InitForm, which reads moTrad for the column header.
        msGameDir = sGameDir

        'Traductions
        Me.Trad()

        'Initialisations
        Me.InitForm()
    End Sub

    ''' <summary>
    ''' On intercepte le message WM_QUERYENDSESSION
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base handling runs first, then PQuitter is called for every WM_QUERYENDSESSION
        ' received.
        MyBase.WndProc(m)

        Select Case m.Msg
            Case WM_QUERYENDSESSION
                PQuitter()
        End Select
    End Sub

    Public Sub Trad()
        moTrad = New Traductor(System.IO.Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Saver.xml"))
        moTrad.TradForm(Me)
    End Sub


    ''' <summary>
    ''' Initialisations du form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitForm()
        ' Image.FromFile keeps the file locked until the image is disposed.
        Me.Panel1.BackgroundImage = System.Drawing.Image.FromFile(CStr(goListImg("BAN_SAVER")))

        Me.lstConf.Columns(0).Text = Me.moTrad.Trad("COL_CONF")

        'Backup auto ?
        Me.chkBackup.Checked = (goPar.Param("AutoBackup") = "1")

        'Dossier backup
        Me.txtBackup.Text = goPar.Param("BackupPath")

        'Init conf
        PInitConf(goPar.Param("BackupPath"), Me.lstConf, "")
    End Sub

    ''' <summary>
    ''' Remplissage liste
    ''' </summary>
    ''' <param name="sPath">Dossier backup</param>
    ''' <param name="oList">ListView à initialiser</param>
    ''' <remarks></remarks>
    Private Sub PInitConf( _
                           ByVal sPath As String, _
                           ByRef oList As ListView, _
                           ByVal sSelConf As String _
                       )
        ' The list holds bare file names, so every handler rebuilds the full path from BackupPath.
        ' An empty or missing folder leaves the list empty. sSelConf names the backup to select.
        Dim oItem As ListViewItem
        Dim sFile As String

        'Suppression liste
        oList.Items.Clear()
        If Not Directory.Exists(sPath) Then Return

        'Chargements des confs dans la liste
        For Each sFile In Directory.GetFiles(sPath, "*.zip")
            oItem = oList.Items.Add(Path.GetFileName(sFile))
            oItem.Selected = (oItem.Text = sSelConf)
        Next
    End Sub

    ''' <summary>
    ''' Copie de la sauvegarde
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub cmdBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBackup.Click
        Dim sFile As String

        ' The name is precise to the minute only, so two backups made within the same minute get
        ' the same name.
        sFile = "Backup_" & DateTime.Now.ToString("yyyyMMdd_HHmm") & ".zip"

        ' The shared folders are set again before each call, since cmdChange can change BackupPath
        ' while the form is open.
        clsSaver.sBackupDir = goPar.Param("BackupPath")
        clsSaver.sGameDir = goPar.Param("SUPath")

        ' A game folder that is not set or lacks the profiles or scores folder shows MSG_NOBACKUP;
        ' PBackup leaves no partial archive.
        Try
            clsSaver.PBackup(sFile)
        Catch ex As Exception
            MsgBox(moTrad.Trad("MSG_NOBACKUP"), MsgBoxStyle.Critical)
        End Try

        'Reinitialisation conf
        PInitConf(goPar.Param("BackupPath"), Me.lstConf, sFile)
    End Sub

    ''' <summary>
    ''' Ouverture d'une sauvegarde
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        If Me.lstConf.SelectedItems.Count <= 0 Then Return

        ' Opens the zip with the program associated with it in the shell.
        System.Diagnostics.Process.Start(Path.Combine(goPar.Param("BackupPath"), Me.lstConf.SelectedItems(0).Text))
    End Sub

    ''' <summary>
    ''' Suppression d'une conf
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdSuppr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSuppr.Click
        If Me.lstConf.SelectedItems.Count = 0 Then Return

        If MsgBoxResult.Yes = MsgBox(moTrad.Trad("MSG_SUPPR"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) Then
            Dim sFile As String

            ' Any failure shows MSG_NOSUPPR; the list is rebuilt either way.
            Try
                sFile = Path.Combine(goPar.Param("BackupPath"), Me.lstConf.SelectedItems(0).Text)
                File.Delete(sFile)
            Catch ex As Exception
                MsgBox(moTrad.Trad("MSG_NOSUPPR"), MsgBoxStyle.Critical)
            End Try

            'Reinitialisation conf
            PInitConf(goPar.Param("BackupPath"), Me.lstConf, "")
        End If
    End Sub

    ''' <summary>
    ''' Restauration d'une sauvegarde
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRestore.Click
        If Me.lstConf.SelectedItems.Count = 0 Then Return

        If MsgBoxResult.Yes = MsgBox(moTrad.Trad("MSG_RESTORE"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) Then
            clsSaver.sBackupDir = goPar.Param("BackupPath")
            clsSaver.sGameDir = goPar.Param("SUPath")

            clsSaver.PRestore(Me.lstConf.SelectedItems(0).Text)
        End If
    End Sub

    ''' <summary>
    ''' Gestion backup auto
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkBackup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBackup.CheckStateChanged
        ' This also fires when InitForm sets Checked, writing back the value it just read.
        goPar.Param("AutoBackup") = CStr(IIf(Me.chkBackup.Checked, "1", "0"))
    End Sub

    ''' <summary>
    ''' Changement du dossier de backup
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChange.Click
        Me.dlgDir.SelectedPath = goPar.Param("BackupPath")
        ' The dialog result is not checked: after Cancel, SelectedPath keeps the value set just
        ' above, so the empty test returns only when that value was empty.
        Me.dlgDir.ShowDialog()

        'Annulé
        If Me.dlgDir.SelectedPath = "" Then Return

        'Dossier backup
        Me.txtBackup.Text = Me.dlgDir.SelectedPath
        goPar.Param("BackupPath") = Me.txtBackup.Text

        'Reinitialisation conf
        PInitConf(goPar.Param("BackupPath"), Me.lstConf, "")

        Me.Refresh()
    End Sub
End Class
