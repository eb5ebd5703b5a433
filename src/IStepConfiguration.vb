' Declares the contract for a configuration store that holds data frames, each with layers and
' composite templates, plus named categories or toolboxes of edit tasks, command items,
' geoprocessing tools, snap agents and construction tools. Callers fill it through the Add
' methods, read it back as untyped IList results, and reset it with the ClearAll methods. In
' StepConfiguration, each Add that takes a container name creates that container when the name is
' not yet present. Style data is exposed read-only.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design

Imports Microsoft.VisualBasic



Public Interface IStepConfiguration

#Region "Layer Functions"
    ''' <summary>
    ''' StepConfiguration keys frames by DataFrameName; adding a name already present copies the
    ''' incoming frame's layers into the stored frame instead of replacing it.
    ''' </summary>
    Sub AddDataframe(ByVal configDataFrame As DataFrameConfig)
    Sub AddLayerItem(ByVal sDataFrameName As String, ByVal itemLayer As LayerItemConfig)
    Sub AddCompositeTemplate(ByVal sDataFrameName As String, ByVal itemTemplate As CompositeTemplateItemConfig)

    Sub RemoveLayerItem(ByVal sDataFrameName As String, ByVal itemLayer As LayerItemConfig)
    ''' <summary>
    ''' In StepConfiguration, an unknown data frame name is ignored without an exception.
    ''' </summary>
    Sub RemoveLayerItem(ByVal sDataFrameName As String, ByVal sLayerName As String)
    Sub RemoveDataFrame(ByVal sDataFrameName As String)

    Function GetAllDataFrames() As IList
    Function GetDataFrameNames() As IList

    Function GetDataFrame(ByVal sDataFrameName As String) As DataFrameConfig

    ''' <summary>
    ''' StepConfiguration returns the layers of every frame when the name is Nothing, empty or not
    ''' found.
    ''' </summary>
    Function GetLayerItems(ByVal sDataFrameName As String) As IList
    Function GetLayerItem(ByVal sDataFrameName As String, ByVal sLayername As String) As LayerItemConfig
    Function GetAllLayerItems() As IList

    Function GetCompositeTemplate(ByVal sDataFrameName As String, ByVal sTemplateName As String) As CompositeTemplateItemConfig
    Function GetCompositeTemplates(ByVal sDataFrameName As String) As IList
    Function GetAllCompositeTemplates() As IList
#End Region

#Region "Edit Task Functions"
    Sub AddEditTaskCategory(ByVal configEditTaskCat As EditTaskCategoryConfig)
    Sub AddEditTaskItem(ByVal sEditTaskCategory As String, ByVal sEditTaskItem As String)

    Function GetAllEditTaskCategories() As IList
    Function GetAllEditTaskCategoryNames() As IList
    ''' <summary>
    ''' StepConfiguration returns Nothing for an unknown category here, whereas GetConstructionTools
    ''' returns an empty list.
    ''' </summary>
    Function GetEditTasks(ByVal sEditTaskCategory As String) As IList
#End Region

#Region "Command Item Functions"
    ''' <summary>
    ''' StepConfiguration adds with HybridDictionary.Add, so a category name already present throws
    ''' ArgumentException; AddGPToolbox behaves the same.
    ''' </summary>
    Sub AddCmdItemCategory(ByVal configCmdItemCat As ArcCommandItemCategoryConfig)
    ''' <summary>
    ''' An empty category falls back to the item's msCategory, then to sDefaultCategory; for example
    ''' ("", item with msCategory "Edit") files under "Edit".
    ''' </summary>
    Sub AddArcCommandItem(ByVal sCommandItemCategory As String, ByVal configCmdItem As ArcCommandItemConfig)

    Function GetAllCommandItemCategories() As IList
    Function GetAllCommandItemCategoryNames() As IList
    ''' <summary>
    ''' A missing or Nothing category returns every item, grouped by category key in sorted order.
    ''' </summary>
    Function GetCommandItems(ByVal sCommandItemCategory As String) As IList
    Function GetAllCommandItems() As IList
#End Region

#Region "GP Toolbox Functions"
    Sub AddGPToolbox(ByVal toolboxConfigItem As GPItemToolboxConfig)
    Sub AddGPTool(ByVal sToolboxName As String, ByVal toolConfigItem As GPItemConfig)
    Function GetAllToolboxes() As IList
    Function GetAllToolboxNames() As IList
    Function GetGPItems(ByVal sToolbox As String) As IList
    Function GetAllGPItems() As IList
    Function GetGPItem(ByVal sToolbox As String, ByVal sName As String) As GPItemConfig
#End Region

#Region "Snap Agents Functions"
    Sub AddSnapAgentCategory(ByVal configSnapAgentCat As SnapAgentCategoryConfig)
    Sub AddSnapAgentItem(ByVal sSnapAgentCategory As String, ByVal sSnapAgentItem As String)
    ''' <summary>
    ''' StepConfiguration keys these by msGuid, and a repeated guid is silently ignored.
    ''' </summary>
    Sub AddSnapCmdItem(ByVal snapCmdItem As SnapCommandItemConfig)
    Function GetAllSnapAgentCategories() As IList
    Function GetAllSnapAgentCategoryNames() As IList
    Function GetSnapAgents(ByVal sSnapAgentCategory As String) As IList
    Function GetAllSnapAgents() As IList
    Function GetAllSnapCmds() As IList
#End Region

#Region "Construction Tool Functions"
    Sub AddConstructionTool(ByVal sConstructionToolCategory As String, ByVal cmdItemTool As ConstructionToolItemConfig)
    Function GetAllConstructionToolCategories() As IList
    Function GetAllConstructionToolCategoryNames() As IList
    Function GetConstructionTools(ByVal sConstructionToolCategory As String) As IList
    Function GetAllConstructionTools() As IList
#End Region

#Region "ClearAll functions"
    ''' <summary>
    ''' In StepConfiguration this runs all seven clears, and each one replaces its dictionary with a
    ''' new empty one.
    ''' </summary>
    Sub ClearAllContent()
    Sub ClearAllDataFrames()
    Sub ClearAllEditTasks()
    Sub ClearAllCommandItems()
    Sub ClearAllGPItems()
    Sub ClearAllSnapAgents()
    Sub ClearAllSnapCmds()
    Sub ClearAllConstructionTools()
#End Region

#Region "Style Properties"
    ReadOnly Property StyleManager() As StyleManager
    ReadOnly Property StepInfoStyles() As IList
#End Region

End Interface
