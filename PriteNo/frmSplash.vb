Imports System.IO
Imports DRABETRO.Data

''' <summary>
''' The version while the program starts; with bCredit, the about box with the credits.
''' </summary>
Public Class frmSplash

    Private moTrad As Traductor
    ''' <summary>
    ''' The Load handler reads this flag, so it has to be set before Show. With it left False, the
    ''' form has no OK button and its caller must close it.
    ''' </summary>
    Public bCredit As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' The constructor reads goPar and goListImg, so PLoad creates the splash only after the
        ' settings and the image list exist.
        moTrad = New Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Splash.xml"))
        moTrad.TradForm(Me)
        Panel1.BackgroundImage = Image.FromFile(goListImg("BAN_SPLASH"))
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = WM_QUERYENDSESSION Then PQuitter()
    End Sub

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblVersion.Text = moTrad.Trad("LIB_VERSION", goPar.Param("Version"))
        lblCredit.Text = moTrad.Trad("LIB_CREDIT", goPar.Param("ContactMail"))
        lblCredit.Visible = bCredit
        cmdOK.Visible = bCredit
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
