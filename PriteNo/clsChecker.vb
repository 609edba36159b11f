' Reads the header block embedded in a challenge file and exposes its fields as read-only
' properties. The constructor calls ExtractXML, which scans the raw file for the text between
' "<header " and "</header>". It then parses that text as XML: the header element's attributes
' give the type and versions, and its ident, desc, times and deps children give the identity,
' description, lap count, price, medal times and dependency list. Each dependency becomes a
' clsDep, so callers can test its presence through oDeps.
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Xml
Imports System.web

Public Class clsChecker

	Private miTypeFile As TypeChallenge
	Private msVer, msExeVer As String
	Private msUID, msName, msAuthor As String
	Private msType, msEnv, msMood As String
	Private miCost, miLaps As Integer
	''' <summary>
	''' Author and medal times are durations in milliseconds, stored as DateTime values counted from
	''' DateTime.MinValue, so the time-of-day part carries the duration.
	''' </summary>
	Private mdtAuthTime, mdtGold, mdtSilver, mdtBronze As DateTime

	Private mDeps As New ArrayList

	Public Sub New(ByVal sFile As String)
		Dim oAtt As XmlAttribute
		Dim oNodeDtl, oNodeTmp As XmlNode
		Dim oXMLDoc As New Xml.XmlDocument
		oXMLDoc.LoadXml(ExtractXML(sFile))
		' Any exception below ends parsing at that point: fields already read keep their values,
		' the rest stay at their defaults, and no error reaches the caller.
		Try
			For Each oAtt In oXMLDoc.SelectSingleNode("header").Attributes()
				Select Case oAtt.Name
					' Only the exact text "challenge" gives ciMap; any other type value gives
					' ciUnknown.
					Case "type" : miTypeFile = IIf(oAtt.InnerText = "challenge", TypeChallenge.ciMap, TypeChallenge.ciUnknown)
					Case "version" : msVer = oAtt.InnerText
					Case "exever" : msExeVer = oAtt.InnerText
				End Select
			Next
			For Each oNodeDtl In oXMLDoc.SelectSingleNode("header").ChildNodes()
				Select Case oNodeDtl.Name
					Case "ident"
						For Each oAtt In oNodeDtl.Attributes
							Select Case oAtt.Name
								Case "uid" : msUID = oAtt.InnerText
								' The name is URL-decoded, so "%20" and "+" both become spaces.
								Case "name" : msName = HttpUtility.UrlDecode(oAtt.InnerText)
								Case "author" : msAuthor = oAtt.InnerText
							End Select
						Next
					Case "desc"
						For Each oAtt In oNodeDtl.Attributes
							Select Case oAtt.Name
								Case "type" : msType = oAtt.InnerText
								Case "envir" : msEnv = oAtt.InnerText
								Case "mood" : msMood = oAtt.InnerText
								Case "nlaps" : miLaps = CInt(oAtt.InnerText)
								Case "price" : miCost = CInt(oAtt.InnerText)
							End Select
						Next
					Case "times"
						For Each oAtt In oNodeDtl.Attributes
							Select Case oAtt.Name
								' Example: authortime="65432" gives MinValue plus 00:01:05.432. A
								' negative value would fall before MinValue and throw, which stops
								' parsing.
								Case "authortime" : mdtAuthTime = DateTime.MinValue.AddMilliseconds(CInt(oAtt.InnerText))
								Case "gold" : mdtGold = DateTime.MinValue.AddMilliseconds(CInt(oAtt.InnerText))
								Case "silver" : mdtSilver = DateTime.MinValue.AddMilliseconds(CInt(oAtt.InnerText))
								Case "bronze" : mdtBronze = DateTime.MinValue.AddMilliseconds(CInt(oAtt.InnerText))
							End Select
						Next
					Case "deps"
						' Each child of deps adds one clsDep for each attribute named file; other
						' attributes are ignored.
						For Each oNodeTmp In oNodeDtl.ChildNodes
							For Each oAtt In oNodeTmp.Attributes
								Select Case oAtt.Name
									Case "file" : mDeps.Add(New clsDep(oAtt.InnerText))
								End Select
							Next
						Next
				End Select
			Next
		Catch ex As Exception
		End Try
	End Sub

	Private Function ExtractXML(ByVal sFile As String) As String
		Dim iLenHead, iPosHead As Integer
		Dim lFS As New FileStream(sFile, FileMode.Open, FileAccess.Read)
		Dim lBR As New BinaryReader(lFS)
		Dim sTmp As String
		' Every byte offset from 1 is tried as the start of an 8-character window. The last
		' "<header " seen before the first "</header" is kept as the start, and the loop stops at
		' that closing tag.
		For i As Integer = 1 To lFS.Length - 10
			lFS.Position = i
			sTmp = New String(lBR.ReadChars(8))
			If sTmp = "<header " Then iPosHead = i
			' The 8 characters of "</header" plus ">" give the +9. Example: an opening tag at 10
			' and a closing tag at 100 give 99 bytes, covering positions 10 to 108.
			If sTmp = "</header" Then iLenHead = i - iPosHead + 9 : Exit For
		Next
		' When either tag is not found, the function returns Nothing. Because the scan starts at
		' offset 1, an opening tag at offset 0 counts as not found.
		If iPosHead <> 0 And iLenHead > 0 Then
			lFS.Position = iPosHead
			' iLenHead counts bytes, so the header is read as bytes and decoded as the scan reads it.
			ExtractXML = System.Text.Encoding.UTF8.GetString(lBR.ReadBytes(iLenHead))
		End If
		lBR.Close() : lFS.Close()
	End Function

	Public ReadOnly Property sTypeFile() As TypeChallenge
		Get
			Return miTypeFile
		End Get
	End Property
	Public ReadOnly Property sVer() As String
		Get
			Return msVer
		End Get
	End Property
	Public ReadOnly Property sExeVer() As String
		Get
			Return msExeVer
		End Get
	End Property
	Public ReadOnly Property sUID() As String
		Get
			Return msUID
		End Get
	End Property
	Public ReadOnly Property sName() As String
		Get
			Return msName
		End Get
	End Property
	Public ReadOnly Property sAuthor() As String
		Get
			Return msAuthor
		End Get
	End Property
	Public ReadOnly Property sType() As String
		Get
			Return msType
		End Get
	End Property
	Public ReadOnly Property sEnv() As String
		Get
			Return msEnv
		End Get
	End Property
	Public ReadOnly Property sMood() As String
		Get
			Return msMood
		End Get
	End Property
	Public ReadOnly Property iCost() As Integer
		Get
			Return miCost
		End Get
	End Property
	Public ReadOnly Property iLaps() As Integer
		Get
			Return miLaps
		End Get
	End Property

	Public ReadOnly Property dtAuthTime() As DateTime
		Get
			Return mdtAuthTime
		End Get
	End Property
	Public ReadOnly Property dtGold() As DateTime
		Get
			Return mdtGold
		End Get
	End Property
	Public ReadOnly Property dtSilver() As DateTime
		Get
			Return mdtSilver
		End Get
	End Property
	Public ReadOnly Property dtBronze() As DateTime
		Get
			Return mdtBronze
		End Get
	End Property

	Public ReadOnly Property oDeps() As ArrayList
		Get
			Return mDeps
		End Get
	End Property

End Class
