Option Strict On

Imports System.IO
Imports System.Collections.Specialized

''' <summary>
''' Stores the configuration options for the Task Assistant extension.
''' </summary>
Public Class StepConfiguration
    Implements IStepConfiguration

#Region "Class level variables"
    'Dataframe collection (key=name of the dataframe, value=DataFrameInfo object)
    Private mdictDataframe As New HybridDictionary
    ''' <summary>
    ''' The single shared instance, created the first time the type is used. Shared fields
    ''' initialize in the order written, so this constructor runs before sDefaultCategory and
    ''' sDefaultToolbox are assigned; anything the constructor did with them would see Nothing.
    ''' </summary>
    Public Shared ReadOnly Instance As New StepConfiguration

    ''' <summary>
    ''' Both defaults read the same resource, so the fallback category and the fallback toolbox show
    ''' the same text.
    ''' </summary>
    Public Shared ReadOnly sDefaultCategory As String = My.Resources.sNotAvailable
    Public Shared ReadOnly sDefaultToolbox As String = My.Resources.sNotAvailable

    'edit task collection (key=edit task category name, value=EditTaskCategoryConfig object)
    Private mdictEditTasks As New HybridDictionary
    'command item collection (key=command category name, value=ArcCommandItemCategoryConfig object)
    Private mdictCommandItems As New HybridDictionary
    'geoprocessing tool collection (key=geoprocessing category name, value=GPItemCategoryInfo object)
    Private mdictGPItems As New HybridDictionary
    'snap agent collection (key=snap agent category name, value=SnapAgentCategoryConfig object)
    Private mdictSnapAgents As New HybridDictionary
    'construction tool collection (key=construction tool category name, value=ConstructionToolCategoryConfig object)
    Private mdictConstructionTools As New HybridDictionary
    'snap command collection (key=snap agent category name, value=SnapCommandItemConfig object)
    Private mdictSnapCmds As New HybridDictionary

    ''' <summary>
    ''' Created as a field initializer, so it exists before the constructor body calls Initialize.
    ''' </summary>
    Private mpStyleManager As New StyleManager
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor for this class. BY making the constructor private, it prevents non-singleton instances from being created.
    ''' </summary>
    Private Sub New()
        ' Styles are set up once, here, because the constructor is private and runs only for the
        ' shared Instance.
        mpStyleManager.Initialize(True)
    End Sub
#End Region

#Region "Public Methods - Setting Configuration file values"
    ''' <summary>
    ''' Adds the datafame content to the config file. The datarame value is acts as a key in the configuration file.
    ''' </summary>
    ''' <param name="configDataFrame"> The datarames to be added to the config file</param>
    Public Sub AddDataframe(ByVal configDataFrame As DataFrameConfig) Implements IStepConfiguration.AddDataframe
        Dim dataframeConfig As DataFrameConfig
        ' Keys are compared case-sensitively, so "Layers" and "layers" become two dataframes. On
        ' first add, the caller's own object is stored by reference. Later calls only copy the
        ' incoming Layers into the stored object, and the stored object stays the one in the
        ' dictionary.
        If mdictDataframe.Contains(configDataFrame.DataFrameName) = False Then
            mdictDataframe.Add(configDataFrame.DataFrameName, configDataFrame)
        Else
            'add Layers
            dataframeConfig = CType(mdictDataframe.Item(configDataFrame.DataFrameName), DataFrameConfig)
            ' Only the Layers of the incoming dataframe are copied into the stored one.
            For Each layerItem As LayerItemConfig In configDataFrame.Layers
                dataframeConfig.Add(layerItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds the layer content to the config file. If no dataframe key exists in the config file, a new dataframe is created based on the sDataFrameName. Else, the layer is added to the existing key.
    ''' </summary>
    ''' <param name="sDataFrameName">The name of the dataframe in the config file to which the layer has to be added to.</param>
    ''' <param name="itemLayer">LayerItemConfig object to be added to the config file</param>
    Public Sub AddLayerItem(ByVal sDataFrameName As String, ByVal itemLayer As LayerItemConfig) Implements IStepConfiguration.AddLayerItem
        Dim dataframeConfig As DataFrameConfig
        ' A layer for a dataframe not yet seen creates that dataframe, so layers can arrive before
        ' their dataframe.
        If mdictDataframe.Contains(sDataFrameName) = True Then
            'get the dataframe
            dataframeConfig = CType(mdictDataframe.Item(sDataFrameName), DataFrameConfig)
            'add Layer
            dataframeConfig.Add(itemLayer)
        Else
            'create new dataframe
            dataframeConfig = New DataFrameConfig(sDataFrameName)
            'add Layer
            dataframeConfig.Add(itemLayer)
            'add dataframe to collection
            mdictDataframe.Add(sDataFrameName, dataframeConfig)
        End If
    End Sub

    ''' <summary>
    ''' Adds the composite content to the config file. If no dataframe key exists in the config file, a new dataframe is created based on the sDataFrameName. Else, the layer is added to the existing key.
    ''' </summary>
    ''' <param name="sDataFrameName">The name of the dataframe in the config file to which the layer has to be added to.</param>
    ''' <param name="pTemplate">CompositeTemplateItemConfig object to be added to the config file</param>
    Public Sub AddCompositeTemplate(ByVal sDataFrameName As String, ByVal pTemplate As Esri.Apf.Apps.TaskAssistantSDK.CompositeTemplateItemConfig) Implements IStepConfiguration.AddCompositeTemplate
        Dim dataframeConfig As DataFrameConfig
        ' A template for a dataframe not yet seen creates that dataframe, the same way as
        ' AddLayerItem.
        If mdictDataframe.Contains(sDataFrameName) = True Then
            'get the dataframe
            dataframeConfig = CType(mdictDataframe.Item(sDataFrameName), DataFrameConfig)
            'add Layer
            dataframeConfig.AddCompositeTemplate(pTemplate)
        Else
            'create new dataframe
            dataframeConfig = New DataFrameConfig(sDataFrameName)
            'add Layer
            dataframeConfig.AddCompositeTemplate(pTemplate)
            'add dataframe to collection
            mdictDataframe.Add(sDataFrameName, dataframeConfig)
        End If
    End Sub

    ''' <summary>
    ''' Adds the snapagent category content to the config file. The snap agent category value is acts as a key in the configuration file.
    ''' </summary>
    ''' <param name="configSnapAgentCat"> The snap agent value to be added to the config file</param>
    Public Sub AddSnapAgentCategory(ByVal configSnapAgentCat As SnapAgentCategoryConfig) Implements IStepConfiguration.AddSnapAgentCategory
        Dim snapAgentCategoryConfig As SnapAgentCategoryConfig
        If mdictSnapAgents.Contains(CheckItemCat(configSnapAgentCat.Category, "")) = False Then
            mdictSnapAgents.Add(CheckItemCat(configSnapAgentCat.Category, ""), configSnapAgentCat)
        Else
            'add Layers
            snapAgentCategoryConfig = CType(mdictSnapAgents.Item(CheckItemCat(configSnapAgentCat.Category, "")), SnapAgentCategoryConfig)
            ' Only the SnapAgents of the incoming category are copied into the stored category.
            For Each snapAgentInside As String In configSnapAgentCat.SnapAgents
                snapAgentCategoryConfig.Add(snapAgentInside)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds the snap agent content to the config file. If no snap agent category key exists in the config file, a new snap agent category is created based on the sSnapAgentCategory. Else, the snap agent item is added to the existing key.
    ''' </summary>
    ''' <param name="sSnapAgentCategory">The name of the snap agent category in the config file to which the snap agent item has to be added to.</param>
    ''' <param name="sSnapAgentItem">SnapAgents object to be added to the config file</param>
    Public Sub AddSnapAgentItem(ByVal sSnapAgentCategory As String, ByVal sSnapAgentItem As String) Implements IStepConfiguration.AddSnapAgentItem
        Dim snapAgentCategoryConfig As SnapAgentCategoryConfig
        ' Normalizing before both the lookup and the add means a Nothing or empty category always
        ' lands under sDefaultCategory.
        sSnapAgentCategory = CheckItemCat(sSnapAgentCategory, "")
        If mdictSnapAgents.Contains(sSnapAgentCategory) = True Then
            'get the snap agent 
            snapAgentCategoryConfig = CType(mdictSnapAgents.Item(sSnapAgentCategory), SnapAgentCategoryConfig)
            'add Layer
            snapAgentCategoryConfig.Add(sSnapAgentItem)
        Else
            'create new snap agent
            snapAgentCategoryConfig = New SnapAgentCategoryConfig(sSnapAgentCategory)
            'add Layer
            snapAgentCategoryConfig.Add(sSnapAgentItem)
            'add snap agent to collection
            mdictSnapAgents.Add(sSnapAgentCategory, snapAgentCategoryConfig)
        End If
    End Sub

    ''' <summary>
    ''' Adds the snap command item content to the config file. 
    ''' </summary>
    ''' <param name="snapCmdItem">SnapCommandItemConfig object to be added to the config file</param>
    Public Sub AddSnapCmdItem(ByVal snapCmdItem As SnapCommandItemConfig) Implements IStepConfiguration.AddSnapCmdItem
        ' Snap commands are keyed by msGuid. A second item with the same GUID is silently ignored,
        ' so the first one added wins.
        If mdictSnapCmds.Contains(snapCmdItem.msGuid) = False Then
            mdictSnapCmds.Add(snapCmdItem.msGuid, snapCmdItem)
        End If
    End Sub

    ''' <summary>
    ''' Adds the edit tasks category content to the config file. The edit tasks category value is acts as a key in the configuration file.
    ''' </summary>
    ''' <param name="configEditTaskCat"> The edit tasks category value to be added to the config file</param>
    Public Sub AddEditTaskCategory(ByVal configEditTaskCat As EditTaskCategoryConfig) Implements IStepConfiguration.AddEditTaskCategory
        Dim categoryConfig As EditTaskCategoryConfig
        If mdictEditTasks.Contains(CheckItemCat(configEditTaskCat.Category, "")) = False Then
            mdictEditTasks.Add(CheckItemCat(configEditTaskCat.Category, ""), configEditTaskCat)
        Else
            'add editTasks
            categoryConfig = CType(mdictEditTasks.Item(CheckItemCat(configEditTaskCat.Category, "")), EditTaskCategoryConfig)
            ' Only the EditTasks of the incoming category are copied into the stored category.
            For Each editTaskInside As String In configEditTaskCat.EditTasks
                categoryConfig.Add(editTaskInside)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds the edit task content to the config file. If no edit task category key exists in the config file, a new edit task category is created based on the sEditTaskCategory. Else, the edit task item is added to the existing key.
    ''' </summary>
    ''' <param name="sEditTaskCategory">The name of the edit task category in the config file to which the edit task item has to be added to.</param>
    ''' <param name="sEditTaskItem">EditTasks object to be added to the config file</param>
    Public Sub AddEditTaskItem(ByVal sEditTaskCategory As String, ByVal sEditTaskItem As String) Implements IStepConfiguration.AddEditTaskItem
        Dim categoryConfig As EditTaskCategoryConfig
        ' Normalized first so that Nothing or empty input goes under sDefaultCategory and never
        ' reaches Contains as a Nothing key.
        sEditTaskCategory = CheckItemCat(sEditTaskCategory, "")
        If mdictEditTasks.Contains(sEditTaskCategory) = True Then
            'get the edit task category
            categoryConfig = CType(mdictEditTasks.Item(sEditTaskCategory), EditTaskCategoryConfig)
            'add Layer
            categoryConfig.Add(sEditTaskItem)
        Else
            'create new edit task category
            categoryConfig = New EditTaskCategoryConfig(sEditTaskCategory)
            'add edit task item
            categoryConfig.Add(sEditTaskItem)
            'add edit task category to collection
            mdictEditTasks.Add(sEditTaskCategory, categoryConfig)
        End If
    End Sub

    ''' <summary>
    ''' Adds the command item category content to the config file. The command item category value is acts as a key in the configuration file.
    ''' </summary>
    ''' <param name="configCmdItemCat">The command item category value to be added to the config file</param>
    Public Sub AddCmdItemCategory(ByVal configCmdItemCat As ArcCommandItemCategoryConfig) Implements IStepConfiguration.AddCmdItemCategory
        ' A category is not merged here as it is in AddEditTaskCategory. HybridDictionary.Add
        ' throws ArgumentException when the normalized category is already present, so each
        ' category may be added only once between clears. A Nothing or empty category is stored
        ' under sDefaultCategory.
        mdictCommandItems.Add(CheckItemCat(configCmdItemCat.Category, ""), configCmdItemCat)
    End Sub

    ''' <summary>
    ''' Adds the command item content to the config file. If no command item category key exists in the config file, a new cmditem category is created based on the sCommandItemCategory. Else, the command item is added to the existing key.
    ''' </summary>
    ''' <param name="sCommandItemCategory">The name of the command item category in the config file to which the command item has to be added to.</param>
    ''' <param name="configCmdItem">CommandItem object to be added to the config file</param>
    Public Sub AddArcCommandItem(ByVal sCommandItemCategory As String, ByVal configCmdItem As ArcCommandItemConfig) Implements IStepConfiguration.AddArcCommandItem
        Dim categoryConfig As ArcCommandItemCategoryConfig
        ' The category falls back to the item's own msCategory before the default. For example,
        ' ("", item with msCategory "Selection") files the item under "Selection".
        sCommandItemCategory = CheckItemCat(sCommandItemCategory, configCmdItem.msCategory)
        If mdictCommandItems.Contains(sCommandItemCategory) = True Then
            'get the cmd item category
            categoryConfig = CType(mdictCommandItems.Item(sCommandItemCategory), ArcCommandItemCategoryConfig)
            'add Layer
            categoryConfig.Add(configCmdItem)
        Else
            'create new cmd item category
            categoryConfig = New ArcCommandItemCategoryConfig(sCommandItemCategory)
            'add cmd item 
            categoryConfig.Add(configCmdItem)
            'add cmd item category to collection
            mdictCommandItems.Add(sCommandItemCategory, categoryConfig)
        End If
    End Sub

    ''' <summary>
    ''' Refines the category contents of the config file
    ''' </summary>
    ''' <param name="sProvidedCategory">The name of the category from the config file for refinement</param>
    ''' <param name="sItemCategory">The name of the existing category from the config file for comparison</param>
    ''' <returns>String containing the refined category</returns>
    Private Function CheckItemCat(ByVal sProvidedCategory As String, ByVal sItemCategory As String) As String
        ' Two-stage fallback, where Nothing and an empty string are treated alike: first the
        ' item's own category, then sDefaultCategory. For example, ("", "Editing") gives
        ' "Editing", ("Topology", "Editing") gives "Topology", and (Nothing, "") gives
        ' sDefaultCategory. The result is never Nothing or empty.
        If (sProvidedCategory Is Nothing) Then
            sProvidedCategory = sItemCategory
        ElseIf (sProvidedCategory.Length = 0) Then
            sProvidedCategory = sItemCategory
        End If

        ' This second check is needed because sItemCategory may itself be Nothing or empty, as it
        ' is when callers pass "".
        If (sProvidedCategory Is Nothing) Then
            sProvidedCategory = sDefaultCategory
        ElseIf (sProvidedCategory.Length = 0) Then
            sProvidedCategory = sDefaultCategory
        End If
        Return sProvidedCategory
    End Function

    ''' <summary>
    ''' Adds the geoprocessing toolbox content to the config file. The geoprocessing toolbox value is acts as a key in the configuration file.
    ''' </summary>
    ''' <param name="toolboxConfigItem"> The geoprocessing toolbox value to be added to the config file</param>
    Public Sub AddGPToolbox(ByVal toolboxConfigItem As GPItemToolboxConfig) Implements IStepConfiguration.AddGPToolbox
        ' As with command categories, a second toolbox with the same normalized name makes Add
        ' throw ArgumentException instead of merging. A Nothing or empty toolbox name is stored
        ' under sDefaultToolbox.
        mdictGPItems.Add(CheckToolbox(toolboxConfigItem.ToolBox, ""), toolboxConfigItem)
    End Sub

    ''' <summary>
    ''' Adds the geoprocessing tool content to the config file. If no geoprocessing toolbox key exists in the config file, a new geoprocessing toolbox is created based on the sToolboxName. Else, the geoprocessing tool is added to the existing key.
    ''' </summary>
    ''' <param name="sToolboxName">The name of the geoprocessing toolbox in the config file to which the geoprocessing tool has to be added to.</param>
    ''' <param name="toolConfigItem">GPItem object to be added to the config file</param>
    Public Sub AddGPTool(ByVal sToolboxName As String, ByVal toolConfigItem As GPItemConfig) Implements IStepConfiguration.AddGPTool
        Dim toolboxCategoryConfig As GPItemToolboxConfig
        ' The toolbox falls back to the tool's own msToolbox before sDefaultToolbox. The
        ' normalized name is then used for both the lookup and the new toolbox.
        sToolboxName = CheckToolbox(sToolboxName, toolConfigItem.msToolbox)
        If mdictGPItems.Contains(sToolboxName) = True Then
            'get the toolbox
            toolboxCategoryConfig = CType(mdictGPItems.Item(sToolboxName), GPItemToolboxConfig)
            'add Layer
            toolboxCategoryConfig.Add(toolConfigItem)
        Else
            'create new category
            toolboxCategoryConfig = New GPItemToolboxConfig(sToolboxName)
            'add item to category
            toolboxCategoryConfig.Add(toolConfigItem)
            'add category to collection
            mdictGPItems.Add(sToolboxName, toolboxCategoryConfig)
        End If
    End Sub

    ''' <summary>
    ''' Refines the toolbox contents of the config file
    ''' </summary>
    ''' <param name="sProvidedToolbox">The name of the toolbox from the config file for refinement</param>
    ''' <param name="sToolbox">The name of the existing toolbox from the config file for comparison</param>
    ''' <returns>String containing the refined category</returns>
    Private Function CheckToolbox(ByVal sProvidedToolbox As String, ByVal sToolbox As String) As String
        ' Same two-stage fallback as CheckItemCat, but ending at sDefaultToolbox. For example,
        ' (Nothing, "Analysis Tools") gives "Analysis Tools", and ("", Nothing) gives
        ' sDefaultToolbox.
        If (sProvidedToolbox Is Nothing) Then
            sProvidedToolbox = sToolbox
        ElseIf (sProvidedToolbox.Length = 0) Then
            sProvidedToolbox = sToolbox
        End If

        If (sProvidedToolbox Is Nothing) Then
            sProvidedToolbox = sDefaultToolbox
        ElseIf (sProvidedToolbox.Length = 0) Then
            sProvidedToolbox = sDefaultToolbox
        End If
        Return sProvidedToolbox
    End Function

    ''' <summary>
    ''' Adds the construction tool content to the config file. If no construction tool category key exists in the config file, a new construction tool category is created based on the sConstructionToolCategory. Else, the construction tool item is added to the existing key.
    ''' </summary>
    ''' <param name="sConstructionToolCategory">The name of the construction tool category in the config file to which the construction tool item has to be added to.</param>
    ''' <param name="cmdItemTool">ConstructionToolItemConfig object to be added to the config file</param>
    Public Sub AddConstructionTool(ByVal sConstructionToolCategory As String, ByVal cmdItemTool As ConstructionToolItemConfig) Implements IStepConfiguration.AddConstructionTool
        Dim constructionToolConfig As ConstructionToolCategoryConfig
        ' The category falls back to the tool's msConstructionCategory, then to sDefaultCategory.
        ' Construction tools and other items therefore share the same default display text.
        sConstructionToolCategory = CheckItemCat(sConstructionToolCategory, cmdItemTool.msConstructionCategory)
        If mdictConstructionTools.Contains(sConstructionToolCategory) = True Then
            'get the toolbox
            constructionToolConfig = CType(mdictConstructionTools.Item(sConstructionToolCategory), ConstructionToolCategoryConfig)
            'add Layer
            constructionToolConfig.Add(cmdItemTool)
        Else
            'CREATE NEW CATEGORY
            constructionToolConfig = New ConstructionToolCategoryConfig(sConstructionToolCategory)
            'add new tool to category
            constructionToolConfig.Add(cmdItemTool)
            'add category to collection
            mdictConstructionTools.Add(sConstructionToolCategory, constructionToolConfig)
        End If
    End Sub
#End Region

#Region "Public Methods - Removing configuration settings"
    ''' <summary>
    ''' Removes the layer from a dataframe.
    ''' </summary>
    ''' <param name="sDataFrameName">Name of the dataframe</param>
    ''' <param name="itemLayer">Layer to be removed from a dataframe</param>
    ''' <remarks>If DataFrame is not found, no exception is thrown</remarks>
    Public Sub RemoveLayerItem(ByVal sDataFrameName As String, ByVal itemLayer As LayerItemConfig) Implements IStepConfiguration.RemoveLayerItem
        Dim dataFrame As DataFrameConfig
        dataFrame = GetDataFrame(sDataFrameName)
        ' A missing dataframe is ignored, so removing from an unknown dataframe is a no-op.
        If (dataFrame Is Nothing = False) Then
            dataFrame.Remove(itemLayer)
        End If
    End Sub

    ''' <summary>
    ''' Removes the layer from a dataframe.
    ''' </summary>
    ''' <param name="sDataFrameName">Name of the dataframe</param>
    ''' <param name="sLayerName">Name of the layer to be deleted</param>
    ''' <remarks>If DataFrame is not found, no exception is thrown</remarks>
    Public Sub RemoveLayerItem(ByVal sDataFrameName As String, ByVal sLayerName As String) Implements IStepConfiguration.RemoveLayerItem
        Dim dataFrame As DataFrameConfig
        dataFrame = GetDataFrame(sDataFrameName)
        ' A missing dataframe is ignored, as in the overload that takes a LayerItemConfig.
        If (dataFrame Is Nothing = False) Then
            dataFrame.Remove(sLayerName)
        End If
    End Sub

    ''' <summary>
    ''' Removes the dataframe
    ''' </summary>
    ''' <param name="sDataFrameName">Name of the dataframe to be removed</param>
    ''' <remarks>If DataFrame is not found, no exception is thrown</remarks>
    Public Sub RemoveDataFrame(ByVal sDataFrameName As String) Implements IStepConfiguration.RemoveDataFrame
        Try
            ' HybridDictionary.Remove does nothing for a name that is absent. A Nothing name
            ' throws ArgumentNullException, which is caught here so the call stays silent.
            mdictDataframe.Remove(sDataFrameName)
        Catch ex As Exception
            Return
        End Try
    End Sub
#End Region

#Region "Public Methods - Accessing Data frame content"
    ''' <summary>
    ''' Retrieves the composite template based on the name of the dataframe
    ''' </summary>
    ''' <param name="sDataFrameName">Name of the dataframe</param>
    ''' <param name="sTemplateName">Name of the template</param>
    ''' <returns>Returns the composite template for the specific dataframename</returns>
    Public Function GetCompositeTemplate(ByVal sDataFrameName As String, ByVal sTemplateName As String) As CompositeTemplateItemConfig Implements IStepConfiguration.GetCompositeTemplate
        Dim dataFrame As DataFrameConfig

        If mdictDataframe.Contains(sDataFrameName) = True Then
            dataFrame = CType(mdictDataframe.Item(sDataFrameName), DataFrameConfig)

            ' The template is checked first so that a missing template name yields Nothing from
            ' this method.
            If dataFrame.ContainsCompositeTemplate(sTemplateName) Then
                Return dataFrame.GetCompositeTemplate(sTemplateName)
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Retrieves the composite template based on the name of the dataframe
    ''' </summary>
    ''' <param name="sDataFrameName">Name of the dataframe</param>
    ''' <returns>Returns the composite template for the specific dataframename</returns>
    Public Function GetCompositeTemplates(ByVal sDataFrameName As String) As System.Collections.IList Implements IStepConfiguration.GetCompositeTemplates
        Dim dataFrame As DataFrameConfig

        ' HybridDictionary.Contains throws ArgumentNullException for a Nothing key, so this guard
        ' must come before the lookup. Nothing and an empty name both mean "all dataframes".
        If (sDataFrameName Is Nothing) Then
            Return GetAllCompositeTemplates()
        ElseIf sDataFrameName.Length = 0 Then
            Return GetAllCompositeTemplates()
        End If

        ' A known name returns only that dataframe's templates. An unknown name falls through to
        ' the whole store, so an empty result is not a sign the name was missing.
        If mdictDataframe.Contains(sDataFrameName) Then
            dataFrame = CType(mdictDataframe.Item(sDataFrameName), DataFrameConfig)
            Return dataFrame.CompositeTemplates
        End If

        'if no DF is provided or none found with the same name, return all
        Return GetAllCompositeTemplates()
    End Function

    ''' <summary>
    ''' Pulls all the composite templates for a specific dataframe
    ''' </summary>
    ''' <returns>List of composite templates</returns>
    Public Function GetAllCompositeTemplates() As System.Collections.IList Implements IStepConfiguration.GetAllCompositeTemplates
        ' Templates from every dataframe are combined into one new list. Order follows the
        ' dictionary and is not sorted.
        Dim pTemplates As New ArrayList

        For Each dfItem As DictionaryEntry In mdictDataframe
            pTemplates.AddRange(CType(dfItem.Value, DataFrameConfig).CompositeTemplates)
        Next

        Return pTemplates
    End Function

    ''' <summary>
    ''' Pulls all the DataFrames for a specific config file
    ''' </summary>
    ''' <returns>List of DataFrames</returns>
    Public Function GetAllDataFrames() As System.Collections.IList Implements IStepConfiguration.GetAllDataFrames
        ' A new list, so adding to or removing from it leaves the store unchanged. The
        ' DataFrameConfig objects inside are the stored ones, though.
        Return New ArrayList(mdictDataframe.Values)
    End Function

    ''' <summary>
    ''' Pulls all the dataframe names for a specific config file
    ''' </summary>
    ''' <returns>List of Dataframe names</returns>
    Public Function GetDataFrameNames() As System.Collections.IList Implements IStepConfiguration.GetDataFrameNames
        ' A new list of the current keys. It does not follow later adds or removes.
        Return New ArrayList(mdictDataframe.Keys)
    End Function

    ''' <summary>
    ''' Retrieves the dataframe item from the config file
    ''' </summary>
    ''' <param name="sDataFrameName">Name of the dataframe</param>
    ''' <returns>Dataframe config object</returns>
    Public Function GetDataFrame(ByVal sDataFrameName As String) As DataFrameConfig Implements IStepConfiguration.GetDataFrame
        ' Contains throws ArgumentNullException when sDataFrameName is Nothing. An unknown name
        ' returns Nothing, so callers must check the result.
        If mdictDataframe.Contains(sDataFrameName) Then
            Return CType(mdictDataframe.Item(sDataFrameName), DataFrameConfig)
        End If
        Return Nothing
    End Function
#End Region

#Region "Public Methods - Accessing Layer related content"
    ''' <summary>
    ''' Pulls all the LayerItems from all the DataFrames for a specific config file
    ''' </summary>
    ''' <returns>List of LayerItem</returns>
    Public Function GetAllLayerItems() As System.Collections.IList Implements IStepConfiguration.GetAllLayerItems
        ' Layers from every dataframe are combined into one new list. Order follows the dictionary
        ' and is not sorted.
        Dim pLayerItems As New ArrayList

        For Each dfItem As DictionaryEntry In mdictDataframe
            pLayerItems.AddRange(CType(dfItem.Value, DataFrameConfig).Layers)
        Next

        Return pLayerItems
    End Function

    ''' <summary>
    ''' Pulls all the LayerItems for a specific dataframe from a specific config file
    ''' </summary>
    ''' <param name="sDataFrameName">Name of the dataframe</param>
    ''' <returns>List of LayerItem</returns>
    Public Function GetLayerItems(ByVal sDataFrameName As String) As System.Collections.IList Implements IStepConfiguration.GetLayerItems
        Dim dataFrame As DataFrameConfig

        ' Same guard as in GetCompositeTemplates. Contains would throw on a Nothing key, and an
        ' empty name means "all dataframes".
        If (sDataFrameName Is Nothing) Then
            Return GetAllLayerItems()
        ElseIf sDataFrameName.Length = 0 Then
            Return GetAllLayerItems()
        End If

        ' A known name returns only that dataframe's layers. An unknown name falls through to
        ' every layer in the store.
        If mdictDataframe.Contains(sDataFrameName) Then
            dataFrame = CType(mdictDataframe.Item(sDataFrameName), DataFrameConfig)
            Return dataFrame.Layers
        End If

        'if no DF is provided or none found with the same name, return all
        Return GetAllLayerItems()
    End Function


    ''' <summary>
    ''' Retrieves the layer item from the config file. 
    ''' </summary>
    ''' <param name="sDataFrameName">Name of the dataframe</param>
    ''' <param name="sLayername">Name of the layer</param>
    ''' <returns>LayerItemConfig Object</returns>
    Public Function GetLayerItem(ByVal sDataFrameName As String, ByVal sLayername As String) As LayerItemConfig Implements IStepConfiguration.GetLayerItem
        Dim dataFrame As DataFrameConfig

        If mdictDataframe.Contains(sDataFrameName) Then
            dataFrame = CType(mdictDataframe.Item(sDataFrameName), DataFrameConfig)

            ' The layer is checked first so that a missing layer yields Nothing. The dataframe
            ' lookup throws if sDataFrameName is Nothing.
            If dataFrame.Contains(sLayername) Then
                Return dataFrame.GetLayer(sLayername)
            End If
        End If

        Return Nothing
    End Function
#End Region

#Region "Public Methods - Accessing Edit Task content"

    ''' <summary>
    ''' Pulls all the edit task categories from the config file
    ''' </summary>
    ''' <returns>List of edit task categories</returns>
    Public Function GetAllEditTaskCategories() As System.Collections.IList Implements IStepConfiguration.GetAllEditTaskCategories
        ' A new list. The category objects inside are the stored ones, so changes to them are seen
        ' by the store.
        Return New ArrayList(mdictEditTasks.Values)
    End Function

    ''' <summary>
    ''' Pulls all the name of the edit task categories from the config file
    ''' </summary>
    ''' <returns>List of name of the edit task categories</returns>
    Public Function GetAllEditTaskCategoryNames() As System.Collections.IList Implements IStepConfiguration.GetAllEditTaskCategoryNames
        Return New ArrayList(mdictEditTasks.Keys)
    End Function

    ''' <summary>
    ''' Pulls all the edit tasks from the config file for a specific edit task category
    ''' </summary>
    ''' <param name="sEditTaskCategory">The edit task categroy in which the edit tasks are found</param>
    ''' <returns>List of EditTasks objects</returns>
    Public Function GetEditTasks(ByVal sEditTaskCategory As String) As System.Collections.IList Implements IStepConfiguration.GetEditTasks
        If mdictEditTasks.Contains(sEditTaskCategory) Then
            Return CType(mdictEditTasks.Item(sEditTaskCategory), EditTaskCategoryConfig).EditTasks
        End If

        ' An unknown category gives Nothing, not an empty list, so callers must check before
        ' iterating.
        Return Nothing
    End Function
#End Region

#Region "Public Methods - Accessing Snap Agent items"

    ''' <summary>
    ''' Pulls all the snap agent categories from the config file
    ''' </summary>
    ''' <returns>List of snap agent categories</returns>
    Public Function GetAllSnapAgentCategories() As System.Collections.IList Implements IStepConfiguration.GetAllSnapAgentCategories
        Return New ArrayList(mdictSnapAgents.Values)
    End Function

    ''' <summary>
    ''' Pulls all the name of the snap agent categories from the config file
    ''' </summary>
    ''' <returns>List of name of the snap agent categories</returns>
    Public Function GetAllSnapAgentCategoryNames() As System.Collections.IList Implements IStepConfiguration.GetAllSnapAgentCategoryNames
        Return New ArrayList(mdictSnapAgents.Keys)
    End Function

    ''' <summary>
    ''' Pulls all the snap agent from the config file for a specific snap agent category
    ''' </summary>
    ''' <param name="sSnapAgentCategory">The snap agent category in which the snap agents are sored</param>
    ''' <returns>List of SnapAgents objects</returns>
    Public Function GetSnapAgents(ByVal sSnapAgentCategory As String) As System.Collections.IList Implements IStepConfiguration.GetSnapAgents
        If mdictSnapAgents.Contains(sSnapAgentCategory) Then
            Return CType(mdictSnapAgents.Item(sSnapAgentCategory), SnapAgentCategoryConfig).SnapAgents
        End If

        ' An unknown category gives Nothing, not an empty list.
        Return Nothing
    End Function

    ''' <summary>
    ''' Pulls all the snap agents from the config file 
    ''' </summary>
    ''' <returns>List of snap agents objects</returns>
    Public Function GetAllSnapAgents() As System.Collections.IList Implements IStepConfiguration.GetAllSnapAgents
        ' Snap agents from every category are combined into one new list, in dictionary order.
        Dim pSnapAgents As New ArrayList

        For Each scItem As DictionaryEntry In mdictSnapAgents
            pSnapAgents.AddRange(CType(scItem.Value, SnapAgentCategoryConfig).SnapAgents)
        Next

        Return pSnapAgents
    End Function

    ''' <summary>
    ''' Pulls all the snap commands from the config file
    ''' </summary>
    ''' <returns>List of snap commands</returns>
    Public Function GetAllSnapCmds() As System.Collections.IList Implements IStepConfiguration.GetAllSnapCmds
        ' A new list of the stored snap command items, in no fixed order.
        Return New ArrayList(mdictSnapCmds.Values)
    End Function
#End Region

#Region "Public Methods - Accessing Command Item content"

    ''' <summary>
    ''' Pulls all the command item category from the config file
    ''' </summary>
    ''' <returns>List of command item categories</returns>
    Public Function GetAllCommandItemCategories() As System.Collections.IList Implements IStepConfiguration.GetAllCommandItemCategories
        Return New ArrayList(mdictCommandItems.Values)
    End Function

    ''' <summary>
    ''' Pulls all the command item category names from a config file.
    ''' </summary>
    ''' <returns> command item category names as list</returns>
    Public Function GetAllCommandItemCategoryNames() As System.Collections.IList Implements IStepConfiguration.GetAllCommandItemCategoryNames
        Return New ArrayList(mdictCommandItems.Keys)
    End Function

    ''' <summary>
    ''' Pulls all the command items from a config file.
    ''' </summary>
    ''' <returns> command items as list</returns>
    Public Function GetAllCommandItems() As System.Collections.IList Implements IStepConfiguration.GetAllCommandItems
        Dim categoryKeys As ArrayList
        Dim catConfig As ArcCommandItemCategoryConfig
        Dim listAllItems As ArrayList

        'get ordered categories
        categoryKeys = New ArrayList(mdictCommandItems.Keys)
        ' HybridDictionary gives no fixed order, so the keys are sorted to return categories
        ' alphabetically. Keys are strings, so the default comparer does a culture-aware string
        ' compare.
        categoryKeys.Sort()

        listAllItems = New ArrayList
        For i As Integer = 0 To categoryKeys.Count - 1
            ' The keys are strings, so ToString gives back the exact key that was stored.
            catConfig = CType(mdictCommandItems.Item(categoryKeys.Item(i).ToString), ArcCommandItemCategoryConfig)
            ' Within each category the sorted list is used here. GetCommandItems for a single
            ' category returns ArcCommandItems instead.
            listAllItems.AddRange(catConfig.SortedArcCommandItems)
        Next

        Return listAllItems
    End Function

    ''' <summary>
    ''' Pulls all the arc command items in the specific command item category from the config file. 
    ''' </summary>
    ''' <param name="sCommandItemCategory">Name of the category for which the commands have to be retrieved</param>
    ''' <returns>List of arc commands</returns>
    ''' <Remarks> If no command item category is provided. All the commands from all categories are sent back </Remarks>
    Public Function GetCommandItems(ByVal sCommandItemCategory As String) As System.Collections.IList Implements IStepConfiguration.GetCommandItems
        If sCommandItemCategory IsNot Nothing AndAlso mdictCommandItems.Contains(sCommandItemCategory) Then
            Return CType(mdictCommandItems.Item(sCommandItemCategory), ArcCommandItemCategoryConfig).ArcCommandItems
        End If
        'if no category is provided or none found with the given name, return all
        Return GetAllCommandItems()
    End Function
#End Region

#Region "Public Methods - Accessing Toolbox and GP tools"

    ''' <summary>
    ''' Pulls all the toolboxes from the config file
    ''' </summary>
    ''' <returns>List of toolboxes</returns>
    Public Function GetAllToolboxes() As System.Collections.IList Implements IStepConfiguration.GetAllToolboxes
        Return New ArrayList(mdictGPItems.Values)
    End Function


    ''' <summary>
    ''' Pulls all the name of the toolboxes from the config file
    ''' </summary>
    ''' <returns>List of name of the toolboxes</returns>
    Public Function GetAllToolboxNames() As System.Collections.IList Implements IStepConfiguration.GetAllToolboxNames
        Return New ArrayList(mdictGPItems.Keys)
    End Function

    ''' <summary>
    ''' Pulls all the tools from all the toolboxes
    ''' </summary>
    ''' <returns>List of GPItems objects</returns>
    Public Function GetAllGPItems() As System.Collections.IList Implements IStepConfiguration.GetAllGPItems
        Dim listAllItems As ArrayList
        Dim categoryKeys As ArrayList
        Dim catConfig As GPItemToolboxConfig

        'get ordered categories
        categoryKeys = New ArrayList(mdictGPItems.Keys)
        ' Sorted for the same reason as the command categories: a stable alphabetical order of
        ' toolboxes.
        categoryKeys.Sort()

        listAllItems = New ArrayList
        For i As Integer = 0 To categoryKeys.Count - 1
            catConfig = CType(mdictGPItems.Item(categoryKeys.Item(i).ToString), GPItemToolboxConfig)
            ' The whole-store listing uses SortedGPItems, while GetGPItems for a single toolbox
            ' returns GPItems.
            listAllItems.AddRange(catConfig.SortedGPItems)
        Next

        Return listAllItems
    End Function

    ''' <summary>
    ''' Pulls all the GP tools based on a toolbox name
    ''' </summary>
    ''' <param name="sToolbox">Name of the toolbox in which the gp tools are stored</param>
    ''' <returns>List of gp tool object</returns>
    ''' <Remarks> If no toolbox name is provided, all gp tool objects from all toolboxes are sent back </Remarks>
    Public Function GetGPItems(ByVal sToolbox As String) As System.Collections.IList Implements IStepConfiguration.GetGPItems
        If sToolbox IsNot Nothing AndAlso mdictGPItems.Contains(sToolbox) Then
            Return CType(mdictGPItems.Item(sToolbox), GPItemToolboxConfig).GPItems
        End If

        'if no toolbox is provided or none found with the same name, return all
        Return GetAllGPItems()
    End Function

    ''' <summary>
    ''' Retrieves the GP Item object based on the toolbox and name from the config file
    ''' </summary>
    ''' <param name="sToolbox">Name of the toolbox in which the gp tool is stored</param>
    ''' <param name="sName">Name of the gp tool for which the configuration is to be retrieved</param>
    ''' <returns>GP Item object</returns>
    Public Function GetGPItem(ByVal sToolbox As String, ByVal sName As String) As GPItemConfig Implements IStepConfiguration.GetGPItem
        If mdictGPItems.Contains(sToolbox) Then
            Dim configItem As GPItemConfig
            Dim configItemList As IList
            configItemList = CType(mdictGPItems.Item(sToolbox), GPItemToolboxConfig).GPItems
            For Each configItem In configItemList
                ' The match ignores case by lowering both names. For example, "Buffer" matches
                ' "BUFFER". The first match in list order is returned. Both sName and msName must
                ' be non-Nothing, because ToLower is called on each.
                If (configItem.msName.ToLower.CompareTo(sName.ToLower) = 0) Then
                    Return configItem
                End If
            Next
        End If

        Return Nothing
    End Function
#End Region

#Region "Public Methods - Accessing Construction tools"
    ''' <summary>
    ''' Pulls all construction tool categories from the config file
    ''' </summary>
    ''' <returns>Gets a list of construction tool category</returns>
    Public Function GetAllConstructionToolCategories() As System.Collections.IList Implements IStepConfiguration.GetAllConstructionToolCategories
        Return New ArrayList(mdictConstructionTools.Values)
    End Function


    ''' <summary>
    ''' Pulls all the name of construction tool categories from the config file
    ''' </summary>
    ''' <returns>List of name of construction tool categories</returns>
    Public Function GetAllConstructionToolCategoryNames() As System.Collections.IList Implements IStepConfiguration.GetAllConstructionToolCategoryNames
        Return New ArrayList(mdictConstructionTools.Keys)
    End Function

    ''' <summary>
    ''' Pulls all the construction tool from the config file.
    ''' </summary>
    ''' <returns>List of construction tool</returns>
    Public Function GetAllConstructionTools() As System.Collections.IList Implements IStepConfiguration.GetAllConstructionTools
        Dim listAllItems As ArrayList
        Dim categoryKeys As ArrayList
        Dim catConfig As ConstructionToolCategoryConfig

        'get ordered categories
        categoryKeys = New ArrayList(mdictConstructionTools.Keys)
        ' Categories come out in sorted order. Tools within each category keep the order
        ' ConstructionTools gives them.
        categoryKeys.Sort()

        listAllItems = New ArrayList
        For i As Integer = 0 To categoryKeys.Count - 1
            catConfig = CType(mdictConstructionTools.Item(categoryKeys.Item(i).ToString), ConstructionToolCategoryConfig)
            listAllItems.AddRange(catConfig.ConstructionTools)
        Next

        Return listAllItems
    End Function

    ''' <summary>
    ''' Pulls all the Construction tool based on a category name
    ''' </summary>
    ''' <param name="sConstructionToolCategory">Name of the category in which the constructions tools are stored</param>
    ''' <returns>List of Construction tools</returns>
    Public Function GetConstructionTools(ByVal sConstructionToolCategory As String) As System.Collections.IList Implements IStepConfiguration.GetConstructionTools
        If mdictConstructionTools.Contains(sConstructionToolCategory) Then
            Return CType(mdictConstructionTools.Item(sConstructionToolCategory), ConstructionToolCategoryConfig).ConstructionTools
        End If

        ' Unlike GetEditTasks and GetSnapAgents, an unknown category gives a new empty list, so
        ' callers can iterate without a Nothing check.
        Return New ArrayList()
    End Function
#End Region

#Region "Public Methods - Clearing Configuration file content"

    ''' <summary>
    ''' Clear all the config content from the config file
    ''' </summary>
    Public Sub ClearAllContent() Implements IStepConfiguration.ClearAllContent
        ' Each collection is independent, so the order of these calls does not matter. Style
        ' settings are not cleared here.
        ClearAllDataFrames()
        ClearAllEditTasks()
        ClearAllCommandItems()
        ClearAllGPItems()
        ClearAllSnapAgents()
        ClearAllSnapCmds()
        ClearAllConstructionTools()
    End Sub

    ''' <summary>
    ''' Clear all the Dataframe content from the config file
    ''' </summary>
    Public Sub ClearAllDataFrames() Implements IStepConfiguration.ClearAllDataFrames
        ' The Nothing check lets this run more than once. Afterwards the field always holds a new,
        ' empty dictionary.
        If mdictDataframe Is Nothing = False Then
            mdictDataframe.Clear()
            mdictDataframe = Nothing
        End If
        mdictDataframe = New HybridDictionary
    End Sub

    ''' <summary>
    ''' Clear all the EditTask content from the config file
    ''' </summary>
    Public Sub ClearAllEditTasks() Implements IStepConfiguration.ClearAllEditTasks
        If mdictEditTasks Is Nothing = False Then
            mdictEditTasks.Clear()
            mdictEditTasks = Nothing
        End If
        mdictEditTasks = New HybridDictionary
    End Sub

    ''' <summary>
    ''' Clear all the snap agent content from the config file
    ''' </summary>
    Public Sub ClearAllSnapAgents() Implements IStepConfiguration.ClearAllSnapAgents
        If mdictSnapAgents Is Nothing = False Then
            mdictSnapAgents.Clear()
            mdictSnapAgents = Nothing
        End If
        mdictSnapAgents = New HybridDictionary
    End Sub

    ''' <summary>
    ''' Clear all the snap command content from the config file
    ''' </summary>
    Public Sub ClearAllSnapCmds() Implements IStepConfiguration.ClearAllSnapCmds
        If mdictSnapCmds Is Nothing = False Then
            mdictSnapCmds.Clear()
            mdictSnapCmds = Nothing
        End If
        mdictSnapCmds = New HybridDictionary
    End Sub

    ''' <summary>
    ''' Clear all the command Item content from the config file
    ''' </summary>
    Public Sub ClearAllCommandItems() Implements IStepConfiguration.ClearAllCommandItems
        If mdictCommandItems Is Nothing = False Then
            mdictCommandItems.Clear()
            mdictCommandItems = Nothing
        End If
        mdictCommandItems = New HybridDictionary
    End Sub

    ''' <summary>
    ''' Clear all the GP content from the config file
    ''' </summary>
    Public Sub ClearAllGPItems() Implements IStepConfiguration.ClearAllGPItems
        If mdictGPItems Is Nothing = False Then
            mdictGPItems.Clear()
            mdictGPItems = Nothing
        End If
        mdictGPItems = New HybridDictionary
    End Sub

    ''' <summary>
    ''' Clear all the construction tools content from the config file
    ''' </summary>
    Public Sub ClearAllConstructionTools() Implements IStepConfiguration.ClearAllConstructionTools
        If mdictConstructionTools Is Nothing = False Then
            mdictConstructionTools.Clear()
            mdictConstructionTools = Nothing
        End If
        mdictConstructionTools = New HybridDictionary
    End Sub
#End Region

    ''' <summary>
    ''' Gets the style list for the tree view child nodes
    ''' </summary>
    ''' <value>List of StepInfo.Style</value>
    Public ReadOnly Property StepInfoStyles() As System.Collections.IList Implements IStepConfiguration.StepInfoStyles
        Get
            Return mpStyleManager.StepInfoStyles
        End Get
    End Property

    ''' <summary>
    ''' This is the same StyleManager instance that backs StepInfoStyles. Changes made through it
    ''' are seen by every caller of Instance.
    ''' </summary>
    Public ReadOnly Property StyleManager() As StyleManager Implements IStepConfiguration.StyleManager
        Get
            Return mpStyleManager
        End Get
    End Property


End Class
