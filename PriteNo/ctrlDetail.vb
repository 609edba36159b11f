Imports DRABETRO.Data

''' <summary>
''' Details of the item selected in the list, with its actions. eUpdate is raised after every
''' install, update or uninstall so the list can show the new status.
''' </summary>
Public Class ctrlDetail
    Inherits System.Windows.Forms.UserControl

    Public Event eUpdate(ByRef oRess As Ressource)

    Private moTrad As Traductor
    Private moRess As Ressource

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal oTrad As Traductor)
        Me.New()
        moTrad = oTrad
        moTrad.TradForm(Me)
        PInitform(False)
    End Sub

    ''' <summary>
    ''' Nothing empties the panel.
    ''' </summary>
    Public Property Ressource() As Ressource
        Get
            Return moRess
        End Get
        Set(ByVal Value As Ressource)
            moRess = Value
            PInitform(True)
        End Set
    End Property

    ''' <summary>
    ''' Shows the current item. bDL downloads its preview when it is not there yet.
    ''' </summary>
    Public Sub PInitform(ByVal bDL As Boolean)
        Dim oVote As clsVote
        Me.Visible = Not moRess Is Nothing
        If picLogo.Image IsNot Nothing Then picLogo.Image.Dispose()
        picLogo.Image = Nothing
        If moRess Is Nothing Then Exit Sub

        lblName.Text = moRess.sName
        lblAuthor.Text = moTrad.Trad("LIB_AUTHOR", moRess.sAuthor)
        lblDate.Text = moTrad.Trad("LIB_DATE", moRess.dtDateXMLContent.ToString("d"))
        lblSize.Text = moTrad.Trad("LIB_SIZE", moRess.iSize)
        txtDesc.Text = moRess.sDesc
        picLogo.Image = moRess(bDL)

        lblStatus.Text = ""
        If moRess.isDLable Then lblStatus.Text = moTrad.Trad("RESS_STATUS_" & moRess.iStatus)
        lblVote.Text = ""
        cmdVote.Visible = goTypes.bVote(moRess.sType)
        If cmdVote.Visible Then
            oVote = goVotes.PGetVoteInfo(moRess.sID)
            lblVote.Text = moTrad.Trad("LIB_NOVOTE")
            If oVote IsNot Nothing Then lblVote.Text = moTrad.Trad("LIB_VOTE", oVote.sNote, oVote.sVotes)
        End If

        If moRess.isInstallable Then
            cmdAction.Text = moTrad.Trad("CMD_INSTALL")
        ElseIf moRess.iStatus = Ressource.cStatus.ciNeedUpdate And moRess.isUpdatable Then
            cmdAction.Text = moTrad.Trad("CMD_UPDATE")
        Else
            cmdAction.Text = moTrad.Trad("CMD_START")
        End If
        cmdAction.Enabled = FToInstall() Or moRess.isStartable
        cmdUninstall.Enabled = moRess.isUnInstallable
        cmdWeb.Enabled = moRess.sDescURL <> ""
        cmdLog.Visible = moRess.bPack
        cmdLog.Enabled = moRess.isUnInstallable
    End Sub

    ''' <summary>
    ''' Not installed yet, or installed and out of date.
    ''' </summary>
    Private Function FToInstall() As Boolean
        Return moRess.isInstallable Or (moRess.iStatus = Ressource.cStatus.ciNeedUpdate And moRess.isUpdatable)
    End Function

    ''' <summary>
    ''' Installs or updates the item when it can be, and starts it otherwise.
    ''' </summary>
    Public Sub cmdAction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAction.Click
        If moRess Is Nothing Then Exit Sub
        If FToInstall() Then
            Me.Cursor = Cursors.WaitCursor
            moRess.PInstall()
            Me.Cursor = Cursors.Default
            PInitform(False)
            RaiseEvent eUpdate(moRess)
        Else
            moRess.PStart()
        End If
    End Sub

    Private Sub cmdUninstall_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUninstall.Click
        moRess.PUninstall()
        PInitform(False)
        RaiseEvent eUpdate(moRess)
    End Sub

    Private Sub cmdWeb_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdWeb.Click
        moRess.PStartLink()
    End Sub

    Private Sub cmdLog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLog.Click
        moRess.PShowLog()
    End Sub

    Private Sub cmdVote_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdVote.Click
        goVotes.PGoVote(moRess.sID)
    End Sub

End Class
