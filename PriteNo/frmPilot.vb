' Drives a main window that pairs a tree of resource types with a list of matching resources and a
' detail control for the selected one. Loading builds the translator first, then InitForm rebuilds
' the detail control, the type tree (from per-type counts), the column titles and either the
' toolbar or the banner, and finally selects the NEWS node. Each tree node's Tag holds a type code
' plus one status character; selecting a node turns that Tag into a Filter that fills the list.
' Selecting a row loads that resource into the detail control, whose eUpdate event comes back into
' RefreshDisplay. Toolbar buttons open modal tool dialogs chosen by button position.
Imports System.IO

Public Class frmPilot
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()

    End Sub

    'Attributes
#Region "Private attributes"
    ''' <summary>
    ''' Type code of the last list shown through PSelTreeElem(String); RefreshDisplay compares an
    ''' updated resource's type with it to decide between patching the current row and switching
    ''' lists.
    ''' </summary>
    Private msType As String
    ''' <summary>
    ''' Form translator created by Trad, so Trad must run before InitForm or any handler that calls
    ''' moTrad.Trad.
    ''' </summary>
    Private moTrad As DRABETRO.Data.Traductor

#End Region

    ''' <summary>
    ''' The base class handles the message first; when Windows asks whether the session may end,
    ''' PQuitter runs.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = WM_QUERYENDSESSION Then
            PQuitter()
        End If
    End Sub

    ''' <summary>
    ''' Trad must come before InitForm, which needs moTrad; the ADMIN suffix is added afterwards
    ''' because InitForm overwrites Me.Text. Any exception is shown in a message box and the form
    ''' stays open.
    ''' </summary>
    Private Sub frmPilot_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Trad()
            InitForm()
            If goPar.Param("Target") = "XX" Then
                Me.Text = Me.Text & " - ADMIN"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    'Methods
#Region "Public Methods"

    Public Sub Trad()
        ' Builds AppPath\Interface\Lang_<Lang>\Lang_Pilot.xml, so a Lang of FR reads
        ' Interface\Lang_FR\Lang_Pilot.xml.
        moTrad = New DRABETRO.Data.Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Pilot.xml"))
        moTrad.TradForm(Me)
    End Sub


    ''' <summary>
    ''' Also run by the refresh button, so it must leave the form valid when called again on an
    ''' already built form.
    ''' </summary>
    Public Sub InitForm()
        Me.Text = moTrad.Trad("FRM_PILOT", New String() {goPar.Param("Version")})
        ' The old detail control is removed and disposed before a new one is made, so repeated
        ' calls never stack controls; the new one gets the current translator.
        If Not ctrlDetailRess Is Nothing Then
            Me.Controls.Remove(ctrlDetailRess)
            ctrlDetailRess.Dispose()
        End If
        ctrlDetailRess = New ctrlDetail(moTrad)
        ctrlDetailRess.Top = 196
        ctrlDetailRess.Left = 160
        Me.Controls.Add(ctrlDetailRess)
        PInitTree()
        ' Titres des colonnes
        lvwRess.Columns(1).Text = moTrad.Trad("COL_NAME")
        lvwRess.Columns(2).Text = moTrad.Trad("COL_AUTHOR")
        lvwRess.Columns(3).Text = moTrad.Trad("COL_DATE")
        lvwRess.Columns(4).Text = moTrad.Trad("COL_STATUS")

        ' init Toolbar
        If goPar.Param("Toolbar") = "1" Then
            ' In toolbar mode the banner panel is hidden and the toolbar takes its place.
            Me.panBANHaut.Visible = False
            tlbOutils.Top = panBANHaut.Top + 4
            tlbOutils.Left = panBANHaut.Left
            Dim oTradLocal As New DRABETRO.Data.Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Menu.xml"))
            Dim oItem As ToolBarButton

            ' Images are added in button order, so each tagged button's ImageIndex points at the
            ' image just added for it; untagged buttons get no tooltip or image.
            imgToolbar.Images.Clear()
            For Each oItem In tlbOutils.Buttons
                If Not oItem.Tag Is Nothing Then
                    oItem.ToolTipText = oTradLocal.Trad("MNU_" & oItem.Tag)
                    ' The list keeps a copy, so the icon file is released at once.
                    Using oImg As Image = Image.FromFile(goListImg("TOOL_" & oItem.Tag))
                        imgToolbar.Images.Add(New Bitmap(oImg))
                    End Using
                    oItem.ImageIndex = imgToolbar.Images.Count - 1
                End If
            Next
            oTradLocal = Nothing

        Else
            ' init banner
            Me.tlbOutils.Visible = False
            ' A missing banner image is ignored and the panel simply has no background.
            Try
                Me.panBANHaut.BackgroundImage = Image.FromFile(goListImg("BAN_TMCPTOP"))
            Catch ex As Exception

            End Try

        End If
        ' sélection des news
        PSelectNode("NEWS")

        ' Runs after PSelectNode, so the list is filled with a Type-only NEWS filter and the date
        ' sorter is already in place.
        Dim oFilter As New Filter
        oFilter("Type") = "NEWS"
        ' The two calls flip iDateSort twice: from 0 it goes 1 then -1, while a nonzero value
        ' comes back to itself, so a refresh keeps the user's last date direction.
        Me.lvwRess_Trier(Nothing, New System.Windows.Forms.ColumnClickEventArgs(3))
        Me.lvwRess_Trier(Nothing, New System.Windows.Forms.ColumnClickEventArgs(3))
        PLoadList(oFilter)
        ' Scrolls the tree back to its first heading.
        tvwTypes.Nodes(0).EnsureVisible()
    End Sub
#End Region

#Region "Private Methods"
    Private Sub PInitTree()
        ' Counts are refreshed before the tree is rebuilt, because NewNode reads per-type counts
        ' from goTypes.
        goDBRess.PCountRess()
        Me.tvwTypes.Nodes.Clear()

        Dim oNode As TreeNode
        ' Each heading has an empty code, so NewNode always adds it and returns it as the parent
        ' of that group's type nodes.
        oNode = NewNode("", moTrad.Trad("TMC"), Me.tvwTypes.Nodes)
        NewNode("NEWS", "", oNode.Nodes)
        NewNode("TUTORIAL", "", oNode.Nodes)
        NewNode("WEBSITE", "", oNode.Nodes)

        oNode = NewNode("", moTrad.Trad("MEDIA"), Me.tvwTypes.Nodes)
        NewNode("VIDEO", "", oNode.Nodes)
        NewNode("AUDIO", "", oNode.Nodes)
        NewNode("IMAGE", "", oNode.Nodes)

        oNode = NewNode("", moTrad.Trad("MAP"), Me.tvwTypes.Nodes)
        NewNode("MAP_ISLAND", moTrad.Trad("ISLAND"), oNode.Nodes)
        NewNode("MAP_COAST", moTrad.Trad("COAST"), oNode.Nodes)
        NewNode("MAP_BAY", moTrad.Trad("BAY"), oNode.Nodes)

        oNode = NewNode("", moTrad.Trad("BLOC"), Me.tvwTypes.Nodes)
        NewNode("PANEL_IMG", "", oNode.Nodes)
        NewNode("PANEL_VID", "", oNode.Nodes)
        NewNode("PANEL_SIGN", "", oNode.Nodes)
        NewNode("PANEL_BUILD", "", oNode.Nodes)

        oNode = NewNode("", moTrad.Trad("SKIN"), Me.tvwTypes.Nodes)
        NewNode("SKIN_ISLAND", moTrad.Trad("ISLAND"), oNode.Nodes)
        NewNode("SKIN_COAST", moTrad.Trad("COAST"), oNode.Nodes)
        NewNode("SKIN_BAY", moTrad.Trad("BAY"), oNode.Nodes)

        oNode = NewNode("", moTrad.Trad("VEH"), Me.tvwTypes.Nodes)
        NewNode("VEH_ISLAND", moTrad.Trad("ISLAND"), oNode.Nodes)
        NewNode("VEH_COAST", moTrad.Trad("COAST"), oNode.Nodes)
        NewNode("VEH_BAY", moTrad.Trad("BAY"), oNode.Nodes)

        oNode = NewNode("", moTrad.Trad("MOD"), Me.tvwTypes.Nodes)
        NewNode("MOD_ISLAND", moTrad.Trad("ISLAND"), oNode.Nodes)
        NewNode("MOD_COAST", moTrad.Trad("COAST"), oNode.Nodes)
        NewNode("MOD_BAY", moTrad.Trad("BAY"), oNode.Nodes)

        Me.tvwTypes.ExpandAll()
    End Sub

    ''' <summary>
    ''' Adds the node only when the code is empty or the type has total or non-validated resources;
    ''' otherwise nothing is added and the function returns Nothing. Tags are code plus " " for the
    ''' whole type, code plus a status value for the new/update children and code plus "V" for
    ''' non-validated, which PSelTreeElem splits back apart.
    ''' </summary>
    Private Function NewNode(ByVal sCode As String, ByVal sLib As String, ByRef oNodes As TreeNodeCollection) As TreeNode

        Dim oNode As TreeNode
        oNode = New TreeNode ' Créer une nouvelle instance d'un TreeNode pour le type
        If sCode = "" OrElse Not (goTypes.iNbTotal(sCode) = 0 And goTypes.iNbValid(sCode) = 0) Then
            ' Adding comes first because oNode.TreeView, used for the heading font, is only set
            ' once the node is in the tree.
            oNodes.Add(oNode)
            oNode.Tag = sCode & " "

            If sCode = "" Then
                ' Titres de classification
                oNode.NodeFont = New Font(oNode.TreeView.Font.Name, oNode.TreeView.Font.Size, FontStyle.Underline)
                oNode.Text = sLib
            Else
                If sLib = "" Then ' titre type
                    ' E.g. a VIDEO node reads "<translated TYPE_VIDEO> - 12" when goTypes reports
                    ' 12 resources.
                    oNode.Text = goTrad.Trad("TYPE_" & sCode) & " - " & goTypes.iNbTotal(sCode)
                Else
                    oNode.Text = sLib & " - " & goTypes.iNbTotal(sCode)
                End If
                ' Enfant Récent
                If goTypes.iNbNew(sCode) > 0 Then
                    Dim oNewNode As New TreeNode(moTrad.Trad("NEW") & " - " & goTypes.iNbNew(sCode))
                    ' PSelTreeElem reads back only the last character of the Tag, so this works
                    ' only while the status value is one digit.
                    oNewNode.Tag = sCode & Ressource.cStatus.ciNew
                    oNode.Nodes.Add(oNewNode)
                End If
                ' Enfant à valider
                If goTypes.iNbUpdate(sCode) > 0 Then
                    Dim oUpdateNode As New TreeNode(moTrad.Trad("UPDT") & " - " & goTypes.iNbUpdate(sCode))
                    oUpdateNode.Tag = sCode & Ressource.cStatus.ciNeedUpdate
                    oNode.Nodes.Add(oUpdateNode)
                End If
                ' Enfant Non validé
                If goTypes.iNbValid(sCode) > 0 And goPar.Param("Target") = "XX" Then
                    Dim oValidNode As New TreeNode(moTrad.Trad("NOVAL") & " - " & goTypes.iNbValid(sCode))
                    oValidNode.ForeColor = Color.Red
                    oValidNode.Tag = sCode & "V" '0 = Valid
                    oNode.Nodes.Add(oValidNode)
                End If
            End If
            Return oNode
        End If

    End Function

    ''' <summary>
    ''' A Tag longer than one character is a type node; a heading's Tag is just " ", which clears
    ''' the detail and list and shows the ROOT image.
    ''' </summary>
    Private Sub PSelTreeElem(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwTypes.AfterSelect
        Dim sTag As String = CStr(e.Node.Tag)
        If sTag.Length > 1 Then
            PSelTreeElem(sTag)
        Else
            ctrlDetailRess.Ressource = Nothing
            lvwRess.Items.Clear()
            Try
                ' The old image is disposed before replacement to release it; if the new file
                ' fails to load the panel is left empty.
                If Me.panTypeImg.BackgroundImage IsNot Nothing Then Me.panTypeImg.BackgroundImage.Dispose()
                Me.panTypeImg.BackgroundImage = Nothing
                Me.panTypeImg.BackgroundImage = Image.FromFile(goListImg("ROOT"))
            Catch ex As Exception
                Me.panTypeImg.BackgroundImage = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Examples: "VIDEO " gives type VIDEO with no status filter, "VIDEOV" adds Valid = 0, and
    ''' "VIDEO1" adds Status = 1.
    ''' </summary>
    Private Sub PSelTreeElem(ByVal sTag As String)
        Dim sType As String = sTag.Substring(0, sTag.Length - 1)
        Dim sStatus As String = sTag.Substring(sTag.Length - 1, 1)
        msType = sType

        Dim oFilter As New Filter
        oFilter("Type") = sType
        Select Case sStatus
            Case " "
                'on prend tout
            Case "V"
                oFilter("Valid") = 0
            Case Else
                oFilter("Status") = CInt(sStatus)
        End Select
        PLoadList(oFilter)
        Try
            If Me.panTypeImg.BackgroundImage IsNot Nothing Then Me.panTypeImg.BackgroundImage.Dispose()
            Me.panTypeImg.BackgroundImage = Nothing
            Me.panTypeImg.BackgroundImage = Image.FromFile(goListImg(sType))
        Catch ex As Exception
            Me.panTypeImg.BackgroundImage = Nothing
        End Try
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Subitems are ID, name, author, short date, status text (blank when the resource is not
    ''' downloadable) and the ID again. Rows are kept only if isFiltered also accepts them after the
    ''' database query. Selecting the first row raises SelectedIndexChanged, which loads the detail
    ''' control; an empty list clears it instead.
    ''' </summary>
    Private Sub PLoadList(ByRef oFilter As Filter)
        ' titre colonne
        lvwRess.Columns(1).Text = goTrad.Trad("TYPE_" & oFilter("Type"))

        Dim oItem As ListViewItem
        ' ajouter au listview
        lvwRess.Items.Clear()
        ' BeginUpdate and EndUpdate stop the list redrawing once per added row.
        lvwRess.BeginUpdate()
        Dim oRess As Ressource
        For Each oRess In goDBRess.GetRessByFilter(oFilter)
            If oRess.isFiltered(oFilter) Then
                oItem = New ListViewItem(oRess.sID) ' clé ID
                oItem.SubItems.Add(oRess.sName)
                oItem.SubItems.Add(oRess.sAuthor)
                oItem.SubItems.Add(oRess.dtDateXMLContent.ToString("d"))
                If oRess.isDLable Then
                    oItem.SubItems.Add(moTrad.Trad("RESS_STATUS_" & oRess.iStatus))
                Else
                    oItem.SubItems.Add("")
                End If
                oItem.SubItems.Add(oRess.sID)
                lvwRess.Items.Add(oItem)
            End If
        Next
        lvwRess.EndUpdate()
        If lvwRess.Items.Count > 0 Then
            lvwRess.Items.Item(0).Selected = True
        Else
            ctrlDetailRess.Ressource = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Per-column sort direction: 0 until first used, then alternating 1 and -1.
    ''' </summary>
    Private iDateSort As Integer
    Private iAuthorSort As Integer, iNameSort As Integer, iStatusSort As Integer

    ''' <summary>
    ''' E.g. clicking Name three times sets iNameSort to 1, -1, then 1; only the date column asks
    ''' the comparer for DATE comparison.
    ''' </summary>
    Private Sub lvwRess_Trier(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwRess.ColumnClick
        ' Retrieve the clicked column index and use it to sort the ListView with the ListViewItemComparer object.
        Select Case e.Column
            Case 1 ' name
                iNameSort = IIf(iNameSort = 0, 1, -iNameSort)
                lvwRess.ListViewItemSorter = New ListViewItemComparer(1, iNameSort, "")
            Case 2 ' auteur
                iAuthorSort = IIf(iAuthorSort = 0, 1, -iAuthorSort)
                lvwRess.ListViewItemSorter = New ListViewItemComparer(2, iAuthorSort, "")
            Case 3 ' date
                iDateSort = IIf(iDateSort = 0, 1, -iDateSort)
                lvwRess.ListViewItemSorter = New ListViewItemComparer(3, iDateSort, "DATE")
            Case 4 ' statut
                iStatusSort = IIf(iStatusSort = 0, 1, -iStatusSort)
                lvwRess.ListViewItemSorter = New ListViewItemComparer(4, iStatusSort, "")
        End Select
    End Sub

    ''' <summary>
    ''' Looks only at the second level of the tree for a Tag of sID plus " "; setting SelectedNode
    ''' raises AfterSelect, which loads the list. With no match the selection is left as it was.
    ''' </summary>
    Public Sub PSelectNode(ByVal sID As String)
        Dim oNode1 As TreeNode
        Dim oNode2 As TreeNode
        For Each oNode1 In Me.tvwTypes.Nodes
            For Each oNode2 In oNode1.Nodes
                If oNode2.Tag = sID & " " Then
                    Me.tvwTypes.SelectedNode = oNode2
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Raised by the detail control after it changes a resource. For the shown type only the status
    ''' cell of the selected row is rewritten, and errors such as no selected row are ignored;
    ''' otherwise the list switches to the resource's whole type and the resource is loaded into the
    ''' detail control.
    ''' </summary>
    Private Sub RefreshDisplay(ByRef oRess As Ressource) Handles ctrlDetailRess.eUpdate
        If oRess.sType = msType Then
            Try
                Dim oItem As ListViewItem = lvwRess.SelectedItems.Item(0)
                oItem.SubItems.Item(4).Text = moTrad.Trad("RESS_STATUS_" & oRess.iStatus)
            Catch ex As Exception

            End Try
        Else
            ' on passe dans un autre type
            PSelTreeElem(oRess.sType & " ")
            PSelListElem(oRess.sID)
        End If
    End Sub

    Private Sub PSelListElem(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRess.SelectedIndexChanged
        If lvwRess.SelectedItems.Count > 0 Then
            ' Subitem 0 holds the resource ID used as the lookup key.
            PSelListElem(lvwRess.SelectedItems.Item(0).SubItems(0).Text)
        End If
    End Sub

    ''' <summary>
    ''' The first click's SelectedIndexChanged has already loaded the resource, so the double click
    ''' only triggers the detail control's action.
    ''' </summary>
    Private Sub PDblClickListElem(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRess.DoubleClick
        'On fait le boulot plus haut pour sélectionner la ressource
        If lvwRess.SelectedItems.Count > 0 Then
            ctrlDetailRess.cmdAction_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub PSelListElem(ByVal sId As String)
        Dim oRess As Ressource = goDBRess.GetOneRess(sId)
        ctrlDetailRess.Ressource = oRess
    End Sub
#End Region

    ''' <summary>
    ''' Actions are chosen by button position, so reordering the designer's buttons changes which
    ''' action runs; positions with no case do nothing.
    ''' </summary>
    Private Sub tlbOutils_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbOutils.ButtonClick
        Select Case tlbOutils.Buttons.IndexOf(e.Button)
            Case 0 'PLAY TMS
                PStartTM(goPar.Param("SUPath"), True)
            Case 1 'PARAM TMS
                PStartTM(goPar.Param("SUPath"), False)
            Case 3 'TMCom
                Try
                    ' A failure to open the address shows the ERR_NOWEB message instead of an
                    ' exception.
                    Process.Start(goPar.Param("WebSite"))
                Catch ex As Exception
                    MsgBox(moTrad.Trad("ERR_NOWEB"), MsgBoxStyle.Critical)
                End Try
            Case 4 'Help
                Try
                    Process.Start(goPar.Param("WebHelp"))
                Catch ex As Exception
                    MsgBox(moTrad.Trad("ERR_NOWEB"), MsgBoxStyle.Critical)
                End Try


            Case 6 'Swapper
                ' Each tool is modal; CleanQuit gets the dialog once it has closed.
                Dim oFrm As New frmSwapper(goPar.Param("SUPath"))
                oFrm.ShowDialog()
                CleanQuit(oFrm)
            Case 7 'Checker
                Dim oFrm As New frmChecker(goPar.Param("SUPath"))
                oFrm.ShowDialog()
                CleanQuit(oFrm)
            Case 8 ' Grabber
                ' The cache and skins roots are set before the grabber is created.
                clsTMCacheFile.sRootCache = Path.Combine(goPar.Param("SUPath"), "GameData\Cache")
                clsTMCacheFile.sRootSkins = Path.Combine(goPar.Param("SUPath"), "GameData\Skins")
                Dim oFrm As New frmGrabber()
                oFrm.ShowDialog()
                CleanQuit(oFrm)
            Case 9 ' Saver
                Dim oFrm As New frmSaver(goPar.Param("SUPath"))
                oFrm.ShowDialog()
                CleanQuit(oFrm)
            Case 10 'Solver
                Dim oFrm As New frmSolver(Path.Combine(goPar.Param("SUPath"), "GameData\Tracks\Replays\Autosaves"), Path.Combine(goPar.Param("SUPath"), "GameData\Profiles"))
                oFrm.ShowDialog()
                CleanQuit(oFrm)
            Case 11 'Moderator
                Dim oFrm As New frmModer(goPar.Param("SUPath"))
                oFrm.ShowDialog()
                CleanQuit(oFrm)
            Case 12 'TMX
                Dim oFrm As New frmTMXHelper("")
                oFrm.ShowDialog()
                CleanQuit(oFrm)
            Case 14 'Synchro
                ' The synchro dialog is given its settings and the shared resource database before
                ' it is shown.
                Dim oFrm As New frmSynchro(Me)
                oFrm.bExeUpd = False
                oFrm.bAuto = (goPar.Param("AutoSynchro") = "1")
                oFrm.oDBRess = goDBRess
                oFrm.sMasterURL = goPar.Param("MasterList")
                oFrm.ShowDialog()
                CleanQuit(oFrm)

            Case 15
                Dim oFrm As New frmOptions
                oFrm.ShowDialog()
                CleanQuit(oFrm)
            Case 16 'About
                Dim oFrm As New frmSplash
                oFrm.bCredit = True
                oFrm.ShowDialog()
                CleanQuit(oFrm)


        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the whole form, including a new detail control, and then initializes that new
    ''' control.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Me.InitForm()
        ctrlDetailRess.PInitform(True)
    End Sub


End Class
