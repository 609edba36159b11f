<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModer
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblEnv As System.Windows.Forms.Label
    Friend WithEvents cboEnv As System.Windows.Forms.ComboBox
    Friend WithEvents lstMods As System.Windows.Forms.ListBox
    Friend WithEvents lblActive As System.Windows.Forms.Label
    Friend WithEvents cmdInstall As System.Windows.Forms.Button
    Friend WithEvents cmdRestore As System.Windows.Forms.Button
    Friend WithEvents cmdPurge As System.Windows.Forms.Button
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblEnv = New System.Windows.Forms.Label()
        Me.cboEnv = New System.Windows.Forms.ComboBox()
        Me.lstMods = New System.Windows.Forms.ListBox()
        Me.lblActive = New System.Windows.Forms.Label()
        Me.cmdInstall = New System.Windows.Forms.Button()
        Me.cmdRestore = New System.Windows.Forms.Button()
        Me.cmdPurge = New System.Windows.Forms.Button()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(472, 50)
        '
        'lblEnv
        '
        Me.lblEnv.Location = New System.Drawing.Point(12, 76)
        Me.lblEnv.Name = "lblEnv"
        Me.lblEnv.Size = New System.Drawing.Size(120, 16)
        Me.lblEnv.Tag = "LAB_ENV"
        Me.lblEnv.Text = "? LAB_ENV"
        '
        'cboEnv
        '
        Me.cboEnv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnv.Location = New System.Drawing.Point(140, 72)
        Me.cboEnv.Name = "cboEnv"
        Me.cboEnv.Size = New System.Drawing.Size(160, 21)
        Me.cboEnv.TabIndex = 0
        '
        'lstMods
        '
        Me.lstMods.Location = New System.Drawing.Point(12, 100)
        Me.lstMods.Name = "lstMods"
        Me.lstMods.Size = New System.Drawing.Size(288, 160)
        Me.lstMods.TabIndex = 1
        '
        'lblActive
        '
        Me.lblActive.Location = New System.Drawing.Point(12, 266)
        Me.lblActive.Name = "lblActive"
        Me.lblActive.Size = New System.Drawing.Size(472, 16)
        '
        'cmdInstall
        '
        Me.cmdInstall.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdInstall.Location = New System.Drawing.Point(312, 100)
        Me.cmdInstall.Name = "cmdInstall"
        Me.cmdInstall.Size = New System.Drawing.Size(172, 28)
        Me.cmdInstall.TabIndex = 2
        Me.cmdInstall.Tag = "CMD_INSTALL"
        Me.cmdInstall.Text = "? CMD_INSTALL"
        '
        'cmdRestore
        '
        Me.cmdRestore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRestore.Location = New System.Drawing.Point(312, 136)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.Size = New System.Drawing.Size(172, 28)
        Me.cmdRestore.TabIndex = 3
        Me.cmdRestore.Tag = "CMD_RESTORE"
        Me.cmdRestore.Text = "? CMD_RESTORE"
        '
        'cmdPurge
        '
        Me.cmdPurge.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPurge.Location = New System.Drawing.Point(312, 172)
        Me.cmdPurge.Name = "cmdPurge"
        Me.cmdPurge.Size = New System.Drawing.Size(172, 28)
        Me.cmdPurge.TabIndex = 4
        Me.cmdPurge.Tag = "CMD_PURGE"
        Me.cmdPurge.Text = "? CMD_PURGE"
        '
        'lstLog
        '
        Me.lstLog.Location = New System.Drawing.Point(12, 288)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(472, 60)
        Me.lstLog.TabIndex = 5
        '
        'cmdClose
        '
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(312, 356)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(172, 28)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Tag = "CMD_CLOSE"
        Me.cmdClose.Text = "? CMD_CLOSE"
        '
        'frmModer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(498, 396)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblEnv)
        Me.Controls.Add(Me.cboEnv)
        Me.Controls.Add(Me.lstMods)
        Me.Controls.Add(Me.lblActive)
        Me.Controls.Add(Me.cmdInstall)
        Me.Controls.Add(Me.cmdRestore)
        Me.Controls.Add(Me.cmdPurge)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmModer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FRM_MODER"
        Me.Text = "? FRM_MODER"
        Me.ResumeLayout(False)

    End Sub

End Class
