''' <summary>
''' Keeps a settings record for each resource type code: tree, category, install, start, loc, unzip
''' and vote flags, output path, and four counters, all in one Hashtable keyed by the code given to
''' Add. Add must run for a code before any counter method or accessor uses it. An unknown code
''' makes the Hashtable return Nothing, and reading the field then throws NullReferenceException.
''' The Cpt methods adjust one counter, ResetCount zeroes the counters of every record, and the iNb
''' properties read them back. sGenType and sEnv split a code on underscores.
''' </summary>
Public Class TypeRess
    ''' <summary>
    ''' Holds one code's settings and running counters; every instance is created by Add and reached
    ''' only through moTypes.
    ''' </summary>
    Private Class OneTypeRess
        Public sCodeTMC As String
        Public sTree As String
        Public iCat As iCateg

        Public bInstall As Boolean
        Public bStart As Boolean
        Public bLoc As Boolean
        Public bUnZip As Boolean
        Public bVote As Boolean

        Public sOutPath As String

        Public iNbTot As Integer
        Public iNbNew As Integer
        Public iNbUpd As Integer
        Public iNbVal As Integer

        Public Sub ResetCount()
            iNbTot = 0
            iNbUpd = 0
            iNbVal = 0
            iNbNew = 0
        End Sub
    End Class
    'Gère les infos pour lancement de l'install etc ...
    Private moTypes As New Hashtable


#Region "Constructeurs"

    Public Enum iCateg
        iNoDL = 0
        iMedia = 1
        iSkin = 2
        iMap = 3
        iCamp = 4
        iPanel = 5
    End Enum
    ''' <summary>
    ''' A second Add with the same code makes Hashtable.Add throw ArgumentException, and a Nothing
    ''' code throws ArgumentNullException, so each code is registered once.
    ''' </summary>
    Public Sub Add(ByVal sCodeTMC As String, ByVal sTree As String, ByVal iCat As iCateg _
                    , ByVal bInstall As Boolean, ByVal bStart As Boolean, ByVal bLoc As Boolean, ByVal bUnzip As Boolean _
                    , ByVal bVote As Boolean, ByVal sOutPath As String)

        Dim oTmp As New OneTypeRess
        oTmp.sCodeTMC = sCodeTMC
        oTmp.sTree = sTree
        oTmp.iCat = iCat
        oTmp.bInstall = bInstall
        oTmp.bStart = bStart
        oTmp.bLoc = bLoc
        oTmp.bUnZip = bUnzip
        oTmp.bVote = bVote
        oTmp.sOutPath = sOutPath

        ' Sets the four counters to zero before the record is stored, so the Cpt methods start
        ' from zero.
        oTmp.ResetCount()

        Me.moTypes.Add(oTmp.sCodeTMC, oTmp)

    End Sub
#End Region

#Region "Compteur"
    ''' <summary>
    ''' Adds iDelta to the total counter of the record for sType. A negative iDelta decreases it,
    ''' and an unregistered sType throws.
    ''' </summary>
    Public Sub CptTot(ByVal sType As String, Optional ByVal iDelta As Integer = 1)
        CType(moTypes.Item(sType), OneTypeRess).iNbTot += iDelta
    End Sub

    Public Sub CptNew(ByVal sType As String, Optional ByVal iDelta As Integer = 1)
        CType(moTypes.Item(sType), OneTypeRess).iNbNew += iDelta
    End Sub

    Public Sub CptUpd(ByVal sType As String, Optional ByVal iDelta As Integer = 1)
        CType(moTypes.Item(sType), OneTypeRess).iNbUpd += iDelta
    End Sub

    Public Sub CptVal(ByVal sType As String, Optional ByVal iDelta As Integer = 1)
        CType(moTypes.Item(sType), OneTypeRess).iNbVal += iDelta
    End Sub

    ''' <summary>
    ''' Puts every registered record's counters back to zero while keeping its settings.
    ''' </summary>
    Public Sub ResetCount()
        Dim oTmp As OneTypeRess
        For Each oTmp In moTypes.Values
            oTmp.ResetCount()
        Next
    End Sub
#End Region

#Region "Accesseur"
    ''' <summary>
    ''' Being the Default property, instance("code") returns the tree string of that code.
    ''' </summary>
    Default Public ReadOnly Property sTree(ByVal sType As String) As String
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).sTree
        End Get
    End Property

    Public ReadOnly Property iCat(ByVal sType As String) As iCateg
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).iCat
        End Get
    End Property

    Public ReadOnly Property bInstall(ByVal sType As String) As String
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).bInstall
        End Get
    End Property

    Public ReadOnly Property bStart(ByVal sType As String) As String
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).bStart
        End Get
    End Property

    Public ReadOnly Property bLoc(ByVal sType As String) As Boolean
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).bLoc
        End Get
    End Property

    Public ReadOnly Property bUnZip(ByVal sType As String) As Boolean
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).bUnZip
        End Get
    End Property

    Public ReadOnly Property bVote(ByVal sType As String) As Boolean
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).bVote
        End Get
    End Property

    Public ReadOnly Property sOutPath(ByVal sType As String) As String
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).sOutPath
        End Get
    End Property

#Region "Property Compteur"
    Public ReadOnly Property iNbTotal(ByVal sType As String) As Integer
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).iNbTot
        End Get
    End Property

    Public ReadOnly Property iNbNew(ByVal sType As String) As Integer
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).iNbNew
        End Get
    End Property

    Public ReadOnly Property iNbUpdate(ByVal sType As String) As Integer
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).iNbUpd
        End Get
    End Property

    Public ReadOnly Property iNbValid(ByVal sType As String) As Integer
        Get
            Return CType(moTypes.Item(sType), OneTypeRess).iNbVal
        End Get
    End Property
#End Region

    Public ReadOnly Property sGenType(ByVal sType As String) As String
        Get
            'GMedia_TMN_1.1
            'GSkin_TMN_1.1
            'Media
            Try
                ' For "GMedia_TMN_1.1" the first piece is "GMedia", and a code without underscores
                ' comes back whole. A Nothing sType throws inside Split and is caught, giving "".
                Return sType.Split("_"c)(0)
            Catch oEx As Exception
                Return ""
            End Try
        End Get
    End Property

    Public ReadOnly Property sEnv(ByVal sType As String) As String
        Get
            Try
                ' For "GMedia_TMN_1.1" this returns "TMN". A code with no underscore, such as
                ' "Media", has no piece at index 1, so the exception is caught and "" is returned.
                Return sType.Split("_"c)(1)
            Catch oEx As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region
End Class
