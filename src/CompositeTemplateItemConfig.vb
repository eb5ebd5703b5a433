' Holds a composite template's configuration: a name and default tool from the base class, plus an
' ordered list of member template names. The list is filled in one of two ways. The first
' constructor copies the names it is given, and the XML constructor reads them from the node's
' template children. The list is written back as a CTemplate element whose template children keep
' the same order.
Imports System.Xml
Imports Esri.Apf

Public Class CompositeTemplateItemConfig
    Inherits TemplateItemConfig

    Private msTemplates As System.Collections.Specialized.StringCollection

    Public Sub New(ByVal sTemplateName As String, ByVal gTool As Guid, ByVal sTemplates As Collections.Specialized.StringCollection)
        MyBase.New(sTemplateName, gTool)
        Me.msTemplates = New System.Collections.Specialized.StringCollection
        For Each sTemplate As String In sTemplates
            ' Every ampersand is removed, so "&Roads" is stored as "Roads".
            Me.msTemplates.Add(sTemplate.Replace("&", ""))
        Next
    End Sub

    Public Sub New(ByVal xmlConfig As XmlNode)
        MyBase.New(xmlConfig)
    End Sub

    Public ReadOnly Property Templates() As Collections.Specialized.StringCollection
        Get
            Return msTemplates
        End Get
    End Property


    ''' <summary>
    ''' Runs from the base constructor, before this class's field initializers would, so the list
    ''' is created here.
    ''' </summary>
    Public Overrides Sub PopulateFromConfigXmlNode(ByVal pNode As XmlNode)
        MyBase.PopulateFromConfigXmlNode(pNode)
        Me.msTemplates = New System.Collections.Specialized.StringCollection
        Dim nList As XmlNodeList = pNode.SelectNodes("template")
        If nList.Count > 0 Then
            Dim node As XmlNode
            For Each node In nList
                ' Template text is trimmed; a node with no template children leaves the list empty
                ' rather than Nothing.
                Me.msTemplates.Add(node.InnerText.Trim)
            Next
        End If
    End Sub

    Public Overrides Sub WriteToConfigXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String)
        Dim sWriteBuf As New System.Text.StringBuilder
        Dim tempDom As XmlDocument = New XmlDocument()
        Try
            sWriteBuf.Append(sIndent & "<CTemplate>" & vbCrLf)
            sWriteBuf.Append(sIndent & sIndent & "<templatename><![CDATA[" & msName & "]]></templatename>" & vbCrLf)
            sWriteBuf.Append(sIndent & sIndent & "<tool><![CDATA[" & DefaultToolGuidAsString & "]]></tool>" & vbCrLf)
            For idx As Integer = 0 To msTemplates.Count - 1
                sWriteBuf.Append(sIndent & sTab & "<template><![CDATA[" & msTemplates(idx).ToString & "]]></template>" & vbCrLf)
            Next
            sWriteBuf.Append(sIndent & "</CTemplate>" & vbCrLf)
            ' Parsing the built text makes malformed output throw before anything reaches sBuf;
            ' the catch then leaves sBuf unchanged, so the caller gets either a whole element or
            ' nothing.
            tempDom.LoadXml(sWriteBuf.ToString)
            sBuf.Append(sWriteBuf.ToString)
        Catch ex As Exception
        Finally
            tempDom = Nothing
            sWriteBuf = Nothing
        End Try
    End Sub

End Class
