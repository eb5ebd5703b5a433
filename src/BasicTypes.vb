' Shared helpers for the step info types: a display-name attribute that turns fixed keys into
' localized property-grid labels, constants for XML indentation and document wrapping, and a
' static logging front. The attribute keys sit on properties such as
' ConstructionToolItem.ToolName, and the grid reads DisplayName when it shows them, so the
' translation happens then, not when the attribute is built. Writers use the StepInfoGlobal
' values, for example sTab in ConstructionToolItemConfig.WriteToXMLString.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports Esri.Apf.Common.Logging

Public Class LocalizedDisplayNameAttribute
    Inherits DisplayNameAttribute

    ''' <summary>
    ''' sDisplay is a lookup key rather than the shown text; it is kept as DisplayNameValue.
    ''' </summary>
    Public Sub New(ByVal sDisplay As String)
        MyBase.New(sDisplay)
    End Sub

    ''' <summary>
    ''' Matches the key exactly and case-sensitively against a fixed list and returns the resource
    ''' string for the current UI culture. A key not listed falls through to the base and is shown
    ''' as typed, so a new localized label needs a line here as well as a resource entry.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            If DisplayNameValue.CompareTo("StepInfoName") = 0 Then Return My.Resources.sPropGridPropertyStepName
            If DisplayNameValue.CompareTo("StepInfoDesc") = 0 Then Return My.Resources.sPropGridPropertyStepDesc
            If DisplayNameValue.CompareTo("StepInfoId") = 0 Then Return My.Resources.sPropGridPropertyStepId
            If DisplayNameValue.CompareTo("StepInfoNodeStyle") = 0 Then Return My.Resources.sPropGridPropertyStepNodeStyle
            If DisplayNameValue.CompareTo("StepInfoDataframe") = 0 Then Return My.Resources.sPropGridPropertyStepDataframe
            If DisplayNameValue.CompareTo("StepInfoEditTask") = 0 Then Return My.Resources.sPropGridPropertyStepEditTask
            If DisplayNameValue.CompareTo("StepInfoTemplate") = 0 Then Return My.Resources.sPropGridPropertyStepTemplate
            If DisplayNameValue.CompareTo("StepInfoTargetLayer") = 0 Then Return My.Resources.sPropGridPropertyStepTargetLayer
            If DisplayNameValue.CompareTo("StepInfoCommands") = 0 Then Return My.Resources.sPropGridPropertyStepCommands
            If DisplayNameValue.CompareTo("StepInfoLayers") = 0 Then Return My.Resources.sPropGridPropertyStepLayers
            If DisplayNameValue.CompareTo("StepInfoGP") = 0 Then Return My.Resources.sPropGridPropertyStepGPItems
            If DisplayNameValue.CompareTo("StepInfoSnapAgents") = 0 Then Return My.Resources.sPropGridPropertyStepSnapping
            ' Both snapping keys map to the same resource, so properties tagged with either show
            ' the same label.
            If DisplayNameValue.CompareTo("StepInfoSnapping") = 0 Then Return My.Resources.sPropGridPropertyStepSnapping
            If DisplayNameValue.CompareTo("TargetLayername") = 0 Then Return My.Resources.sPropGridPropertyTargetLayerName
            If DisplayNameValue.CompareTo("TargetLayerSubType") = 0 Then Return My.Resources.sPropGridPropertyTargetLayerSubtype
            If DisplayNameValue.CompareTo("ConstructionToolName") = 0 Then Return My.Resources.sPropGridPropertyConstructionToolName
            If DisplayNameValue.CompareTo("ConstructionToolCategory") = 0 Then Return My.Resources.sPropGridPropertyConstructionToolCategory
            If DisplayNameValue.CompareTo("LayerInfoName") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoName
            If DisplayNameValue.CompareTo("LayerInfoSubtype") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoSubtype
            If DisplayNameValue.CompareTo("LayerInfoAllSnapping") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoAllSnapping
            If DisplayNameValue.CompareTo("LayerInfoVertex") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoVertex
            If DisplayNameValue.CompareTo("LayerInfoEdge") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoEdge
            If DisplayNameValue.CompareTo("LayerInfoEnd") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoEnd
            If DisplayNameValue.CompareTo("LayerInfoAllTOC") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoAllTOC
            If DisplayNameValue.CompareTo("LayerInfoVisibility") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoVisibility
            If DisplayNameValue.CompareTo("LayerInfoSelectable") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoSelectable
            If DisplayNameValue.CompareTo("LayerInfoTOCHighlight") = 0 Then Return My.Resources.sPropGridPropertyLayerInfoTOCHighlight
            If DisplayNameValue.CompareTo("StyleName") = 0 Then Return My.Resources.sPropGridPropertyStyleName
            If DisplayNameValue.CompareTo("StyleFileName") = 0 Then Return My.Resources.sPropGridPropertyStyleFile
            If DisplayNameValue.CompareTo("StyleImageIndex") = 0 Then Return My.Resources.sPropGridPropertyStyleImageIndex
            If DisplayNameValue.CompareTo("StyleSelectedImageIndex") = 0 Then Return My.Resources.sPropGridPropertyStyleSelectedImageIndex
            If DisplayNameValue.CompareTo("StyleOpenImageIndex") = 0 Then Return My.Resources.sPropGridPropertyStyleOpenImageIndex
            If DisplayNameValue.CompareTo("StyleReserved") = 0 Then Return My.Resources.sPropGridPropertyStyleReserved
            If DisplayNameValue.CompareTo("StyleDefaultImage") = 0 Then Return My.Resources.sPropGridPropertyStyleDefaultImage
            If DisplayNameValue.CompareTo("StyleSelectedImage") = 0 Then Return My.Resources.sPropGridPropertyStyleSelectedImage
            If DisplayNameValue.CompareTo("StyleOpenImage") = 0 Then Return My.Resources.sPropGridPropertyStyleOpenImage
            If DisplayNameValue.CompareTo("StyleTextColor") = 0 Then Return My.Resources.sPropGridPropertyStyleTextColor
            If DisplayNameValue.CompareTo("StyleTextBold") = 0 Then Return My.Resources.sPropGridPropertyStyleTextBold
            If DisplayNameValue.CompareTo("StyleTextItalics") = 0 Then Return My.Resources.sPropGridPropertyStyleTextItalics
            If DisplayNameValue.CompareTo("StyleTextUnderlined") = 0 Then Return My.Resources.sPropGridPropertyStyleTextUnderlined
            If DisplayNameValue.CompareTo("StyleFont") = 0 Then Return My.Resources.sPropGridPropertyStyleFont
            Return MyBase.DisplayName
        End Get
    End Property

End Class

' The StepInfoGlobal class contains
' global variables that should be available to
' the step info types.
Public Class StepInfoGlobal
    ''' <summary>
    ''' A space; with Indent it builds sTab.
    ''' </summary>
    Public Shared sIndentChar As Char = Microsoft.VisualBasic.ChrW(32)
    Public Shared Indent As Integer = 4
    ''' <summary>
    ''' Computed once when the class is first used; later changes to sIndentChar or Indent do not
    ''' rebuild sTab, which stays four spaces unless it is assigned directly.
    ''' </summary>
    Public Shared sTab As String = New String(sIndentChar, Indent)
    ''' <summary>
    ''' sHEADER opens &lt;root&gt; after the XML declaration and sFOOTER closes it, so anything
    ''' written between them must be complete elements.
    ''' </summary>
    Public Shared ReadOnly sHEADER As String = "<?xml version=""1.0""?>" & vbCrLf & "<root>" & vbCrLf
    Public Shared ReadOnly sFOOTER As String = "</root>"
    Public Shared ReadOnly DEFREGISTRYKEY As String = "SOFTWARE\ESRI\Applications\TaskAssistantSDK"
End Class

''' <summary>
''' Static front for one shared logger, so step info code can log without holding a logger of its
''' own.
''' </summary>
Public Class StepInfoLogger

    Private Shared mLogger As BaseLogger

    ''' <summary>
    ''' The shared constructor runs once, before the first member use, so every call reaches the
    ''' same DefaultLogger instance.
    ''' </summary>
    Shared Sub New()
        mLogger = NewLogger.DefaultLogger
    End Sub

    Public Shared ReadOnly Property InternalLogger() As BaseLogger
        Get
            Return mLogger
        End Get
    End Property

    ''' <summary>
    ''' Each overload forwards its arguments unchanged; any formatting or filtering is up to the
    ''' logger.
    ''' </summary>
    Public Shared Sub Log(sMsg As String)
        mLogger.Log(sMsg)
    End Sub
    Public Shared Sub Log(ByVal sLabel As String, ByVal sMsg As String)
        mLogger.Log(sLabel, sMsg)
    End Sub

    Public Shared Sub LogException(ex As System.Exception)
        mLogger.LogException(ex)
    End Sub

    Public Shared Sub LogException(ByVal sMsg As String, ex As System.Exception)
        mLogger.LogException(sMsg, ex)
    End Sub
End Class
