''' <summary>
''' One ranked player: rank and score in each environment, and the dated ones read from older
''' rankings.
''' </summary>
Public Class clsPlayer
    ''' <summary>
    ''' Holds a player's current rank and score per environment in four-slot arrays indexed by the
    ''' RankEnv value. Dated ranks and scores share one hashtable, keyed by "R" or "S", the
    ''' environment number and the day as yyyyMMdd. Environment 2 on a given day gives "R2" followed
    ''' by that day's eight digits. Times within one day share a slot. A key never set reads back as
    ''' 0, because CInt and CDbl turn Nothing into zero.
    ''' </summary>
    Public sName As String
    Public sCountry As String

    Private miRank(3) As Integer
    Private mdScore(3) As Double
    Private moDated As New Hashtable

    Public Sub New(ByVal vsName As String, ByVal vsCountry As String)
        sName = vsName
        sCountry = vsCountry
    End Sub

    Default Public Property Rank(ByVal iEnv As RankEnv) As Integer
        Get
            Return miRank(iEnv)
        End Get
        Set(ByVal Value As Integer)
            miRank(iEnv) = Value
        End Set
    End Property

    Default Public Property Rank(ByVal iEnv As RankEnv, ByVal dtDate As Date) As Integer
        Get
            Return CInt(moDated("R" & CInt(iEnv) & dtDate.ToString("yyyyMMdd")))
        End Get
        Set(ByVal Value As Integer)
            moDated("R" & CInt(iEnv) & dtDate.ToString("yyyyMMdd")) = Value
        End Set
    End Property

    Public Property dScore(ByVal iEnv As RankEnv) As Double
        Get
            Return mdScore(iEnv)
        End Get
        Set(ByVal Value As Double)
            mdScore(iEnv) = Value
        End Set
    End Property

    Public Property dScore(ByVal iEnv As RankEnv, ByVal dtDate As Date) As Double
        Get
            Return CDbl(moDated("S" & CInt(iEnv) & dtDate.ToString("yyyyMMdd")))
        End Get
        Set(ByVal Value As Double)
            moDated("S" & CInt(iEnv) & dtDate.ToString("yyyyMMdd")) = Value
        End Set
    End Property

End Class
