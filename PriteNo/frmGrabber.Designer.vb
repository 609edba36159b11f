<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrabber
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
    Friend WithEvents lstSkins As System.Windows.Forms.ListView
    Friend WithEvents colSkin As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colGrabbed As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdGrab As System.Windows.Forms.Button
    Friend WithEvents cmdUngrab As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lstSkins = New System.Windows.Forms.ListView()
        Me.colSkin = New System.Windows.Forms.ColumnHeader()
        Me.colType = New System.Windows.Forms.ColumnHeader()
        Me.colGrabbed = New System.Windows.Forms.ColumnHeader()
        Me.cmdGrab = New System.Windows.Forms.Button()
        Me.cmdUngrab = New System.Windows.Forms.Button()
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
        'lstSkins
        '
        Me.lstSkins.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSkin, Me.colType, Me.colGrabbed})
        Me.lstSkins.FullRowSelect = True
        Me.lstSkins.HideSelection = False
        Me.lstSkins.View = System.Windows.Forms.View.Details
        Me.lstSkins.Location = New System.Drawing.Point(12, 72)
        Me.lstSkins.Name = "lstSkins"
        Me.lstSkins.Size = New System.Drawing.Size(472, 236)
        Me.lstSkins.TabIndex = 0
        '
        'colSkin
        '
        Me.colSkin.Width = 280
        '
        'colType
        '
        Me.colType.Width = 100
        '
        'colGrabbed
        '
        Me.colGrabbed.Width = 70
        '
        'cmdGrab
        '
        Me.cmdGrab.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdGrab.Location = New System.Drawing.Point(12, 316)
        Me.cmdGrab.Name = "cmdGrab"
        Me.cmdGrab.Size = New System.Drawing.Size(150, 28)
        Me.cmdGrab.TabIndex = 1
        Me.cmdGrab.Tag = "CMD_GRAB"
        Me.cmdGrab.Text = "? CMD_GRAB"
        '
        'cmdUngrab
        '
        Me.cmdUngrab.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUngrab.Location = New System.Drawing.Point(173, 316)
        Me.cmdUngrab.Name = "cmdUngrab"
        Me.cmdUngrab.Size = New System.Drawing.Size(150, 28)
        Me.cmdUngrab.TabIndex = 2
        Me.cmdUngrab.Tag = "CMD_UNGRAB"
        Me.cmdUngrab.Text = "? CMD_UNGRAB"
        '
        'cmdClose
        '
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(334, 316)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(150, 28)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Tag = "CMD_CLOSE"
        Me.cmdClose.Text = "? CMD_CLOSE"
        '
        'frmGrabber
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(498, 356)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lstSkins)
        Me.Controls.Add(Me.cmdGrab)
        Me.Controls.Add(Me.cmdUngrab)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGrabber"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FRM_GRABBER"
        Me.Text = "? FRM_GRABBER"
        Me.ResumeLayout(False)

    End Sub

End Class
