' Lets the user keep several configuration files named "<name>.SystemConfig.Gbx" in the
' application folder, and choose which one becomes the "Default" file. PInitConf lists the files
' with Default first in red. It marks with "X" each config whose last write time equals Default's,
' and records in bDefautIsUpdated whether any config matched. Delete, duplicate, rename and swap
' act on the files and then call PInitConf again, so the list always shows the folder as it is on
' disk. Swapping copies the chosen file over Default, after first backing up Default when no
' listed config matches it.
Option Strict Off
Option Explicit On 
Imports System.IO
Imports System.Runtime.InteropServices
Public Class frmSwapper
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region
    Private moTrad As DRABETRO.Data.Traductor
    Private msAppPath As String

    Private Const csExt As String = ".SystemConfig.Gbx"
    Private Const csDef As String = "Default"
    ''' <summary>
    ''' True when no listed config shares Default's last write time. cmdSwap reads it to decide
    ''' whether Default must be backed up.
    ''' </summary>
    Private bDefautIsUpdated As Boolean

    ''' <summary>
    ''' The order matters: Trad creates moTrad, which InitForm needs for the column headers, and
    ''' msAppPath must be set before PInitConf scans the folder.
    ''' </summary>
    Public Sub New(ByVal sAppPath As String)
        Me.New()
        msAppPath = sAppPath
        Trad()
        InitForm()
        PInitConf(msAppPath, lstConf, csDef)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' WM_QUERYENDSESSION is sent when Windows is ending the session. The base handler runs
        ' first, then the form quits.
        If (m.Msg = WM_QUERYENDSESSION) Then
            PQuitter()
        End If
    End Sub
    Public Sub Trad()

        ' The language file path comes from the AppPath and Lang parameters, for example
        ' Interface\Lang_<Lang>\Lang_Swapper.xml.
        moTrad = New DRABETRO.Data.Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Swapper.xml"))

        moTrad.TradForm(Me)

    End Sub
    Private Sub InitForm()
        Panel1.BackgroundImage = Image.FromFile(goListImg.Item("BAN_SWAPPER"))
        lstConf.Columns(0).Text = moTrad.Trad("COL_CONF")
        lstConf.Columns(1).Text = moTrad.Trad("COL_ACTIVE")
        ' Setting Checked raises chkBackup_CheckedChanged, which writes the same value back to
        ' SwapBackup.
        chkBackup.Checked = (goPar.Param("SwapBackup") = "1")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    Private Sub PInitConf(ByVal sPath As String, ByRef oList As ListView, ByVal sSelConf As String)
        Dim oA As ListViewItem
        Dim sFic As String
        Dim sPATH_FIC As String
        Dim dLastWrite As Date

        oList.Items.Clear()
        txtName.Text = ""

        ' Starts as True and is cleared when any config's timestamp matches Default's.
        bDefautIsUpdated = True

        dLastWrite = File.GetLastWriteTime(Path.Combine(sPath, csDef & csExt))

        oA = oList.Items.Add(csDef)
        oA.ForeColor = Color.Red
        ' An empty selection name and "Default" both select the Default row.
        If sSelConf = "" Or sSelConf = csDef Then
            oA.Selected = True
        End If

        For Each sPATH_FIC In Directory.GetFiles(sPath, "*" & csExt)
            ' For example, "Race.SystemConfig.Gbx" becomes "Race".
            sFic = Path.GetFileName(sPATH_FIC).Replace(csExt, "")
            If sFic <> csDef Then
                oA = oList.Items.Add(sFic)
                ' File.Copy keeps the source's last write time, so after a swap the config that
                ' was copied matches Default and gets the "X".
                If dLastWrite = File.GetLastWriteTime(Path.Combine(sPath, sFic & csExt)) Then
                    oA.SubItems.Add("X")
                    bDefautIsUpdated = False
                End If
                If sFic = sSelConf Then
                    oA.Selected = True
                    oA.EnsureVisible()
                End If
            End If
        Next
    End Sub

    Private Sub cmdSuppr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSuppr.Click
        If lstConf.SelectedItems.Count = 0 Then Exit Sub

        If lstConf.SelectedItems(0).Text = csDef Then
            MsgBox(moTrad.Trad("MSG_NOSUPPR", csDef), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Only Yes deletes. The list reloads with Default selected whether or not the delete
        ' succeeded.
        Select Case MsgBox(moTrad.Trad("MSG_SUPPR", lstConf.SelectedItems(0).Text), MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            Case MsgBoxResult.Yes
                'supprimer.
                Try
                    File.Delete(Path.Combine(msAppPath, lstConf.SelectedItems(0).Text & csExt))
                Catch ex As Exception
                    MsgBox(moTrad.Trad("MSG_NOSUPPR", lstConf.SelectedItems(0).Text), MsgBoxStyle.Critical)
                End Try
                PInitConf(msAppPath, lstConf, csDef)
        End Select
    End Sub

    Private Sub cmdDup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDup.Click
        If lstConf.SelectedItems.Count = 0 Then Exit Sub
        Dim sBase As String
        Dim sDup As String
        Dim n As Integer
        sBase = Path.Combine(msAppPath, lstConf.SelectedItems(0).Text & csExt)
        ' Rnd()*10000 rounds to 0..10000. For example, n = 42 with "Race" selected gives
        ' "Race0042.SystemConfig.Gbx", and an existing file with that name is overwritten.
        n = CInt((Rnd() * 10000))
        sDup = Path.Combine(msAppPath, lstConf.SelectedItems(0).Text & Format(n, "0000") & csExt)
        'dupliquer
        File.Copy(sBase, sDup, True)
        ' Reselects the new copy by its full name.
        PInitConf(msAppPath, lstConf, lstConf.SelectedItems(0).Text & Format(n, "0000"))
    End Sub

    Private Sub lstConf_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstConf.SelectedIndexChanged
        If lstConf.SelectedItems.Count = 0 Then Exit Sub

        ' Default shows an empty name box, so cmdRename's empty-name check blocks renaming it.
        If lstConf.SelectedItems(0).Text = csDef Then
            txtName.Text = ""
        Else
            txtName.Text = lstConf.SelectedItems(0).Text
        End If
    End Sub

    Private Sub cmdRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRename.Click
        Dim PATH_FIC As String
        Dim PATH_FIC_new As String

        If lstConf.SelectedItems.Count = 0 Then Exit Sub
        If txtName.Text = "" Then Exit Sub

        ' A config can be renamed neither from Default nor to Default.
        If lstConf.SelectedItems(0).Text = csDef Or txtName.Text = csDef Then
            MsgBox(moTrad.Trad("MSG_NOREN", lstConf.SelectedItems(0).Text, txtName.Text), MsgBoxStyle.Critical)
            Exit Sub
        End If

        'rnommer la configuration.
        Try
            PATH_FIC = Path.Combine(msAppPath, lstConf.SelectedItems(0).Text & csExt)
            PATH_FIC_new = Path.Combine(msAppPath, txtName.Text & csExt)
            'rennommer
            File.Move(PATH_FIC, PATH_FIC_new)
        Catch ex As Exception
            MsgBox(moTrad.Trad("MSG_NOREN", lstConf.SelectedItems(0).Text, txtName.Text), MsgBoxStyle.Critical)
        End Try
        ' Selects the new name if a file with that name is now listed.
        PInitConf(msAppPath, lstConf, txtName.Text)

    End Sub

    Private Sub cmdSwap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSwap.Click
        Dim sDefault As String
        Dim sBackup As String
        Dim n As Integer

        If lstConf.SelectedItems.Count = 0 Then Exit Sub
        ' Default cannot be swapped onto itself.
        If lstConf.SelectedItems(0).Text = csDef Then Exit Sub

        ' A backup is made only when the box is checked and Default matches no listed config. The
        ' backup, for example "Backup0042", then appears as an ordinary config.
        If chkBackup.Checked And bDefautIsUpdated Then
            'backup de la config par défaut
            sDefault = Path.Combine(msAppPath, csDef & csExt)
            n = CInt((Rnd() * 10000))
            sBackup = Path.Combine(msAppPath, "Backup" & Format(n, "0000") & csExt)
            'dupliquer
            File.Copy(sDefault, sBackup, True)
        End If
        'Echange des configs
        Try
            ' File.Copy without overwrite needs the target to be absent, so Default is deleted
            ' first.
            File.Delete(Path.Combine(msAppPath, csDef & csExt))
            File.Copy(Path.Combine(msAppPath, lstConf.SelectedItems(0).Text & csExt), Path.Combine(msAppPath, csDef & csExt))
        Catch ex As Exception
            MsgBox(moTrad.Trad("MSG_NOUSE", lstConf.SelectedItems(0).Text), MsgBoxStyle.Critical)
        End Try
        ' Reloads with Default selected. The swapped config now carries the "X".
        PInitConf(msAppPath, lstConf, "")
    End Sub

    Private Sub chkBackup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBackup.CheckedChanged
        ' Stored as "1" or "0". InitForm reads it back when the form opens.
        goPar.Param("SwapBackup") = IIf(chkBackup.Checked, "1", "0")
    End Sub

End Class
