Imports System.Xml
Imports System.Web.HttpUtility
Imports System.Net
Imports System.IO

Public Class clsPlayers

    Private Const csURLRank As String = "http://www.trackmaniasunrise.com/rankings.php?environment={0}&start={1}"
    Private mdtDate As Date
    Private moName As New Hashtable
    Private moRank(3) As Hashtable
    Public iLimite(3) As Integer
    Public iCptPlayer As Integer
    Public iCptEnv(3) As Integer
    Public iCptHTTP As Integer

    '---------------------------------------------------------------------------
    ' Constructeur
    '
    ' Args :
    '   dtDate : Date à laquelle on récupère les données
    '---------------------------------------------------------------------------
    Public Sub New(ByVal dtDate As Date)
        mdtDate = dtDate

        '** Vrai et Simple compute (20070323)
        iLimite(0) = 100
        iLimite(1) = 50
        iLimite(2) = 10
        iLimite(3) = 10


        ' Création de la collection des joueurs classée par environnement
        moRank(0) = New Hashtable
        moRank(1) = New Hashtable
        moRank(2) = New Hashtable
        moRank(3) = New Hashtable

    End Sub

    '---------------------------------------------------------------------------
    ' Importe les joueurs du classement
    '---------------------------------------------------------------------------
    Public Sub PImportRanks()
        Dim bReturn As Boolean
        Dim iEnv As Integer
        Dim iStart As Integer

        ' Reset du compteur
        iCptPlayer = 0
        iCptEnv(0) = 0
        iCptEnv(1) = 0
        iCptEnv(2) = 0
        iCptEnv(3) = 0
        iCptHTTP = 0


        ' The rank tables start empty on every import, but moName is not cleared, so players from
        ' an earlier import or load remain.
        moRank(RankEnv.iGen) = New Hashtable
        moRank(RankEnv.iIsland) = New Hashtable
        moRank(RankEnv.iCoast) = New Hashtable
        moRank(RankEnv.iBay) = New Hashtable


        ' On boucle les classements
        For iEnv = 0 To 3
            iStart = 0

            '** On obtient toute la page (Environment/Start)
            Do
                bReturn = PGetFile(iEnv, iStart)
                ' The start is a record offset and not a page number, so requests go 0, 10, 20 and
                ' so on.
                iStart = iStart + 10 '** On affiche les joueurs 10 par 10
            Loop While bReturn = True
        Next iEnv
    End Sub

    '---------------------------------------------------------------------------
    ' Récupère une page web du classement
    '
    ' Args :
    '   iEnv = Environnement
    '   iStart = Numéro de premier enregistrement 
    '           (pas le numéro de page car c'est 10 par 10)
    '
    ' Retour : Vrai si la page contient ds données, faux sinon
    '---------------------------------------------------------------------------
    Private Function PGetFile(ByVal iEnv As RankEnv, _
                              ByVal iStart As Integer) As Boolean
        Dim bReturn As Boolean
        Dim oWebReq As HttpWebRequest
        Dim oWebResponse As HttpWebResponse
        Dim sTmp As String

        ' Choose is 1-based, so iEnv 0 to 3 selects items 1 to 4. For example, iEnv 2 with iStart
        ' 20 requests environment=Coast&start=20, and iEnv 0 sends an empty environment value.
        sTmp = CType(Choose(iEnv + 1, "", "Island", "Coast", "Bay"), String)
        bReturn = False

        oWebReq = CType(HttpWebRequest.Create(String.Format(csURLRank, sTmp, iStart)), HttpWebRequest)
        oWebReq.KeepAlive = False

        ' An HTTP error makes GetResponse throw, which leaves iCptHTTP unchanged and ends
        ' PImportRanks with that exception.
        oWebResponse = CType(oWebReq.GetResponse, HttpWebResponse)
        iCptHTTP = iCptHTTP + 1


        bReturn = PAnalyseHTML(iEnv, oWebResponse.GetResponseStream)

        '** On ferme
        oWebResponse.Close()

        ' This lets the form process its messages between requests. Other handlers may run here.
        Application.DoEvents()

        Return bReturn
    End Function

    '---------------------------------------------------------------------------
    ' Analyse une page web du classement
    '
    ' Args :
    '   oStream : Contenu de la page web depuis 1 objet Stream
    '
    ' Retour : Vrai si la page contient des données, faux sinon
    '---------------------------------------------------------------------------
    Private Function PAnalyseHTML(ByVal iEnv As RankEnv, ByRef oStream As Stream) As Boolean
        Dim oReader As StreamReader
        Dim oSplit() As String
        Dim oSplit2() As String
        Dim sLine As String
        Dim sTmp As String

        Dim oPlayer As clsPlayer

        Dim iCpt As Integer


        ' On ouvre le stream
        oReader = New StreamReader(oStream)

        ' ------------------------------------------
        '** Start Analyse HTML Code Start
        ' On lit les lignes jusqu'à trouver la ligne RANK
        '  NAME COUNTRY SCORE (la prochaîne ligne est celle des données)
        Do
            sLine = oReader.ReadLine()
        Loop Until sLine = "RANK NAME COUNTRY SCORE<br />" Or sLine Is Nothing

        ' On va lire 1 ligne de + pour avoir les classements
        sLine = oReader.ReadLine()

        ' Si null c'est qu'on est arrivé à la fin du fichier
        If sLine Is Nothing Then Return False

        ' On test la ligne vide
        If sLine.Trim = "" Then Return False

        ' On remplace : Au lieu de mettre le nom et le pays sur 2 lignes comme 
        '               depuis la description du HTML, il met un <br> donc c'est
        '               plus simple à découper avec un caractère
        sLine = sLine.Replace("<br>", "&")

        ' On split par joueur (le séparateur utilisé est le &)
        oSplit = sLine.Split(New Char() {"&"c})
        For iCpt = 0 To oSplit.Length - 1
            sTmp = oSplit(iCpt)
            sTmp = sTmp.Trim

            ' The first empty record ends the page, and the page still counts as holding data.
            If sTmp = "" Then Exit For

            ' On split par champ
            oSplit2 = sTmp.Split(New Char() {" "c})


            ' Création du joueur --------------------------------------------
            oPlayer = New clsPlayer(UrlDecode(oSplit2(1)), UrlDecode(oSplit2(2)))


            ' On ajoute le classement dans l'environnement actuel
            oPlayer(iEnv) = CType(oSplit2(0), Integer)
            ' Only the text before the first '.' is kept, so "1234.56" becomes 1234. The
            ' conversion uses the current culture.
            oPlayer.dScore(iEnv) = CType(oSplit2(3).Split(New Char() {"."c})(0), Single)

            ' On ajoute le joueur au résultat (dans il faut il dans les collections)
            iCptEnv(iEnv) = iCptEnv(iEnv) + 1

            ' A False result from Add ends this page and also stops the paging loop for this
            ' environment, so no player after the first one under the limit is read.
            If Add(iEnv, oPlayer) = False Then
                '** Le joueur n'a pas plus que le quota
                '   Donc pas la peine d'aller plus loin...
                oReader.Close()
                Return False
            End If
        Next iCpt
        '** End Analyse HTML Code End
        ' ------------------------------------------

        ' On ferme la fermeture
        oReader.Close()

        ' True = Ya des données à analyser / False = La page est vide
        Return True
    End Function

    Private Function Add(ByVal iEnv As RankEnv, _
                         ByRef oPlayer As clsPlayer) As Boolean

        ' The limit is compared with the score already cut to its whole part, and iLimite must
        ' have an entry for every RankEnv value from 0 to 3.
        If oPlayer.dScore(iEnv) < iLimite(iEnv) Then Return False
        ' A blank name is skipped but still returns True, so paging goes on. It was already
        ' counted in iCptEnv.
        If oPlayer.sName.Trim = "" Then Return True


        ' Est ce que le joueur existe déjà
        Dim oPlayerListe As clsPlayer = CType(moName(oPlayer.sName.ToLower), clsPlayer)

        ' A known player gets this environment's rank and score only when the rank is non-zero. A
        ' new player goes into moName only, not into moRank.
        If oPlayerListe IsNot Nothing Then
            If oPlayer(iEnv) <> 0 Then
                oPlayerListe(iEnv) = oPlayer(iEnv)
                oPlayerListe.dScore(iEnv) = oPlayer.dScore(iEnv)
                ' moRank is keyed by rank, and Hashtable.Add throws if that rank is already in
                ' this environment's table.
                moRank(iEnv).Add(oPlayer(iEnv), oPlayerListe)
            End If
        Else
            ' non --------------------
            moName.Add(oPlayer.sName.ToLower, oPlayer)
            iCptPlayer = iCptPlayer + 1 '** Compteur
        End If

        Return True
    End Function

    Public Function GetPlayer(ByVal sName As String) As clsPlayer
        ' Names are stored lower-cased, so lookups ignore case. A Nothing name throws.
        Return CType(moName(sName.ToLower), clsPlayer)
    End Function

    '---------------------------------------------------------------------------
    ' Sauvegarde les joueurs dans un fichier XML
    '
    ' Args :
    '   sFile : Chemin du fichier "..\liste.xml"
    '---------------------------------------------------------------------------
    Public Sub PSaveXML(ByVal sFile As String)
        ' Déclaration de variable
        Dim oPlayer As clsPlayer
        Dim oXmlDocument As New XmlDocument
        Dim oXmlPlayer As XmlNode
        Dim oXmlEnv As XmlNode
        Dim oXmlRootElement As XmlNode
        Dim oXmlAttribute As XmlAttribute
        Dim oEnvEnum As RankEnv
        Dim iCpt As Integer

        ' Construction du document Xml
        oXmlRootElement = oXmlDocument.CreateElement("rank")
        oXmlAttribute = oXmlDocument.CreateAttribute("date")
        ' The saved date is today's date and not mdtDate. PLoadXML splits it on '-' into year,
        ' month and day, so the format must stay yyyy-MM-dd.
        oXmlAttribute.InnerText = System.DateTime.Now.ToString("yyyy-MM-dd")
        oXmlRootElement.Attributes.SetNamedItem(oXmlAttribute)
        oXmlDocument.AppendChild(oXmlRootElement)


        ' Création des noeux joueurs
        For Each oPlayer In moName.Values
            oXmlPlayer = oXmlDocument.CreateElement("player")
            oXmlAttribute = oXmlDocument.CreateAttribute("name")
            oXmlAttribute.InnerText = oPlayer.sName
            oXmlPlayer.Attributes.SetNamedItem(oXmlAttribute)
            oXmlAttribute = oXmlDocument.CreateAttribute("country")
            oXmlAttribute.InnerText = oPlayer.sCountry
            oXmlPlayer.Attributes.SetNamedItem(oXmlAttribute)
            oXmlRootElement.AppendChild(oXmlPlayer)

            ' Insertion des données de classement
            For iCpt = 0 To 3
                oEnvEnum = CType(iCpt, RankEnv)
                ' Only environments with a positive rank are written, so a missing env element
                ' means no rank.
                If oPlayer(oEnvEnum) > 0 Then
                    oXmlEnv = oXmlDocument.CreateElement("env")
                    oXmlAttribute = oXmlDocument.CreateAttribute("id")
                    oXmlAttribute.InnerText = CStr(iCpt)
                    oXmlEnv.Attributes.SetNamedItem(oXmlAttribute)
                    oXmlAttribute = oXmlDocument.CreateAttribute("rank")
                    oXmlAttribute.InnerText = CStr(oPlayer(oEnvEnum))
                    oXmlEnv.Attributes.SetNamedItem(oXmlAttribute)

                    '** Added Score 20070417
                    oXmlAttribute = oXmlDocument.CreateAttribute("score")
                    ' The score text uses the current culture, and PLoadXML reads it back the same
                    ' way. Both steps must run under the same decimal separator.
                    oXmlAttribute.InnerText = CType(CType(oPlayer.dScore(oEnvEnum), Single), String)
                    oXmlEnv.Attributes.SetNamedItem(oXmlAttribute)

                    oXmlPlayer.AppendChild(oXmlEnv)
                End If

            Next
        Next

        ' Sauvegarde du fichier Xml
        oXmlDocument.Save(sFile)
        oXmlDocument = Nothing
    End Sub

    '---------------------------------------------------------------------------
    ' Récupère les joueurs depuis un fichier XML
    '
    ' Args :
    '   sFile : Chemin du fichier "..\liste.xml"
    '---------------------------------------------------------------------------
    Public Sub PLoadXML(ByVal sFile As String, ByVal bFirst As Boolean)
        ' Déclaration de variable
        Dim oXmlDocument As New XmlDocument
        Dim oXmlPlayer As XmlNode
        Dim oXml As XmlNode


        ' On charge le fichier
        oXmlDocument.XmlResolver = Nothing
        oXmlDocument.Load(sFile)


        ' On lit la date
        Dim sDate() As String
        Dim dtRank As Date

        sDate = oXmlDocument.DocumentElement.Attributes("date").InnerText.Split(New Char() {"-"c})
        dtRank = New Date(CType(sDate(0), Integer),
                          CType(sDate(1), Integer),
                          CType(sDate(2), Integer))

        ' Récupération de l'élement data
        Dim oPlayer As clsPlayer
        For Each oXmlPlayer In oXmlDocument.DocumentElement.ChildNodes

            ' The first load rebuilds players through Add, so iLimite applies again. Later loads
            ' only add dated values to players that already exist.
            If bFirst = True Then
                '----------------------------------------
                ' Première utilisation de ReadXML
                oPlayer = New clsPlayer(oXmlPlayer.Attributes("name").InnerText,
                                        oXmlPlayer.Attributes("country").InnerText)

                ' Insertion des données de classement
                For Each oXml In oXmlPlayer.ChildNodes
                    oPlayer(CType(oXml.Attributes("id").InnerText, RankEnv)) = CType(oXml.Attributes("rank").InnerText, Integer)
                    oPlayer.dScore(CType(oXml.Attributes("id").InnerText, RankEnv)) = CType(oXml.Attributes("score").InnerText, Single)
                    Add(CType(oXml.Attributes("id").InnerText, RankEnv), oPlayer)
                Next
            Else
                '----------------------------------------
                ' Deuxième utilisation ou plus, on ajoute les données
                oPlayer = GetPlayer(oXmlPlayer.Attributes("name").InnerText)

                ' Names missing from the first load are skipped here.
                If oPlayer IsNot Nothing Then
                    For Each oXml In oXmlPlayer.ChildNodes
                        oPlayer(CType(oXml.Attributes("id").InnerText, RankEnv), dtRank) = CType(oXml.Attributes("rank").InnerText, Integer)
                        oPlayer.dScore(CType(oXml.Attributes("id").InnerText, RankEnv), dtRank) = CType(oXml.Attributes("score").InnerText, Single)
                    Next
                End If
            End If

        Next

        oXmlDocument = Nothing
    End Sub
End Class
