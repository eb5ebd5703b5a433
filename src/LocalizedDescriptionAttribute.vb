' Replaces description keys given on properties with localized help text from the project
' resources, for display in the PropertyGrid's description pane. The key passed to the constructor
' stays in DescriptionValue. On every read, the Description getter compares it against a fixed
' list of keys and returns the matching resource string. A key with no match comes back unchanged
' through the base property. Most keys are matched without regard to case, while the layer-info
' group is matched case-sensitively.
Option Explicit On 
Option Strict On

Imports System.ComponentModel

''' <summary>
''' Used as an attribute on properties; the framework reads Description when the grid needs help
''' text, so this class only translates and holds no state beyond the key.
''' </summary>
Public Class LocalizedDescriptionAttribute
Inherits DescriptionAttribute

    ''' <summary>
    ''' The argument is a lookup key rather than display text; an unknown key is shown as-is.
    ''' </summary>
    Public Sub New(ByVal sDesc As String)
        MyBase.New(sDesc)
    End Sub
    ''' <summary>
    ''' Nothing is cached, so each read walks the chain from the top and returns the first match;
    ''' because every test is full-string equality, the order of the branches does not change which
    ''' resource wins.
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get

            ' The key is lowercased and compared to a lowercase literal, so DescAttName,
            ' descattname and DESCATTNAME all give sPropGridDescName. The key must not be Nothing,
            ' because ToLower is called on it with no Try around the chain.
            If DescriptionValue.ToLower.CompareTo("descattname") = 0 Then
                Return My.Resources.Resources.sPropGridDescName
            ElseIf DescriptionValue.ToLower.CompareTo("descattdesc") = 0 Then
                Return My.Resources.Resources.sPropGridDescDescription
            ElseIf DescriptionValue.ToLower.CompareTo("descattid") = 0 Then
                Return My.Resources.Resources.sPropGridDescId
            ElseIf DescriptionValue.ToLower.CompareTo("descattnodestyle") = 0 Then
                Return My.Resources.Resources.sPropGridDescNodeStyle
            ElseIf DescriptionValue.ToLower.CompareTo("descattdataframe") = 0 Then
                Return My.Resources.Resources.sPropGridDescDataFrame
            ElseIf DescriptionValue.ToLower.CompareTo("descattedittask") = 0 Then
                Return My.Resources.Resources.sPropGridDescEditTask
            ElseIf DescriptionValue.ToLower.CompareTo("descatttemplate") = 0 Then
                Return My.Resources.Resources.sPropGridDescTemplate
            ElseIf DescriptionValue.ToLower.CompareTo("descatttargetlayer") = 0 Then
                Return My.Resources.Resources.sPropGridDescTargetLayer
            ElseIf DescriptionValue.ToLower.CompareTo("descattcommands") = 0 Then
                Return My.Resources.Resources.sPropGridDescCommands
            ElseIf DescriptionValue.ToLower.CompareTo("descattcommanditems") = 0 Then
                Return My.Resources.Resources.sPropGridDescCommandItems
            ElseIf DescriptionValue.ToLower.CompareTo("descattlayers") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayers
            ElseIf DescriptionValue.ToLower.CompareTo("descattlayeritems") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerItems
            ElseIf DescriptionValue.ToLower.CompareTo("descattgp") = 0 Then
                ' The geoprocessing pair follows the same pattern as commands and layers: one key
                ' for the collection and one for its items.
                Return My.Resources.Resources.sPropGridDescGeoprocessing
            ElseIf DescriptionValue.ToLower.CompareTo("descattgpitems") = 0 Then
                Return My.Resources.Resources.sPropGridDescGPItems
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagents") = 0 Then
                ' This key and descattsnapping further down both return sPropGridDescSnapping, so
                ' either spelling on a property shows the same text.
                Return My.Resources.Resources.sPropGridDescSnapping
            ElseIf DescriptionValue.ToLower.CompareTo("descatttreenode") = 0 Then
                Return My.Resources.Resources.sPropGridDescTreeNode
            ElseIf DescriptionValue.ToLower.CompareTo("descattvalidationerrs") = 0 Then
                ' The key uses the short form validationerrs while the resource is
                ' sPropGridDescValidationErrors; the literal must match the short form after
                ' lowercasing.
                Return My.Resources.Resources.sPropGridDescValidationErrors
            ElseIf DescriptionValue.ToLower.CompareTo("descattunsupportedelements") = 0 Then
                Return My.Resources.Resources.sPropGridDescUnsupportedElements
            ElseIf DescriptionValue.ToLower.CompareTo("descattlinkedsteps") = 0 Then
                Return My.Resources.Resources.sPropGridDescLinkedSteps
            ElseIf DescriptionValue.ToLower.CompareTo("descatteditmode") = 0 Then
                ' Here and at descattforceproperties the resource name differs from the key
                ' (EditFlag, Override), so search by key, not by resource name, when changing one.
                Return My.Resources.Resources.sPropGridDescEditFlag
            ElseIf DescriptionValue.ToLower.CompareTo("descatteditlabel") = 0 Then
                Return My.Resources.Resources.sPropGridDescEditLabel
            ElseIf DescriptionValue.ToLower.CompareTo("descattforceproperties") = 0 Then
                Return My.Resources.Resources.sPropGridDescOverride
            ElseIf DescriptionValue.ToLower.CompareTo("descattreadonly") = 0 Then
                Return My.Resources.Resources.sPropGridDescReadOnly

            ElseIf DescriptionValue.ToLower.CompareTo("descattstepinfo") = 0 Then
                ' From here some resource names drop the Desc part, as with sPropGridStepInfo,
                ' sPropGridTargetLayerItem, sPropGridDescriptionItem and
                ' sPropGridConstructionToolItem, so the resource name cannot be built from the
                ' key.
                Return My.Resources.Resources.sPropGridStepInfo
            ElseIf DescriptionValue.ToLower.CompareTo("descattusingclassicsnapping") = 0 Then
                Return My.Resources.Resources.sPropGridDescUsingClassicSnapping
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapping") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapping
            ElseIf DescriptionValue.ToLower.CompareTo("descatttargetlayername") = 0 Then
                ' The target-layer keys come in pairs, a plain key such as descatttargetlayername
                ' and a matching descattselect key, each with its own resource.
                Return My.Resources.Resources.sPropGridDescTargetLayerName
            ElseIf DescriptionValue.ToLower.CompareTo("descatttargetlayersubtype") = 0 Then
                Return My.Resources.Resources.sPropGridDescTargetLayerSubtype
            ElseIf DescriptionValue.ToLower.CompareTo("descattselecttargetlayer") = 0 Then
                Return My.Resources.Resources.sPropGridDescSelectTargetLayer
            ElseIf DescriptionValue.ToLower.CompareTo("descattselecttargetlayersubtype") = 0 Then
                Return My.Resources.Resources.sPropGridDescSelectTargetLayerSubtype
            ElseIf DescriptionValue.ToLower.CompareTo("descatttargetlayerdataframe") = 0 Then
                ' sPropGridDescTargetlayerDataframe has lowercase letters inside its name;
                ' resource names are identifiers, so it must be referenced exactly as written.
                Return My.Resources.Resources.sPropGridDescTargetlayerDataframe
            ElseIf DescriptionValue.ToLower.CompareTo("descatttargetlayeritem") = 0 Then
                Return My.Resources.Resources.sPropGridTargetLayerItem
            ElseIf DescriptionValue.ToLower.CompareTo("descattdescriptionitem") = 0 Then
                Return My.Resources.Resources.sPropGridDescriptionItem
            ElseIf DescriptionValue.ToLower.CompareTo("descattconstructiontoolname") = 0 Then
                Return My.Resources.Resources.sPropGridDescConstructionToolName
            ElseIf DescriptionValue.ToLower.CompareTo("descattconstructiontoolcategory") = 0 Then
                Return My.Resources.Resources.sPropGridDescConstructionToolCategory
            ElseIf DescriptionValue.ToLower.CompareTo("descattselectconstructiontool") = 0 Then
                Return My.Resources.Resources.sPropGridDescSelectConstructionTool
            ElseIf DescriptionValue.ToLower.CompareTo("descattselectconstructiontoolcategory") = 0 Then
                Return My.Resources.Resources.sPropGridDescSelectConstructionToolCategory
            ElseIf DescriptionValue.ToLower.CompareTo("descattconstructiontoolitem") = 0 Then
                Return My.Resources.Resources.sPropGridConstructionToolItem
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentperp") = 0 Then
                ' Snap agent keys all start with descattsnapagent; descattsnapagenttoponode maps
                ' to sPropGridDescSnapTopology, another name that differs from its key.
                Return My.Resources.Resources.sPropGridDescSnapPerp
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentedge") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapEdge
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentvertex") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapVertex
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagenttoponode") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapTopology
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentsurvey") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapSurvey
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentcenterline") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapCenterline
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentcorner") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapCorner
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentintersection") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapIntersection
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentend") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapEnd
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentsolid") = 0 Then
                Return My.Resources.Resources.sPropGridDescSnapSolid
            ElseIf DescriptionValue.ToLower.CompareTo("descattsnapagentinfo") = 0 Then
                ' descattsnapagentinfo returns sPropGridSnapAgentInfo, without Desc, and is the
                ' last lowercased key before the case-sensitive group.
                Return My.Resources.Resources.sPropGridSnapAgentInfo
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoHighlight") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoTOCHighlight
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoSelectable") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoSelectable
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoVisible") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoVisible
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoAllTOC") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoAllTOC
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoEnd") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoEnd
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoEdge") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoEdge
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoVertex") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoVertex
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoAllSnapping") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoAllSnapping
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoSubtype") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoSubtype
            ElseIf DescriptionValue.CompareTo("DescAttLayerInfoName") = 0 Then
                Return My.Resources.Resources.sPropGridDescLayerInfoName
                '-------end layerinfo------------------
            ElseIf DescriptionValue.ToLower.CompareTo("descattstylename") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleName
            ElseIf DescriptionValue.ToLower.CompareTo("descattstylefile") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleFile
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyledirty") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleDirty
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyleimageindex") = 0 Then
                ' The image-index keys and the image keys each have their own resource; the
                ' selected and parent variants are separate entries, not derived from the base
                ' one.
                Return My.Resources.Resources.sPropGridDescStyleImageIndex
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyleselectedimageindex") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleSelectedImageIndex
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyleparentimageindex") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleParentImageIndex
            ElseIf DescriptionValue.ToLower.CompareTo("descattstylereserved") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleReserved
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyleimage") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleImage
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyleparentimage") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleParentImage
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyleselectedimage") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleSelectedImage
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyletextcolor") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleTextColor
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyletextbold") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleTextBold
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyletextitalics") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleTextItalics
            ElseIf DescriptionValue.ToLower.CompareTo("descattstyletextunderline") = 0 Then
                Return My.Resources.Resources.sPropGridDescStyleTextUnderline
            ElseIf DescriptionValue.ToLower.CompareTo("descattstylefont") = 0 Then
                ' Adding a key means adding a branch above this End If and a resource string;
                ' outside the layer-info group the new literal must be lowercase, since it is
                ' compared against the lowercased key.
                Return My.Resources.Resources.sPropGridDescStyleFont
            End If

            ' Unmatched keys reach the base property, which returns DescriptionValue as given; for
            ' example, DescAttUnknown is shown exactly so.
            Return MyBase.Description
        End Get
    End Property
End Class
