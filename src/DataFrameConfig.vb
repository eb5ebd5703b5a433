' Configuration for one map: its name, its layers and its composite templates, read from a config
' element and written back as a <map> element. Layers live in the inherited ordered list, with a
' parallel Hashtable of names that blocks duplicates; templates sit in a dictionary keyed by
' template name. PopulateFromConfigXmlNode flattens nested layers into that list, and
' WriteToConfigXMLString writes the list and then the templates.
Imports System.Collections.Specialized
Imports System.Xml

Public Class DataFrameConfig
    Inherits CollectionBase
    Implements IStepInfoConfig

    Private msName As String
    ''' <summary>
    ''' This Hashtable compares keys case-sensitively, so Contains and GetLayer need the exact
    ''' layer name.
    ''' </summary>
    Private mLayerNames As Hashtable
    ''' <summary>
    ''' Created with the default case-sensitive comparison; the first template added under a name
    ''' keeps it.
    ''' </summary>
    Private mCompositeTemplates As New HybridDictionary

    Public Sub New(ByVal sDataFrameName As String)
        msName = sDataFrameName
        mLayerNames = New Hashtable
    End Sub

    ''' <summary>
    ''' msName comes from the element, so it is set only inside PopulateFromConfigXmlNode.
    ''' </summary>
    Public Sub New(ByVal xmlConfig As XmlNode)
        mLayerNames = New Hashtable
        PopulateFromConfigXmlNode(xmlConfig)
    End Sub

    Public ReadOnly Property DataFrameName() As String
        Get
            Return msName
        End Get
    End Property

    ''' <summary>
    ''' A second layer with an existing name is dropped, so the first one read from config wins and
    ''' list order follows first appearance.
    ''' </summary>
    Public Sub Add(ByVal Layer As LayerItemConfig)
        If Not Contains(Layer.LayerName) Then
            mLayerNames.Add(Layer.LayerName, Layer.LayerName)
            List.Add(Layer)
        End If
    End Sub

    ''' <summary>
    ''' The name set and the list are changed together here and in Add, so a name found in the set
    ''' has a matching list entry for the scan to find.
    ''' </summary>
    Public Sub Remove(ByVal sLayerName As String)
        If Not Contains(sLayerName) Then Return
        mLayerNames.Remove(sLayerName)
        Dim pLayer As LayerItemConfig = Nothing
        For Each pLayer In List
            If pLayer.LayerName.CompareTo(sLayerName) = 0 Then
                Exit For
            End If
        Next
        If Not pLayer Is Nothing Then
            List.Remove(pLayer)
        End If
    End Sub

    Public Sub Remove(ByVal Layer As LayerItemConfig)
        Remove(Layer.LayerName)
    End Sub

    ''' <summary>
    ''' Returns the inner list itself, not a copy.
    ''' </summary>
    Public Function Layers() As IList
        Return List
    End Function

    Public Function Contains(ByVal sLayerName As String) As Boolean
        Return mLayerNames.Contains(sLayerName)
    End Function

    ''' <summary>
    ''' The set check avoids a scan when the name is absent; the scan then returns the first layer
    ''' with exactly that name.
    ''' </summary>
    Public Function GetLayer(ByVal sLayerName As String) As LayerItemConfig
        If Contains(sLayerName) Then
            For Each pLayer As LayerItemConfig In List
                If pLayer.LayerName.CompareTo(sLayerName) = 0 Then
                    Return pLayer
                End If
            Next
        End If
        Return Nothing
    End Function

    Public Sub AddCompositeTemplate(ByVal template As CompositeTemplateItemConfig)
        If Not ContainsCompositeTemplate(template.TemplateName) Then
            mCompositeTemplates.Add(template.TemplateName, template)
        End If
    End Sub

    Public Function ContainsCompositeTemplate(ByVal sTemplateName As String) As Boolean
        Return mCompositeTemplates.Contains(sTemplateName)
    End Function

    Public Function GetCompositeTemplate(ByVal sTemplateName As String) As CompositeTemplateItemConfig
        Dim pTemplate As CompositeTemplateItemConfig = Nothing
        If ContainsCompositeTemplate(sTemplateName) Then
            pTemplate = CType(mCompositeTemplates(sTemplateName), CompositeTemplateItemConfig)
        End If
        Return pTemplate
    End Function

    ''' <summary>
    ''' Returns a new ArrayList of the current templates, so adding to or removing from it leaves
    ''' the map unchanged.
    ''' </summary>
    Public Function CompositeTemplates() As IList
        Return New ArrayList(mCompositeTemplates.Values)
    End Function

    Public Overrides Function ToString() As String
        Return msName
    End Function

    Public Sub PopulateFromConfigXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoConfig.PopulateFromConfigXmlNode
        Dim pLayerNode As XmlNode
        Dim pNodeList As XmlNodeList
        Dim pTemplateNode As XmlNode
        Try
            ' When no mapname child with text exists, SelectSingleNode returns Nothing and reading
            ' InnerText throws; the catch logs this and uses the not-available resource text.
            msName = pNode.SelectSingleNode("mapname[text() !='']").InnerText
        Catch ex As Exception
            StepInfoLogger.Log("<mapname> node is missing for current map")
            msName = My.Resources.sNotAvailable
        End Try

        pNodeList = pNode.SelectNodes("layer")
        Dim pSubLayerNodes As XmlNodeList
        Dim pSubLayerNode As XmlNode
        ' Takes the direct layer children and, for each, its own direct layer children, all into
        ' one flat list; deeper levels are not read. For example, layer A containing B yields the
        ' list [A, B].
        For Each pLayerNode In pNodeList
            Add(New LayerItemConfig(pLayerNode))
            pSubLayerNodes = pLayerNode.SelectNodes("layer")
            If pSubLayerNodes.Count > 0 Then
                For Each pSubLayerNode In pSubLayerNodes
                    Add(New LayerItemConfig(pSubLayerNode))
                Next
            End If
        Next

        pNodeList = pNode.SelectNodes("CTemplate")
        For Each pTemplateNode In pNodeList
            AddCompositeTemplate(New CompositeTemplateItemConfig(pTemplateNode))
        Next
    End Sub

    ''' <summary>
    ''' Child lines use sIndent doubled, so four spaces in give eight for mapname and each layer.
    ''' Layers come out in list order, so sub-layers read by PopulateFromConfigXmlNode are written
    ''' as siblings, and templates follow in dictionary key order.
    ''' </summary>
    Public Sub WriteToConfigXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String) Implements IStepInfoConfig.WriteToConfigXMLString
        sBuf.Append(sIndent & "<map>" & vbCrLf)
        Dim i As Integer
        Dim pLayer As LayerItemConfig
        Dim sKey As String
        Dim pTemplate As CompositeTemplateItemConfig
        sBuf.Append(sIndent & sIndent & "<mapname><![CDATA[" & msName & "]]></mapname>" & vbCrLf)
        For i = 0 To List.Count - 1
            pLayer = CType(List(i), LayerItemConfig)
            pLayer.WriteToConfigXMLString(sBuf, sIndent & sIndent)
        Next
        For Each sKey In mCompositeTemplates.Keys
            pTemplate = CType(mCompositeTemplates(sKey), CompositeTemplateItemConfig)
            pTemplate.WriteToConfigXMLString(sBuf, sIndent & sIndent)
        Next
        sBuf.Append(sIndent & "</map>" & vbCrLf)
    End Sub

End Class
