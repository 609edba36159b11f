<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlDetail
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblAuthor As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblVote As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents cmdAction As System.Windows.Forms.Button
    Friend WithEvents cmdUninstall As System.Windows.Forms.Button
    Friend WithEvents cmdWeb As System.Windows.Forms.Button
    Friend WithEvents cmdLog As System.Windows.Forms.Button
    Friend WithEvents cmdVote As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblAuthor = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblVote = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.cmdAction = New System.Windows.Forms.Button()
        Me.cmdUninstall = New System.Windows.Forms.Button()
        Me.cmdWeb = New System.Windows.Forms.Button()
        Me.cmdLog = New System.Windows.Forms.Button()
        Me.cmdVote = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'picLogo
        '
        Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLogo.Location = New System.Drawing.Point(0, 0)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(160, 120)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblName.Location = New System.Drawing.Point(168, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(452, 20)
        '
        'lblAuthor
        '
        Me.lblAuthor.Location = New System.Drawing.Point(168, 24)
        Me.lblAuthor.Name = "lblAuthor"
        Me.lblAuthor.Size = New System.Drawing.Size(452, 16)
        '
        'lblDate
        '
        Me.lblDate.Location = New System.Drawing.Point(168, 44)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(452, 16)
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(168, 64)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(452, 16)
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(168, 84)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(452, 16)
        '
        'lblVote
        '
        Me.lblVote.Location = New System.Drawing.Point(168, 104)
        Me.lblVote.Name = "lblVote"
        Me.lblVote.Size = New System.Drawing.Size(452, 16)
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(0, 128)
        Me.txtDesc.Multiline = True
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.ReadOnly = True
        Me.txtDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDesc.Size = New System.Drawing.Size(620, 140)
        Me.txtDesc.TabIndex = 0
        '
        'cmdAction
        '
        Me.cmdAction.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAction.Location = New System.Drawing.Point(0, 276)
        Me.cmdAction.Name = "cmdAction"
        Me.cmdAction.Size = New System.Drawing.Size(116, 32)
        Me.cmdAction.TabIndex = 1
        '
        'cmdUninstall
        '
        Me.cmdUninstall.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUninstall.Location = New System.Drawing.Point(126, 276)
        Me.cmdUninstall.Name = "cmdUninstall"
        Me.cmdUninstall.Size = New System.Drawing.Size(116, 32)
        Me.cmdUninstall.TabIndex = 2
        Me.cmdUninstall.Tag = "CMD_UNINSTALL"
        '
        'cmdWeb
        '
        Me.cmdWeb.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdWeb.Location = New System.Drawing.Point(252, 276)
        Me.cmdWeb.Name = "cmdWeb"
        Me.cmdWeb.Size = New System.Drawing.Size(116, 32)
        Me.cmdWeb.TabIndex = 3
        Me.cmdWeb.Tag = "CMD_WEB"
        '
        'cmdLog
        '
        Me.cmdLog.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdLog.Location = New System.Drawing.Point(378, 276)
        Me.cmdLog.Name = "cmdLog"
        Me.cmdLog.Size = New System.Drawing.Size(116, 32)
        Me.cmdLog.TabIndex = 4
        Me.cmdLog.Tag = "CMD_LOG"
        '
        'cmdVote
        '
        Me.cmdVote.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdVote.Location = New System.Drawing.Point(504, 276)
        Me.cmdVote.Name = "cmdVote"
        Me.cmdVote.Size = New System.Drawing.Size(116, 32)
        Me.cmdVote.TabIndex = 5
        Me.cmdVote.Tag = "CMD_VOTE"
        '
        'ctrlDetail
        '
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblAuthor)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblVote)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.cmdAction)
        Me.Controls.Add(Me.cmdUninstall)
        Me.Controls.Add(Me.cmdWeb)
        Me.Controls.Add(Me.cmdLog)
        Me.Controls.Add(Me.cmdVote)
        Me.Name = "ctrlDetail"
        Me.Size = New System.Drawing.Size(620, 316)
        Me.ResumeLayout(False)

    End Sub

End Class
