' Describes one configured edit template: a name with every "&" removed and an optional default
' tool Guid, built either directly or from a config XML node. WriteToConfigXMLString and
' PopulateFromConfigXmlNode form a round trip through a Template element whose tool child is empty
' when no tool is set.
Imports System.Text
Imports System.Xml

Partial Public Class TemplateItemConfig
	Implements IStepInfoConfig

#Region "Members"
	Protected msName As String
	Protected mgDefaultTool As System.Guid
#End Region

	Public Sub New(ByVal sTemplateName As String, ByVal sTool As System.Guid)
        msName = sTemplateName.Replace("&", "")
		mgDefaultTool = sTool
	End Sub

	Public Sub New(xmlConfig As XmlNode)
		PopulateFromConfigXmlNode(xmlConfig)
	End Sub

	Public ReadOnly Property TemplateName() As String
		Get
			Return msName
		End Get
	End Property

	Public ReadOnly Property DefaultToolGuid() As System.Guid
		Get
			Return mgDefaultTool
		End Get
	End Property

	''' <summary>
	''' Guid.Empty maps to an empty string, so the written tool element is blank and reads back as
	''' Empty.
	''' </summary>
	Public ReadOnly Property DefaultToolGuidAsString() As String
		Get
			If Not mgDefaultTool = System.Guid.Empty Then
				Return mgDefaultTool.ToString
			Else
				Return ""
			End If
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return msName
	End Function

#Region "IStepInfoConfig Members"

    ''' <summary>
    ''' Reads what WriteToConfigXMLString writes: templatename and, when not empty, the tool Guid.
    ''' </summary>
    Public Overridable Sub PopulateFromConfigXmlNode(ByVal pNode As XmlNode) Implements IStepInfoConfig.PopulateFromConfigXmlNode
        msName = pNode.SelectSingleNode("templatename").InnerText.Trim.Replace("&", "")
        Dim pTool As XmlNode = pNode.SelectSingleNode("tool")
        ' Reset to Empty first, so a missing or blank tool element clears any earlier value.
        ' Non-blank text must be in a Guid format, or the Guid constructor throws.
        mgDefaultTool = System.Guid.Empty
        If pTool IsNot Nothing AndAlso pTool.InnerText.Trim.Length > 0 Then mgDefaultTool = New System.Guid(pTool.InnerText.Trim)
    End Sub

    Public Overridable Sub WriteToConfigXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String) Implements IStepInfoConfig.WriteToConfigXMLString
        Dim bldr As StringBuilder = New System.Text.StringBuilder
        Dim xmlDoc As XmlDocument = New System.Xml.XmlDocument()

        Try
            ' Child elements repeat the indent, so an sIndent of two spaces indents them by four.
            bldr.Append(sIndent + "<Template>" + vbCrLf)
            bldr.Append(sIndent + sIndent + "<templatename><![CDATA[" + msName + "]]></templatename>" + vbCrLf)
            bldr.Append(sIndent + sIndent + "<tool><![CDATA[" + DefaultToolGuidAsString + "]]></tool>" + vbCrLf)
            bldr.Append(sIndent + "</Template>" + vbCrLf)

            ' The fragment is parsed only as a check. If building or loading throws, the exception
            ' is swallowed and nothing is appended to sBuf.
            xmlDoc.LoadXml(bldr.ToString)
            sBuf.Append(bldr.ToString)
        Catch ex As Exception

        Finally
            xmlDoc = Nothing
            bldr = Nothing
        End Try

    End Sub

#End Region
End Class
