''' <summary>
''' Holds one downloadable catalogue item: the metadata read from an XML feed plus its local install
''' state (status, local date and local file). LoadOneXML fills an instance from a node, SaveOneXML
''' writes the same node names back, and FMerge folds a feed entry into a stored one and recomputes
''' the status. Paths are kept in abstract form with [TMC], [TM] and [SU] tokens and are resolved by
''' RealPath only when files are touched. PCheck, PInstall and PUninstall move miStatus between the
''' cStatus values, guarded by isDLable and its variants. isFiltered decides whether the item passes
''' a list filter.
''' </summary>
Public Class Ressource

#Region " Structure "

    ''' <summary>
    ''' Integer codes held in miStatus and written to the status node; the private field is there
    ''' because a VB Structure needs at least one instance member before it can hold the constants.
    ''' </summary>
    Public Structure cStatus
        Private void As Integer
        Public Const ciNew As Integer = 1
        Public Const ciPresent As Integer = 2
        Public Const ciDownloading As Integer = 3
        Public Const ciInstalled As Integer = 4
        Public Const ciNeedUpdate As Integer = 5
        Public Const ciObsolete As Integer = 6
    End Structure

    ''' <summary>
    ''' Type strings matched against msType; in this class only csVideo, csMusic and csImage are
    ''' tested, in PStart, to pick a viewer, and every other type goes through goTypes.
    ''' </summary>
    Public Structure cTypeList
        Private void As Integer

        'Displayable type
        Public Const csInc As String = "UNKNOWN"
        Public Const csPack As String = "PACK"

        Public Const csTMC As String = "TMC"

        Public Const csNews As String = "NEWS"
        Public Const csArticle As String = "TUTORIAL"
        Public Const csWebsite As String = "WEBSITE"
        Public Const csAppli As String = "APPS"

        Public Const csVideo As String = "VIDEO"
        Public Const csMusic As String = "AUDIO"
        Public Const csImage As String = "IMAGE"

        Public Const csCampTM As String = "CAMP_TM"
        Public Const csCampSU As String = "CAMP_SU"
        Public Const csAvatar As String = "AVATAR"
        Public Const csPainter As String = "PAINTER"

        Public Const csMapSpeed As String = "MAP_SPEED"
        Public Const csMapAlpine As String = "MAP_ALPINE"
        Public Const csMapRally As String = "MAP_RALLY"
        Public Const csMapIsland As String = "MAP_ISLAND"
        Public Const csMapCoast As String = "MAP_COAST"
        Public Const csMapBay As String = "MAP_BAY"

        Public Const csModSpeed As String = "MOD_SPEED"
        Public Const csModAlpine As String = "MOD_ALPINE"
        Public Const csModRally As String = "MOD_RALLY"
        Public Const csModIsland As String = "MOD_ISLAND"
        Public Const csModCoast As String = "MOD_COAST"
        Public Const csModBay As String = "MOD_BAY"

        Public Const csRepSpeed As String = "REP_SPEED"
        Public Const csRepAlpine As String = "REP_ALPINE"
        Public Const csRepRally As String = "REP_RALLY"
        Public Const csRepIsland As String = "REP_ISLAND"
        Public Const csRepCoast As String = "REP_COAST"
        Public Const csRepBay As String = "REP_BAY"

        Public Const csSkinSpeed As String = "SKIN_SPEED"
        Public Const csSkinAlpine As String = "SKIN_ALPINE"
        Public Const csSkinRally As String = "SKIN_RALLY"
        Public Const csSkinIsland As String = "SKIN_ISLAND"
        Public Const csSkinCoast As String = "SKIN_COAST"
        Public Const csSkinBay As String = "SKIN_BAY"

        Public Const csVehSpeed As String = "VEH_SPEED"
        Public Const csVehAlpine As String = "VEH_ALPINE"
        Public Const csVehRally As String = "VEH_RALLY"
        Public Const csVehIsland As String = "VEH_ISLAND"
        Public Const csVehCoast As String = "VEH_COAST"
        Public Const csVehBay As String = "VEH_BAY"

        Public Const csPanel As String = "PANEL_IMG"
        Public Const csPanelVideo As String = "PANEL_VID"
        Public Const csSign As String = "PANEL_SIGN"
        Public Const csBuild As String = "PANEL_BUILD"

        Public Const csSigSpeed As String = "SIGN_SPEED"
        Public Const csSigAlpine As String = "SIGN_ALPINE"
        Public Const csSigRally As String = "SIGN_RALLY"
        Public Const csSigIsland As String = "SIGN_ISLAND"
        Public Const csSigCoast As String = "SIGN_COAST"
        Public Const csSigBay As String = "SIGN_BAY"

        Public Const csFlatBay As String = "FLAT_BAY"
        Public Const csBuildBay As String = "BUILD_BAY"
        Public Const csShopBay As String = "SHOP_BAY"

        Public Const csScores As String = "SCORES"

        Public Const csProfile As String = "PROFILE"

        Public Const csGenMap As String = "MAP"
        Public Const csGenRep As String = "REP"

        'Undisplayable type
        Public Const csLayer As String = "LAYER"
        Public Const csSticker As String = "STICKER"
        Public Const csStencil As String = "STENCIL"

        Public Const csILayer As String = "IC_LAYER"
        Public Const csISticker As String = "IC_STICKER"
        Public Const csIStencil As String = "IC_STENCIL"

    End Structure

#End Region

#Region " Private attribut "
    ''' <summary>
    ''' LoadOneXML may rewrite the feed id into flux prefix plus six digits; the id also names the
    ''' cached preview image files and the pack log file.
    ''' </summary>
    Private msID As String
    Private msType As String
    Private msAuthor As String
    Private msName As String
    Private msFile As String
    Private mbPack As Boolean
    Private msSource As String
    Private mbValidated As Boolean
    Private miNotation As Integer
    Private msKeyWord As String  'For futur using ?
    ''' <summary>
    ''' Timestamp of the content: it is compared with mdtDateLocal to flag updates, and it fills the
    ''' [YYYY-MM] token of sLocalPath.
    ''' </summary>
    Private mdtDateXMLContent As Date
    ''' <summary>
    ''' Date of the feed record; FMerge takes the incoming fields only when this is not newer than
    ''' the incoming one.
    ''' </summary>
    Private mdtDateXMLData As Date
    ''' <summary>
    ''' Expiry date: after it the item counts as deleted, so isFiltered hides it and SaveOneXML
    ''' skips it.
    ''' </summary>
    Private mdtDateXMLEnd As Date
    Private miSize As Integer
    Private msDescURL As String
    Private msDescTxt As String
    Private msURL As String
    Private msURLImage As String

    ''' <summary>
    ''' Local install state, the only fields with setters; LoadOneXML reads them from the saved
    ''' database, and feed nodes without them start as ciNew.
    ''' </summary>
    Private miStatus As Integer
    Private mdtDateLocal As Date
    Private msFileLocal As String

#End Region

#Region " Readonly properties "
    Public ReadOnly Property sID() As String
        Get
            Return msID
        End Get
    End Property

    Public ReadOnly Property sType() As String
        Get
            Return msType
        End Get
    End Property

    Public ReadOnly Property sAuthor() As String
        Get
            Return msAuthor
        End Get
    End Property

    Public ReadOnly Property sName() As String
        Get
            Return msName
        End Get
    End Property

    Public ReadOnly Property sFile() As String
        Get
            Return msFile
        End Get
    End Property

    Public ReadOnly Property bPack() As Boolean
        Get
            Return mbPack
        End Get
    End Property

    Public ReadOnly Property sSource() As String
        Get
            Return msSource
        End Get
    End Property

    Public ReadOnly Property bValidated() As Boolean
        Get
            Return mbValidated
        End Get
    End Property

    Public ReadOnly Property iNotation() As Integer
        Get
            Return miNotation
        End Get
    End Property

    Public ReadOnly Property sKeyWord() As String  'For futur using ?
        Get
            Return msKeyWord
        End Get
    End Property

    Public ReadOnly Property dtDateXMLContent() As Date
        Get
            Return mdtDateXMLContent
        End Get
    End Property

    Public ReadOnly Property dtDateXMLData() As Date
        Get
            Return mdtDateXMLData
        End Get
    End Property

    Public ReadOnly Property dtDateXMLEnd() As Date
        Get
            Return mdtDateXMLEnd
        End Get
    End Property

    Public ReadOnly Property iSize() As Integer
        Get
            Return miSize
        End Get
    End Property

    Public ReadOnly Property sDescURL() As String
        Get
            Return msDescURL
        End Get
    End Property

    Public ReadOnly Property sDesc() As String
        Get
            Return msDescTxt
        End Get
    End Property

    Public ReadOnly Property sURL() As String
        Get
            Return msURL
        End Get
    End Property

    Public ReadOnly Property sURLImage() As String
        Get
            Return msURLImage
        End Get
    End Property

#End Region

#Region "Readwrite properties"

    Public Property iStatus() As Integer  'Readwrite property
        Get
            Return miStatus
        End Get
        Set(ByVal value As Integer)
            miStatus = value
        End Set
    End Property

    Public Property dtDateLocal() As Date
        Get
            Return mdtDateLocal
        End Get
        Set(ByVal value As Date)
            mdtDateLocal = value
        End Set
    End Property

    Public Property sFileLocal() As String
        Get
            Return msFileLocal
        End Get
        Set(ByVal value As String)
            msFileLocal = value
        End Set
    End Property

#End Region

#Region "Special property"
    ''' <summary>
    ''' Abstract path; PUninstall detects a pack by plain string equality between this and
    ''' msFileLocal, so the text must match what PInstall stores.
    ''' </summary>
    Public ReadOnly Property sPackLogFile() As String
        Get
            Return "[TMC]\Data\Log\" & msID & ".txt"
        End Get
    End Property

    ''' <summary>
    ''' Packs always live under the log folder; otherwise the type's output template is filled in:
    ''' [YYYY-MM] becomes the content date's four-digit year, a dash and the two-digit month, and
    ''' [AUTHOR] becomes the author. Tokens such as [SU] are left for RealPath.
    ''' </summary>
    Public ReadOnly Property sLocalPath() As String
        Get
            If bPack() Then
                Return "[TMC]\Data\Log"
            Else
                Dim sPath As String = goTypes.sOutPath(msType)
                sPath = sPath.Replace("[YYYY-MM]", mdtDateXMLContent.ToString("yyyy-MM"))
                sPath = sPath.Replace("[AUTHOR]", msAuthor)
                Return sPath
            End If
        End Get
    End Property

    ''' <summary>
    ''' Default indexed property: an item with no preview URL gives Nothing. Otherwise it loads a
    ''' cached file named after sID from Data/Images, and only when none exists and bDL is True does
    ''' it download the preview first.
    ''' </summary>
    Default Public ReadOnly Property imgLogo(ByVal bDL As Boolean) As Image
        Get
            If msURLImage = "" Then
                Return Nothing
            End If
            Dim imgTmp As Image
            ' Only the first match is tried: if it fails to load, Nothing is returned without
            ' trying other files or downloading.
            For Each sFile As String In IO.Directory.GetFiles(IO.Path.Combine(goPar.Param("AppPath"), "Data/Images"), Me.sID + ".*")
                Try
                    imgTmp = Image.FromFile(sFile)
                Catch ex As Exception
                    imgTmp = Nothing
                End Try
                Return imgTmp
            Next
            If bDL Then
                Dim frmDL As New frmDownload
                ' The target has no extension; the rescan with sID.* picks up whatever file the
                ' download wrote, and imgTmp stays Nothing if the download fails or nothing
                ' matches.
                If frmDL.PDownload(msURLImage, IO.Path.Combine(goPar.Param("AppPath"), "Data\Images\" & sID), DLType.Image) Then
                    For Each sFile As String In IO.Directory.GetFiles(IO.Path.Combine(goPar.Param("AppPath"), "Data/Images"), Me.sID + ".*")
                        Try
                            imgTmp = Image.FromFile(sFile)
                        Catch ex As Exception
                            imgTmp = Nothing
                        End Try
                        Exit For
                    Next
                End If
            Else
                Return Nothing
            End If
            Return imgTmp
        End Get
    End Property

#End Region

#Region " Methods "

#Region " DataBase Accesor "
    ''' <summary>
    ''' Returns False when id, type, author, name, validated or datadate is missing or can't be
    ''' parsed; fields read before that point stay set. Other nodes are optional and keep their
    ''' prior values, apart from the fallbacks for enddate, pack and status.
    ''' </summary>
    Public Function LoadOneXML(ByVal sFlux As String, ByRef oNode As Xml.XmlNode) As Boolean
        Try
            msID = oNode.SelectSingleNode("id").InnerText
        Catch ex As Exception
            Return False
        End Try

        ' For a flux other than empty or "B", numeric ids become the upper-cased flux plus six
        ' digits, after dropping the first character of a 7-character id. Flux "t" with id
        ' "X000123" gives "000123", then 123, then "T000123"; id "42" gives "T000042". A saved
        ' "T000123" maps back to itself.
        If sFlux <> "" And sFlux <> "B" Then
            sFlux = sFlux.ToUpper()
            If msID.Length = 7 Then msID = msID.Substring(1)
            If IsNumeric(msID) Then
                msID = sFlux & CType(msID, Long).ToString("000000")
            End If
        End If

        Try
            Dim sDate As String
            sDate = oNode.SelectSingleNode("enddate").InnerText
            ' An empty value, the 1900-01-01 marker or a missing node all mean no expiry, stored
            ' as 2100-01-01 so isNotDeleted stays True.
            If sDate = "" Or sDate = "1900-01-01" Then sDate = "2100-01-01"
            mdtDateXMLEnd = FDate(sDate)
        Catch ex As Exception
            mdtDateXMLEnd = FDate("2100-01-01")
        End Try

        Try
            msType = oNode.SelectSingleNode("type").InnerText
        Catch ex As Exception
            Return False
        End Try

        Try
            msAuthor = oNode.SelectSingleNode("author").InnerText
        Catch ex As Exception
            Return False
        End Try

        Try
            msName = oNode.SelectSingleNode("name").InnerText
        Catch ex As Exception
            Return False
        End Try

        Try
            msFile = oNode.SelectSingleNode("file").InnerText
        Catch ex As Exception
        End Try

        Try
            mbValidated = (oNode.SelectSingleNode("validated").InnerText = "1")
        Catch ex As Exception
            Return False
        End Try

        Try
            ' The text is converted implicitly to Integer; a non-numeric rating throws and leaves
            ' the previous value (0 on a fresh instance).
            miNotation = oNode.SelectSingleNode("rating").InnerText
        Catch ex As Exception
        End Try

        Try
            msKeyWord = oNode.SelectSingleNode("keyword").InnerText
        Catch ex As Exception
        End Try

        Try
            mbPack = (oNode.SelectSingleNode("pack").InnerText = "1") 'Read only
        Catch ex As Exception
            mbPack = False
        End Try

        Try
            ' If contenttime is missing, the date from this line is already stored, so the item
            ' keeps the date at midnight.
            mdtDateXMLContent = FDate(oNode.SelectSingleNode("contentdate").InnerText)
            mdtDateXMLContent = mdtDateXMLContent.Add(FTime(oNode.SelectSingleNode("contenttime").InnerText))
        Catch ex As Exception
        End Try

        Try
            mdtDateXMLData = FDate(oNode.SelectSingleNode("datadate").InnerText)
        Catch ex As Exception
            Return False
        End Try

        Try
            miSize = oNode.SelectSingleNode("size").InnerText
        Catch ex As Exception
        End Try

        Try
            msDescURL = oNode.SelectSingleNode("webdesc").InnerText
        Catch ex As Exception
        End Try

        Try
            msDescTxt = oNode.SelectSingleNode("desc").InnerText
        Catch ex As Exception
        End Try

        Try
            msURL = oNode.SelectSingleNode("dl_url").InnerText
        Catch ex As Exception
        End Try

        Try
            msURLImage = oNode.SelectSingleNode("img_preview").InnerText  'Readonly Property
        Catch ex As Exception
        End Try

        Try
            ' A missing or non-numeric status makes a feed-only entry start as ciNew.
            miStatus = oNode.SelectSingleNode("status").InnerText
        Catch ex As Exception
            miStatus = cStatus.ciNew
        End Try

        Try
            ' As with the content date, a missing localtime leaves the local date without a time
            ' of day.
            mdtDateLocal = FDate(oNode.SelectSingleNode("localdate").InnerText)
            mdtDateLocal = mdtDateLocal.Add(FTime(oNode.SelectSingleNode("localtime").InnerText))
        Catch ex As Exception
        End Try

        Try
            msFileLocal = oNode.SelectSingleNode("localfile").InnerText
        Catch ex As Exception
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Expired entries are left out, so they drop out of the saved database. Every node name
    ''' matches what LoadOneXML reads, and AddOne runs after all BuildNode calls. Times keep only
    ''' hours and minutes: 10:15:42 is saved as 10:15 and reloads as 10:15:00.
    ''' </summary>
    Public Function SaveOneXML(ByRef oXML As DRABETRO.Data.XmlDb)
        If Now.Date > mdtDateXMLEnd Then Exit Function 'Deleted
        oXML.BuildNode("id", msID)
        oXML.BuildNode("type", msType)
        oXML.BuildNode("author", msAuthor)
        oXML.BuildNode("name", msName)
        oXML.BuildNode("file", msFile)
        oXML.BuildNode("pack", IIf(mbPack, "1", "0"))
        oXML.BuildNode("validated", IIf(mbValidated, "1", "0"))
        oXML.BuildNode("rating", miNotation)
        oXML.BuildNode("keyword", msKeyWord)
        oXML.BuildNode("contentdate", mdtDateXMLContent.ToString("yyyy-MM-dd"))
        oXML.BuildNode("contenttime", mdtDateXMLContent.ToString("HH:mm"))
        oXML.BuildNode("datadate", mdtDateXMLData.ToString("yyyy-MM-dd"))
        oXML.BuildNode("enddate", mdtDateXMLEnd.ToString("yyyy-MM-dd"))
        oXML.BuildNode("size", miSize)
        oXML.BuildNode("webdesc", msDescURL)
        oXML.BuildNode("desc", msDescTxt)
        oXML.BuildNode("dl_url", msURL)
        oXML.BuildNode("img_preview", msURLImage)
        oXML.BuildNode("status", miStatus)
        oXML.BuildNode("localdate", mdtDateLocal.ToString("yyyy-MM-dd"))
        oXML.BuildNode("localtime", mdtDateLocal.ToString("HH:mm"))
        oXML.BuildNode("localfile", msFileLocal)
        oXML.AddOne()
    End Function

    ''' <summary>
    ''' Me is the stored item and oRess the incoming feed entry. The id and the local state of Me
    ''' are always kept, and the method returns oRess itself, not Me.
    ''' </summary>
    Public Function FMerge(ByRef oRess As Ressource) As Ressource
        'The new content oRess is more recent : it the dominant :-)
        Dim bTmp As Boolean
        Dim bValid As Boolean

        ' An entry with an empty type only carries an expiry update; a date before 2000 is read as
        ' no expiry and stored as 2100-01-01.
        If oRess.sType = "" Then
            mdtDateXMLEnd = IIf(oRess.dtDateXMLEnd < #1/1/2000#, #1/1/2100#, oRess.dtDateXMLEnd)
            Return oRess
        End If

        ' The pack and validated flags from before the merge are kept to detect a change in the
        ' pack flag and to decide the final status reset.
        bTmp = mbPack
        bValid = mbValidated

        If dtDateXMLData <= oRess.dtDateXMLData Then
            msType = oRess.sType
            msAuthor = oRess.sAuthor
            msName = oRess.msName
            msFile = oRess.sFile
            mbPack = oRess.bPack
            mbValidated = oRess.bValidated
            miNotation = oRess.iNotation
            msKeyWord = oRess.sKeyWord
            mdtDateXMLContent = oRess.dtDateXMLContent
            mdtDateXMLData = oRess.dtDateXMLData
            mdtDateXMLEnd = IIf(oRess.dtDateXMLEnd < #1/1/2000#, #1/1/2100#, oRess.dtDateXMLEnd)
            miSize = oRess.iSize
            msDescURL = oRess.sDescURL
            msDescTxt = oRess.sDesc
            msURL = oRess.sURL
            msURLImage = oRess.sURLImage
            ' The preview cache is cleared so imgLogo fetches the image from the possibly new
            ' msURLImage; failed deletes are ignored.
            For Each sFile As String In IO.Directory.GetFiles(IO.Path.Combine(goPar.Param("AppPath"), "Data\Images"), Me.sID + ".*")
                Try
                    IO.File.Delete(sFile)
                Catch ex As Exception
                End Try
            Next
        End If

        ' Only items that are installed or need an update are checked, and the check uses the
        ' merged type. Content newer than the local copy, or a pack flag that changed, marks the
        ' item ciNeedUpdate.
        If isUpdatable() Then
            If dtDateLocal < mdtDateXMLContent Then
                miStatus = cStatus.ciNeedUpdate
            End If
            If mbPack <> bTmp Then
                miStatus = cStatus.ciNeedUpdate
            End If
        End If
        ' An item that was unvalidated before the merge and is only Present goes back to New.
        If Not bValid And miStatus = cStatus.ciPresent Then
            miStatus = cStatus.ciNew
        End If

        Return oRess
    End Function

#End Region

#Region " Accessor "
    ''' <summary>
    ''' The type must allow installing per goTypes.bInstall. If its output path starts with [TM] or
    ''' [SU], the matching game path must also be configured; other types depend only on bInstall.
    ''' </summary>
    Public Function isDLable() As Boolean
        Dim bTmp As Boolean
        bTmp = goTypes.bInstall(msType)
        If bTmp And goTypes.sOutPath(msType).StartsWith("[TM]") Then
            Return goPar.Param("TMPath") <> ""
        ElseIf bTmp And goTypes.sOutPath(msType).StartsWith("[SU]") Then
            Return goPar.Param("SUPath") <> ""
        End If
        Return bTmp
    End Function

    ''' <summary>
    ''' isInstallable and isUpdatable split isDLable items by status, so ORing the two equals
    ''' isDLable. isUnInstallable has the same test as isUpdatable.
    ''' </summary>
    Public Function isInstallable() As Boolean
        Return isDLable() And Not (miStatus = cStatus.ciInstalled Or miStatus = cStatus.ciNeedUpdate)
    End Function

    Public Function isUnInstallable() As Boolean
        Return isDLable() And (miStatus = cStatus.ciInstalled Or miStatus = cStatus.ciNeedUpdate)
    End Function

    Public Function isStartable() As Boolean
        Return goTypes.bStart(msType)
    End Function

    Public Function isUpdatable() As Boolean
        Return isDLable() And (miStatus = cStatus.ciInstalled Or miStatus = cStatus.ciNeedUpdate)
    End Function

    ''' <summary>
    ''' Expands the path tokens into configured folders; with AppPath "C:\App",
    ''' "[TMC]\Data\Log\T000123.txt" becomes "C:\App\Data\Log\T000123.txt".
    ''' </summary>
    Public Shared Function RealPath(ByVal sFile As String) As String
        Dim sTmp As String = sFile
        sTmp = sTmp.Replace("[TMC]", goPar.Param("AppPath"))
        sTmp = sTmp.Replace("[TM]", goPar.Param("TMPath"))
        sTmp = sTmp.Replace("[SU]", goPar.Param("SUPath"))
        Return sTmp
    End Function

    ''' <summary>
    ''' Tells whether sFile lies strictly below the item's base folder: the log folder for packs,
    ''' otherwise the output template cut back to the last separator before its first placeholder.
    ''' </summary>
    Private Function isInsideOutPath(ByVal sFile As String) As Boolean
        Dim sBase As String
        If Me.bPack() Then
            sBase = RealPath("[TMC]\Data\Log")
        Else
            sBase = RealPath(goTypes.sOutPath(msType))
            Dim iCut As Integer = sBase.IndexOf("[AUTHOR]")
            Dim iDate As Integer = sBase.IndexOf("[YYYY-MM]")
            ' The cut happens at whichever of [AUTHOR] and [YYYY-MM] comes first, or at the one
            ' that exists. With SUPath "D:\SU", "[SU]\Maps\[YYYY-MM]\[AUTHOR]" becomes
            ' "D:\SU\Maps\[YYYY-MM]\[AUTHOR]", is cut at [YYYY-MM], and gives base "D:\SU\Maps\".
            If iCut < 0 OrElse (iDate >= 0 AndAlso iDate < iCut) Then iCut = iDate
            If iCut >= 0 Then
                sBase = sBase.Substring(0, iCut)
                sBase = sBase.Substring(0, sBase.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
            End If
        End If
        If sBase = "" Then sBase = IO.Directory.GetCurrentDirectory()
        Try
            Dim sFullBase As String = IO.Path.GetFullPath(sBase)
            If Not sFullBase.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
                sFullBase = sFullBase & IO.Path.DirectorySeparatorChar.ToString()
            End If
            ' GetFullPath resolves '..' segments before the case-insensitive prefix test, so a
            ' path whose segments lead out of the base compares as outside. The base itself, or a
            ' path that can't be parsed, gives False.
            Dim sFull As String = IO.Path.GetFullPath(sFile)
            Return sFull.Length > sFullBase.Length AndAlso String.Compare(sFull, 0, sFullBase, 0, sFullBase.Length, True) = 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inverse of RealPath for AppPath and SUPath only; a path under TMPath stays absolute.
    ''' </summary>
    Public Shared Function AbstractPath(ByVal sFile As String) As String
        Dim sTmp As String = sFile
        sTmp = sTmp.Replace(goPar.Param("AppPath"), "[TMC]")
        sTmp = sTmp.Replace(goPar.Param("SUPath"), "[SU]")
        Return sTmp
    End Function

    Public Sub PStartLink()
        Try
            System.Diagnostics.Process.Start(msDescURL)
        Catch ex As Exception
            MsgBox(goTrad.Trad("MSG_LINK"), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Errors here are dropped without any message.
    ''' </summary>
    Public Sub PShowLog()
        Try
            System.Diagnostics.Process.Start(RealPath("[TMC]\Data\Log\" & msID & ".txt"))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Downloadable types open the local file. For video, audio and image the configured viewer is
    ''' started with the path as argument, and an empty viewer setting falls back to opening the
    ''' file itself. Other startable types open msURL, or msDescURL when msURL is empty.
    ''' </summary>
    Public Sub PStart()
        Try
            If Not isStartable() Then Exit Sub
            If isDLable() Then
                Dim psi As New ProcessStartInfo
                Select Case msType
                    Case cTypeList.csVideo
                        psi.FileName = goPar.Param("VideoViewer")
                    Case cTypeList.csMusic
                        psi.FileName = goPar.Param("AudioViewer")
                    Case cTypeList.csImage
                        psi.FileName = goPar.Param("ImageViewer")
                    Case Else
                        psi.FileName = ""
                End Select
                If psi.FileName = "" Then
                    psi.FileName = RealPath(msFileLocal)
                Else
                    psi.Arguments = RealPath(msFileLocal)
                End If
                Process.Start(psi)
            Else
                If msURL = "" Then
                    Process.Start(RealPath(msDescURL))
                Else
                    Process.Start(RealPath(msURL))
                End If
            End If
        Catch ex As Exception
            MsgBox(goTrad.Trad("MSG_NOSTART"), MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region " Mutator "
    ''' <summary>
    ''' Syncs the status with the disk. The condition reduces to isDLable, so any downloadable item
    ''' whose expected file (pack log or sLocalPath\sFile) exists becomes Installed or NeedUpdate,
    ''' with the file's write time as local date. If the file is missing, nothing changes and the
    ''' status is not lowered.
    ''' </summary>
    Public Sub PCheck()
        Dim sLogFile As String
        If Me.mbPack Then
            sLogFile = RealPath(Me.sPackLogFile)
        Else
            sLogFile = RealPath(IO.Path.Combine(Me.sLocalPath, Me.sFile))
        End If
        If (Me.isInstallable() Or Me.isUpdatable()) AndAlso IO.File.Exists(sLogFile) Then
            'Local file exist
            msFileLocal = IIf(Me.mbPack, Me.sPackLogFile, IO.Path.Combine(Me.sLocalPath, Me.sFile))
            mdtDateLocal = New IO.FileInfo(sLogFile).LastWriteTime
            If dtDateXMLContent > dtDateLocal Then
                miStatus = cStatus.ciNeedUpdate
            Else
                miStatus = cStatus.ciInstalled
            End If
        End If
    End Sub

    ''' <summary>
    ''' The path check comes before any download, and a failed check or download leaves all state
    ''' unchanged. For packs, the downloaded archive is handed to clsSimplePack with the log path,
    ''' and PRemove runs whether PInstall succeeds or throws.
    ''' </summary>
    Public Sub PInstall() 'call only if isInstallable() or isUpdatable()
        If Me.isInstallable() Or Me.isUpdatable() Then
            Dim frmDL As frmDownload
            Dim sLocal As String
            Dim sLogFile As String
            sLocal = IO.Path.Combine(Me.sLocalPath, Me.sFile)
            If Not isInsideOutPath(RealPath(sLocal)) Then
                MsgBox(goTrad.Trad("MSG_NODL"), MsgBoxStyle.Critical)
                Exit Sub
            End If
            sLogFile = IIf(Me.bPack(), Me.sPackLogFile(), IO.Path.Combine(Me.sLocalPath, Me.sFile))
            frmDL = New frmDownload
            If frmDL.PDownload(msURL, RealPath(sLocal), DLType.File) Then
                If Me.bPack() Then
                    Dim SPack As clsSimplePack = New clsSimplePack(RealPath(sLogFile), RealPath(sLocal), Me.sType(), Me)
                    Try
                        SPack.PInstall()
                    Catch ex As Exception
                        MsgBox(goTrad.Trad("MSG_NODL"), MsgBoxStyle.Critical)
                        SPack.PRemove()
                        Exit Sub
                    End Try
                    SPack.PRemove()
                    SPack = Nothing
                End If
                miStatus = cStatus.ciInstalled
                ' A pack stores its log path, which PUninstall later compares with sPackLogFile;
                ' an empty sLocalPath leaves msFileLocal empty.
                msFileLocal = IIf(sLocalPath <> "", sLogFile, "")
                If goTypes.bLoc(msType) And Not Me.bPack Then
                    ' For types with goTypes.bLoc, a non-pack install writes the download URL in
                    ' ASCII to a ".loc" file beside the local file; PUninstall deletes it.
                    Dim sw As New IO.StreamWriter(RealPath(msFileLocal & ".loc"), False, System.Text.Encoding.ASCII)
                    sw.Write(msURL)
                    sw.Close()
                End If
                ' The local date is set to the content date, not the file time, so FMerge treats
                ' the item as up to date until newer content arrives.
                mdtDateLocal = Me.dtDateXMLContent()
            Else
                MsgBox(goTrad.Trad("MSG_NODL"), MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A pack is recognised by msFileLocal equal to its log path and undone through clsSimplePack;
    ''' otherwise the single local file is deleted. The state is reset to Present only when every
    ''' step succeeds; after an exception it is left as it was, though some files may already be
    ''' gone.
    ''' </summary>
    Public Sub PUninstall() 'call only if isUnInstallable()
        If Me.isUnInstallable() Then
            Try
                If Me.sPackLogFile() = msFileLocal Then
                    Dim SPack As clsSimplePack = New clsSimplePack(RealPath(Me.sPackLogFile()), "", "", Me)
                    SPack.PUninstall()
                    SPack = Nothing
                Else
                    If IO.File.Exists(RealPath(msFileLocal)) Then IO.File.Delete(RealPath(msFileLocal))
                End If
                If goTypes.bLoc(msType) Then
                    Dim LocFile As String = RealPath(msFileLocal & ".loc")
                    If IO.File.Exists(LocFile) Then
                        IO.File.Delete(LocFile)
                    End If
                End If
                miStatus = cStatus.ciPresent
                ' Nothing sets Date.MinValue, so any later comparison with a content date sees the
                ' local copy as older.
                mdtDateLocal = Nothing
                msFileLocal = ""
            Catch ex As Exception
                MsgBox(goTrad.Trad("MSG_NOUNINSTALL"), MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

#End Region

#Region " Filter "

    ''' <summary>
    ''' The end date counts as a whole day: the item stays visible through that day.
    ''' </summary>
    Public Function isNotDeleted() As Boolean
        Return Now.Date <= mdtDateXMLEnd
    End Function

    ''' <summary>
    ''' Criteria are applied in order and the first failure returns False. A Valid value below 1
    ''' shows only unvalidated items, and 1 or more shows only validated ones. Type is an exact
    ''' match ignoring case; Author and Name are Like patterns after upper-casing, so "A*" matches
    ''' any author starting with A. Date keeps items whose data date is strictly later, and a Status
    ''' above 0 must match exactly.
    ''' </summary>
    Public Function isFiltered(ByRef oFilter As Filter) As Boolean
        Dim bRet As Boolean = True

        If Not isNotDeleted() Then
            Return False
        End If

        If oFilter("Valid") < 1 Then
            bRet = Not mbValidated
            If Not bRet Then Return bRet
        Else
            If Not mbValidated Then
                Return False
            End If
        End If

        If oFilter("Type") <> "" Then
            bRet = (UCase(msType) = UCase(oFilter("Type")))
            If Not bRet Then Return bRet
        End If

        If oFilter("Author") <> "" Then
            bRet = (UCase(msAuthor) Like UCase(oFilter("Author")))
            If Not bRet Then Return bRet
        End If

        If oFilter("Name") <> "" Then
            bRet = (UCase(msName) Like UCase(oFilter("Name")))
            If Not bRet Then Return bRet
        End If

        If oFilter("Date") <> "" Then
            bRet = (mdtDateXMLData > FDate(oFilter("Date")))
            If Not bRet Then Return bRet
        End If

        If oFilter("Status") > 0 Then
            bRet = (miStatus = oFilter("Status"))
            If Not bRet Then Return bRet
        End If

        Return bRet

    End Function

#End Region

#End Region

End Class
