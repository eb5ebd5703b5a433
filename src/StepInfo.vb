Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' 	<para>Represents the configuration information for a step.</para>
''' </summary>
''' <remarks>
'''	<para>In addition to the simple properties such as Name and Description, a StepInfo object has properties describing an ArcMap or other application configuration. In ArcMap, this takes the form of a command item (an ICommand object), a layer info object (describing a New layer state), a GP item (an IGPTool object), a target layer item, a snap agent item, and a template item.</para>
'''	<para>These arrays of configuration elements can be altered when the Advanced Editor is active by right-clicking a property and selecting Edit Property. When the Advanced Editor is inactive, the values shown in a step's property grid are read-only.</para>
'''	<para>By default, the values of a StepInfo object will be read-only in the property grid. To permit editing, don't forget to set the object's <see cref="ReadOnly">ReadOnly</see> property, usually to False.</para>
'''	<para>See the <see cref="IStepInfoWorkflow">IStepInfoWorkflow</see> interface for a similar set of properties available on several step-related objects that can be inspected in a development or configuration GUI environment.</para>
''' </remarks>
''' <seealso href="T_Esri_Apf_Apps_TaskAssistantSDK_IStepInfoWorkflow.htm">IStepInfoWorkflow</seealso>
'''
<Serializable()> _
<LocalizedDescriptionAttribute("DescAttStepInfo"), _
DefaultProperty("Name")> _
Partial Public Class StepInfo
  Implements IStepInfoWorkflow, IComparable, ICloneable, Runtime.Serialization.IDeserializationCallback

#Region "Enumerations"

  '''<exclude/>
  Public Enum enumStepEvaluation
    NotEvaluated = 0
    Evaluated_Ok = 1
    Evaluated_Invalid = 2
    Evaluated_InvaliddStepOrder = 3
  End Enum

  '''<exclude/>
  Public Enum enumStepStatus
    Ready = 0
    Executed = 1
  End Enum

  '''<exclude/>
  <Serializable(), TypeConverter(GetType(LocalizedEnumConverter))> _
  Public Enum enumChangeState
    Off = 0
    [On] = 1
    ''' <summary>
    ''' Unchanged leaves the setting as it is. Only On and Off count as configured in
    ''' HasArcGISProperties and the unsupported checks.
    ''' </summary>
    Unchanged = 2
  End Enum

  '''<exclude/>
  Protected Enum enumTreeNodeType
    Unknown = 0
    Root = 1
    Parent = 2
    Task = 3
  End Enum

#End Region

#Region "Members"

  Protected marrCmdItems As ArrayList 'these contain arccmditemconfigs
  Protected marrLayerInfo As ArrayList 'these contain layerinfos
  Protected marrGPItems As ArrayList 'these contain gpitemconfigs
  '
  Protected mStepId As System.Guid
  Protected msName As String
  Protected mDescription As DescriptionItem
  Protected mpNodeStyle As StepInfoStyle
  Protected mTargetLayer As TargetLayerItem
  Protected msDataFrame As String
  Protected msLastLabel As String
  Protected msEditTask As String
  Protected mTemplateItem As StepTemplateInfo
  Protected mSnapAgents As SnapAgentInfoCollection 'SnapAgentInfo objects
  Protected mSnapCmds As SnapCommandItemCollection
  Protected mbForceProperties As Boolean

  Protected mTreeNodeType As enumTreeNodeType
  ''' <summary>
  ''' Not serialized. OnDeserialization sets these values itself.
  ''' </summary>
  <NonSerialized()> Protected mbEditModeFlag As Boolean
  <NonSerialized()> Protected mbCanEditStep As Boolean = True
  <NonSerialized()> Protected Friend mpTreeNode As TreeNode = Nothing
  Protected mValidationItems As ValidationItemCollection

  Protected mUnsupportedElements As StringCollection

  '22164: Document node info states
  Protected mbClassicSnapping As Boolean = False
  ''' <summary>
  ''' Neither flag is reset by InitState or copied by CopyStepInfo. Snapping reads mbClassicSnapping
  ''' to choose its collection.
  ''' </summary>
  Protected mbUsingEditTemplates As Boolean = True
  Protected mLinkedSteps As ArrayList

  <Browsable(False), Category("Internal")> _
  Public Property Status() As enumStepStatus
    Get
      Return mStepStatus
    End Get
    Set(ByVal value As enumStepStatus)
      mStepStatus = value
    End Set
  End Property
  Protected mStepStatus As enumStepStatus

  <Browsable(False), Category("Internal")> _
  Public Property Evaluation() As enumStepEvaluation
    Get
      Return mStepEvaluation
    End Get
    Set(ByVal enumStepEval As enumStepEvaluation)
      mStepEvaluation = enumStepEval
    End Set
  End Property
  Protected mStepEvaluation As enumStepEvaluation

  <ReadOnlyAttribute(False)> _
  Public Property EvaluationMessage() As String
    Get
      Return msEvalMsg
    End Get
    Set(ByVal msg As String)
      msEvalMsg = msg
    End Set
  End Property
  Protected msEvalMsg As String

#End Region

#Region "Events"

  Public Event StepInitialized(ByVal sender As Object, ByVal e As EventArgs)

  Public Event PropertyChanged(ByVal sender As Object, ByVal e As StepPropertyEventArgs)

  Public Event BeforeEditingItem(ByVal sender As Object)

#End Region

#Region "Constructors"

  ''' <overload>
  ''' 	<summary><para>Initializes a new instance of the StepInfo class.</para></summary>
  ''' </overload>
  ''' <summary><para>Default constructor.</para></summary>
  Public Sub New()
    mStepId = System.Guid.NewGuid
    mbForceProperties = False
    Me.ReadOnly = False
    InitState()
  End Sub

  ''' <exclude/>
  Public Sub New(ByVal xmlWorkflowStepNode As XmlNode)
    mStepId = System.Guid.NewGuid
    mbForceProperties = False
    Me.ReadOnly = False
    ' PopulateFromWorkflowXmlNode starts with InitState, so every member is initialized before the
    ' XML is read.
    PopulateFromWorkflowXmlNode(xmlWorkflowStepNode)
  End Sub

  ''' <exclude/>
  Public Sub New(ByVal sName As String)
    Me.New()
    Name = sName
  End Sub

  ''' <exclude/>
  Public Sub New(ByVal pStepCopy As StepInfo)
    mStepId = System.Guid.NewGuid
    mbForceProperties = False
    Me.ReadOnly = False
    ' The copy gets its own new Guid, because CopyStepInfo does not copy the Id.
    CopyStepInfo(pStepCopy)
  End Sub

#End Region

  'InitState is called by 
  ' - Clear
  ' - CopyStepInfo
  ' - PopulateFromWorkflowXmlNode
  '
  'This member must initialize all the object members.

  '''<exclude/>
  Public Sub Clear()
    ' Handlers receive a new, empty StepInfo as the new value. Building it runs InitState on that
    ' instance too.
    OnPropertyChanged(New StepPropertyEventArgs(Me, "Clear", New StepInfo()))
    InitState()
  End Sub

  '''<exclude/>
  Public Sub ClearArcGISProperties()
    ' Name, description and style stay. The snapping entries also stay, and only their states go
    ' back to Unchanged, so their change handlers remain attached.
    marrCmdItems.Clear()
    marrGPItems.Clear()
    marrLayerInfo.Clear()

    Dim i As Integer
    Dim sai As SnapAgentInfo
    For i = 0 To mSnapAgents.Count - 1
      sai = mSnapAgents.SnapAgent(i)
      sai.Snap = enumChangeState.Unchanged
    Next
    For i = 0 To mSnapCmds.Count - 1
      sai = mSnapCmds.SnapAgent(i)
      sai.Snap = enumChangeState.Unchanged
    Next

    msDataFrame = ""
    msEditTask = ""
    mTemplateItem = Nothing
    mTemplateItem = New StepTemplateInfo()
    mTargetLayer = Nothing
    mTargetLayer = New TargetLayerItem()
  End Sub

  ''' <summary>
  ''' Builds every collection afresh. It reads StepConfiguration.Instance for snap agents and snap
  ''' commands, so that configuration must be available whenever a step is created, cleared, copied
  ''' or read from XML.
  ''' </summary>
  Private Sub InitState()

    ' Old lists are cleared, not just replaced, so lists handed out earlier through CommandItems,
    ' LayerInfo or GPItems end up empty.
    If marrCmdItems IsNot Nothing Then
      marrCmdItems.Clear()
      marrCmdItems = Nothing
    End If
    If marrLayerInfo IsNot Nothing Then
      marrLayerInfo.Clear()
      marrLayerInfo = Nothing
    End If
    If marrGPItems IsNot Nothing Then
      marrGPItems.Clear()
      marrGPItems = Nothing
    End If
    marrCmdItems = New ArrayList
    marrLayerInfo = New ArrayList
    marrGPItems = New ArrayList

    msName = ""
    mDescription = New DescriptionItem()

    mpNodeStyle = Nothing

    msDataFrame = ""
    msEditTask = ""
    mTemplateItem = New StepTemplateInfo()
    mTargetLayer = New TargetLayerItem()
    mbEditModeFlag = True
    msLastLabel = ""

    If mSnapAgents IsNot Nothing Then
      mSnapAgents.Clear() : mSnapAgents = Nothing
    End If
    mSnapAgents = New SnapAgentInfoCollection()

    Dim acategories As IList = StepConfiguration.Instance.GetAllSnapAgentCategories()
    Dim sca As SnapCommandItem 'i.e., a row in the table
    Dim sci As SnapCommandItemConfig 'i.e., the SnapCommands collection
    Dim cati As SnapAgentCategoryConfig 'i.e., the SnapAgents Category subcollection
    Dim sai As SnapAgentInfo

    ' Each step holds one entry for every snap agent in every configured category, whether or not
    ' the step changes it.
    For Each cati In acategories
      For Each sAgentName As String In cati.SnapAgents()
        sai = New SnapAgentInfo(sAgentName, cati.Category)
        mSnapAgents.Add(sai)
      Next
    Next

    If mSnapCmds IsNot Nothing Then
      mSnapCmds.Clear() : mSnapCmds = Nothing
    End If
    mSnapCmds = New SnapCommandItemCollection()

    Dim acmds As IList = StepConfiguration.Instance.GetAllSnapCmds()
    ' Likewise, each step holds one SnapCommandItem for every configured snap command.
    For Each sci In acmds
      sca = New SnapCommandItem(sci.msCaption, sci.msGuid, sci.msCategory)
      mSnapCmds.Add(sca)
    Next

    'for both these collections
    AddHandler mSnapAgents.BeforeSnapAgentInfoChanged, AddressOf Me.HandleSnappingChanged
    AddHandler mSnapCmds.BeforeSnapAgentInfoChanged, AddressOf Me.HandleSnappingChanged

    ' Raised before the status, validation, unsupported and linked-step members are reset, so
    ' handlers must not rely on those yet.
    OnStepInitialized(EventArgs.Empty)

    ' mbClassicSnapping, mbUsingEditTemplates, mbForceProperties, ReadOnly and TreeNode are not
    ' reset here. They survive Clear, copying and reading XML.
    mTreeNodeType = enumTreeNodeType.Unknown

    mStepStatus = enumStepStatus.Ready
    mStepEvaluation = enumStepEvaluation.NotEvaluated
    msEvalMsg = ""

    'make sure the items collection gets init'd
    If mValidationItems IsNot Nothing Then
      mValidationItems.Clear() : mValidationItems = Nothing
    End If
    mValidationItems = New ValidationItemCollection()

    'make sure the errors collection gets init'd
    If mUnsupportedElements IsNot Nothing Then
      mUnsupportedElements.Clear() : mUnsupportedElements = Nothing
    End If
    mUnsupportedElements = New StringCollection()

    '22164: make sure the linked steps collection gets init'd
    If mLinkedSteps IsNot Nothing Then
      mLinkedSteps.Clear() : mLinkedSteps = Nothing
    End If
    mLinkedSteps = New ArrayList()

  End Sub


  Protected Sub OnStepInitialized(ByVal e As EventArgs)
    RaiseEvent StepInitialized(Me, e)
  End Sub

  Protected Sub OnPropertyChanged(ByVal e As StepPropertyEventArgs)
    ' Keeps the label of the last change for LastEditLabel, which only shows it while in edit
    ' mode.
    msLastLabel = e.PropertyChanged
    RaiseEvent PropertyChanged(Me, e)
  End Sub

  Protected Sub OnBeforeEditingItem()
    RaiseEvent BeforeEditingItem(Me)
  End Sub

#Region "Properties: Document-Node behavior "

  <ReadOnlyAttribute(True), _
   Browsable(False), _
  LocalizedDescription("DescAttUsingClassicSnapping"), _
   LocalizedCategory("Edit")> _
  Public Property UsingEditTemplates() As Boolean
    Get
      Return mbUsingEditTemplates
    End Get
    Set(ByVal Value As Boolean)
      mbUsingEditTemplates = Value
    End Set
  End Property

  <ReadOnlyAttribute(True), _
   Browsable(False), _
  LocalizedDescription("DescAttUsingClassicSnapping"), _
   LocalizedCategory("Edit")> _
  Public Property UsingClassicSnapping() As Boolean
    Get
      Return mbClassicSnapping
    End Get
    Set(ByVal Value As Boolean)
      mbClassicSnapping = Value
    End Set
  End Property

#End Region

#Region "Properties"

  ''' <summary>
  '''   Identifies the human-recognizable name for a step.<para/> 
  '''   In most cases, a step appears in a tree-style workflow UI as a node, and the Name property text is displayed as the node label.
  ''' </summary>
  ''' <remarks>
  ''' <para>Updating a command's Name property from an inheriting class will cause the application's tree style workflow UI control to show the new name as the node label.</para>
  ''' </remarks>
  ''' 
  <TemplateEditing(), TaskEditing(), System.ComponentModel.DefaultValue(""), LocalizedCategory("Application"), ReadOnlyAttribute(False), Browsable(True), AlwaysVisible(), LocalizedDisplayName("StepInfoName"), LocalizedDescription("DescAttName")> _
  Public Property Name() As String
    Get
      Return msName
    End Get
    Set(ByVal Value As String)
      ' Raised before the member changes, so handlers read the old value from the step and the new
      ' one from the event args.
      OnPropertyChanged(New StepPropertyEventArgs(Me, "Name", Value))
      msName = Value
    End Set
  End Property

  ''' <summary>
  '''	  Identifies descriptive information about the step. <para/>
  ''' 	This description is typically displayed in a tool tip when the user hovers over the step.
  ''' </summary>
  ''' 
  <TemplateEditing(), TaskEditing(), System.ComponentModel.DefaultValue(""), LocalizedCategory("Application"), ReadOnlyAttribute(False), Browsable(True), AlwaysVisible(), LocalizedDisplayName("StepInfoDesc"), LocalizedDescription("DescAttDesc")> _
  Public Property Description() As DescriptionItem
    Get
      Return mDescription
    End Get
    Set(ByVal Value As DescriptionItem)
      '20261 -1023: Under most circumstances we don't want the flexibility afforded via this pipeline.
      '  However, unless we block unwanted calls, the UI's attempt to fill in the minimal imformation
      '  needed to keep unserializable object info from being zapped wipes out the Rich Text Functionality
      '  which this pipeline was put in here to enable in the first place.
      If Value IsNot Nothing Then
        ' When the editor did not make the call, only the text is copied, so the stored rich text
        ' is kept. No PropertyChanged is raised in that case.
        If DescriptionEditor.ControlInvoked = True Then
          OnPropertyChanged(New StepPropertyEventArgs(Me, "Description", Value))
          mDescription.CopyStepInfo(Value)
        Else
          mDescription.CopyDescriptionText(Value)
        End If
      End If
      ' Reset even when Value is Nothing, so the next assignment needs a new editor session.
      DescriptionEditor.ControlInvoked = False
    End Set
  End Property

  ''' <summary>
  '''   A unique step id.
  ''' </summary>
  ''' 
  <Browsable(False), ReadOnlyAttribute(True), LocalizedCategory("Application"), TypeConverter(GetType(GuidConverter)), LocalizedDescription("DescAttId"), LocalizedDisplayName("StepInfoId")> _
  Public ReadOnly Property Id() As System.Guid
    Get
      Return mStepId
    End Get
  End Property

  ''' <summary>
  ''' 	Identifies one of the collection of node styles (StepInfoStyle) provided by the StepNodeStyleManager.
  ''' </summary>
  ''' <remarks>
  ''' 	When a step's NodeStyle property is updated, the application's tree-style workflow UI control should show the new style using the associated node image(s) and colors.
  ''' </remarks>
  <ReadOnlyAttribute(False), TemplateEditing(), TaskEditing(), LocalizedCategory("Appearance"), Browsable(True), AlwaysVisible(), LocalizedDisplayName("StepInfoNodeStyle"), LocalizedDescription("DescAttNodeStyle")> _
  Public Property Style() As StepNodeStyleInfo
    Get
      Return New StepNodeStyleInfo(mpNodeStyle)
    End Get
    Set(ByVal Value As StepNodeStyleInfo)
      If Value Is Nothing Then Return
      OnPropertyChanged(New StepPropertyEventArgs(Me, "Node Style", Value))
      mpNodeStyle = Value.Style
    End Set
  End Property

  ''' <summary>
  '''	  Identifies one of the collection of node styles (StepInfoStyle) provided by the StepNodeStyleManager.
  ''' </summary>
  ''' <remarks>
  '''	  When a step's NodeStyle property is updated, the application's tree-style workflow UI control should show the new style using the associated node image(s) and colors.
  ''' </remarks>
  <LocalizedDescription("DescAttNodeStyle"), ReadOnlyAttribute(False), Browsable(False), LocalizedCategory("Appearance"), _
  LocalizedDisplayName("StepInfoNodeStyle")> _
  Public Property NodeStyle() As StepInfoStyle
    Get
      Return mpNodeStyle
    End Get
    Set(ByVal Value As StepInfoStyle)
      If Value Is Nothing Then Return
      OnPropertyChanged(New StepPropertyEventArgs(Me, "Node Style", Value))
      mpNodeStyle = Value
    End Set
  End Property

  ''' <summary>
  '''   Identifies the DataFrame name specified for the step and one or more layer property sets.
  ''' </summary>
  <LocalizedCategory("ArcMap"), ReadOnlyAttribute(False), Browsable(True), LocalizedDescription("DescAttDataFrame"), LocalizedDisplayName("StepInfoDataframe"), DefaultValue("Layers"), TemplateEditing(), TaskEditing(), TypeConverter(GetType(DataFrameItemConverter))> _
  Public Property DataFrame() As String
    Get
      Return msDataFrame
    End Get
    Set(ByVal Value As String)
      If Value Is Nothing Then Return
      OnPropertyChanged(New StepPropertyEventArgs(Me, "Dataframe", Value))
      ' Stored trimmed. Nothing is ignored, but an empty string clears the data frame.
      msDataFrame = Value.ToString.Trim
      'shortcircuit the Use Current framework - sets in target layer serialization
      If mTargetLayer IsNot Nothing Then
        ' Keeps the target layer's data frame in line with the step's, because the target layer
        ' writes that value out.
        mTargetLayer.DataFrameName = msDataFrame
      End If
    End Set
  End Property

  ''' <summary>
  '''   Identifies the edit task to activate.
  ''' </summary>
  <LocalizedCategory("ArcMap"), ReadOnlyAttribute(False), Browsable(True), LocalizedDescription("DescAttEditTask"), LocalizedDisplayName("StepInfoEditTask"), Editor(GetType(EditTaskEditor), GetType(System.Drawing.Design.UITypeEditor)), TaskEditing()> _
  Public Property EditTask() As String
    Get
      Return msEditTask
    End Get
    Set(ByVal Value As String)
      If Value IsNot Nothing Then
        ' The change is applied only when the matching editor control has set its shared
        ' ControlInvoked flag or ForceProperties is on. Other assignments, such as the grid
        ' writing a value back, are ignored.
        If EditTaskEditor.ControlInvoked = True Or mbForceProperties = True Then
          OnPropertyChanged(New StepPropertyEventArgs(Me, "Edit Task", Value))
          msEditTask = Value
        End If
      End If
      ' The flag is reset after every assignment, applied or not, so one editor session authorizes
      ' a single write.
      EditTaskEditor.ControlInvoked = False
    End Set
  End Property

  ''' <seealso href="T_Esri_Apf_Windows_Components_TargetLayerItem.htm">TargetLayerItem</seealso>
  ''' <seealso href="P_Esri_Apf_Apps_TaskAssistantSDK_StepInfo_TargetLayer.htm">StepInfo.TargetLayer</seealso>
  <LocalizedDisplayName("StepInfoTargetLayer"), Browsable(True), LocalizedCategoryAttribute("ArcMap"), _
  RefreshProperties(RefreshProperties.All), TaskEditing(), ReadOnlyAttribute(False), LocalizedDescription("DescAttTargetLayer")> _
  Public Property TargetLayer() As TargetLayerItem
    Get
      Return mTargetLayer
    End Get
    Set(ByVal Value As TargetLayerItem)
      If Value IsNot Nothing Then
        If TargetLayerEditor.ControlInvoked = True Or mbForceProperties = True Then
          OnPropertyChanged(New StepPropertyEventArgs(Me, "Target Layer", Value))
          ' Copies into the existing target layer object rather than replacing the reference.
          mTargetLayer.CopyStepInfo(Value)
          'shortcircuit the Use Current framework - sets in dataframe serialization
          If DataFrame IsNot Nothing AndAlso mTargetLayer.DataFrameName.Length = 0 Then
            mTargetLayer.DataFrameName = DataFrame
          End If
        End If
      End If
      TargetLayerEditor.ControlInvoked = False
    End Set
  End Property

  ''' <summary>
  ''' 	Identifies the template to use post geometry construction.
  ''' </summary>
  ''' <remarks>
  ''' 	<para>If a TemplateItem property is specified, a post construction process occurs and the UI attaches to the associated Layer and Template, and proper InTask ConstructionTool.</para>
  ''' </remarks>
  <LocalizedCategoryAttribute("ArcMap"), Editor(GetType(TemplateItemEditor), GetType(System.Drawing.Design.UITypeEditor)), LocalizedDescriptionAttribute("DescAttTemplate"), LocalizedDisplayName("StepInfoTemplate"), TemplateEditing(), ReadOnlyAttribute(False), Browsable(True)> _
  Public Property TemplateItem() As StepTemplateInfo
    Get
      Return mTemplateItem
    End Get
    Set(ByVal Value As StepTemplateInfo)
      If Value IsNot Nothing Then
        If TemplateItemEditor.ControlInvoked = True Or mbForceProperties = True Then
          OnPropertyChanged(New StepPropertyEventArgs(Me, "Template Item", Value))
          ' Copies into the existing template object rather than replacing the reference.
          mTemplateItem.CopyStepInfo(Value)
        End If
      End If
      TemplateItemEditor.ControlInvoked = False
    End Set
  End Property

#End Region

#Region "Properties: exposed read-write for dialogs"

  ''' <summary>
  '''	Provides access to the array of commands executed in support of the step.
  ''' </summary>
  ''' <remarks>
  ''' 	<para>Typically, as the step is executed, the program iterates through the command items and runs each of them. Commands can be added, updated, or deleted using the StepCmdInfo object.</para>
  ''' 	<para>If your application uses the Advanced Editor extensibility framework to permit task authoring by the user, the Commands property is interpreted as a single object for convenient editing. The array of commands is accessible via the CommandItems property.</para>
  ''' </remarks>
  <ReadOnlyAttribute(False), TemplateEditing(), TaskEditing(), LocalizedCategory("ArcMap"), LocalizedDisplayName("StepInfoCommands"), Browsable(True), RefreshProperties(RefreshProperties.All), LocalizedDescription("DescAttCommands")> _
  Public Property Commands() As StepCmdInfo
    Get
      ' Raised on every read, including when the property grid only displays the value.
      OnBeforeEditingItem()
      ' A new wrapper over the live list is built on each read.
      Return New StepCmdInfo(marrCmdItems)
    End Get
    Set(ByVal Value As StepCmdInfo)
      If (Value IsNot Nothing) Then
        If CmdItemEditor.ControlInvoked = True Or mbForceProperties = True Then
          OnPropertyChanged(New StepPropertyEventArgs(Me, "Commands", Value))
          UpdateCommandInfo(Value.GetItemInfo())
        End If
      End If
      CmdItemEditor.ControlInvoked = False
    End Set
  End Property

#End Region

#Region "Properties: exposed read-Only for dialogs"

  <Browsable(False), Category("Internal"), LocalizedDescription("DescAttCommandItems")> _
  Public ReadOnly Property CommandItems() As IList
    Get
      Return marrCmdItems
    End Get
  End Property

  ''' <summary>
  '''   Identifies the configuration of the layers specified for the step instance.
  ''' </summary>
  ''' <remarks>
  ''' 	<para>When the Layers property is set, the layer configuration objects are stored in the marrLayerInfo array, where they're accessible via the LayerInfo property.</para>
  ''' </remarks>
  <ReadOnlyAttribute(False), TemplateEditing(), TaskEditing(), LocalizedCategory("ArcMap"), LocalizedDisplayName("StepInfoLayers"), Browsable(True), RefreshProperties(RefreshProperties.All), LocalizedDescriptionAttribute("DescAttLayers")> _
  Public Property Layers() As StepLayerInfo
    Get
      OnBeforeEditingItem()
      Return New StepLayerInfo(msDataFrame, marrLayerInfo)
    End Get
    Set(ByVal Value As StepLayerInfo)
      ' Unlike the other configuration setters, this one has no editor flag check. The data frame
      ' is set through DataFrame, which keeps the target layer's data frame in line.
      If Value IsNot Nothing Then
        OnPropertyChanged(New StepPropertyEventArgs(Me, "Layers", Value))
        DataFrame = Value.DataFrameName
        UpdateLayerInfo(Value.GetItemInfo)
      End If
    End Set
  End Property

  ''' <summary>
  '''   Provides access to the array of LayerInfo objects.
  ''' </summary>
  <Browsable(False), Category("Internal"), LocalizedDescription("DescAttLayerInfo")> _
  Public ReadOnly Property LayerInfo() As IList
    Get
      Return marrLayerInfo
    End Get
  End Property

  ''' <summary>Provides access to the array of geoprocessing tools configurations that are executed as part of the Execute method.<para/></summary>
  <TemplateEditing(), TaskEditing(), ReadOnlyAttribute(False), RefreshProperties(RefreshProperties.All), LocalizedCategory("ArcMap"), LocalizedDisplayName("StepInfoGP"), Browsable(True), LocalizedDescription("DescAttGP")> _
  Public Property Geoprocessing() As StepGPInfo
    Get
      Return New StepGPInfo(marrGPItems)
    End Get
    Set(ByVal Value As StepGPInfo)
      If Value IsNot Nothing Then
        If GPItemEditor.ControlInvoked = True Or mbForceProperties = True Then
          OnPropertyChanged(New StepPropertyEventArgs(Me, "Geoprocessing", Value))
          UpdateGPInfo(Value.GetItemInfo())
        End If
      End If
      GPItemEditor.ControlInvoked = False
    End Set
  End Property

  ''' <summary>Provides access to the array of gp tools. </summary>
  <LocalizedDescription("DescAttGPItems"), Browsable(False), _
  Category("Internal")> _
  Public ReadOnly Property GPItems() As IList
    Get
      Return marrGPItems
    End Get
  End Property

  ''' <summary>
  ''' 	Identifies the collection of snap agents used during edit operations.<para/>
  '''	For edit tasks, the snapping configuration item is required to disable some snap agents and enable others.
  ''' </summary>
  ''' 
  <TemplateEditing(), TaskEditing(), ReadOnlyAttribute(False), Browsable(True), LocalizedCategory("ArcMap"), LocalizedDisplayName("StepInfoSnapping"), RefreshProperties(RefreshProperties.All), LocalizedDescription("DescAttSnapping")> _
  Public Property Snapping() As StepSnappingInfo
    Get
      OnBeforeEditingItem()
      ' The classic snapping mode decides which collection is shown. The other collection keeps
      ' its own states.
      If mbClassicSnapping Then
        Return New StepSnappingInfo(mSnapAgents)
      Else
        Return New StepSnappingInfo(mSnapCmds)
      End If
    End Get
    Set(ByVal Value As StepSnappingInfo)
      If Value IsNot Nothing Then
        If SnappingItemEditor.ControlInvoked = True Or mbForceProperties = True Then
          OnPropertyChanged(New StepPropertyEventArgs(Me, "Snapping", Value))
          UpdateSnappingInfo(Value.GetItemInfo)
        End If
      End If
      SnappingItemEditor.ControlInvoked = False
    End Set
  End Property

  ''' <summary>
  ''' 	Provides access to the collection of snap agents (SnapAgentInfo objects) used in Edit Tasks.
  ''' </summary>
  <Browsable(False), LocalizedDescription("DescAttSnapAgents"), LocalizedCategory("Internal")> _
  Public ReadOnly Property SnapAgents() As SnapAgentInfoCollection
    Get
      Return mSnapAgents
    End Get
  End Property

  ''' <summary>
  ''' 	Provides access to the collection of snap agents (SnapCommandItem objects) used in Edit Tasks.
  ''' </summary>
  <LocalizedCategory("Internal"), LocalizedDescription("DescAttSnapAgents"), Browsable(False)> _
  Public ReadOnly Property SnapCommands() As SnapCommandItemCollection
    Get
      Return mSnapCmds
    End Get
  End Property

  '''<summary>Provides read-write access to the tree node that represents the IStepInfoWorkflow object in the StepInfoTreeView control's collection.</summary>
  <LocalizedDescription("DescAttTreeNode"), Browsable(False), Category("Internal"), _
   ReadOnlyAttribute(False)> _
  Public Property TreeNode() As TreeNode
    Get
      Return mpTreeNode
    End Get
    Set(ByVal Value As TreeNode)
      mpTreeNode = Value
    End Set
  End Property

#End Region

#Region "Properties: used by ConfigDialog"

  ''' <summary>
  '''   Identifies the unique errors found during document configuration.
  ''' </summary>
  <Category("Internal"), Browsable(False), LocalizedDescription("DescAttValidationErrs")> _
  Public ReadOnly Property ValidationItems() As ValidationItemCollection
    Get
      Return mValidationItems
    End Get
  End Property

  ''' <summary>
  '''   Provides access to the collection of unsupported elements.
  ''' </summary>
  <Browsable(False), LocalizedDescription("DescAttUnsupportedElements"), Category("Internal")> _
  Public ReadOnly Property UnsupportedElements() As StringCollection
    Get
      Return mUnsupportedElements
    End Get
  End Property

  '22164: exposed collection of LinkedSteps that read from this one
  ''' <summary>
  '''   Provides access to a collection of associated StepInfoWorkflow steps
  ''' </summary>
  <Category("Internal"), Browsable(False), LocalizedDescription("DescAttLinkedSteps")> _
  Public ReadOnly Property LinkedSteps() As ArrayList
    Get
      Return mLinkedSteps
    End Get
  End Property

#End Region

#Region "Read-only properties"

  ''' <summary>
  '''  Indicates whether the step is in edit mode.
  ''' </summary>
  <LocalizedCategory("Edit"), Browsable(False), ReadOnlyAttribute(True), LocalizedDescription("DescAttEditMode")> _
  Public Property EditModeFlag() As Boolean
    Get
      Return mbEditModeFlag
    End Get
    Set(ByVal Value As Boolean)
      mbEditModeFlag = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns the label of the last changed property while in edit mode.
  ''' </summary>
  <Browsable(False), LocalizedCategory("Edit"), ReadOnlyAttribute(True), LocalizedDescription("DescAttEditLabel")> _
  Public ReadOnly Property LastEditLabel() As String
    Get
      ' Empty unless the step is in edit mode.
      Dim sValue As String = ""
      If mbEditModeFlag Then
        sValue = msLastLabel
      End If
      Return sValue
    End Get
  End Property

  ''' <summary>
  ''' Indicates that setting properties should update the internal members, even if the edit mode is False.
  ''' </summary>
  <Browsable(False), LocalizedCategory("Edit"), ReadOnlyAttribute(True), LocalizedDescription("DescAttForceProperties")> _
  Public Property ForceProperties() As Boolean
    Get
      Return mbForceProperties
    End Get
    Set(ByVal Value As Boolean)
      mbForceProperties = Value
    End Set
  End Property

  ''' <summary>
  ''' Specifies the visibility appearance of editing controls.
  ''' </summary>
  <Browsable(False), ReadOnlyAttribute(True), LocalizedCategory("Edit"), LocalizedDescription("DescAttReadOnly")> _
  Public Property [ReadOnly]() As Boolean
    Get
      ' Stored inverted: mbCanEditStep is True when the step is editable.
      Return Not mbCanEditStep
    End Get
    Set(ByVal Value As Boolean)
      mbCanEditStep = Not Value
    End Set
  End Property

#End Region

#Region "Methods"

  Public Sub UpdatePropertyGridAttributes()
    'need to detect if readonly changes in any attributes
    Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me.GetType())
    Dim dscr As PropertyDescriptor
    For Each dscr In props
      ' Only browsable properties are adjusted. Hidden internal ones keep their declared
      ' attributes.
      If dscr.Attributes.Contains(New BrowsableAttribute(True)) Then
        'if setting to readonly, also need to take away the
        'editor type for the item
        Dim ra As ReadOnlyAttribute = dscr.Attributes(GetType(ReadOnlyAttribute))
        ' ReadOnlyAttribute has no setter, so its private isReadOnly field (Mono's
        ' <IsReadOnly>k__BackingField) is written through reflection. The descriptors come from TypeDescriptor.GetProperties on the type, so the
        ' change reaches every StepInfo shown in a grid, not only this one. Every browsable property
        ' declares its own ReadOnlyAttribute, so the framework's shared default is never changed.
        Dim raField As Reflection.FieldInfo = If(ra.GetType().GetField("isReadOnly", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic), ra.GetType().GetField("<IsReadOnly>k__BackingField", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic))
        raField.SetValue(ra, Not mbCanEditStep)

        Dim ea As EditorAttribute = dscr.Attributes(GetType(EditorAttribute))
        If Not ea Is Nothing Then
          ' Mono keeps the editor type name in <EditorTypeName>k__BackingField.
          Dim eaField As Reflection.FieldInfo = If(ea.GetType().GetField("typeName", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic), ea.GetType().GetField("<EditorTypeName>k__BackingField", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic))
          ' Records the current editor type name under the property name before it may be
          ' replaced. The restore branch below reads this record back.
          StepInfoEditorAttributes.Instance.AddEditorAttribute(dscr.Name, eaField.GetValue(ea).ToString())
          'if readonly, replace editor with one that does nothing
          If Not mbCanEditStep Then
            ' EditorBaseTypeName names the base editor type, so the grid no longer opens the
            ' property's custom editor while the step is read-only.
            eaField.SetValue(ea, ea.EditorBaseTypeName)
          Else
            Try
              ' If no editor name was recorded for this property, the lookup throws and the editor
              ' is left as it is.
              eaField.SetValue(ea, StepInfoEditorAttributes.Instance.mList(dscr.Name).ToString)
            Catch ex As Exception
            End Try
          End If
        End If
      End If
    Next
    ' Grids cache descriptor attributes per type. The refresh makes them re-read the altered
    ' ReadOnly and Editor values.
    TypeDescriptor.Refresh(Me.GetType())
  End Sub


#End Region

#Region "Internal Property Access"

  '''<exclude/>
  Friend Sub UpdateLayerInfo(ByVal arrLayerInfo As IList)
    If arrLayerInfo IsNot Nothing Then
      ' The old list is cleared before the copy is made. Anyone still holding the list from
      ' LayerInfo sees it emptied, so the argument must not be that list itself. Nothing leaves
      ' the layers as they are.
      If marrLayerInfo IsNot Nothing Then
        marrLayerInfo.Clear() : marrLayerInfo = Nothing
      End If
      ' The new list holds the same element objects as the argument. Later changes to the argument
      ' list do not reach the step.
      marrLayerInfo = New ArrayList(arrLayerInfo)
    End If
  End Sub

  '''<exclude/>
  Friend Sub UpdateCommandInfo(ByVal arrCmdInfo As IList)
    If arrCmdInfo IsNot Nothing Then
      ' Follows the same clear-then-copy rule as UpdateLayerInfo, for the list returned by
      ' CommandItems.
      If marrCmdItems IsNot Nothing Then
        marrCmdItems.Clear() : marrCmdItems = Nothing
      End If
      marrCmdItems = New ArrayList(arrCmdInfo)
    End If
  End Sub

  '''<exclude/>
  Friend Sub UpdateGPInfo(ByVal arrGPInfo As IList)
    If arrGPInfo IsNot Nothing Then
      ' Follows the same clear-then-copy rule as UpdateLayerInfo, for the list returned by
      ' GPItems.
      If marrGPItems IsNot Nothing Then
        marrGPItems.Clear() : marrGPItems = Nothing
      End If
      marrGPItems = New ArrayList(arrGPInfo)
    End If
  End Sub

  '''<exclude/>
  Friend Sub UpdateSnappingInfo(ByVal arrSnappingInfo As IList)
    If arrSnappingInfo IsNot Nothing Then
      Dim linfo As LayerInfo
      ' Only the collection of the active snapping mode takes the new items. The other mode's
      ' states are set to Unchanged, so only one mode carries settings.
      If mbClassicSnapping Then
        mSnapAgents.Clear() : mSnapAgents = Nothing
        mSnapAgents = New SnapAgentInfoCollection(arrSnappingInfo)
        AddHandler mSnapAgents.BeforeSnapAgentInfoChanged, AddressOf Me.HandleSnappingChanged
        mSnapCmds.SetAllSnapping(enumChangeState.Unchanged)
      Else
        mSnapCmds.Clear() : mSnapCmds = Nothing
        mSnapCmds = New SnapCommandItemCollection(arrSnappingInfo)
        AddHandler mSnapCmds.BeforeSnapAgentInfoChanged, AddressOf Me.HandleSnappingChanged
        mSnapAgents.SetAllSnapping(enumChangeState.Unchanged)
        ' In non-classic mode, per-layer snapping is reset as well. Every entry in marrLayerInfo
        ' must be a LayerInfo.
        For Each linfo In marrLayerInfo
          linfo.AllSnapping = enumChangeState.Unchanged
        Next
      End If
    End If
  End Sub

  '''<exclude/>
  Friend Sub HandleSnappingChanged(ByVal sender As Object, ByVal e As SnapAgentInfoEventArgs)
    OnPropertyChanged(New StepPropertyEventArgs(Me, e.SnapAgentChanged, e.SnapAgentValue))
  End Sub

#End Region

#Region " InitState and CopyStepInfo, etc "

  Public Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoWorkflow) Implements IStepInfoWorkflow.CopyStepInfo
    'Similar to COPY CONSTRUCTOR pattern.
    'Destination members are assigned values from source object members.

    'First Clear the existing object.
    InitState()

    'Now set each member.
    Dim pStepCopy As StepInfo = CType(pStepInfoSource, StepInfo)

    ' The CType above throws InvalidCastException for an IStepInfoWorkflow that is not a StepInfo.
    ' Id, status, evaluation, linked steps and the snapping mode flags are not taken from the
    ' source.
    msName = pStepCopy.Name
    mDescription = pStepCopy.Description.Clone
    msDataFrame = pStepCopy.DataFrame
    msEditTask = pStepCopy.EditTask
    mTemplateItem = pStepCopy.TemplateItem.Clone
    mTargetLayer = pStepCopy.TargetLayer.Clone
    If Not pStepCopy.NodeStyle Is Nothing Then
      mpNodeStyle = pStepCopy.NodeStyle.Clone
    End If

    Dim cmd As ArcCommandItemConfig
    For Each cmd In pStepCopy.marrCmdItems
      marrCmdItems.Add(cmd.Clone)
    Next

    Dim linfo As LayerInfo
    For Each linfo In pStepCopy.marrLayerInfo
      marrLayerInfo.Add(linfo.Clone)
    Next

    Dim gpitm As GPItemConfig
    For Each gpitm In pStepCopy.marrGPItems
      marrGPItems.Add(gpitm.Clone)
    Next


    ' Copied into the collections InitState just built, so the snapping change handlers stay
    ' attached.
    mSnapAgents.CopyStepInfo(pStepCopy.SnapAgents)
    mSnapCmds.CopyStepInfo(pStepCopy.SnapCommands)


    ' The copy always starts in edit mode, while mbCanEditStep follows the source. The tree node
    ' itself is not copied, only what kind of node it is.
    mbEditModeFlag = True
    mbCanEditStep = pStepCopy.mbCanEditStep
    ' Root when the source node has no parent, Task when it has no children, otherwise Parent. The
    ' type stays Unknown when the source has no tree node.
    If pStepCopy.TreeNode IsNot Nothing Then
      If pStepCopy.TreeNode.Parent Is Nothing Then
        mTreeNodeType = enumTreeNodeType.Root
      Else
        If pStepCopy.TreeNode.FirstNode Is Nothing Then
          mTreeNodeType = enumTreeNodeType.Task
        Else
          mTreeNodeType = enumTreeNodeType.Parent
        End If
      End If
    End If

    'assign any already collected errors/unsupported items to the copy of me
    For Each item As ValidationItem In pStepCopy.ValidationItems
      ' Validation items are shared between source and copy, not cloned.
      mValidationItems.Add(item)
    Next
    Dim pEnum As StringEnumerator = pStepCopy.UnsupportedElements.GetEnumerator
    Dim s As String
    While pEnum.MoveNext
      s = pEnum.Current : mUnsupportedElements.Add(s)
    End While
  End Sub

#End Region

#Region "PopulateFromWorkflowXmlNode"

  '''<exclude/>
  Public Sub PopulateFromWorkflowXmlNode(ByVal pNode As XmlNode) Implements IStepInfoWorkflow.PopulateFromWorkflowXmlNode
    'First Clear the existing object.
    InitState()


    'Now set each member.
    'container for new description rtf
    Dim descrtfnode As XmlNode
    Dim descnode As XmlNode
    Dim pEnum As XmlNodeList
    Dim elem As XmlNode
    Dim sKey As String
    Dim gpitem As GPItemConfig
    Dim bDefinedSnapCmds As Boolean = False
    Dim bDefinedSnapAgents As Boolean = False
    descrtfnode = Nothing : descnode = Nothing
    ' Selects the direct child elements except task_step. Element names are matched
    ' case-sensitively.
    pEnum = pNode.SelectNodes("*[name() != 'task_step']")
    For Each elem In pEnum
      sKey = elem.Name
      ' For single values, the last matching element wins. Layers, commands and GP items
      ' accumulate in document order.
      Select Case sKey
        Case "name"
          msName = elem.InnerText

        Case "description"
          descnode = elem
        Case "descriptionRTF"
          descrtfnode = elem

        Case "dataframe"
          msDataFrame = elem.InnerText

        Case "edit_task"
          msEditTask = elem.InnerText
        Case "edit_template"
          mTemplateItem.PopulateFromWorkflowXmlNode(elem)

        Case "targetlayer"
          mTargetLayer.PopulateFromWorkflowXmlNode(elem)

        Case "style"
          Dim sStyleName As String = elem.InnerText
          Dim pStyle As StepInfoStyle = StepConfiguration.Instance.StyleManager.FindStyle(sStyleName)
          ' An unknown style name is created and added to the shared StyleManager, so later steps
          ' with the same name reuse that style.
          If pStyle Is Nothing Then
            pStyle = ReadWriteStepInfoStyle.MakeStyle(sStyleName, True)
            StepConfiguration.Instance.StyleManager.Add(pStyle)
          End If
          mpNodeStyle = pStyle

        Case "layer"
          Dim linfo As New LayerInfo(elem)
          marrLayerInfo.Add(linfo)

        ' The element only marks that snapping is present. The collection parses it from the whole
        ' step node after the loop.
        Case "snapping"
          bDefinedSnapAgents = True

        Case "snap_cmd"
          bDefinedSnapCmds = True

        Case "arcmapcmditem"
          Dim cmditm As ArcCommandItemConfig
          cmditm = New ArcCommandItemConfig(elem.InnerText.Trim)
          ' If the element has attributes but params is not among them, the lookup gives Nothing.
          ' The exception is swallowed, and the params stay as the constructor set them.
          If elem.Attributes.Count > 0 Then
            Try
              cmditm.msParams = elem.Attributes("params").Value.Trim
              If cmditm.msParams Is Nothing Then cmditm.msParams = String.Empty
            Catch ex As Exception

            End Try
          End If
          If cmditm.msGuid.Length = 0 Then

          End If

          marrCmdItems.Add(cmditm)

        Case "arcmapgpitem"
          gpitem = New GPItemConfig(elem.InnerText.Trim)
          marrGPItems.Add(gpitem)
      End Select
    Next

    ' A descriptionRTF element takes precedence over a plain description, wherever each appears.
    If descrtfnode IsNot Nothing Then
      mDescription.PopulateFromWorkflowXmlNode(descrtfnode)
    ElseIf descnode IsNot Nothing Then
      mDescription.PopulateFromWorkflowXmlNode(descnode)
    End If
    descrtfnode = Nothing : descnode = Nothing

    If (bDefinedSnapAgents) Then
      mSnapAgents.PopulateFromWorkflowXmlNode(pNode)
    End If

    If (bDefinedSnapCmds) Then
      mSnapCmds.PopulateFromWorkflowXmlNode(pNode)
    End If

    'shortcircuit the Use Current framework - sets in dataframe serialization
    If msDataFrame.Length > 0 Then
      mTargetLayer.DataFrameName = msDataFrame
    End If
  End Sub

#End Region


#Region "Control_Production workflowtree"

  Public Sub WriteToWorkflowXMLString(ByVal sBuf As StringBuilder, ByVal bUsingEditTemplates As Boolean, ByVal sIndent As String) Implements IStepInfoWorkflow.WriteToWorkflowXMLString

    ' Values are placed in CDATA sections as they are, without escaping.
    sBuf.Append(sIndent + "<name><![CDATA[" _
                + msName + "]]></name>" + ControlChars.NewLine)

    'description inner node
    mDescription.WriteToWorkflowXMLString(sBuf, sIndent)

    If Not mpNodeStyle Is Nothing Then
      ' Styles for which StyleManager.IsTATreeStyleName is true are not written, so such a step is
      ' read back with no style element.
      If Not StyleManager.IsTATreeStyleName(mpNodeStyle.Name) Then
        sBuf.Append(sIndent + "<style><![CDATA[" _
                  + mpNodeStyle.Name + "]]></style>" + ControlChars.NewLine)
      End If
    End If

    ' An empty data frame writes no element.
    If (msDataFrame.Length > 0) Then
      sBuf.Append(sIndent + "<dataframe><![CDATA[" _
                 + msDataFrame + "]]></dataframe>" + ControlChars.NewLine)
    End If

    ' Only the settings of the active mode are written: the template in template mode, otherwise
    ' the edit task and target layer. The other set is lost when the step is read back.
    If bUsingEditTemplates Then
      mTemplateItem.WriteToWorkflowXMLString(sBuf, sIndent)
    Else
      If (msEditTask.Length > 0) Then
        sBuf.Append(sIndent + "<edit_task><![CDATA[" _
                   + msEditTask + "]]></edit_task>" + ControlChars.NewLine)
      End If

      mTargetLayer.WriteToWorkflowXMLString(sBuf, sIndent)
    End If


    Dim cmd As ArcCommandItemConfig
    For Each cmd In marrCmdItems
      cmd.WriteToXMLString(sBuf, sIndent, True)
    Next
    '
    Dim lyr As LayerInfo
    For Each lyr In marrLayerInfo
      lyr.WriteToWorkflowXMLString(sBuf, sIndent)
    Next
    '
    Dim gpitem As GPItemConfig
    For Each gpitem In marrGPItems
      gpitem.WriteToXMLString(sBuf, sIndent, True)
    Next

    'always serialize both since
    'it won't work when you pick one - then
    'quit the task builder
    mSnapAgents.WriteToWorkflowXMLString(sBuf, sIndent)
    mSnapCmds.WriteToWorkflowXMLString(sBuf, sIndent)

  End Sub


#End Region

  Public Sub AddLinkedStep(ByVal ipStepInfo As StepInfo)
    ' There is no duplicate check, so the same step can be added more than once.
    mLinkedSteps.Add(ipStepInfo)
  End Sub

#Region "Validation and InToString() "

  Public Sub ResetValidationItems()
    'blow the list away
    mValidationItems.Clear()
  End Sub

  Public Function HasArcGISProperties() As Boolean
    Dim bHas As Boolean = False

    If marrCmdItems.Count > 0 Then
      Return True
    End If
    If marrGPItems.Count > 0 Then
      Return True
    End If
    If marrLayerInfo.Count > 0 Then
      Return True
    End If

    ' Snapping counts only when some entry is set On or Off.
    Dim sagent As SnapAgentInfo
    For Each sagent In mSnapAgents
      If sagent.Snap <> enumChangeState.Unchanged Then
        Return True
      End If
    Next
    For Each sagent In mSnapCmds
      If sagent.Snap <> enumChangeState.Unchanged Then
        Return True
      End If
    Next

    ' An edit task or target layer equal to the localized None string, in any case, counts as not
    ' configured.
    If msEditTask.Length > 0 Then
      If msEditTask.ToLower.CompareTo(My.Resources.sNone.ToLower) <> 0 Then
        Return True
      End If
    End If

    If mTargetLayer.TargetLayer.Length > 0 Then
      If mTargetLayer.TargetLayer.ToLower.CompareTo(My.Resources.sNone.ToLower) <> 0 Then
        Return True
      End If
    End If

    ' A template counts only when both its layer and its template name are set.
    If mTemplateItem.LayerName.Length > 0 And mTemplateItem.TemplateName.Length > 0 Then
      Return True
    End If

    ' Always False here, because every configured case has already returned.
    Return bHas
  End Function

  ''' <summary>
  ''' Rebuilds ValidationItems against the map configuration in StepConfiguration and returns them
  ''' as text. Warnings cover configured parent steps, unconfigured leaf steps and missing
  ''' descriptions. Errors cover names the map lacks and settings the chosen mode does not support.
  ''' </summary>
  Public Function Validate(ByVal bUsingEditTemplates As Boolean, _
                           ByVal bUsingClassicSnapping As Boolean) _
                  As String
    'returns the simple serialized command info, errors are added here
    'only commands that are serialized as members of / subelements of the step node on the workflow are validated here.
    'so commands that are only executed on template change events are not evaluated here
    Dim bFound As Boolean = False

    'clear out any current errors
    ResetValidationItems()

    Dim arrConfigItems As IList
    Dim cmd As ArcCommandItemConfig
    Dim cmd2 As ArcCommandItemConfig
    Dim lyr As LayerItemConfig
    Dim gp As GPItemConfig
    Dim gp2 As GPItemConfig
    Dim err As ValidationItem

    If HasArcGISProperties() Then 'see if the parent has
      ' TreeNode must be set before validating, because both branches read its child nodes.
      If TreeNode.Nodes.Count > 0 Then ' children as well
        'only create a single error message related to this
        err = New ValidationItem(String.Format(My.Resources.sParentHasConfiguration, Name), enumValidationItemType.warningParentConfigured)
        mValidationItems.Add(err)
      End If
      'lastly, check for the No config, No child steps
    ElseIf TreeNode.Nodes.Count = 0 Then
      ' The Style getter never returns Nothing, so this only checks the wrapped style.
      ' Unconfigured leaf steps styled Help, Information or Warning, in exact case, are not
      ' reported.
      If Not Style Is Nothing And Not Style.Style Is Nothing Then
        'this one is OK
        If Not Style.Style.Name = "Help" And _
           Not Style.Style.Name = "Information" And _
           Not Style.Style.Name = "Warning" Then
          err = New ValidationItem(String.Format(My.Resources.sNoConfiguration, Name), enumValidationItemType.warningNotConfigured)
          mValidationItems.Add(err)
        End If
      Else
        err = New ValidationItem(String.Format(My.Resources.sNoConfiguration, Name), enumValidationItemType.warningNotConfigured)
        mValidationItems.Add(err)
      End If
    End If
    If Description.DescriptionText.Length = 0 Then
      err = New ValidationItem(String.Format(My.Resources.sNoDescription, Name), enumValidationItemType.warningNoDescription)
      mValidationItems.Add(err)
    End If

    If DataFrame.Length > 0 Then
      arrConfigItems = StepConfiguration.Instance.GetDataFrameNames
      If Not arrConfigItems.Contains(DataFrame) Then
        err = New ValidationItem(String.Format(My.Resources.sDataFrameDoesNotExist, DataFrame), enumValidationItemType.errDataFrame)
        mValidationItems.Add(err)
        ' With an unknown data frame, the layers are checked against all data frames, so missing
        ' layers are still reported.
        arrConfigItems = StepConfiguration.Instance.GetAllLayerItems()
      Else
        arrConfigItems = StepConfiguration.Instance.GetLayerItems(DataFrame)
      End If
    Else
      arrConfigItems = StepConfiguration.Instance.GetAllLayerItems()
    End If

    'check the layer infos
    Dim linfo As LayerInfo
    For Each linfo In Me.LayerInfo
      bFound = False
      For Each lyr In arrConfigItems
        ' Layer, command, GP item, edit task, snap agent and construction tool names are all
        ' compared ignoring case.
        If lyr.LayerName.ToLower.CompareTo(linfo.Name.ToLower) = 0 Then
          bFound = True
          Exit For
        End If
      Next
      If Not bFound Then
        err = New ValidationItem(String.Format(My.Resources.sLayerDoesNotExist, linfo.Name), enumValidationItemType.errLayers)
        mValidationItems.Add(err)
      End If
    Next

    If TargetLayer.TargetLayer.Length > 0 Then
      ' In template mode, a target layer is reported as unsupported without checking that it
      ' exists.
      If bUsingEditTemplates Then
        'we don't allow targetlayer serialization in editing template mode
        err = New ValidationItem(String.Format(My.Resources.sTargetLayerNotSupported, TargetLayer.TargetLayer), enumValidationItemType.errElementNotSupported)
        mValidationItems.Add(err)
      Else
        bFound = False
        ' The localized None value is accepted as a valid target layer.
        If TargetLayer.TargetLayer.ToLower.CompareTo(My.Resources.sNone.ToLower) = 0 Then
          bFound = True
        Else
          'must test for a targetlayer if the target layer wasn't None
          For Each lyr In arrConfigItems
            If lyr.LayerName.ToLower.CompareTo(TargetLayer.TargetLayer.ToLower) = 0 Then
              bFound = True
              Exit For
            End If
          Next
        End If
        If Not bFound Then
          err = New ValidationItem(String.Format(My.Resources.sTargetLayerDoesNotExist, TargetLayer.TargetLayer), enumValidationItemType.errTargetLayer)
          mValidationItems.Add(err)
        End If
      End If
    End If

    'check the command infos
    arrConfigItems = StepConfiguration.Instance.GetAllCommandItems()
    For Each cmd In CommandItems
      bFound = False
      For Each cmd2 In arrConfigItems
        If (cmd2.msProgId).ToLower.CompareTo((cmd.msProgId).ToLower) = 0 Then
          bFound = True
          Exit For
        End If
      Next
      If Not bFound Then
        err = New ValidationItem(String.Format(My.Resources.sCommandDoesNotExist, cmd.msProgId), enumValidationItemType.errCommand)
        mValidationItems.Add(err)
      End If
    Next

    'check the gp infos
    arrConfigItems = StepConfiguration.Instance.GetAllGPItems
    For Each gp In GPItems
      bFound = False
      For Each gp2 In arrConfigItems
        If (gp2.msName).ToLower.CompareTo((gp.msName).ToLower) = 0 Then
          bFound = True
          Exit For
        End If
      Next
      If Not bFound Then
        If gp.msToolbox.Length > 0 Then
          err = New ValidationItem(String.Format(My.Resources.sGPItemDoesNotExist2, gp.ToString, gp.msToolbox), enumValidationItemType.errGPItem)
          mValidationItems.Add(err)
        Else
          err = New ValidationItem(String.Format(My.Resources.sGPItemDoesNotExist, gp.msName), enumValidationItemType.errGPItem)
          mValidationItems.Add(err)
        End If
      End If
    Next

    If EditTask.Length > 0 Then
      If bUsingEditTemplates Then
        'this option not supported
        err = New ValidationItem(String.Format(My.Resources.sEditTaskNotSupported, EditTask), enumValidationItemType.errElementNotSupported)
        mValidationItems.Add(err)
      Else
        'check to see if the edittask is in the supported edittasks list
        Dim cats As IList = StepConfiguration.Instance.GetAllEditTaskCategories()
        Dim item As EditTaskCategoryConfig
        Dim str As String
        bFound = False
        For Each item In cats
          For Each str In item.EditTasks()
            If (str.ToLower.CompareTo(EditTask.ToLower)) = 0 Then
              bFound = True
              Exit For
            End If
          Next
          If bFound Then Exit For
        Next
        If Not bFound Then
          err = New ValidationItem(String.Format(My.Resources.sEditTaskDoesNotExist, EditTask), enumValidationItemType.errEditTask)
          mValidationItems.Add(err)
        End If
      End If
    End If

    If mTemplateItem.LayerName.Length > 0 And mTemplateItem.TemplateName.Length > 0 Then
      If bUsingEditTemplates Then
        '
        'two cases:composite vs non-compostie templates:

        'CASE I - We are using composite templates
        If mTemplateItem.IsComposite Then
          Dim cc2 As CompositeTemplateItemConfig = StepConfiguration.Instance.GetCompositeTemplate(mTemplateItem.DataFrameName, mTemplateItem.TemplateName)
          If cc2 Is Nothing Then
            'error
            err = New ValidationItem(String.Format(My.Resources.sTemplateDoesNotExist, mTemplateItem.TemplateName), enumValidationItemType.errTemplate)
            mValidationItems.Add(err)
          Else
            'good so far
            Dim strCol As System.Collections.Specialized.StringCollection = cc2.Templates
            Dim s As String
            Dim bOK As Boolean = True
            Dim lyr2 As LayerItemConfig
            For Each s In strCol
              ' A single error is reported for the composite, however many child templates are
              ' missing.
              lyr2 = FindAnyLayerWithTemplate(mTemplateItem.DataFrameName, s, mTemplateItem.TemplateName)
              If lyr2 Is Nothing Then
                bOK = False
              End If
            Next
            If Not bOK Then
              err = New ValidationItem(String.Format(My.Resources.sTemplateNotValid, mTemplateItem.TemplateName), enumValidationItemType.errTemplate)
              mValidationItems.Add(err)
            End If
          End If

        Else
          'CASE II - not using composite templates: find whether the template name exists on layer in the map document
          Dim lyr2 As LayerItemConfig = StepConfiguration.Instance.GetLayerItem(mTemplateItem.DataFrameName, mTemplateItem.LayerName)
          If Not lyr2 Is Nothing Then
            If lyr2.ContainsTemplateWithText(mTemplateItem.TemplateName) = False Then
              err = New ValidationItem(String.Format(My.Resources.sTemplateDoesNotExist, mTemplateItem.TemplateName), enumValidationItemType.errTemplate)
              mValidationItems.Add(err)
            End If
          Else
            err = New ValidationItem(String.Format(My.Resources.sLayerDoesNotExist, mTemplateItem.LayerName), enumValidationItemType.errTemplate)
            mValidationItems.Add(err)
          End If
        End If


        If mTemplateItem.ConstructionTool.Tool.Length > 0 Then
          arrConfigItems = StepConfiguration.Instance.GetAllConstructionTools
          bFound = False
          Dim cc As ConstructionToolItemConfig
          For Each cc In arrConfigItems
            ' Construction tools are matched by their Guid string.
            If cc.msGuid.ToLower.CompareTo(mTemplateItem.ConstructionTool.Tool.ToLower) = 0 Then
              bFound = True
              Exit For
            End If
          Next
          If Not bFound Then
            err = New ValidationItem(String.Format(My.Resources.sConstructionToolDoesNotExist, mTemplateItem.ConstructionTool.Tool), enumValidationItemType.errConstructionTool)
            mValidationItems.Add(err)
          End If
        End If
      Else
        'this option not supported
        err = New ValidationItem(My.Resources.sTemplateNotSupported, enumValidationItemType.errElementNotSupported)
        mValidationItems.Add(err)
      End If
    End If

    ' Snap agents are checked only in classic mode. Snap commands are never checked here.
    If bUsingClassicSnapping Then
      'check the snap agents if we are using them
      arrConfigItems = StepConfiguration.Instance.GetAllSnapAgents
      For Each sa As SnapAgentInfo In Me.SnapAgents
        bFound = False
        For Each sAgent As String In arrConfigItems
          If sAgent.ToLower.CompareTo(sa.SnapAgent.ToLower) = 0 Then
            bFound = True
            Exit For
          End If
        Next
        If Not bFound Then
          err = New ValidationItem(String.Format(My.Resources.sSnapAgentDoesNotExist, sa.SnapAgent), enumValidationItemType.errSnapAgents)
          mValidationItems.Add(err)
        End If
      Next
    End If

    ' Validate does not fill UnsupportedElements.
    Return mValidationItems.ToStringInternal
  End Function

  ''' <summary>
  ''' Drops the settings the given mode cannot use, which is the reverse of what
  ''' CheckForUnsupportedElements reports. It empties the list without re-checking, and snapping
  ''' states are not reset here.
  ''' </summary>
  Public Sub ClearUnsupportedElements(ByVal bUsingEditTemplate As Boolean)
    If bUsingEditTemplate Then
      msEditTask = ""
      mTargetLayer = Nothing
      mTargetLayer = New TargetLayerItem
    Else
      mTemplateItem = Nothing
      mTemplateItem = New StepTemplateInfo()
    End If

    'clear the unsupported elements collection
    mUnsupportedElements.Clear()
  End Sub

  ' - method receives the usingtemplate and usingsnapagent info
  Private Sub CheckForUnsupportedElements(ByVal bUsingEditTemplates As Boolean, ByVal bUsingClassicSnapping As Boolean)
    'just re-check them all
    mUnsupportedElements.Clear()

    'use the config to determine whether we need to validate against each item
    If bUsingEditTemplates Then
      'found editask info?
      If Me.msEditTask.Length > 0 Then
        mUnsupportedElements.Add(String.Format(My.Resources.sUnsupportedEditTask, msEditTask))
      End If

      'found target layer info?
      If mTargetLayer.LayerName.Length > 0 Then
        mUnsupportedElements.Add(String.Format(My.Resources.sUnsupportedTargetLayer, mTargetLayer.ToStringInternal))
      End If
    Else
      'found template info?
      If mTemplateItem.LayerName.Length > 0 And mTemplateItem.TemplateName.Length > 0 Then
        mUnsupportedElements.Add(String.Format(My.Resources.sUnsupportedFeatureTemplate, mTemplateItem.TemplateName, mTemplateItem.LayerName))
        If mTemplateItem.ConstructionTool.Tool.Length > 0 Then
          mUnsupportedElements.Add(String.Format(My.Resources.sUnsupportedConstructionTool, mTemplateItem.ConstructionTool.Tool))
        End If
      End If
    End If

    ' Gives the localized display text of each change state for the messages.
    Dim lce As LocalizedEnumConverter = New LocalizedEnumConverter(GetType(enumChangeState))

    ' In classic mode, the snap commands are the unused set. Otherwise, the per-layer vertex, edge
    ' and end states and the classic snap agents are.
    If bUsingClassicSnapping Then
      'if using snapping info, check the snap commands for values
      Dim cmdItem As SnapCommandItem
      For Each cmdItem In mSnapCmds
        If cmdItem.Snap <> enumChangeState.Unchanged Then
          mUnsupportedElements.Add(String.Format(My.Resources.sUnsupportedSnapAgent, cmdItem.SnapAgent, CStr(lce.ConvertTo(cmdItem.Snap, GetType(System.String)))))
        End If
      Next
    Else
      'we aren't using classic snapping mode, everyting goes through layer lists
      Dim linfo As LayerInfo
      For Each linfo In marrLayerInfo

        If linfo.Vertex <> enumChangeState.Unchanged Then
          mUnsupportedElements.Add(String.Format(My.Resources.sUnsupportedLayerVertexSnapping, linfo.Name, CStr(lce.ConvertTo(linfo.Vertex, GetType(System.String)))))
        End If

        If linfo.Edge <> enumChangeState.Unchanged Then
          mUnsupportedElements.Add(String.Format(My.Resources.sUnsupportedLayerEdgeSnapping, linfo.Name, CStr(lce.ConvertTo(linfo.Edge, GetType(System.String)))))
        End If

        If linfo.End <> enumChangeState.Unchanged Then
          mUnsupportedElements.Add(String.Format(My.Resources.sUnsupportedLayerEndSnapping, linfo.Name, CStr(lce.ConvertTo(linfo.End, GetType(System.String)))))
        End If

      Next

      Dim sagent As SnapAgentInfo
      For Each sagent In mSnapAgents
        If sagent.Snap <> enumChangeState.Unchanged Then
          mUnsupportedElements.Add(String.Format(My.Resources.sUnsupportedSnapAgent, sagent.SnapAgent, CStr(lce.ConvertTo(sagent.Snap, GetType(System.String)))))
        End If
      Next

    End If


  End Sub

  ''' <summary>
  ''' Re-checks against the given modes before answering. The overload without arguments reports the
  ''' last check only.
  ''' </summary>
  Public Function ContainsUnsupportedElements(ByVal bUsingEditTemplates As Boolean, ByVal bUsingClassicSnapping As Boolean) As Boolean
    CheckForUnsupportedElements(bUsingEditTemplates, bUsingClassicSnapping)
    Return ContainsUnsupportedElements()
  End Function

  Public Function ContainsUnsupportedElements() As Boolean
    Return (mUnsupportedElements.Count > 0)
  End Function

  Private Function FindAnyLayerWithTemplate(ByVal sDataFrameName As String, ByVal sChildTemplateName As String, ByVal sCompositeTemplate As String) As LayerItemConfig
    Dim hyb As Collections.Specialized.HybridDictionary
    Dim itm As Object
    Dim cc As CompositeTemplateItemConfig
    Dim lyr2 As LayerItemConfig
    Dim arrLayerItems As System.Collections.IList
    Dim strcol2 As Collections.Specialized.StringCollection
    Dim strcol3 As Collections.Specialized.StringCollection
    '
    Dim sFinalTemplate As String
    ' A layer lists the child templates of a composite with this suffix. For example, child "Pole"
    ' must appear as "Pole#composite#". The comparison ignores case.
    sFinalTemplate = sChildTemplateName + "#composite#"
    arrLayerItems = StepConfiguration.Instance.GetLayerItems(sDataFrameName) 'full layer list
    ' Returns the first layer in the data frame that carries the composite with this child, or
    ' Nothing when no layer does.
    For Each lyr2 In arrLayerItems
      hyb = lyr2.LayerCompositeTemplates
      ' Keys are the composite templates present on this layer. Each value is the StringCollection
      ' of that composite's suffixed child names.
      For Each itm In hyb.Keys
        cc = itm
        If cc.TemplateName.ToLower.CompareTo(sCompositeTemplate.ToLower) = 0 Then

          strcol2 = cc.Templates

          ' StringCollection.Contains compares exactly, so the child name must match the
          ' composite's list with the same case. The composite name above is compared ignoring
          ' case.
          If strcol2.Contains(sChildTemplateName) Then

            'get the child template names for the aggregate template that is on this layer
            strcol3 = CType(hyb(cc), System.Collections.Specialized.StringCollection)
            Dim sFullName As String
            Dim pEnum As System.Collections.Specialized.StringEnumerator = strcol3.GetEnumerator
            While pEnum.MoveNext
              sFullName = pEnum.Current
              If sFullName.ToLower.CompareTo(sFinalTemplate.ToLower) = 0 Then
                'success!
                Return lyr2 'layer having the goods
              End If
            End While
          End If
        End If
      Next
    Next
    'come here, bail failure:
    Return Nothing
  End Function

  Public Function ToStringInternal(ByVal bUsingEditTemplates As Boolean, ByVal bUsingClassicSnapping As Boolean) As String
    Dim sBuf As New StringBuilder

    sBuf.Append(My.Resources.sStepInfoName + " " + msName + ControlChars.NewLine)
    sBuf.Append(My.Resources.sStepInfoDescription + " " + mDescription.ToStringInternal + ControlChars.NewLine)
    If Not mpNodeStyle Is Nothing Then
      sBuf.Append(My.Resources.sStepInfoStyle + " " + mpNodeStyle.Name + ControlChars.NewLine)
    Else
      sBuf.Append(My.Resources.sStepInfoStyleNone + ControlChars.NewLine)
    End If
    sBuf.Append(ControlChars.NewLine)


    'root nodes and read-only steps do not write the configuration details

    Dim bIsDoable As Boolean = True
    ' Configuration details are listed only for editable steps whose tree node has a parent.
    ' Read-only, detached and root steps show name, description and style only.
    If Me.ReadOnly Then
      bIsDoable = False
    ElseIf TreeNode Is Nothing Then
      bIsDoable = False
    ElseIf TreeNode.Parent Is Nothing Then
      bIsDoable = False
    End If
    If bIsDoable Then

      sBuf.Append(My.Resources.sStepInfoDataFrame + " " + msDataFrame + ControlChars.NewLine)

      If bUsingEditTemplates Then
        sBuf.Append(My.Resources.sStepInfoEditTemplate + " " + ControlChars.NewLine)
        Dim sTemplateInfo As String
        sTemplateInfo = mTemplateItem.ToStringInternal
        If sTemplateInfo.Length > 0 Then
          sBuf.Append(sTemplateInfo + ControlChars.NewLine)
        End If
      Else
        sBuf.Append(My.Resources.sStepInfoEditTask + " " + msEditTask + ControlChars.NewLine)
        sBuf.Append(My.Resources.sStepInfoTargetlayer + " " + mTargetLayer.TargetLayer + ControlChars.NewLine)
        sBuf.Append(My.Resources.sStepInfoSubtype + " " + mTargetLayer.TargetLayerSubtype + ControlChars.NewLine)
      End If

      sBuf.Append(My.Resources.sStepInfoCommands + ControlChars.NewLine)
      Dim cmd As ArcCommandItemConfig
      For Each cmd In marrCmdItems
        sBuf.Append("  " + cmd.ToStringWithParams + ControlChars.NewLine)
      Next

      sBuf.Append(My.Resources.sStepInfoLayers + ControlChars.NewLine)
      Dim sInfoString As String
      Dim lyr As LayerInfo
      For Each lyr In marrLayerInfo
        sInfoString = lyr.ToStringInternal(bUsingClassicSnapping)
        If (sInfoString.Length > 0) Then
          sBuf.Append(sInfoString + ControlChars.NewLine)
        End If
      Next
      '
      sBuf.Append(My.Resources.sStepInfoGPItems + ControlChars.NewLine)
      Dim gpitem As GPItemConfig
      For Each gpitem In marrGPItems
        sBuf.Append("  " + gpitem.ToString + ControlChars.NewLine)
      Next

      sBuf.Append(My.Resources.sStepInfoSnapping)

      If bUsingClassicSnapping Then
        sBuf.Append(mSnapAgents.ToStringInternal)
      Else
        sBuf.Append(mSnapCmds.ToStringInternal)
      End If

      sBuf.Append(ControlChars.NewLine)

    End If
    Return sBuf.ToString
  End Function

  Public Overrides Function ToString() As String
    ' Formats the step for template mode without classic snapping.
    Return ToStringInternal(True, False)
  End Function

#End Region

#Region "HANDLE DESERIALIZATION - implement IDeserializationCallback"

  ''' <summary>
  ''' After binary deserialization the step is read-only, out of edit mode and detached from any
  ''' tree node. Field initializers do not run on deserialization, so these are set explicitly, and
  ''' ReadOnly must be set to False again before editing.
  ''' </summary>
  Public Sub OnDeserialization(ByVal sender As Object) Implements System.Runtime.Serialization.IDeserializationCallback.OnDeserialization
    mbEditModeFlag = False
    mbCanEditStep = False
    mpTreeNode = Nothing
  End Sub

#End Region

  Private Function CloneMe() As Object Implements ICloneable.Clone
    ' Goes through the copy constructor, so the clone has a new Id and CompareTo never returns 0
    ' for it and the original.
    Return New StepInfo(Me)
  End Function

#Region "Clone and Compare"

  '''<exclude/>
  Public Function Clone() As StepInfo
    Return CType(CloneMe(), StepInfo)
  End Function

  ''' <exclude/>
  Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
    ' obj must be a StepInfo: another type throws InvalidCastException, and Nothing throws at the
    ' Id access. Steps are ordered by the 32-digit hex form of their Ids, not by name.
    Dim pStepInfo2 As StepInfo = CType(obj, StepInfo)
    If Id.Equals(pStepInfo2.Id) Then
      Return 0
    Else
      Return Id.ToString("N").CompareTo(pStepInfo2.Id.ToString("N"))
    End If
  End Function

#End Region

End Class
