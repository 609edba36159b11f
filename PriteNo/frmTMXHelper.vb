' Installs tracks from a web exchange site into a local folder and keeps a list of what was
' installed. Dropping a link on the form yields a numeric track id, and PInstall downloads that
' track to a temporary file. It then reads the track's name and author, copies the file into the
' configured folder and adds a row to the list. PLoadInst fills the list from an XML log when the
' form opens, and PSaveList rewrites that log after each install or uninstall. Each row keeps the
' id in Tag and has name, author, date and full file path in columns 0 to 3, and both log methods
' rely on that order.
Imports System.Xml
Imports System.IO
Imports DRABETRO.Data

Public Class frmTMXHelper

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' InitForm reads captions through moTrad, so Trad must run first; the list is filled last,
    ''' once the form is ready.
    ''' </summary>
    Public Sub New(ByVal sTracks As String)
        Me.New()
        Trad()
        InitForm()

        PLoadInst()
    End Sub

    Private Enum ReplayType
        Original = 1
        TMC = 2
        Backup = 3
    End Enum

#End Region

    Private moTrad As Traductor
    ''' <summary>
    ''' The XML log under the application folder; PLoadInst reads it and PSaveList replaces its
    ''' whole contents.
    ''' </summary>
    Private msLogXML As String = IO.Path.Combine(goPar.Param("AppPath"), "Data\LocalDB\TMXLog.xml")

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' When Windows asks whether the session may end, PQuitter runs after the base handler has
        ' processed the message.
        Select Case (m.Msg)
            Case WM_QUERYENDSESSION
                PQuitter()
        End Select
    End Sub

#Region "Init"
    Public Sub Trad()
        ' The language file path is built from the Lang parameter, so Lang "fr" gives
        ' Interface\Lang_fr\Lang_TMXHelper.xml under the application path.
        moTrad = New Traductor(IO.Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_TMXHelper.xml"))
        moTrad.TradForm(Me)
    End Sub

    Private Sub InitForm()
        Panel1.BackgroundImage = image.FromFile(goListImg("BAN_TMXHELPER"))
        Panel2.BackgroundImage = image.FromFile(goListImg("HELP_IE"))
        Panel3.BackgroundImage = image.FromFile(goListImg("HELP_FF"))

        colMap.Text = moTrad.Trad("COL_MAP")
        colAuthor.Text = moTrad.Trad("COL_AUTHOR")
        colDate.Text = moTrad.Trad("COL_INSTALL")
        txtBackup.Text = goPar.Param("TMXPath")
    End Sub

#End Region

    Private Sub frmTMXHelper_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        ' Any drag is accepted as a copy; the dropped text is only checked in DragDrop.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub frmTMXHelper_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim sData As String = CStr(e.Data.GetData(DataFormats.Text))
            Dim bValidTracks As Boolean = False
            ' Four link forms are accepted, and a matching one has its fixed prefix removed. The
            ' postback form also loses its closing "')", so
            ' "javascript:__doPostBack('_ctl3','DoTrack|1234')" becomes "1234".
            If sData Like "javascript:__doPostBack('_ctl3','DoTrack|*')" Then
                bValidTracks = True
                sData = sData.Replace("javascript:__doPostBack('_ctl3','DoTrack|", "")
                sData = sData.Replace("')", "")
            End If

            If sData Like "http://sunrise.tm-exchange.com/?action=trackshow&id=*" Then
                bValidTracks = True
                sData = sData.Replace("http://sunrise.tm-exchange.com/?action=trackshow&id=", "")
            End If

            If sData Like "http://sunrise.tm-exchange.com/main.aspx?action=trackshow&id=*" Then
                bValidTracks = True
                sData = sData.Replace("http://sunrise.tm-exchange.com/main.aspx?action=trackshow&id=", "")
            End If

            If sData Like "http://sunrise.tm-exchange.com/get.aspx?action=trackgbx&id=*" Then
                bValidTracks = True
                sData = sData.Replace("http://sunrise.tm-exchange.com/get.aspx?action=trackgbx&id=", "")
            End If

            ' The id is the digits that follow the prefix; a query or text after them is dropped.
            Dim iId As Integer
            ' Text that matched no form, or that does not start with a digit, gets the MSG_NOURL
            ' message instead of an install.
            If bValidTracks AndAlso Integer.TryParse(System.Text.RegularExpressions.Regex.Match(sData, "^\d+").Value, iId) Then
                Me.PInstall(iId)
            Else
                MsgBox(moTrad.Trad("MSG_NOURL"), MsgBoxStyle.Exclamation)
            End If
        End If

    End Sub


    Private Sub cmdChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChange.Click
        ' The folder is stored in abstract form and converted with RealPath wherever it is used,
        ' so the dialog starts at the real location.
        dlgDir.SelectedPath = Ressource.RealPath(goPar.Param("TMXPath"))
        dlgDir.ShowDialog()
        If dlgDir.SelectedPath = "" Then Exit Sub
        txtBackup.Text = Ressource.AbstractPath(dlgDir.SelectedPath)
        goPar.Param("TMXPath") = txtBackup.Text
    End Sub

    Private Sub lnkTMX_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTMX.LinkClicked
        Try
            Process.Start("http://sunrise.tm-exchange.com")
        Catch ex As Exception
            MsgBox(goTrad.Trad("ERR_NOWEB"), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBackup.Click
        ' Nothing happens unless rows are selected and the user confirms. The log is saved once
        ' after the loop, so it lists only the rows that are still present.
        If lstMap.SelectedItems.Count > 0 AndAlso MsgBox(moTrad.Trad("MSG_UNINSTALL"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            For Each itmX As ListViewItem In lstMap.SelectedItems
                Try
                    ' SubItems(3) is the zero-width file column holding the full path. If the
                    ' delete throws, Remove is skipped, the row stays listed and the user is told.
                    File.Delete(itmX.SubItems(3).Text)
                    lstMap.Items.Remove(itmX)
                Catch ex As Exception
                    MsgBox(moTrad.Trad("MSG_NOUNINSTALL"), MsgBoxStyle.Critical)
                End Try
            Next
            PSaveList()
        End If
    End Sub

    Private Sub cmdAnalyser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnalyser.Click, lstMap.DoubleClick
        If lstMap.SelectedItems.Count > 0 Then

            Dim oChecker As New frmChecker(goPar.Param("SUPath"))
            ' Only the first selected row's file is checked; double-clicking the list uses this
            ' same handler.
            oChecker.sFile = lstMap.SelectedItems(0).SubItems(3).Text
            oChecker.ShowDialog()
            oChecker.Dispose()
            oChecker = Nothing
        End If
    End Sub

#Region "Load & Save"

    Private Sub PInstall(ByVal iId As Integer)
        Dim oD As New frmDownload()
        Dim sTmp As String = IO.Path.Combine(goPar.Param("AppPath"), "DL.Gbx")
        ' If the id is already listed, that row is selected and scrolled into view, and nothing is
        ' downloaded.
        For Each itmX As ListViewItem In lstMap.Items
            If itmX.Tag = iId Then
                itmX.Selected = True
                itmX.EnsureVisible()
                Exit Sub
            End If
        Next
        ' Every download goes to the same DL.Gbx file in the application folder and replaces the
        ' previous one.
        If oD.PDownload("http://sunrise.tm-exchange.com/get.aspx?action=trackgbx&id=" & iId, sTmp, DLType.File) Then
            Dim oMap As New clsChecker(sTmp)
            Dim sDir As String = Ressource.RealPath(goPar.Param("TMXPath"))
            ' The destination name comes from the track name stored inside the downloaded file,
            ' not from the id.
            Dim sDest As String = IO.Path.Combine(sDir, oMap.sName & ".Challenge.Gbx")
            ' A name that resolves outside the folder, such as one containing "..\", is refused:
            ' the temporary file is deleted and the user gets MSG_NODL.
            If Not PIsInFolder(sDir, sDest) Then
                File.Delete(sTmp)
                oMap = Nothing
                oD = Nothing
                MsgBox(moTrad.Trad("MSG_NODL"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' An existing file with the same name is overwritten, and the new row is dated today.
            System.IO.File.Copy(sTmp, sDest, True)
            File.Delete(sTmp)
            PAdd(iId, oMap.sName, oMap.sAuthor, Date.Now.Date, sDest)
            oMap = Nothing
            PSaveList()
        Else
            MsgBox(moTrad.Trad("MSG_NODL"), MsgBoxStyle.Exclamation)
        End If
        oD = Nothing
    End Sub

    Private Sub PLoadInst()
        Dim oIn As New XmlDb("tmx", "map")
        Dim itmX As ListViewItem
        lstMap.Items.Clear()

        ' Each record's name, id, author, date and file nodes fill the row in column order, and
        ' the id is kept in Tag as text.
        For Each objX As Xml.XmlNode In oIn.ReadAll(msLogXML)
            itmX = lstMap.Items.Add(objX.SelectSingleNode("name").InnerText)
            itmX.Tag = objX.SelectSingleNode("id").InnerText
            itmX.SubItems.Add(objX.SelectSingleNode("author").InnerText)
            itmX.SubItems.Add(objX.SelectSingleNode("date").InnerText)
            itmX.SubItems.Add(objX.SelectSingleNode("file").InnerText)
        Next
    End Sub

    Private Sub PSaveList()
        Dim oIn As New XmlDb("tmx", "map")
        ' The log is emptied and rebuilt from the current rows, so the file follows list order,
        ' with the newest row first.
        oIn.DelAll(msLogXML)
        oIn.InitWrite(msLogXML)
        For Each itmX As ListViewItem In lstMap.Items
            oIn.BuildNode("id", itmX.Tag)
            oIn.BuildNode("name", itmX.Text)
            oIn.BuildNode("author", itmX.SubItems(1).Text)
            oIn.BuildNode("date", itmX.SubItems(2).Text)
            oIn.BuildNode("file", itmX.SubItems(3).Text)
            oIn.AddOne(itmX.Tag)
        Next
        oIn.SaveWrite(msLogXML)
        oIn.CloseWrite()
    End Sub

    Private Sub PAdd(ByVal id As Integer, ByVal sName As String, ByVal sAuthor As String, ByVal dtInst As Date, ByVal sFile As String)
        Dim itmX As ListViewItem
        ' Inserting at index 0 puts the newest install at the top, so it is also saved first.
        itmX = lstMap.Items.Insert(0, sName)
        itmX.Tag = id
        itmX.SubItems.Add(sAuthor)
        itmX.SubItems.Add(dtInst.ToString("yyyy-MM-dd"))
        itmX.SubItems.Add(sFile)
        itmX.Selected = True
        itmX.EnsureVisible()
    End Sub

    Private Shared Function PIsInFolder(ByVal sDir As String, ByVal sPath As String) As Boolean
        ' The trailing separator keeps a sibling such as "C:\Maps2" from matching base "C:\Maps\".
        ' An empty folder means the current directory. For example, "C:\Maps\..\x.Gbx" resolves to
        ' "C:\x.Gbx" and fails the case-insensitive prefix test.
        Dim sBase As String = IO.Path.GetFullPath(If(sDir = "", ".", sDir)).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        Dim sFull As String = IO.Path.GetFullPath(sPath)
        Return sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub PRemove(ByVal id As Integer, ByVal sFile As String)

    End Sub

#End Region


End Class
