Partial Class frmPilot
    Inherits System.Windows.Forms.Form

    'La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents tvwTypes As System.Windows.Forms.TreeView

    Friend WithEvents panTypeImg As System.Windows.Forms.Panel
    Friend WithEvents lvwRess As System.Windows.Forms.ListView
    Friend WithEvents ID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAuthor As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    'REQUIRED BY THE WINDOWS FORM DESIGNER
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ctrlDetailRess As PriteNo.ctrlDetail
    Friend WithEvents tlbBtnSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnOptions As System.Windows.Forms.ToolBarButton
    Friend WithEvents panBANHaut As System.Windows.Forms.Panel
    '* If you modify it using the code editor, then you're on your own.
    '* As noted, the code editor will probably be incompatible with the Windows Form Designer.
    '* If you must modify the code within this method, consider the fact that it may disappear forever
    '*  if the Windows Form Designer is used again.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPilot))
        Me.tvwTypes = New System.Windows.Forms.TreeView
        Me.panTypeImg = New System.Windows.Forms.Panel
        Me.lvwRess = New System.Windows.Forms.ListView
        Me.ID = New System.Windows.Forms.ColumnHeader
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.colAuthor = New System.Windows.Forms.ColumnHeader
        Me.colDate = New System.Windows.Forms.ColumnHeader
        Me.colStatus = New System.Windows.Forms.ColumnHeader
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.panBANHaut = New System.Windows.Forms.Panel
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.tlbOutils = New System.Windows.Forms.ToolBar
        Me.tlbBtnPlaySU = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnLaunchSU = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnSep1 = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnTMCom = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnHelp = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnSep2 = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnSwapper = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnChecker = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnGrabber = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnSaver = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnSolver = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnModer = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnTMX = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnSep3 = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnSynchro = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnOptions = New System.Windows.Forms.ToolBarButton
        Me.tlbBtnAbout = New System.Windows.Forms.ToolBarButton
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'tvwTypes
        '
        Me.tvwTypes.HideSelection = False
        Me.tvwTypes.ImageIndex = -1
        Me.tvwTypes.Indent = 15
        Me.tvwTypes.Location = New System.Drawing.Point(4, 4)
        Me.tvwTypes.Name = "tvwTypes"
        Me.tvwTypes.SelectedImageIndex = -1
        Me.tvwTypes.ShowRootLines = False
        Me.tvwTypes.Size = New System.Drawing.Size(150, 328)
        Me.tvwTypes.TabIndex = 0
        '
        'panTypeImg
        '
        Me.panTypeImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panTypeImg.Location = New System.Drawing.Point(4, 364)
        Me.panTypeImg.Name = "panTypeImg"
        Me.panTypeImg.Size = New System.Drawing.Size(150, 150)
        Me.panTypeImg.TabIndex = 1
        '
        'lvwRess
        '
        Me.lvwRess.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ID, Me.colName, Me.colAuthor, Me.colDate, Me.colStatus})
        Me.lvwRess.FullRowSelect = True
        Me.lvwRess.HideSelection = False
        Me.lvwRess.Location = New System.Drawing.Point(160, 56)
        Me.lvwRess.MultiSelect = False
        Me.lvwRess.Name = "lvwRess"
        Me.lvwRess.Size = New System.Drawing.Size(620, 136)
        Me.lvwRess.TabIndex = 2
        Me.lvwRess.View = System.Windows.Forms.View.Details
        '
        'ID
        '
        Me.ID.Width = 0
        '
        'colName
        '
        Me.colName.Width = 280
        '
        'colAuthor
        '
        Me.colAuthor.Width = 140
        '
        'colDate
        '
        Me.colDate.Width = 80
        '
        'colStatus
        '
        Me.colStatus.Width = 95
        '
        'panBANHaut
        '
        Me.panBANHaut.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panBANHaut.Location = New System.Drawing.Point(160, 4)
        Me.panBANHaut.Name = "panBANHaut"
        Me.panBANHaut.Size = New System.Drawing.Size(620, 50)
        Me.panBANHaut.TabIndex = 29
        Me.panBANHaut.Tag = ""
        '
        'cmdRefresh
        '
        Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRefresh.Location = New System.Drawing.Point(4, 336)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(150, 24)
        Me.cmdRefresh.TabIndex = 31
        Me.cmdRefresh.Tag = "CMD_REFRESH"
        Me.cmdRefresh.Text = "? Sel"
        '
        'tlbOutils
        '
        Me.tlbOutils.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbOutils.AutoSize = False
        Me.tlbOutils.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tlbBtnPlaySU, Me.tlbBtnLaunchSU, Me.tlbBtnSep1, Me.tlbBtnTMCom, Me.tlbBtnHelp, Me.tlbBtnSep2, Me.tlbBtnSwapper, Me.tlbBtnChecker, Me.tlbBtnGrabber, Me.tlbBtnSaver, Me.tlbBtnSolver, Me.tlbBtnModer, Me.tlbBtnTMX, Me.tlbBtnSep3, Me.tlbBtnSynchro, Me.tlbBtnOptions, Me.tlbBtnAbout})
        Me.tlbOutils.ButtonSize = New System.Drawing.Size(42, 42)
        Me.tlbOutils.Divider = False
        Me.tlbOutils.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbOutils.DropDownArrows = True
        Me.tlbOutils.ImageList = Me.imgToolbar
        Me.tlbOutils.Location = New System.Drawing.Point(60, 88)
        Me.tlbOutils.Name = "tlbOutils"
        Me.tlbOutils.ShowToolTips = True
        Me.tlbOutils.Size = New System.Drawing.Size(620, 46)
        Me.tlbOutils.TabIndex = 32
        Me.tlbOutils.Wrappable = False
        '
        'tlbBtnPlaySU
        '
        Me.tlbBtnPlaySU.Tag = "PLAYTMS"
        '
        'tlbBtnLaunchSU
        '
        Me.tlbBtnLaunchSU.Tag = "PARAMTMS"
        '
        'tlbBtnSep1
        '
        Me.tlbBtnSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbBtnTMCom
        '
        Me.tlbBtnTMCom.Tag = "WEB"
        '
        'tlbBtnHelp
        '
        Me.tlbBtnHelp.Tag = "HELP"
        '
        'tlbBtnSep2
        '
        Me.tlbBtnSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbBtnSwapper
        '
        Me.tlbBtnSwapper.Tag = "SWAPPER"
        '
        'tlbBtnChecker
        '
        Me.tlbBtnChecker.Tag = "CHECKER"
        '
        'tlbBtnGrabber
        '
        Me.tlbBtnGrabber.Tag = "GRABBER"
        '
        'tlbBtnSaver
        '
        Me.tlbBtnSaver.Tag = "SAVER"
        '
        'tlbBtnSolver
        '
        Me.tlbBtnSolver.Tag = "SOLVER"
        '
        'tlbBtnModer
        '
        Me.tlbBtnModer.Tag = "MODER"
        '
        'tlbBtnTMX
        '
        Me.tlbBtnTMX.Tag = "TMXHELPER"
        '
        'tlbBtnSep3
        '
        Me.tlbBtnSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbBtnSynchro
        '
        Me.tlbBtnSynchro.Tag = "SYNCHRO"
        '
        'tlbBtnOptions
        '
        Me.tlbBtnOptions.Tag = "OPTIONS"
        '
        'tlbBtnAbout
        '
        Me.tlbBtnAbout.Tag = "CREDIT"
        '
        'imgToolbar
        '
        Me.imgToolbar.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgToolbar.ImageSize = New System.Drawing.Size(32, 32)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmPilot
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScale = False
        Me.ClientSize = New System.Drawing.Size(782, 516)
        Me.Controls.Add(Me.tlbOutils)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.panBANHaut)
        Me.Controls.Add(Me.lvwRess)
        Me.Controls.Add(Me.panTypeImg)
        Me.Controls.Add(Me.tvwTypes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmPilot"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FRM_PILOT"
        Me.Text = "?? Pilot"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlbBtnGrabber As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnChecker As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbOutils As System.Windows.Forms.ToolBar

    Friend WithEvents tlbBtnPlaySU As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnTMCom As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnHelp As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnSep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnSynchro As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnSep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnSwapper As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnSaver As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnSolver As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnLaunchSU As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents tlbBtnAbout As System.Windows.Forms.ToolBarButton
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents tlbBtnModer As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbBtnTMX As System.Windows.Forms.ToolBarButton

End Class
