' Describes one file, given as a plain path, a cache file or an entry inside a zip, and sorts it
' into a type string. PFileAnalyse must be called after construction to set that type. It tries
' the file name first, then the folder path, and only when both fail the contents of the source
' zip. sFilePath holds the decoded or normalised path that the patterns run on, and sSourceFile is
' the file actually opened.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Web

Public Class clsTMFile
    Private _FilePath As String
    Private _SourceFile As String
    Public _Name As String
    Public _Type As String
    Private _FormatFile As iFormat

    Sub New(ByVal sFile As String)
        _SourceFile = sFile

        'extract from cache
        If _SourceFile.ToLower Like "*\cache\*" Then
            _FormatFile = iFormat.iCache
            Try
                ' Cache names are decoded the same way as in GetCacheSkins, from the name after the
                ' last folder separator. A name without "_" keeps the full path.
                _FilePath = sFile.Substring(sFile.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1).Split("_".ToCharArray, 2)(1)
                _FilePath = HttpUtility.UrlDecode(_FilePath)
            Catch ex As Exception
                _FilePath = sFile
            End Try
        Else
            _FormatFile = iFormat.iFile
            _FilePath = sFile
        End If
    End Sub

    Sub New(ByVal sFile As String, ByVal sZip As String)
        _SourceFile = sZip
        _FormatFile = iFormat.iZip
        ' Zip entry names use "/"; converting them lets the backslash patterns below match.
        sFile = sFile.Replace("/", "\")
        _FilePath = sFile
    End Sub

    Public ReadOnly Property sFilePath() As String
        Get
            Return _FilePath
        End Get
    End Property

    Public ReadOnly Property sSourceFile() As String
        Get
            Return _SourceFile
        End Get
    End Property

    Public ReadOnly Property sType() As String
        Get
            Return _Type
        End Get
    End Property

    Public Sub PFileAnalyse()
        'type par default
        _Type = "UNKNOWN"
        PFileNameAnalyse()
        If _Type = "UNKNOWN" Then PFilePathAnalyse()
        If _Type = "UNKNOWN" Then PFileContentAnalyse()
    End Sub

    Private Function isImage()
        Dim sExt As String = Path.GetExtension(_FilePath).ToLower
        Return sExt = ".dds" Or sExt = ".jpg" Or sExt = ".jpeg" Or sExt = ".tga"
    End Function

    Private Function isZip()
        Dim sExt As String = Path.GetExtension(_FilePath).ToLower
        Return sExt = ".zip"
    End Function

    ''' <summary>
    ''' Every test runs, so the last match wins. The layer, brush and sticker tests need the name
    ''' right after a backslash: "x\Layer.dds" gives LAYER, but "x\MyLayer.dds" does not.
    ''' </summary>
    Private Sub PFileNameAnalyse()
        'replays, maps, layers, fliter par le nom
        If _FilePath.ToLower Like "*.challenge.gbx" Then _Type = "MAP"
        If _FilePath.ToLower Like "*.replay.gbx" Then _Type = "REP"
        If _FilePath.ToLower Like "*.scores.gbx" Then _Type = "SCORES"
        If _FilePath.ToLower Like "*.profile.gbx" Then _Type = "PROFILE"
        If _FilePath.ToLower Like "*.constructioncampaign.gbx" Then _Type = "CAMP_SU"
        If _FilePath.ToLower Like "*.ogg" Then _Type = "AUDIO"

        If isImage() And _FilePath.ToLower Like "*\layer.*" Then _Type = "LAYER"
        If isImage() And _FilePath.ToLower Like "*\brush.*" Then _Type = "STENCIL"
        If isImage() And _FilePath.ToLower Like "*\sticker.*" Then _Type = "STICKER"
    End Sub

    ''' <summary>
    ''' Every test runs and the last match wins, so the vehicle tests override the earlier ones:
    ''' "Bay\Mod\Vehicles\BayCar\a.zip" ends as SKIN_BAY. Only image and .zip paths can get a type
    ''' here.
    ''' </summary>
    Private Sub PFilePathAnalyse()
        'avatars et icones
        If isImage() And _FilePath.ToLower Like "*avatars\*" Then _Type = "AVATAR"
        If isImage() And _FilePath.ToLower Like "*layers\*\icon.*" Then _Type = "IC_LAYER"
        If isImage() And _FilePath.ToLower Like "*stencils\*\icon.*" Then _Type = "IC_STENCIL"
        If isImage() And _FilePath.ToLower Like "*stickers\*\icon.*" Then _Type = "IC_STICKER"

        If isZip() And _FilePath.ToLower Like "*bay\signs\*" Then _Type = "SIGN_BAY"
        If isZip() And _FilePath.ToLower Like "*island\signs\*" Then _Type = "SIGN_ISLAND"
        If isZip() And _FilePath.ToLower Like "*coast\signs\*" Then _Type = "SIGN_COAST"

        If isZip() And _FilePath.ToLower Like "*bay\flats\*" Then _Type = "FLAT_BAY"
        If isZip() And _FilePath.ToLower Like "*bay\buildings\*" Then _Type = "BUILD_BAY"
        If isZip() And _FilePath.ToLower Like "*bay\shops\*" Then _Type = "SHOP_BAY"

        If isZip And _FilePath.ToLower Like "*any\advertisement\*" Then _Type = "PANEL_IMG"

        If isZip And _FilePath.ToLower Like "*tracks\campaigns\*" Then _Type = "CAMP_SU"

        'env approx bon
        If isZip() And _FilePath.ToLower Like "*bay\mod\*" Then _Type = "MOD_BAY"
        If isZip() And _FilePath.ToLower Like "*island\mod\*" Then _Type = "MOD_ISLAND"
        If isZip() And _FilePath.ToLower Like "*coast\mod\*" Then _Type = "MOD_COAST"

        'vehicules
        If isZip() And _FilePath.ToLower Like "*vehicles\baycar\*" Then _Type = "SKIN_BAY"
        If isZip() And _FilePath.ToLower Like "*vehicles\sportcar\*" Then _Type = "SKIN_ISLAND"
        If isZip() And _FilePath.ToLower Like "*vehicles\coastcar\*" Then _Type = "SKIN_COAST"

    End Sub

    ''' <summary>
    ''' Opens _SourceFile as a zip, which for an entry is the containing archive and otherwise the
    ''' file itself, so it must be a readable zip. Later tests override earlier ones: an archive
    ''' holding both Light1.dds and Windows1.dds becomes BUILD_BAY, and a construction campaign file
    ''' overrides every other result.
    ''' </summary>
    Private Sub PFileContentAnalyse()
        Dim oFile As ZipFile
        If _FormatFile = iFormat.iZip Then
            oFile = New ZipFile(_SourceFile)
        Else
            oFile = New ZipFile(_SourceFile)
        End If
        'on regarde le contenu
        If bFindFile("Windows.*", oFile) Or bFindFile("Trans.*", oFile) Then _Type = "FLAT_BAY"
        If bFindFile("Light2.*", oFile) Or bFindFile("Light1.*", oFile) _
            Or bFindFile("Signs.*", oFile) Or bFindFile("Shops.*", oFile) Then _Type = "SHOP_BAY"
        If bFindFile("Windows1.*", oFile) Or bFindFile("Trans1.*", oFile) Or _
            bFindFile("Windows2.*", oFile) Or bFindFile("Trans2.*", oFile) Then _Type = "BUILD_BAY"

        If bFindFile("*.constructioncampaign.gbx", oFile) Then _Type = "CAMP_SU"

        oFile.Close()
        oFile = Nothing
    End Sub

    ''' <summary>
    ''' Matches the pattern against each entry's file name only, both lowercased, so the archive's
    ''' folders play no part.
    ''' </summary>
    Private Function bFindFile(ByVal sFile As String, ByRef oZip As ZipFile) As Boolean
        Dim oEntry As ZipEntry
        For Each oEntry In oZip
            If Path.GetFileName(oEntry.Name).ToLower Like sFile.ToLower Then Return True
        Next
        Return False
    End Function

End Class
