' Exercises the step model and the configuration store without showing any form. The tests cover
' reading config XML into StepConfiguration.Instance and querying it, writing items back and
' re-reading them, category and template rules, validating a step, copying it, describing it as
' text, snapping change events, binary serialization, and a few single-property rules. Configure
' fills the shared store with the map from MapXml, a Buffer GP tool, a Vertex snap command and an
' Edge snap agent. StepXml names those same items. Dispose clears all store content after every
' test, including tests that fill the store themselves without calling Configure.
Imports System.Linq
Imports System.Text
Imports System.ComponentModel
Imports Esri.Apf.Apps.TaskAssistantSDK

''' <summary>Jobs 2-8 of the step model and the rules they rest on; each test clears the configuration store.</summary>
Public Class ModelTests
    Implements IDisposable

    ''' <summary>
    ''' One frame, Layers, whose Poles layer has a template Pole and a layer-level composite "Pole
    ''' set" of Pole and Wire. A frame-level CTemplate of the same name also lists Pole and Wire,
    ''' and the tests check both forms.
    ''' </summary>
    Private Const MapXml As String = "<map><mapname>Layers</mapname>" &
        "<layer><layername>Poles</layername><layertype>FeatureLayer</layertype><shapetype>Point</shapetype>" &
        "<Template><templatename>Pole</templatename><tool/></Template>" &
        "<layercompositetemplate><children>Pole;</children><CTemplate><templatename>Pole set</templatename><template>Pole</template><template>Wire</template></CTemplate></layercompositetemplate></layer>" &
        "<CTemplate><templatename>Pole set</templatename><tool/><template>Pole</template><template>Wire</template></CTemplate></map>"

    Private Shared Function Node(ByVal sXml As String) As XmlNode
        Return StepInfoTests.Node(sXml)
    End Function

    ''' <summary>
    ''' Builds a DataFrameConfig straight from map XML, without adding it to the store.
    ''' </summary>
    Private Shared Function Map(ByVal sXml As String) As DataFrameConfig
        Return New DataFrameConfig(Node(sXml))
    End Function

    ''' <summary>A map with the Poles layer, a Buffer GP tool and one snap command.</summary>
    Private Shared Sub Configure()
        ' Each call adds one item, so the store later holds exactly one GP tool and one snap
        ' command.
        Dim pConfig As StepConfiguration = StepConfiguration.Instance
        pConfig.AddDataframe(Map(MapXml))
        pConfig.AddGPTool("", New GPItemConfig(Node("<gpitem><name>Buffer</name><displayname>Buffer</displayname><toolbox>Analysis Tools</toolbox></gpitem>")))
        pConfig.AddSnapCmdItem(New SnapCommandItemConfig(Node("<snapcmditem><guid>g1</guid><progid>Snap.Vertex</progid><caption>Vertex</caption><category>Snap</category></snapcmditem>")))
        ' Configures the Edge agent under the category "Sketch".
        pConfig.AddSnapAgentItem("Sketch", "Edge")
    End Sub

    ''' <summary>
    ''' The edit_template value lists frame;layer;template;, which matches MapXml. The GP item is
    ''' given as toolbox;name, matching Configure's Buffer. The snap_cmd value 1 is read back as
    ''' enumChangeState.On by the copy and serialization tests.
    ''' </summary>
    Private Const StepXml As String = "<task_step><name>Digitize poles</name><description>Add the poles</description><dataframe>Layers</dataframe>" &
        "<edit_template>Layers;Poles;Pole;</edit_template><arcmapcmditem>esriArcMapUI.ZoomInTool;Tools</arcmapcmditem>" &
        "<layer><name>Poles</name><visible>1</visible></layer><arcmapgpitem>Analysis Tools;Buffer</arcmapgpitem>" &
        "<snap_cmd><snapagent>Vertex</snapagent><snap>1</snap></snap_cmd></task_step>"

    ''' <summary>
    ''' ClearAllContent rather than the four separate Clear calls, because these tests also add GP
    ''' tools, commands, snap commands and construction tools.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        StepConfiguration.Instance.ClearAllContent()
    End Sub

    <Fact>
    Public Sub FillsTheConfigurationStoreFromConfigXmlAndQueriesIt()
        Dim pConfig As StepConfiguration = StepConfiguration.Instance
        pConfig.AddDataframe(Map(MapXml))
        ' The tests and agents below are stored under their category elements, which are read back
        ' with GetEditTasks("Create Tasks") and GetSnapAgents("Sketch").
        pConfig.AddEditTaskCategory(New EditTaskCategoryConfig(Node("<edittask><name>Create New Feature</name><category>Create Tasks</category></edittask>")))
        pConfig.AddSnapAgentCategory(New SnapAgentCategoryConfig(Node("<snapagent><name>Vertex</name><category>Sketch</category></snapagent>")))
        pConfig.AddArcCommandItem("", New ArcCommandItemConfig(Node("<cmditem><guid>c1</guid><progid>esriArcMapUI.ZoomInTool</progid><category>Tools</category><caption>Zoom In</caption></cmditem>")))
        pConfig.AddGPTool("", New GPItemConfig(Node("<gpitem><name>Buffer</name><toolbox>Analysis Tools</toolbox></gpitem>")))
        pConfig.AddSnapCmdItem(New SnapCommandItemConfig(Node("<snapcmditem><guid>g1</guid><caption>Vertex</caption></snapcmditem>")))
        pConfig.AddConstructionTool("", New ConstructionToolItemConfig(Node("<constructiontask><guid>t1</guid><caption>Point</caption><constructioncategory>Points</constructioncategory></constructiontask>")))

        ' The layer is looked up by frame name and layer name together.
        Dim pLayer As LayerItemConfig = pConfig.GetLayerItem("Layers", "Poles")
        Assert.Equal("Point", pLayer.ShapeType)
        Assert.Equal("Pole", pLayer.LayerTemplates(0).ToString)
        ' Only the keys of LayerCompositeTemplates are read; each key lists its member templates
        ' in XML order.
        For Each pTemplate As CompositeTemplateItemConfig In pLayer.LayerCompositeTemplates.Keys
            Assert.Equal(New String() {"Pole", "Wire"}, pTemplate.Templates.Cast(Of String).ToArray)
        Next
        Assert.Equal(New String() {"Pole", "Wire"}, pConfig.GetCompositeTemplate("Layers", "Pole set").Templates.Cast(Of String).ToArray)
        Assert.Equal("Create New Feature", pConfig.GetEditTasks("Create Tasks")(0))
        Assert.Equal("Vertex", pConfig.GetSnapAgents("Sketch")(0))
        Assert.Equal("Zoom In", pConfig.GetCommandItems("Tools")(0).ToString)
        ' With Nothing as the category, the single configured command item still comes back, and
        ' likewise the single GP item.
        Assert.Equal(1, pConfig.GetCommandItems(Nothing).Count)
        Assert.NotNull(pConfig.GetGPItem("Analysis Tools", "Buffer"))
        Assert.Equal(1, pConfig.GetGPItems(Nothing).Count)
        Assert.Equal("g1", CType(pConfig.GetAllSnapCmds(0), SnapCommandItemConfig).msGuid)
        Assert.Equal("Point", pConfig.GetConstructionTools("Points")(0).ToString)

        ' Removing the layer leaves GetLayerItem returning Nothing. Removing the only frame
        ' empties the name list.
        pConfig.RemoveLayerItem("Layers", "Poles")
        Assert.Null(pConfig.GetLayerItem("Layers", "Poles"))
        pConfig.RemoveDataFrame("Layers")
        Assert.Empty(pConfig.GetDataFrameNames)
        pConfig.ClearAllEditTasks()
        ' After clearing, an unknown category yields Nothing, not an empty list.
        Assert.Null(pConfig.GetEditTasks("Create Tasks"))
    End Sub

    <Fact>
    Public Sub WritesConfigurationXmlBack()
        ' Every item writes itself into one buffer inside a <config> root, so the whole output
        ' must parse as a single document.
        Dim sBuf As New StringBuilder("<config>")
        Dim pWritten As DataFrameConfig = Map(MapXml)
        ' The frame is written whole, and its composite "Pole set" is also written alone. That
        ' gives one CTemplate nested in the map and one directly under config.
        For Each pItem As IStepInfoConfig In New IStepInfoConfig() {pWritten, pWritten.GetCompositeTemplate("Pole set"),
                New EditTaskCategoryConfig(Node("<edittask><name>Create New Feature</name><category>Create Tasks</category></edittask>")),
                New SnapAgentCategoryConfig(Node("<snapagent><name>Vertex</name><category>Sketch</category></snapagent>"))}
            pItem.WriteToConfigXMLString(sBuf, " ")
        Next
        ' Each value carries an escaped ampersand that is read as "&". For Node to parse the
        ' output, the writer must escape it again; the read-back values at the end show the "&"
        ' survived.
        Call New ArcCommandItemConfig(Node("<cmditem><progid>esriArcMapUI.ZoomInTool</progid><caption>Zoom &amp; Pan</caption></cmditem>")).WriteToXMLString(sBuf, " ", False)
        Call New GPItemConfig(Node("<gpitem><name>Buffer</name><toolbox>Analysis &amp; Tools</toolbox></gpitem>")).WriteToXMLString(sBuf, " ", False)
        Call New SnapCommandItemConfig(Node("<snapcmditem><guid>g1</guid><caption>Vertex &amp; Edge</caption></snapcmditem>")).WriteToXMLString(sBuf, " ", False)
        Call New ConstructionToolItemConfig(Node("<constructiontask><guid>t1</guid><constructioncategory>Points</constructioncategory></constructiontask>")).WriteToXMLString(sBuf, " ", False)
        Dim pDoc As XmlNode = Node(sBuf.Append("</config>").ToString)

        ' The written map is read back through DataFrameConfig, so templates and composites go
        ' through a full round trip.
        Dim pMap As DataFrameConfig = Map(pDoc.SelectSingleNode("map").OuterXml)
        Assert.Equal("Pole", pMap.GetLayer("Poles").LayerTemplates(0).ToString)
        Assert.Equal(New String() {"Pole", "Wire"}, pMap.GetCompositeTemplate("Pole set").Templates.Cast(Of String).ToArray)
        ' Poles still has exactly one composite after the round trip, not a duplicate.
        Assert.Equal(1, pMap.GetLayer("Poles").LayerCompositeTemplates.Count)
        ' SelectSingleNode("CTemplate") finds only a direct child of config, which is the
        ' standalone composite rather than the one inside the map.
        Assert.Equal(2, New CompositeTemplateItemConfig(pDoc.SelectSingleNode("CTemplate")).Templates.Count)
        Assert.Equal("Create Tasks", New EditTaskCategoryConfig(pDoc.SelectSingleNode("edittask")).Category)
        Assert.Equal("Vertex", New SnapAgentCategoryConfig(pDoc.SelectSingleNode("snapagent")).SnapAgents(0))
        Assert.Equal("Zoom & Pan", New ArcCommandItemConfig(pDoc.SelectSingleNode("cmditem")).msCaption)
        Assert.Equal("Analysis & Tools", New GPItemConfig(pDoc.SelectSingleNode("gpitem")).msToolbox)
        Assert.Equal("Vertex & Edge", New SnapCommandItemConfig(pDoc.SelectSingleNode("snapcmditem")).msCaption)
        Assert.Equal("Points", New ConstructionToolItemConfig(pDoc.SelectSingleNode("constructiontask")).msConstructionCategory)
    End Sub

    <Fact>
    Public Sub ConfigurationStoreRules()
        ' An empty category goes under the default category, and a second one merges into it.
        Dim pConfig As StepConfiguration = StepConfiguration.Instance
        ' Each pass adds a new category object with an empty name and one entry. Both agents and
        ' both tasks should end up in one default category.
        For Each sName As String In New String() {"Vertex", "Edge"}
            Dim pAgents As New SnapAgentCategoryConfig("")
            pAgents.Add(sName)
            pConfig.AddSnapAgentCategory(pAgents)
            Dim pTasks As New EditTaskCategoryConfig("")
            pTasks.Add(sName)
            pConfig.AddEditTaskCategory(pTasks)
        Next
        Assert.Equal(2, pConfig.GetSnapAgents(StepConfiguration.sDefaultCategory).Count)
        Assert.Equal(2, pConfig.GetEditTasks(StepConfiguration.sDefaultCategory).Count)

        ' A layer without a shape type is still written; a template without a tool can be removed.
        Dim pLayer As New LayerItemConfig(Node("<layer><layername>Roads</layername><layertype>FeatureLayer</layertype><Template><templatename>Main</templatename></Template></layer>"))
        Dim sBuf As New StringBuilder
        pLayer.WriteToConfigXMLString(sBuf, " ")
        ' Writing still produces parseable XML whose layername reads back as "Roads".
        Assert.Equal("Roads", Node(sBuf.ToString).SelectSingleNode("layername").InnerText)
        ' The template element has no tool element.
        pLayer.RemoveTemplateByName("Main", Guid.Empty)
        Assert.Empty(pLayer.LayerTemplates)

        Dim pTool As New ConstructionToolItemConfig(Node("<constructiontask><guid>t1</guid><constructioncategory>Points</constructioncategory></constructiontask>"))
        ' Clone keeps the construction category that the XML set.
        Assert.Equal("Points", pTool.Clone.msConstructionCategory)
    End Sub

    <Fact>
    Public Sub ValidatesAStepAgainstTheConfiguration()
        ' Configure supplies the frame, the Buffer tool and the snap items. Nothing in the step
        ' below matches a configured layer, command or edit task.
        Configure()
        ' Buffer is found and Dissolve, unconfigured, is named; the edit task must still be reported
        ' with no edit task configured.
        Dim pStep As New StepInfo(Node("<task_step><name>Move</name><dataframe>Layers</dataframe><edit_task>Reshape</edit_task>" &
            "<layer><name>Nowhere</name><visible>1</visible></layer><arcmapcmditem>No.Such;Tools</arcmapcmditem><arcmapgpitem>Analysis Tools;Buffer</arcmapgpitem>" &
            "<arcmapgpitem>Analysis Tools;Dissolve_management</arcmapgpitem></task_step>"))
        pStep.TreeNode = New TreeNode
        ' Validate is run on a step attached to a TreeNode, as in the serialization test.
        Assert.True(pStep.HasArcGISProperties)

        pStep.Validate(False, False)
        Dim eTypes = pStep.ValidationItems.Cast(Of ValidationItem).Select(Function(v) v.ValidationType).ToArray
        ' One item per problem, in this order: a warning for the missing description, then errors
        ' for the layer Nowhere, the command No.Such, the GP tool and the edit task. Buffer, being
        ' configured, adds nothing, so item 3 is Dissolve's.
        Assert.Equal(New enumValidationItemType() {enumValidationItemType.warningNoDescription, enumValidationItemType.errLayers,
                     enumValidationItemType.errCommand, enumValidationItemType.errGPItem, enumValidationItemType.errEditTask}, eTypes)
        Assert.Equal("Geoprocessing tool 'Dissolve_management' does not exist in toolbox 'Analysis Tools'", pStep.ValidationItems(3).ValidationMsg)

        ' Clearing removes the unsupported parts; afterwards none is reported and the edit task is
        ' empty.
        Assert.True(pStep.ContainsUnsupportedElements(True, False))
        pStep.ClearUnsupportedElements(True)
        Assert.False(pStep.ContainsUnsupportedElements)
        Assert.Equal("", pStep.EditTask)
    End Sub

    <Fact>
    Public Sub CopiesAndClonesAStep()
        Configure()
        Dim pStep As New StepInfo(Node(StepXml))
        Dim pCopy As New StepInfo("Other")
        pCopy.CopyStepInfo(pStep)
        ' Three copies: the StepInfo(StepInfo) constructor, Clone, and CopyStepInfo onto a step
        ' first named "Other". Each copy gets its own Id but the original's name, description,
        ' template, command and snap state. Command items are distinct objects rather than shared
        ' references.
        For Each pOther As StepInfo In New StepInfo() {New StepInfo(pStep), pStep.Clone, pCopy}
            Assert.NotEqual(pStep.Id, pOther.Id)
            Assert.Equal("Digitize poles", pOther.Name)
            Assert.Equal("Add the poles", pOther.Description.DescriptionText)
            Assert.Equal("Pole", pOther.TemplateItem.TemplateName)
            Assert.Equal("esriArcMapUI.ZoomInTool", CType(pOther.CommandItems(0), ArcCommandItemConfig).msProgId)
            Assert.NotSame(pStep.CommandItems(0), pOther.CommandItems(0))
            Assert.Equal(StepInfo.enumChangeState.On, pOther.SnapCommands.SnapAgent(0).Snap)
        Next
    End Sub

    <Fact>
    Public Sub DescribesAStepAsText()
        Configure()
        Dim pStep As New StepInfo(Node(StepXml))
        ' The plain ToString leaves the command's progid out, while ToStringInternal on a step
        ' placed under a root node includes it along with the other parts.
        Assert.DoesNotContain("esriArcMapUI.ZoomInTool", pStep.ToString)
        Dim pRoot As New TreeNode("Root")
        pStep.TreeNode = pRoot.Nodes.Add("Digitize poles")
        Dim sText As String = pStep.ToStringInternal(True, False)
        For Each sPart As String In New String() {"Digitize poles", "Add the poles", "Layers", "Pole", "esriArcMapUI.ZoomInTool", "Buffer", "Vertex"}
            Assert.Contains(sPart, sText)
        Next
    End Sub

    <Fact>
    Public Sub SnappingChangesReachPropertyChangedWithTheNewState()
        Configure()
        ' The handler keeps only the arguments of the most recent PropertyChanged event.
        Dim pStep As New StepInfo("Digitize poles") With {.ForceProperties = True}
        Dim pArgs As StepPropertyEventArgs = Nothing
        AddHandler pStep.PropertyChanged, Sub(s, e) pArgs = e
        For Each bClassic As Boolean In New Boolean() {False, True}
            pStep.UsingClassicSnapping = bClassic
            ' The mode is switched first, and Snapping is read and assigned back before the
            ' collection is fetched. Non-classic mode uses SnapCommands and classic mode uses
            ' SnapAgents.
            pStep.Snapping = pStep.Snapping
            Dim pColl As SnapAgentInfoCollection = If(bClassic, pStep.SnapAgents, pStep.SnapCommands)
            ' Resetting to Nothing means the assertion sees only the event raised by this
            ' SetValue. If no event is raised, reading PropertyValue throws and the test fails.
            pArgs = Nothing
            ' Setting through the property descriptor with the text "On" must arrive as
            ' enumChangeState.On, both in the event and in the agent.
            pColl.GetProperties()(0).SetValue(pColl, "On")
            Assert.Equal(StepInfo.enumChangeState.On, pArgs.PropertyValue)
            Assert.Equal(StepInfo.enumChangeState.On, pColl.SnapAgent(0).Snap)
        Next
    End Sub

    <Fact>
    Public Sub StepSurvivesBinarySerializationAndComesBackReadOnly()
        Configure()
        Dim pStream As New IO.MemoryStream
        Dim pFormatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim pStep As New StepInfo(Node(StepXml)) With {.TreeNode = New TreeNode}
        ' The step is validated before serialization, so the comparison of ValidationItems counts
        ' has something to compare.
        pStep.Validate(True, False)
        pFormatter.Serialize(pStream, pStep)
        ' The stream is rewound before each read; without it Deserialize would start at the end of
        ' the written data.
        pStream.Position = 0
        Dim pBack As StepInfo = CType(pFormatter.Deserialize(pStream), StepInfo)

        Assert.True(pBack.ReadOnly)
        Assert.Equal(pStep.Id, pBack.Id)
        Assert.Equal("Digitize poles", pBack.Name)
        Assert.Equal("Add the poles", pBack.Description.DescriptionText)
        Assert.Equal("esriArcMapUI.ZoomInTool", CType(pBack.CommandItems(0), ArcCommandItemConfig).msProgId)
        Assert.Equal("Poles", CType(pBack.LayerInfo(0), LayerInfo).Name)
        Assert.Equal("Buffer", CType(pBack.GPItems(0), GPItemConfig).msName)
        Assert.Equal("Pole", pBack.TemplateItem.TemplateName)
        Assert.Equal(StepInfo.enumChangeState.On, pBack.SnapCommands.SnapAgent(0).Snap)
        Assert.Equal(pStep.ValidationItems.Count, pBack.ValidationItems.Count)
        ' The restored descriptions still take new text, both by copy and by their own setter.
        pBack.Description = New DescriptionItem("Add the wires")
        ' A second read of the same bytes gives an independent copy, whose description is then
        ' changed through its own setter.
        pStream.Position = 0
        Dim pDescription As DescriptionItem = CType(pFormatter.Deserialize(pStream), StepInfo).Description
        pDescription.Description = "Add the wires"
        Assert.Equal(New String() {"Add the wires", "Add the wires"}, New String() {pBack.Description.DescriptionText, pDescription.DescriptionText})
    End Sub

    <Fact>
    Public Sub StepRules()
        ' The layer name "#Composite#" is what marks this template as composite.
        Assert.True(New StepTemplateInfo("Layers", "#Composite#", "Pole set").IsComposite)

        ' The frame name is set with surrounding spaces; the target layer's frame name comes back
        ' trimmed to "Layers".
        Dim pStep As New StepInfo("Digitize poles") With {.DataFrame = " Layers "}
        Assert.Equal("Layers", pStep.TargetLayer.DataFrameName)

        ' Both types have converters to String, so the grid can show them as text.
        Assert.True(TypeDescriptor.GetConverter(GetType(DescriptionItem)).CanConvertTo(GetType(String)))
        Assert.True(TypeDescriptor.GetConverter(GetType(TargetLayerItem)).CanConvertTo(GetType(String)))
    End Sub

End Class
