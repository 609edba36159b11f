' Wraps one in-memory XmlDocument as a flat record store: a root element holding elements of one
' name, each found by an id attribute. InitWrite or InitWriteFromURL must run first to load or
' create the document. Reads select against that document. Writes build one pending record with
' BuildNode, attach it with AddOne and persist it with SaveWrite. CloseWrite drops the document,
' so later calls fail until it is initialized again. The pending record in moUpdateNode is shared
' by BuildNode and AddOne, and it is reset on each init, save and delete.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports System.Net
Public Class XmlDb

    Private moXml As XmlDocument
    Private msRoot As String = "elems"
    Private msElem As String = "elem"
    Private moUpdateNode As XmlNode

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sRoot As String, ByVal sElem As String)
        MyBase.New()
        msRoot = sRoot
        msElem = sElem
    End Sub

    Private Sub InitXMLFile()
        Dim oNode As XmlNode
        Dim oProc As XmlProcessingInstruction
        oProc = moXml.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8""")
        moXml.AppendChild(oProc)

        oNode = moXml.CreateNode(XmlNodeType.Element, msRoot, "")
        moXml.AppendChild(oNode)
    End Sub

    Public Sub InitWrite(ByVal sFile As String)
        moXml = New XmlDocument
        ' With no resolver, external DTDs or entities are not fetched while loading.
        moXml.XmlResolver = Nothing
        moUpdateNode = Nothing

        Try
            ' A missing or unreadable file gives a document with only the declaration and an
            ' empty root, so reads return no records and AddOne can still attach to the root.
            If IO.File.Exists(sFile) = False Then
                InitXMLFile()
            Else
                moXml.Load(sFile)
            End If
        Catch ex As Exception
            ' A failed load may leave partial content, so it is cleared before a fresh root is
            ' made.
            moXml.RemoveAll()
            InitXMLFile()
        End Try
    End Sub

    Public Function InitWriteFromURL(ByVal sURL As String) As Boolean
        moXml = New XmlDocument
        moXml.XmlResolver = Nothing
        moUpdateNode = Nothing

        Dim loRequest As HttpWebRequest
        Dim loResponse As HttpWebResponse


        ' Under Option Strict Off this is a runtime cast, and it runs before the Try, so a URL
        ' that does not yield an HttpWebRequest throws to the caller.
        loRequest = WebRequest.Create(sURL)
        loRequest.KeepAlive = False
        Try
            loResponse = loRequest.GetResponse()
            moXml.Load(loResponse.GetResponseStream)
            loResponse.Close()
            Return True
        Catch ex As Exception
            ' loResponse is still Nothing when GetResponse itself failed.
            If loResponse IsNot Nothing Then loResponse.Close()
            moXml.RemoveAll()
            InitXMLFile()
            ' False tells the caller the document now holds only an empty root.
            Return False
        End Try

    End Function

    Public Sub SaveWrite(ByVal sFile As String)
        moXml.Save(sFile)
        moUpdateNode = Nothing
    End Sub

    Public Sub CloseWrite()
        moXml = Nothing
    End Sub

    Public Function ReadAll(ByVal sXMLFile As String) As XmlNodeList
        ' An empty file name reuses the document already loaded.
        If sXMLFile <> "" Then InitWrite(sXMLFile)
        Return moXml.SelectNodes(msRoot & "/" & msElem)
    End Function

    Public Function ReadOne(ByVal sXMLFile As String, ByVal sId As String) As XmlNode
        If sXMLFile <> "" Then InitWrite(sXMLFile)
        ' sId is placed inside single quotes in the XPath, so an id containing an apostrophe
        ' breaks the query.
        Return moXml.SelectSingleNode(msRoot & "/" & msElem & "[@id='" & sId & "']")
    End Function

    Public Function ReadTextS(ByVal sId As String) As String
        ' Throws if no record has this id, since SelectSingleNode then returns Nothing; ReadText
        ' wraps this with a fallback.
        Return moXml.SelectSingleNode(msRoot & "/" & msElem & "[@id='" & sId & "']").InnerText
    End Function

    Public Function ReadTextS(ByVal sId As String, ByVal sField As String) As String
        Return moXml.SelectSingleNode(msRoot & "/" & msElem & "[@id='" & sId & "']").SelectSingleNode(sField).InnerText
    End Function

    Public Function ReadText(ByVal sId As String) As String
        Try
            Return ReadTextS(sId)
        Catch ex As Exception
            ' For example, ReadText("title") with no such record returns "?? title".
            Return "?? " & sId
        End Try
    End Function

    Public Function ReadText(ByVal sId As String, ByVal sField As String) As String
        Try
            Return ReadTextS(sId, sField)
        Catch ex As Exception
            Return "? " & sId & " - " & sField
        End Try
    End Function

    ''' <summary>
    ''' Only removes the file; the loaded document, if any, keeps its content.
    ''' </summary>
    Public Sub DelAll(ByVal sXMLFile As String)
        If IO.File.Exists(sXMLFile) Then IO.File.Delete(sXMLFile)
        moUpdateNode = Nothing
    End Sub

    Public Sub BuildNode(ByVal sField As String, ByVal sVal As String)
        Dim oNode As XmlNode
        If moUpdateNode Is Nothing Then
            ' The first call after an add or a reset starts a new record element, and later calls
            ' add to it.
            moUpdateNode = moXml.CreateNode(XmlNodeType.Element, msElem, "")
        End If

        If sField = "" Then
            ' Empty values are skipped, so they never overwrite existing text.
            If sVal <> "" Then moUpdateNode.InnerText = sVal
        Else
            ' An existing child of that name is reused, so repeated calls for one field update it
            ' rather than add a duplicate.
            If moUpdateNode.SelectSingleNode(sField) Is Nothing Then
                oNode = moXml.CreateNode(XmlNodeType.Element, sField, "")
                If sVal <> "" Then oNode.InnerText = sVal
                moUpdateNode.AppendChild(oNode)
            Else
                If sVal <> "" Then moUpdateNode.SelectSingleNode(sField).InnerText = sVal
            End If
        End If
    End Sub

    Public Sub AddOne()
        If moXml.DocumentElement.HasChildNodes Then
            ' This overload puts the record first, so newer records come before older ones, and it
            ' adds no id.
            moXml.DocumentElement.InsertBefore(moUpdateNode, moXml.DocumentElement.FirstChild)
        Else
            moXml.DocumentElement.AppendChild(moUpdateNode)
        End If
        moUpdateNode = Nothing
    End Sub

    Public Sub AddOne(ByVal sId As String)
        Dim oAttr As XmlAttribute
        oAttr = moXml.CreateAttribute("id")
        oAttr.InnerText = sId
        moUpdateNode.Attributes.SetNamedItem(oAttr)
        ' Unlike AddOne(), this appends at the end; BuildNode must have run first, or moUpdateNode
        ' is Nothing and setting the attribute throws.
        moXml.DocumentElement.AppendChild(moUpdateNode)
        moUpdateNode = Nothing
    End Sub

End Class
