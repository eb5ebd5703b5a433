' Configuration for one map layer: its name, type, shape type, and subtype strings kept in the
' CollectionBase inner list. It also holds a list of template configs and a dictionary that maps
' each composite template object to the names of its child templates. It is filled from explicit
' values or from a config XML node. WriteToConfigXMLString builds the whole layer element in a
' separate buffer, checks that it parses as XML, and only then appends it to the caller's buffer.
' When no layer type is given, the type becomes FeatureLayer with a Point shape.
Imports System.Xml

''' <summary>
''' A selection of templates from an arcmap (feature) Layer (used to create new features)
''' </summary>
Public Class LayerItemConfig
    Inherits System.Collections.CollectionBase
    Implements IStepInfoConfig

    Private msName As String
    Private msType As String
    ''' <summary>
    ''' Starts empty, so a node that has a layertype but no shapetype leaves it "" and the writer
    ''' omits the shapetype element.
    ''' </summary>
    Private msShapeType As String = ""
    Private mTemplates As New ArrayList
    ''' <summary>
    ''' Keys are CompositeTemplateItemConfig objects, looked up through the key object's own
    ''' equality. Each value is a StringCollection of child template names.
    ''' </summary>
    Private mCompositeTemplates As New Specialized.HybridDictionary

    Public Sub New(ByVal sLayerName As String, ByVal sLayerType As String, ByVal sShapeType As String)
        msName = sLayerName
        msType = sLayerType
        msShapeType = sShapeType

        ' An empty type replaces both the type and the passed shape type. A Nothing type throws
        ' here.
        If msType.Length = 0 Then
            msType = "FeatureLayer"
            msShapeType = "Point"
        End If
    End Sub

    Public Sub New(ByVal xmlConfig As XmlNode)
        MyClass.PopulateFromConfigXmlNode(xmlConfig)
    End Sub

    Public ReadOnly Property LayerName() As String
        Get
            Return msName
        End Get
    End Property


    Public ReadOnly Property LayerType() As String
        Get
            Return msType
        End Get
    End Property

    Public ReadOnly Property ShapeType() As String
        Get
            Return msShapeType
        End Get
    End Property

    Public ReadOnly Property LayerSubtypes() As IList
        Get
            ' Returns the CollectionBase inner list itself, so changes made through it alter this
            ' object's subtypes.
            Return MyBase.List
        End Get
    End Property

    Public ReadOnly Property LayerTemplates() As IList
        Get
            Return mTemplates
        End Get
    End Property

    Public ReadOnly Property LayerCompositeTemplates() As Specialized.HybridDictionary
        Get
            Return mCompositeTemplates
        End Get
    End Property

    Public Sub AddSubtype(ByVal sLayerSubtype As String)
        MyBase.List.Add(sLayerSubtype)
    End Sub

    Public Sub RemoveTemplateByName(ByVal sTemplateName As String, ByVal tool As System.Guid)
        Dim itm As TemplateItemConfig, i As Integer = 0, bIsFound As Boolean = False

        ' i counts the items passed. Exit For keeps it on the first item whose name matches
        ' without regard to case and whose DefaultToolGuid equals tool. For example, with
        ' templates A(g1), B(g2), b(g1) and a request for "B" with g1, i ends at 2 and that item
        ' is removed. With no match, nothing is removed.
        For Each itm In mTemplates
            If itm.TemplateName.ToLower.CompareTo(sTemplateName.ToLower) = 0 And itm.DefaultToolGuid.Equals(tool) Then
                bIsFound = True
                Exit For
            End If
            i = i + 1
        Next

        If bIsFound Then
            mTemplates.RemoveAt(i)
        End If
    End Sub

    Public Sub AddTemplate(ByVal template As TemplateItemConfig)
        mTemplates.Add(template)
    End Sub

    Public Sub AddCompositeTemplate(ByVal sTemplateName As String, ByVal cTemplate As CompositeTemplateItemConfig)
        Dim ss As Specialized.StringCollection

        ' The first name given for a composite template creates its name collection, and later
        ' names are appended. Names are not checked for duplicates.
        If mCompositeTemplates.Contains(cTemplate) = False Then
            ss = New Specialized.StringCollection
            ' Ampersands are stripped, so "&Main" is stored as "Main".
            ss.Add(sTemplateName.Replace("&", ""))

            mCompositeTemplates.Add(cTemplate, ss)
        Else
            ss = DirectCast(mCompositeTemplates.Item(cTemplate), Specialized.StringCollection)
            ss.Add(sTemplateName.Replace("&", ""))
        End If

    End Sub


    Public Function ContainsTemplateWithText(ByVal sText As String) As Boolean

        ' Empty text counts as a match for every layer, even one with no templates. Otherwise the
        ' test is a substring match that ignores case.
        If sText.Length = 0 Then Return True

        Dim ti As TemplateItemConfig
        For Each ti In LayerTemplates
            If ti.TemplateName.ToLower.Contains(sText.ToLower) Then
                Return True
            End If
        Next

        Return False

    End Function

    Public Overrides Function ToString() As String
        Return msName
    End Function

#Region "IStepInfoConfig Members"

    Public Sub PopulateFromConfigXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoConfig.PopulateFromConfigXmlNode

        ' A node without a layername element throws NullReferenceException here. Items found later
        ' are added to the existing lists, not put in their place.
        msName = pNode.SelectSingleNode("layername").InnerText.Trim
        If pNode.SelectSingleNode("layertype") IsNot Nothing Then
            ' When a layertype element is present, the shape type comes only from the shapetype
            ' element below. Otherwise it stays at its current value.
            msType = pNode.SelectSingleNode("layertype").InnerText.Trim ' default is feature layer
        Else
            msType = "FeatureLayer"
            msShapeType = "Point"
        End If
        If pNode.SelectSingleNode("shapetype") IsNot Nothing Then
            msShapeType = pNode.SelectSingleNode("shapetype").InnerText.Trim ' only if table is displayed on map
        End If


        Dim xmlNodes As XmlNodeList
        Dim xmlNode, xmlChildrenNode, xmlCTemplate As XmlNode

        xmlNodes = pNode.SelectNodes("layersubtype")
        If xmlNodes.Count > 0 Then
            For Each xmlNode In xmlNodes
                AddSubtype(xmlNode.InnerText.Trim)
            Next xmlNode
        End If

        xmlNodes = pNode.SelectNodes("Template")
        If xmlNodes.Count > 0 Then
            For Each xmlNode In xmlNodes
                AddTemplate(New TemplateItemConfig(xmlNode))
            Next
        End If

        xmlNodes = pNode.SelectNodes("layercompositetemplate")
        If xmlNodes.Count > 0 Then
            Dim sTemplates As String, cTemplate As CompositeTemplateItemConfig
            For Each xmlNode In xmlNodes
                xmlChildrenNode = xmlNode.SelectSingleNode("children")
                xmlCTemplate = xmlNode.SelectSingleNode("CTemplate")
                ' An entry is used only if it has both a children element and a CTemplate element.
                If Not xmlChildrenNode Is Nothing And Not xmlCTemplate Is Nothing Then
                    sTemplates = xmlChildrenNode.InnerText.Trim
                    cTemplate = New CompositeTemplateItemConfig(xmlCTemplate)

                    If sTemplates.Contains(";") Then
                        ' The children text is ";"-terminated, as WriteToConfigXMLString writes
                        ' it. The loop stops one short to skip the empty piece after the final
                        ' ";". For example, "A;B;" splits into A, B and "", and adds A and B. Text
                        ' without a trailing ";" loses its last name. Text without any ";" adds
                        ' nothing, so that composite template is not registered.
                        Dim childTemplates() As String = sTemplates.Split(";".ToCharArray)
                        For i As Integer = 0 To childTemplates.Length - 2
                            AddCompositeTemplate(childTemplates(i), cTemplate)
                        Next
                    End If
                End If
            Next
        End If

    End Sub

    Public Sub WriteToConfigXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String) Implements IStepInfoConfig.WriteToConfigXMLString
        Dim sLayerBuf As New System.Text.StringBuilder
        Dim xtsSettings As New XmlDocument
        Dim itm As TemplateItemConfig, ist As Integer, i As Integer, sTemplateNames As String, itmCTemplate As CompositeTemplateItemConfig

        Try
            ' The layer is assembled in its own buffer so that a failure partway through leaves
            ' the caller's buffer untouched.
            sLayerBuf.Append(sIndent & "<layer>" & vbCrLf)
            sLayerBuf.Append(sIndent & sIndent & "<layername><![CDATA[" & msName & "]]></layername>" & vbCrLf)
            sLayerBuf.Append(sIndent & sIndent & "<layertype><![CDATA[" & msType & "]]></layertype>" & vbCrLf) ' possible values: featurelayer, rastercatalog
            If msShapeType.Length > 0 Then
                sLayerBuf.Append(sIndent & sIndent & "<shapetype><![CDATA[" & msShapeType & "]]></shapetype>" & vbCrLf) ' possible values: point, polygon, line, rectangle, square, raster
            End If

            ' Each subtype goes in its own CDATA element, and PopulateFromConfigXmlNode reads them
            ' back in the same order.
            For ist = 0 To Me.List.Count - 1
                sLayerBuf.Append(sIndent & StepInfoGlobal.sTab & "<layersubtype><![CDATA[" & Me.List.Item(ist).ToString & "]]></layersubtype>" & vbCrLf)
            Next

            'fill xml buffer with templates
            For i = 0 To mTemplates.Count - 1
                itm = DirectCast(mTemplates.Item(i), TemplateItemConfig)
                ' Each template writes its own element into the layer buffer at one extra tab of
                ' indent.
                itm.WriteToConfigXMLString(sLayerBuf, sIndent & StepInfoGlobal.sTab)
            Next

            'fill xml buffer with composite templates
            For Each itmCTemplate In mCompositeTemplates.Keys
                Dim ss As Specialized.StringCollection = DirectCast(mCompositeTemplates.Item(itmCTemplate), Specialized.StringCollection)
                Dim sTemplateName As String
                sTemplateNames = ""
                For Each sTemplateName In ss
                    ' Names are joined with a trailing ";". For example, "A" and "B" give "A;B;",
                    ' which is the form the reader's split loop expects.
                    sTemplateNames &= sTemplateName & ";"
                Next
                sLayerBuf.Append(sIndent & StepInfoGlobal.sTab & "<layercompositetemplate>" & vbCrLf)
                sLayerBuf.Append(sIndent & sIndent & StepInfoGlobal.sTab & "<children><![CDATA[" & sTemplateNames & "]]></children>" & vbCrLf)
                ' The composite template writes its element after the children list, inside the
                ' same wrapper element.
                itmCTemplate.WriteToConfigXMLString(sLayerBuf, sIndent & sIndent & StepInfoGlobal.sTab)
                sLayerBuf.Append(sIndent & StepInfoGlobal.sTab & "</layercompositetemplate>" & vbCrLf)
            Next

            sLayerBuf.Append(sIndent & "</layer>" & vbCrLf)

            'check to see that config is valid
            xtsSettings.LoadXml(sLayerBuf.ToString)

            'if no exceptions thrown, add buffer to main xml
            sBuf.Append(sLayerBuf.ToString)

        Catch ex As Exception
            ' if invalid settings, skip settings but move forward
        Finally
            xtsSettings = Nothing
            sLayerBuf = Nothing
        End Try

    End Sub

#End Region
End Class
