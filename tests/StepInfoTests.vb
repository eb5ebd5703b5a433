' Checks StepInfo through its public surface only: parsing a workflow task_step element and
' writing it back, switching its property-grid view between read-only and editable, and how its
' properties appear in a PropertyGrid. The shared Node helper turns XML text into a root XmlNode;
' the round-trip test uses it both to build the StepInfo and to re-parse the written output for
' assertions. One test adds a data frame to the StepConfiguration.Instance singleton, so it clears
' that state in a Finally block.
Imports System.Linq
Imports System.Text
Imports Esri.Apf.Apps.TaskAssistantSDK

Public Class StepInfoTests

    ''' <summary>
    ''' Parses the text into a new XmlDocument and returns its root element; malformed text makes
    ''' LoadXml throw.
    ''' </summary>
    Friend Shared Function Node(ByVal sXml As String) As XmlNode
        Dim pDoc As New XmlDocument
        pDoc.LoadXml(sXml)
        Return pDoc.DocumentElement
    End Function

    <Fact>
    Public Sub ReadsAStepFromWorkflowXmlAndWritesItBack()
        ' The &amp; and &quot; entities in the params attribute and the subtype test that the
        ' writer escapes these characters again.
        Dim pStep As New StepInfo(Node("<task_step><name>Digitize poles</name><description>Add the poles</description>" &
            "<dataframe>Layers</dataframe><edit_task>Create New Feature</edit_task>" &
            "<arcmapcmditem params=""-x &amp; &quot;y&quot;"">esriArcMapUI.ZoomInTool;Tools</arcmapcmditem><arcmapgpitem>Analysis Tools;Buffer</arcmapgpitem>" &
            "<targetlayer><name>Poles</name><subtype>Steel &amp; Wood</subtype></targetlayer></task_step>"))

        Dim sBuf As New StringBuilder
        pStep.WriteToWorkflowXMLString(sBuf, False, "")
        ' The written text is wrapped in a task_step element so it parses with a single root; the
        ' assertions then select children of that root.
        Dim pBack As XmlNode = Node("<task_step>" & sBuf.ToString & "</task_step>")

        Assert.Equal("Digitize poles", pBack.SelectSingleNode("name").InnerText)
        Assert.Equal("Add the poles", pBack.SelectSingleNode("description").InnerText)
        Assert.Equal("Layers", pBack.SelectSingleNode("dataframe").InnerText)
        Assert.Equal("Create New Feature", pBack.SelectSingleNode("edit_task").InnerText)
        ' Compared after Trim, so whitespace the writer puts around the item text does not fail
        ' the test.
        Assert.Equal("esriArcMapUI.ZoomInTool;Tools", pBack.SelectSingleNode("arcmapcmditem").InnerText.Trim)
        Assert.Equal("Analysis Tools;Buffer", pBack.SelectSingleNode("arcmapgpitem").InnerText.Trim)
        Assert.Equal("-x & ""y""", pBack.SelectSingleNode("arcmapcmditem/@params").Value)
        Assert.Equal("Steel & Wood", pBack.SelectSingleNode("targetlayer/subtype").InnerText)
    End Sub

    <Fact>
    Public Sub ReadOnlyStepShowsItsPropertiesReadOnlyWithoutEditors()
        Dim pStep As New StepInfo("Digitize poles")
        pStep.ReadOnly = True
        ' UpdatePropertyGridAttributes is called after each ReadOnly change and before the
        ' descriptor is read again.
        pStep.UpdatePropertyGridAttributes()
        Dim pProp As System.ComponentModel.PropertyDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(pStep)("EditTask")
        Assert.True(pProp.IsReadOnly)
        ' When read-only, EditTask must not offer its EditTaskEditor.
        Assert.IsNotType(Of EditTaskEditor)(pProp.GetEditor(GetType(System.Drawing.Design.UITypeEditor)))
        ' Properties of other types stay editable.
        Assert.False(System.ComponentModel.TypeDescriptor.GetProperties(GetType(Label))("Text").IsReadOnly)
        ' Setting ReadOnly back to False and refreshing must restore both the writable flag and
        ' the editor.
        pStep.ReadOnly = False
        pStep.UpdatePropertyGridAttributes()
        pProp = System.ComponentModel.TypeDescriptor.GetProperties(pStep)("EditTask")
        Assert.False(pProp.IsReadOnly)
        Assert.IsType(Of EditTaskEditor)(pProp.GetEditor(GetType(System.Drawing.Design.UITypeEditor)))
    End Sub

    <Fact>
    Public Sub ShowsLocalizedTextsEnumTextsAndTheDataFrameListInTheGrid()
        StepConfiguration.Instance.AddDataframe(New DataFrameConfig("Parcels"))
        Try
            Dim pProp As System.ComponentModel.PropertyDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(New StepInfo("Digitize poles"))("DataFrame")
            Assert.Equal("Data Frame", pProp.DisplayName)
            Assert.Equal("The data frame that holds the layers used by the step.", pProp.Description)
            Assert.Equal("Map", pProp.Category)
            ' The expected list is the frame added above, followed by an entry made of one space.
            Assert.Equal(New Object() {"Parcels", " "}, pProp.Converter.GetStandardValues().Cast(Of Object).ToArray)
            Dim pEnum As System.ComponentModel.TypeConverter = System.ComponentModel.TypeDescriptor.GetConverter(GetType(StepInfo.enumChangeState))
            Assert.IsType(Of LocalizedEnumConverter)(pEnum)
            Assert.Equal("Unchanged", pEnum.ConvertToString(StepInfo.enumChangeState.Unchanged))
            Assert.Equal(StepInfo.enumChangeState.On, pEnum.ConvertFromString("On"))
            Assert.Equal("Friday", New LocalizedEnumConverter(GetType(DayOfWeek)).ConvertToString(DayOfWeek.Friday))
        Finally
            ' Clears the singleton's data frames so the added Parcels frame does not carry into
            ' other tests.
            StepConfiguration.Instance.ClearAllDataFrames()
        End Try
    End Sub

End Class
