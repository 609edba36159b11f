Imports System.IO
Imports DRABETRO.Data

''' <summary>
''' Finds the autosaved replays whose owner has no profile any more, and deletes those chosen.
''' </summary>
Public Class frmSolver

    ''' <summary>
    ''' Set by Trad and read by InitForm and by the delete messages, so Trad has to run before
    ''' either of them.
    ''' </summary>
    Private moTrad As Traductor
    Private msAutosaves As String
    Private msProfiles As String

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The paths are stored before Trad and InitForm run because InitForm ends in PList, which
    ''' scans both folders. The parameterless constructor leaves both paths and moTrad unset.
    ''' </summary>
    Public Sub New(ByVal sAutosaves As String, ByVal sProfiles As String)
        Me.New()
        msAutosaves = sAutosaves
        msProfiles = sProfiles
        Trad()
        InitForm()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' The base handler runs first. PQuitter then saves and ends the process, so this form
        ' never closes normally in that case.
        If m.Msg = WM_QUERYENDSESSION Then PQuitter()
    End Sub

    Public Sub Trad()
        moTrad = New Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Solver.xml"))
        moTrad.TradForm(Me)
    End Sub

    Private Sub InitForm()
        ' The banner path comes from goListImg, which PLoad fills, so this form can only be built
        ' after PLoad.
        Panel1.BackgroundImage = Image.FromFile(goListImg("BAN_SOLVER"))
        colRep.Text = moTrad.Trad("COL_REPLAY")
        colOwner.Text = moTrad.Trad("COL_OWNER")
        PList()
    End Sub

    ''' <summary>
    ''' The owner of an autosave is the part of its name before the first "_"; its profile is
    ''' &lt;owner&gt;.Profile.Gbx.
    ''' </summary>
    Private Sub PList()
        Dim oList As New clsTMFilelist
        Dim oFile As clsTMFile
        Dim oProfiles As New Hashtable
        Dim oReplays As New ArrayList
        Dim sOwner As String
        lstRep.Items.Clear()
        ' The profile folder is scanned first, but the order does not matter: owners are only
        ' matched against profiles after both folders are read.
        For Each sDir As String In New String() {msProfiles, msAutosaves}
            If Directory.Exists(sDir) Then
                For Each sFile As String In Directory.GetFiles(sDir)
                    ' A file that PAddFile rejects by throwing is skipped without a message.
                    Try
                        oFile = oList.PAddFile(sFile)
                    Catch ex As Exception
                        Continue For
                    End Try
                    ' Profiles are keyed by their lower-cased file name, so the lookup on the
                    ' owner ignores case.
                    If oFile.sType = "PROFILE" Then oProfiles(Path.GetFileName(sFile).ToLower) = sFile
                    ' Replays count only when they come from the autosave folder, so a replay
                    ' inside the profile folder is never offered for deletion.
                    If oFile.sType = "REP" And sDir = msAutosaves Then oReplays.Add(sFile)
                Next
            End If
        Next
        For Each sFile As String In oReplays
            ' For example, "Bob_Race.Replay.Gbx" gives the owner "Bob" and the key
            ' "bob.profile.gbx", so a "BOB.Profile.Gbx" profile keeps it out of the list. A name
            ' without "_" is its own owner.
            sOwner = Path.GetFileName(sFile).Split("_"c)(0)
            If Not oProfiles.Contains((sOwner & ".Profile.Gbx").ToLower) Then
                With lstRep.Items.Add(Path.GetFileName(sFile))
                    ' The full path goes in the Tag, because cmdDelete_Click deletes by Tag while
                    ' the visible text is only the file name.
                    .Tag = sFile
                    .SubItems.Add(sOwner)
                End With
            End If
        Next
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        If lstRep.SelectedItems.Count = 0 Then Exit Sub
        ' The confirmation states how many replays are selected, and anything but Yes leaves every
        ' file untouched.
        If MsgBox(moTrad.Trad("MSG_DELETE", lstRep.SelectedItems.Count), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
        For Each oItem As ListViewItem In lstRep.SelectedItems
            Try
                ' Each failure is reported by name and the loop goes on with the next selected
                ' item.
                File.Delete(oItem.Tag)
            Catch ex As Exception
                MsgBox(moTrad.Trad("MSG_NODELETE", oItem.Text), MsgBoxStyle.Critical)
            End Try
        Next
        ' The list is rebuilt from disk, so a replay that could not be deleted shows again.
        PList()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
