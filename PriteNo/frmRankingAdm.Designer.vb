Partial Class frmRankingAdm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents cmdCreer As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtLimGen As System.Windows.Forms.TextBox
    Friend WithEvents txtLimIsland As System.Windows.Forms.TextBox
    Friend WithEvents txtLimCoast As System.Windows.Forms.TextBox
    Friend WithEvents txtLimBay As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblPlayHTTP As System.Windows.Forms.Label
    Friend WithEvents lblPlayers As System.Windows.Forms.Label
    Friend WithEvents lblPlayBay As System.Windows.Forms.Label
    Friend WithEvents lblPlayCoast As System.Windows.Forms.Label
    Friend WithEvents lblPlayIsland As System.Windows.Forms.Label
    Friend WithEvents lblPlayGen As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdCreer = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtLimBay = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtLimCoast = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtLimIsland = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtLimGen = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblPlayHTTP = New System.Windows.Forms.Label
        Me.lblPlayers = New System.Windows.Forms.Label
        Me.lblPlayBay = New System.Windows.Forms.Label
        Me.lblPlayCoast = New System.Windows.Forms.Label
        Me.lblPlayIsland = New System.Windows.Forms.Label
        Me.lblPlayGen = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCreer
        '
        Me.cmdCreer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCreer.Location = New System.Drawing.Point(8, 144)
        Me.cmdCreer.Name = "cmdCreer"
        Me.cmdCreer.Size = New System.Drawing.Size(184, 32)
        Me.cmdCreer.TabIndex = 0
        Me.cmdCreer.Text = "Importer de Nadeo "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtLimBay)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtLimCoast)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtLimIsland)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtLimGen)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 124)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Limites de sélection"
        '
        'txtLimBay
        '
        Me.txtLimBay.Location = New System.Drawing.Point(120, 92)
        Me.txtLimBay.Name = "txtLimBay"
        Me.txtLimBay.Size = New System.Drawing.Size(48, 20)
        Me.txtLimBay.TabIndex = 14
        Me.txtLimBay.Text = ""
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(12, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Limite Bay"
        '
        'txtLimCoast
        '
        Me.txtLimCoast.Location = New System.Drawing.Point(120, 68)
        Me.txtLimCoast.Name = "txtLimCoast"
        Me.txtLimCoast.Size = New System.Drawing.Size(48, 20)
        Me.txtLimCoast.TabIndex = 12
        Me.txtLimCoast.Text = ""
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(12, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Limite Coast"
        '
        'txtLimIsland
        '
        Me.txtLimIsland.Location = New System.Drawing.Point(120, 44)
        Me.txtLimIsland.Name = "txtLimIsland"
        Me.txtLimIsland.Size = New System.Drawing.Size(48, 20)
        Me.txtLimIsland.TabIndex = 10
        Me.txtLimIsland.Text = ""
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(12, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Limite Island"
        '
        'txtLimGen
        '
        Me.txtLimGen.Location = New System.Drawing.Point(120, 20)
        Me.txtLimGen.Name = "txtLimGen"
        Me.txtLimGen.Size = New System.Drawing.Size(48, 20)
        Me.txtLimGen.TabIndex = 8
        Me.txtLimGen.Text = ""
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(12, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Limite générale"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblStatus)
        Me.GroupBox2.Controls.Add(Me.lblPlayHTTP)
        Me.GroupBox2.Controls.Add(Me.lblPlayers)
        Me.GroupBox2.Controls.Add(Me.lblPlayBay)
        Me.GroupBox2.Controls.Add(Me.lblPlayCoast)
        Me.GroupBox2.Controls.Add(Me.lblPlayIsland)
        Me.GroupBox2.Controls.Add(Me.lblPlayGen)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 188)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(184, 192)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Résultat"
        '
        'lblStatus
        '
        Me.lblStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStatus.Location = New System.Drawing.Point(12, 168)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(160, 16)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Text = "Etat : En attente"
        '
        'lblPlayHTTP
        '
        Me.lblPlayHTTP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPlayHTTP.Location = New System.Drawing.Point(12, 144)
        Me.lblPlayHTTP.Name = "lblPlayHTTP"
        Me.lblPlayHTTP.Size = New System.Drawing.Size(160, 16)
        Me.lblPlayHTTP.TabIndex = 15
        Me.lblPlayHTTP.Text = "Requêtes HTTP : "
        '
        'lblPlayers
        '
        Me.lblPlayers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPlayers.Location = New System.Drawing.Point(12, 120)
        Me.lblPlayers.Name = "lblPlayers"
        Me.lblPlayers.Size = New System.Drawing.Size(160, 16)
        Me.lblPlayers.TabIndex = 14
        Me.lblPlayers.Text = "Joueurs différents :"
        '
        'lblPlayBay
        '
        Me.lblPlayBay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPlayBay.Location = New System.Drawing.Point(12, 96)
        Me.lblPlayBay.Name = "lblPlayBay"
        Me.lblPlayBay.Size = New System.Drawing.Size(160, 16)
        Me.lblPlayBay.TabIndex = 13
        Me.lblPlayBay.Text = "Joueurs dans Bay : "
        '
        'lblPlayCoast
        '
        Me.lblPlayCoast.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPlayCoast.Location = New System.Drawing.Point(12, 72)
        Me.lblPlayCoast.Name = "lblPlayCoast"
        Me.lblPlayCoast.Size = New System.Drawing.Size(160, 16)
        Me.lblPlayCoast.TabIndex = 11
        Me.lblPlayCoast.Text = "Joueurs dans Coast : "
        '
        'lblPlayIsland
        '
        Me.lblPlayIsland.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPlayIsland.Location = New System.Drawing.Point(12, 48)
        Me.lblPlayIsland.Name = "lblPlayIsland"
        Me.lblPlayIsland.Size = New System.Drawing.Size(160, 16)
        Me.lblPlayIsland.TabIndex = 9
        Me.lblPlayIsland.Text = "Joueurs dans Island : "
        '
        'lblPlayGen
        '
        Me.lblPlayGen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPlayGen.Location = New System.Drawing.Point(12, 24)
        Me.lblPlayGen.Name = "lblPlayGen"
        Me.lblPlayGen.Size = New System.Drawing.Size(160, 16)
        Me.lblPlayGen.TabIndex = 7
        Me.lblPlayGen.Text = "Joueurs dans générale : "
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'frmRankingAdm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(200, 386)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCreer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRankingAdm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Nadeo"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
