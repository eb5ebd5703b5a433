' Generated from Resources.resx. Edit the .resx and regenerate this file instead of editing it.
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Esri.Apf.Apps.TaskAssistantSDK.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property sCommandDoesNotExist() As String
            Get
                Return ResourceManager.GetString("sCommandDoesNotExist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sCommandEditorColumnTitle1() As String
            Get
                Return ResourceManager.GetString("sCommandEditorColumnTitle1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sCommandEditorColumnTitle2() As String
            Get
                Return ResourceManager.GetString("sCommandEditorColumnTitle2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sCommandEditorColumnTitle3() As String
            Get
                Return ResourceManager.GetString("sCommandEditorColumnTitle3", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sCommandItems() As String
            Get
                Return ResourceManager.GetString("sCommandItems", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sCommandParameterInvalidChars() As String
            Get
                Return ResourceManager.GetString("sCommandParameterInvalidChars", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sCommandParameterInvalidCharsCaption() As String
            Get
                Return ResourceManager.GetString("sCommandParameterInvalidCharsCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sCommandProgIdNotNull() As String
            Get
                Return ResourceManager.GetString("sCommandProgIdNotNull", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sCompositeTemplateCaption() As String
            Get
                Return ResourceManager.GetString("sCompositeTemplateCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sCompositeTemplateChildTemplates() As String
            Get
                Return ResourceManager.GetString("sCompositeTemplateChildTemplates", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sConstructionToolDoesNotExist() As String
            Get
                Return ResourceManager.GetString("sConstructionToolDoesNotExist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sDataFrame() As String
            Get
                Return ResourceManager.GetString("sDataFrame", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sDataFrameDefaultName() As String
            Get
                Return ResourceManager.GetString("sDataFrameDefaultName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sDataFrameDoesNotExist() As String
            Get
                Return ResourceManager.GetString("sDataFrameDoesNotExist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sDeleteStyle() As String
            Get
                Return ResourceManager.GetString("sDeleteStyle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sDeleteStyleCaption() As String
            Get
                Return ResourceManager.GetString("sDeleteStyleCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sDeleteStyleReservedError() As String
            Get
                Return ResourceManager.GetString("sDeleteStyleReservedError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sDescriptionConvertError() As String
            Get
                Return ResourceManager.GetString("sDescriptionConvertError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sEditTaskCategoryNotAvailable() As String
            Get
                Return ResourceManager.GetString("sEditTaskCategoryNotAvailable", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sEditTaskDoesNotExist() As String
            Get
                Return ResourceManager.GetString("sEditTaskDoesNotExist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sEditTaskNotSupported() As String
            Get
                Return ResourceManager.GetString("sEditTaskNotSupported", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sEnumChangeStateOff() As String
            Get
                Return ResourceManager.GetString("sEnumChangeStateOff", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sEnumChangeStateOn() As String
            Get
                Return ResourceManager.GetString("sEnumChangeStateOn", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sEnumChangeStateUnchanged() As String
            Get
                Return ResourceManager.GetString("sEnumChangeStateUnchanged", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sExportStyle() As String
            Get
                Return ResourceManager.GetString("sExportStyle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sExportStylesCaption() As String
            Get
                Return ResourceManager.GetString("sExportStylesCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sExportStylesCaption2() As String
            Get
                Return ResourceManager.GetString("sExportStylesCaption2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sExportStylesError() As String
            Get
                Return ResourceManager.GetString("sExportStylesError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sExportStylesError2() As String
            Get
                Return ResourceManager.GetString("sExportStylesError2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sExportStylesError3() As String
            Get
                Return ResourceManager.GetString("sExportStylesError3", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sExportToolTip() As String
            Get
                Return ResourceManager.GetString("sExportToolTip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sFileOpenDialogSelectFile() As String
            Get
                Return ResourceManager.GetString("sFileOpenDialogSelectFile", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sGPEditorColumnTitle1() As String
            Get
                Return ResourceManager.GetString("sGPEditorColumnTitle1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sGPEditorColumnTitle2() As String
            Get
                Return ResourceManager.GetString("sGPEditorColumnTitle2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sGPEditorColumnTitle3() As String
            Get
                Return ResourceManager.GetString("sGPEditorColumnTitle3", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sGPItemDoesNotExist() As String
            Get
                Return ResourceManager.GetString("sGPItemDoesNotExist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sGPItemDoesNotExist2() As String
            Get
                Return ResourceManager.GetString("sGPItemDoesNotExist2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sGPItems() As String
            Get
                Return ResourceManager.GetString("sGPItems", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sGPNameNotNull() As String
            Get
                Return ResourceManager.GetString("sGPNameNotNull", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sImportStyle() As String
            Get
                Return ResourceManager.GetString("sImportStyle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sImportStylesCaption() As String
            Get
                Return ResourceManager.GetString("sImportStylesCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sImportStylesError() As String
            Get
                Return ResourceManager.GetString("sImportStylesError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sImportStylesError2() As String
            Get
                Return ResourceManager.GetString("sImportStylesError2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sImportToolTip() As String
            Get
                Return ResourceManager.GetString("sImportToolTip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sLayerDoesNotExist() As String
            Get
                Return ResourceManager.GetString("sLayerDoesNotExist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sLayerEditorSwitchDataFrame() As String
            Get
                Return ResourceManager.GetString("sLayerEditorSwitchDataFrame", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sLayerEditorSwitchDataFrameCaption() As String
            Get
                Return ResourceManager.GetString("sLayerEditorSwitchDataFrameCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sLayerItems() As String
            Get
                Return ResourceManager.GetString("sLayerItems", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sLayerNameNotNull() As String
            Get
                Return ResourceManager.GetString("sLayerNameNotNull", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sLoadFolderError() As String
            Get
                Return ResourceManager.GetString("sLoadFolderError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNewStyleCaption() As String
            Get
                Return ResourceManager.GetString("sNewStyleCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNoConfiguration() As String
            Get
                Return ResourceManager.GetString("sNoConfiguration", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNodeEditor() As String
            Get
                Return ResourceManager.GetString("sNodeEditor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNoDescription() As String
            Get
                Return ResourceManager.GetString("sNoDescription", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNodeStyleFileOpenCaption() As String
            Get
                Return ResourceManager.GetString("sNodeStyleFileOpenCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNodeStyleFileOpenError() As String
            Get
                Return ResourceManager.GetString("sNodeStyleFileOpenError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNodeStyleFileOpenError2() As String
            Get
                Return ResourceManager.GetString("sNodeStyleFileOpenError2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNodeStyleFileOpenError3() As String
            Get
                Return ResourceManager.GetString("sNodeStyleFileOpenError3", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNodeStyleFileOpenErrorCaption() As String
            Get
                Return ResourceManager.GetString("sNodeStyleFileOpenErrorCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNone() As String
            Get
                Return ResourceManager.GetString("sNone", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sNotAvailable() As String
            Get
                Return ResourceManager.GetString("sNotAvailable", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sParentHasConfiguration() As String
            Get
                Return ResourceManager.GetString("sParentHasConfiguration", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridCategoryAppearance() As String
            Get
                Return ResourceManager.GetString("sPropGridCategoryAppearance", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridCategoryApplication() As String
            Get
                Return ResourceManager.GetString("sPropGridCategoryApplication", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridCategoryArcmap() As String
            Get
                Return ResourceManager.GetString("sPropGridCategoryArcmap", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridCategoryBehavior() As String
            Get
                Return ResourceManager.GetString("sPropGridCategoryBehavior", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridCategoryDesign() As String
            Get
                Return ResourceManager.GetString("sPropGridCategoryDesign", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridCategoryEdit() As String
            Get
                Return ResourceManager.GetString("sPropGridCategoryEdit", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridCategorySnapping() As String
            Get
                Return ResourceManager.GetString("sPropGridCategorySnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridCategoryStorage() As String
            Get
                Return ResourceManager.GetString("sPropGridCategoryStorage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridCategoryTOC() As String
            Get
                Return ResourceManager.GetString("sPropGridCategoryTOC", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridConstructionToolItem() As String
            Get
                Return ResourceManager.GetString("sPropGridConstructionToolItem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescCommandItems() As String
            Get
                Return ResourceManager.GetString("sPropGridDescCommandItems", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescCommands() As String
            Get
                Return ResourceManager.GetString("sPropGridDescCommands", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescConstructionToolCategory() As String
            Get
                Return ResourceManager.GetString("sPropGridDescConstructionToolCategory", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescConstructionToolName() As String
            Get
                Return ResourceManager.GetString("sPropGridDescConstructionToolName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescDataFrame() As String
            Get
                Return ResourceManager.GetString("sPropGridDescDataFrame", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescDescription() As String
            Get
                Return ResourceManager.GetString("sPropGridDescDescription", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescEditFlag() As String
            Get
                Return ResourceManager.GetString("sPropGridDescEditFlag", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescEditLabel() As String
            Get
                Return ResourceManager.GetString("sPropGridDescEditLabel", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescEditTask() As String
            Get
                Return ResourceManager.GetString("sPropGridDescEditTask", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescGeoprocessing() As String
            Get
                Return ResourceManager.GetString("sPropGridDescGeoprocessing", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescGPItems() As String
            Get
                Return ResourceManager.GetString("sPropGridDescGPItems", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescId() As String
            Get
                Return ResourceManager.GetString("sPropGridDescId", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoAllSnapping() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoAllSnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoAllTOC() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoAllTOC", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoEdge() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoEdge", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoEnd() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoEnd", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoName() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoSelectable() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoSelectable", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoSubtype() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoSubtype", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoTOCHighlight() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoTOCHighlight", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoVertex() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoVertex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerInfoVisible() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerInfoVisible", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayerItems() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayerItems", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLayers() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLayers", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescLinkedSteps() As String
            Get
                Return ResourceManager.GetString("sPropGridDescLinkedSteps", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescName() As String
            Get
                Return ResourceManager.GetString("sPropGridDescName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescNodeStyle() As String
            Get
                Return ResourceManager.GetString("sPropGridDescNodeStyle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescOverride() As String
            Get
                Return ResourceManager.GetString("sPropGridDescOverride", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescReadOnly() As String
            Get
                Return ResourceManager.GetString("sPropGridDescReadOnly", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescriptionItem() As String
            Get
                Return ResourceManager.GetString("sPropGridDescriptionItem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSelectConstructionTool() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSelectConstructionTool", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSelectConstructionToolCategory() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSelectConstructionToolCategory", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSelectTargetLayer() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSelectTargetLayer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSelectTargetLayerSubtype() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSelectTargetLayerSubtype", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapCenterline() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapCenterline", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapCorner() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapCorner", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapEdge() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapEdge", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapEnd() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapEnd", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapIntersection() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapIntersection", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapPerp() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapPerp", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapping() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapSolid() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapSolid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapSurvey() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapSurvey", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapTopology() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapTopology", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescSnapVertex() As String
            Get
                Return ResourceManager.GetString("sPropGridDescSnapVertex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleDirty() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleDirty", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleFile() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleFile", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleFont() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleFont", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleImage() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleImage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleImageIndex() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleImageIndex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleName() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleParentImage() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleParentImage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleParentImageIndex() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleParentImageIndex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleReserved() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleReserved", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleSelectedImage() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleSelectedImage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleSelectedImageIndex() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleSelectedImageIndex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleTextBold() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleTextBold", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleTextColor() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleTextColor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleTextItalics() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleTextItalics", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescStyleTextUnderline() As String
            Get
                Return ResourceManager.GetString("sPropGridDescStyleTextUnderline", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescTargetLayer() As String
            Get
                Return ResourceManager.GetString("sPropGridDescTargetLayer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescTargetlayerDataframe() As String
            Get
                Return ResourceManager.GetString("sPropGridDescTargetlayerDataframe", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescTargetLayerName() As String
            Get
                Return ResourceManager.GetString("sPropGridDescTargetLayerName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescTargetLayerSubtype() As String
            Get
                Return ResourceManager.GetString("sPropGridDescTargetLayerSubtype", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescTemplate() As String
            Get
                Return ResourceManager.GetString("sPropGridDescTemplate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescTreeNode() As String
            Get
                Return ResourceManager.GetString("sPropGridDescTreeNode", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescUnsupportedElements() As String
            Get
                Return ResourceManager.GetString("sPropGridDescUnsupportedElements", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescUsingClassicSnapping() As String
            Get
                Return ResourceManager.GetString("sPropGridDescUsingClassicSnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridDescValidationErrors() As String
            Get
                Return ResourceManager.GetString("sPropGridDescValidationErrors", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyConstructionToolCategory() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyConstructionToolCategory", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyConstructionToolName() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyConstructionToolName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoAllSnapping() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoAllSnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoAllTOC() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoAllTOC", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoEdge() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoEdge", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoEnd() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoEnd", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoName() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoSelectable() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoSelectable", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoSubtype() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoSubtype", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoTOCHighlight() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoTOCHighlight", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoVertex() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoVertex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyLayerInfoVisibility() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyLayerInfoVisibility", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepCommands() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepCommands", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepDataframe() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepDataframe", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepDesc() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepDesc", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepEditTask() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepEditTask", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepGPItems() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepGPItems", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepId() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepId", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepLayers() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepLayers", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepName() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepNodeStyle() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepNodeStyle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepSnapping() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepSnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepTargetLayer() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepTargetLayer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStepTemplate() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStepTemplate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleDefaultImage() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleDefaultImage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleFile() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleFile", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleFont() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleFont", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleImageIndex() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleImageIndex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleName() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleOpenImage() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleOpenImage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleOpenImageIndex() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleOpenImageIndex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleReserved() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleReserved", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleSelectedImage() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleSelectedImage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleSelectedImageIndex() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleSelectedImageIndex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleTextBold() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleTextBold", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleTextColor() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleTextColor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleTextItalics() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleTextItalics", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyStyleTextUnderlined() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyStyleTextUnderlined", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyTargetLayerName() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyTargetLayerName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridPropertyTargetLayerSubtype() As String
            Get
                Return ResourceManager.GetString("sPropGridPropertyTargetLayerSubtype", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridSnapAgentInfo() As String
            Get
                Return ResourceManager.GetString("sPropGridSnapAgentInfo", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridStepInfo() As String
            Get
                Return ResourceManager.GetString("sPropGridStepInfo", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sPropGridTargetLayerItem() As String
            Get
                Return ResourceManager.GetString("sPropGridTargetLayerItem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sRemoveStyleCaption2() As String
            Get
                Return ResourceManager.GetString("sRemoveStyleCaption2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sReservedStyle() As String
            Get
                Return ResourceManager.GetString("sReservedStyle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sReservedStyleEditError() As String
            Get
                Return ResourceManager.GetString("sReservedStyleEditError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sReservedStyleName() As String
            Get
                Return ResourceManager.GetString("sReservedStyleName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sSaveStyleCaption() As String
            Get
                Return ResourceManager.GetString("sSaveStyleCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sSnapAgentDoesNotExist() As String
            Get
                Return ResourceManager.GetString("sSnapAgentDoesNotExist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sSnappingSettings() As String
            Get
                Return ResourceManager.GetString("sSnappingSettings", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoCommandParams() As String
            Get
                Return ResourceManager.GetString("sStepInfoCommandParams", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoCommands() As String
            Get
                Return ResourceManager.GetString("sStepInfoCommands", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoCompositeTemplate() As String
            Get
                Return ResourceManager.GetString("sStepInfoCompositeTemplate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoDataFrame() As String
            Get
                Return ResourceManager.GetString("sStepInfoDataFrame", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoDescription() As String
            Get
                Return ResourceManager.GetString("sStepInfoDescription", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoEditTask() As String
            Get
                Return ResourceManager.GetString("sStepInfoEditTask", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoEditTemplate() As String
            Get
                Return ResourceManager.GetString("sStepInfoEditTemplate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoGPItems() As String
            Get
                Return ResourceManager.GetString("sStepInfoGPItems", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoLayerHighlight() As String
            Get
                Return ResourceManager.GetString("sStepInfoLayerHighlight", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoLayerName() As String
            Get
                Return ResourceManager.GetString("sStepInfoLayerName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoLayers() As String
            Get
                Return ResourceManager.GetString("sStepInfoLayers", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoLayerSelectable() As String
            Get
                Return ResourceManager.GetString("sStepInfoLayerSelectable", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoLayerSnapEdge() As String
            Get
                Return ResourceManager.GetString("sStepInfoLayerSnapEdge", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoLayerSnapEnd() As String
            Get
                Return ResourceManager.GetString("sStepInfoLayerSnapEnd", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoLayerSnapVertex() As String
            Get
                Return ResourceManager.GetString("sStepInfoLayerSnapVertex", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoLayerVisible() As String
            Get
                Return ResourceManager.GetString("sStepInfoLayerVisible", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoName() As String
            Get
                Return ResourceManager.GetString("sStepInfoName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoSnapping() As String
            Get
                Return ResourceManager.GetString("sStepInfoSnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoStyle() As String
            Get
                Return ResourceManager.GetString("sStepInfoStyle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoStyleNone() As String
            Get
                Return ResourceManager.GetString("sStepInfoStyleNone", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoSubtype() As String
            Get
                Return ResourceManager.GetString("sStepInfoSubtype", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoTargetlayer() As String
            Get
                Return ResourceManager.GetString("sStepInfoTargetlayer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoTemplateLayer() As String
            Get
                Return ResourceManager.GetString("sStepInfoTemplateLayer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoTemplateTemplate() As String
            Get
                Return ResourceManager.GetString("sStepInfoTemplateTemplate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStepInfoTemplateTool() As String
            Get
                Return ResourceManager.GetString("sStepInfoTemplateTool", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleFileExportError() As String
            Get
                Return ResourceManager.GetString("sStyleFileExportError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleFileReadError() As String
            Get
                Return ResourceManager.GetString("sStyleFileReadError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleFileRemoveError() As String
            Get
                Return ResourceManager.GetString("sStyleFileRemoveError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleFileSaveChanges() As String
            Get
                Return ResourceManager.GetString("sStyleFileSaveChanges", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleFileSaveChangesCaption() As String
            Get
                Return ResourceManager.GetString("sStyleFileSaveChangesCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleFileSaveError() As String
            Get
                Return ResourceManager.GetString("sStyleFileSaveError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleLoadError() As String
            Get
                Return ResourceManager.GetString("sStyleLoadError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleLoadErrorCaption() As String
            Get
                Return ResourceManager.GetString("sStyleLoadErrorCaption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleLoadingError() As String
            Get
                Return ResourceManager.GetString("sStyleLoadingError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleLoadNameError() As String
            Get
                Return ResourceManager.GetString("sStyleLoadNameError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleManager() As String
            Get
                Return ResourceManager.GetString("sStyleManager", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleName() As String
            Get
                Return ResourceManager.GetString("sStyleName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleNameChangeError() As String
            Get
                Return ResourceManager.GetString("sStyleNameChangeError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStyleNameChangeError2() As String
            Get
                Return ResourceManager.GetString("sStyleNameChangeError2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStylesNoneFound() As String
            Get
                Return ResourceManager.GetString("sStylesNoneFound", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sStylesNotSaved() As String
            Get
                Return ResourceManager.GetString("sStylesNotSaved", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sTargetLayerConvertError() As String
            Get
                Return ResourceManager.GetString("sTargetLayerConvertError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sTargetLayerDoesNotExist() As String
            Get
                Return ResourceManager.GetString("sTargetLayerDoesNotExist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sTargetLayerNotSupported() As String
            Get
                Return ResourceManager.GetString("sTargetLayerNotSupported", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sTemplateDoesNotExist() As String
            Get
                Return ResourceManager.GetString("sTemplateDoesNotExist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sTemplateItem() As String
            Get
                Return ResourceManager.GetString("sTemplateItem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sTemplateNotSupported() As String
            Get
                Return ResourceManager.GetString("sTemplateNotSupported", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sTemplateNotValid() As String
            Get
                Return ResourceManager.GetString("sTemplateNotValid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sUnsupportedConstructionTool() As String
            Get
                Return ResourceManager.GetString("sUnsupportedConstructionTool", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sUnsupportedEditTask() As String
            Get
                Return ResourceManager.GetString("sUnsupportedEditTask", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sUnsupportedFeatureTemplate() As String
            Get
                Return ResourceManager.GetString("sUnsupportedFeatureTemplate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sUnsupportedLayerEdgeSnapping() As String
            Get
                Return ResourceManager.GetString("sUnsupportedLayerEdgeSnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sUnsupportedLayerEndSnapping() As String
            Get
                Return ResourceManager.GetString("sUnsupportedLayerEndSnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sUnsupportedLayerVertexSnapping() As String
            Get
                Return ResourceManager.GetString("sUnsupportedLayerVertexSnapping", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sUnsupportedSnapAgent() As String
            Get
                Return ResourceManager.GetString("sUnsupportedSnapAgent", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sUnsupportedTargetLayer() As String
            Get
                Return ResourceManager.GetString("sUnsupportedTargetLayer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrCommands() As String
            Get
                Return ResourceManager.GetString("sValidationErrCommands", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrConstructionTool() As String
            Get
                Return ResourceManager.GetString("sValidationErrConstructionTool", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrDataFrame() As String
            Get
                Return ResourceManager.GetString("sValidationErrDataFrame", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrEditTask() As String
            Get
                Return ResourceManager.GetString("sValidationErrEditTask", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrElementNotSupported() As String
            Get
                Return ResourceManager.GetString("sValidationErrElementNotSupported", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrGPItems() As String
            Get
                Return ResourceManager.GetString("sValidationErrGPItems", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrLayers() As String
            Get
                Return ResourceManager.GetString("sValidationErrLayers", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrNodeStyle() As String
            Get
                Return ResourceManager.GetString("sValidationErrNodeStyle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrSnapAgents() As String
            Get
                Return ResourceManager.GetString("sValidationErrSnapAgents", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrTargetLayer() As String
            Get
                Return ResourceManager.GetString("sValidationErrTargetLayer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationErrTemplate() As String
            Get
                Return ResourceManager.GetString("sValidationErrTemplate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationWarningDesc() As String
            Get
                Return ResourceManager.GetString("sValidationWarningDesc", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationWarningNoConfig() As String
            Get
                Return ResourceManager.GetString("sValidationWarningNoConfig", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sValidationWarningParentConfig() As String
            Get
                Return ResourceManager.GetString("sValidationWarningParentConfig", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
