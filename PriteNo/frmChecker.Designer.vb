<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChecker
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
    Friend WithEvents lstInfo As System.Windows.Forms.ListView
    Friend WithEvents colField As System.Windows.Forms.ColumnHeader
    Friend WithEvents colValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstDeps As System.Windows.Forms.ListView
    Friend WithEvents colDep As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPresence As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lstInfo = New System.Windows.Forms.ListView()
        Me.colField = New System.Windows.Forms.ColumnHeader()
        Me.colValue = New System.Windows.Forms.ColumnHeader()
        Me.lstDeps = New System.Windows.Forms.ListView()
        Me.colDep = New System.Windows.Forms.ColumnHeader()
        Me.colPresence = New System.Windows.Forms.ColumnHeader()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(472, 50)
        '
        'lstInfo
        '
        Me.lstInfo.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colField, Me.colValue})
        Me.lstInfo.FullRowSelect = True
        Me.lstInfo.HideSelection = False
        Me.lstInfo.View = System.Windows.Forms.View.Details
        Me.lstInfo.Location = New System.Drawing.Point(12, 72)
        Me.lstInfo.Name = "lstInfo"
        Me.lstInfo.Size = New System.Drawing.Size(472, 232)
        Me.lstInfo.TabIndex = 0
        '
        'colField
        '
        Me.colField.Width = 150
        '
        'colValue
        '
        Me.colValue.Width = 300
        '
        'lstDeps
        '
        Me.lstDeps.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDep, Me.colPresence})
        Me.lstDeps.FullRowSelect = True
        Me.lstDeps.HideSelection = False
        Me.lstDeps.View = System.Windows.Forms.View.Details
        Me.lstDeps.Location = New System.Drawing.Point(12, 312)
        Me.lstDeps.Name = "lstDeps"
        Me.lstDeps.Size = New System.Drawing.Size(472, 104)
        Me.lstDeps.TabIndex = 1
        '
        'colDep
        '
        Me.colDep.Width = 330
        '
        'colPresence
        '
        Me.colPresence.Width = 120
        '
        'cmdOpen
        '
        Me.cmdOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOpen.Location = New System.Drawing.Point(12, 424)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(172, 28)
        Me.cmdOpen.TabIndex = 2
        Me.cmdOpen.Tag = "CMD_OPEN"
        Me.cmdOpen.Text = "? CMD_OPEN"
        '
        'cmdClose
        '
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(312, 424)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(172, 28)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Tag = "CMD_CLOSE"
        Me.cmdClose.Text = "? CMD_CLOSE"
        '
        'frmChecker
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(498, 464)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lstInfo)
        Me.Controls.Add(Me.lstDeps)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChecker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FRM_CHECKER"
        Me.Text = "? FRM_CHECKER"
        Me.ResumeLayout(False)

    End Sub

End Class
