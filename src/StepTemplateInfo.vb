' Holds one edit-template choice for a workflow step: data frame, layer and template names plus a
' construction tool. The composite flag is derived from the layer name. The choice is stored as a
' single semicolon-separated CDATA value that PopulateFromWorkflowXmlNode reads back in the same
' four-field order that WriteToWorkflowXMLString writes. ToStringInternal builds the multi-line
' text used for display and for case-insensitive sorting, while ToString returns one fixed
' resource caption. mConstructionTool must exist before CopyStepInfo runs, because that method
' fills it in place.
Imports System.ComponentModel
Imports System.Text
Imports System.Xml
Imports System.Drawing.Design

<Serializable(), _
Editor(GetType(TemplateItemEditor), GetType(UITypeEditor))> _
Partial Public Class StepTemplateInfo
	Implements IStepInfoComponentWorkflow, ICloneable, IComparable

#Region "Members for template"
    Private msDataFrameName As String
    Private msLayerName As String
    Private msTemplateName As String
    Private mbIsComposite As Boolean
    ''' <summary>
    ''' Created by Init and by the three-argument constructor; CopyStepInfo copies into the existing
    ''' instance rather than replacing it.
    ''' </summary>
    Private mConstructionTool As ConstructionToolItem
#End Region

#Region "StepTemplateInfo Constructor"
    Public Sub New()
        Init()
    End Sub

	Public Sub New(ByVal sDataFrameName As String, ByVal sLayerName As String, ByVal sTemplateName As String)
        StepInfoLogger.Log("New StepTemplateInfo")

        msDataFrameName = sDataFrameName
        ' Assigned through the property rather than the field, so IsComposite is derived from the
        ' name in the same step.
        Me.LayerName = sLayerName
        msTemplateName = sTemplateName
        mConstructionTool = New ConstructionToolItem()
	End Sub

	Public Sub New(ByVal pStepTemplateInfo As StepTemplateInfo)
		' Me.New() runs Init first, so mConstructionTool exists before CopyStepInfo copies into
		' it.
		Me.New()
		CopyStepInfo(pStepTemplateInfo)
    End Sub
#End Region

#Region "Properties for template"
    <Browsable(False)> _
    Public Property DataFrameName() As String
        Get
            Return msDataFrameName
        End Get
        Set(ByVal value As String)
            msDataFrameName = value
        End Set
    End Property

    <Browsable(False)> _
    Public Property TemplateName() As String
        Get
            Return msTemplateName
        End Get
        Set(ByVal value As String)
            msTemplateName = value
        End Set
    End Property

    <Browsable(False)> _
    Public Property LayerName() As String
        Get
            Return msLayerName
        End Get
        Set(ByVal value As String)
            msLayerName = value

            ' The literal "#Composite#" marks a composite template; any other layer name,
            ' including an empty one, clears the flag.
            If msLayerName.CompareTo("#Composite#") = 0 Then
                mbIsComposite = True
            Else
                mbIsComposite = False
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property IsComposite() As Boolean
        Get
            Return mbIsComposite
        End Get
    End Property

    <Browsable(False)> _
    Public Property ConstructionTool() As ConstructionToolItem
        Get
            Return mConstructionTool
        End Get
        Set(ByVal value As ConstructionToolItem)
            mConstructionTool = value
        End Set
    End Property

#End Region

#Region "IStepInfoComponentWorkflow Members"

	''' <summary>
	''' The composite flag is copied directly rather than re-derived, and the tool is copied into
	''' the current instance. A Nothing source resets every field through Init.
	''' </summary>
	Public Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow) Implements IStepInfoComponentWorkflow.CopyStepInfo
		Dim pSource As StepTemplateInfo
		pSource = CType(pStepInfoSource, StepTemplateInfo)

		If Not pSource Is Nothing Then
			msDataFrameName = pSource.DataFrameName
			msLayerName = pSource.LayerName
			msTemplateName = pSource.TemplateName
			mbIsComposite = pSource.IsComposite

			mConstructionTool.CopyStepInfo(pSource.ConstructionTool)
		Else
			Init()
		End If
	End Sub

	Public Sub PopulateFromWorkflowXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoComponentWorkflow.PopulateFromWorkflowXmlNode
		'Node is template
		Dim sText As String
		Dim sa() As String

		sText = pNode.InnerText
		Dim sepstring As String
		sepstring = ";"

		' Resetting first means that text failing the checks below leaves an empty template rather
		' than earlier values.
		Init()
		'valid template string
		If sText.Contains(sepstring) Then
			sa = sText.Split(sepstring.ToCharArray())

			' Exactly four fields are required. For example, "Layers;Roads;Main;" splits into
			' "Layers", "Roads", "Main" and "", so the tool keeps its default. A name containing a
			' semicolon produces more parts, and the whole value is ignored.
			If sa.Length = 4 Then
                msDataFrameName = sa(0)

                msLayerName = sa(1)
                msTemplateName = sa(2)

                If sa(3).Trim.Length > 0 Then
                    mConstructionTool.Tool = sa(3)
                End If

                If msLayerName.CompareTo("#Composite#") = 0 Then
					mbIsComposite = True
				End If
			End If
		End If
	End Sub

	Public Sub WriteToWorkflowXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String) Implements IStepInfoComponentWorkflow.WriteToWorkflowXMLString
		' No element is written when no layer is set; the field order matches what
		' PopulateFromWorkflowXmlNode splits.
		If msLayerName.Length > 0 Then
			sBuf.Append(sIndent + "<edit_template><![CDATA[" + msDataFrameName + ";" + msLayerName + ";" + msTemplateName + ";" + mConstructionTool.Tool + "]]></edit_template>" + vbCrLf)
		End If
	End Sub
#End Region

#Region "Virtual Functions for Persistence"
	Protected Friend Overridable Sub ConfigFromString(ByVal sValue As String)
		'Never called for this component
	End Sub

	Protected Friend Overridable Function ConvertToString() As String
		'Never called for this component
		Return ToStringInternal()
	End Function
#End Region

#Region "ICloneable interface"
	''' <summary>
	''' This is the ICloneable implementation, built on the copy constructor; Clone returns the same
	''' copy typed as StepTemplateInfo.
	''' </summary>
	Private Function CloneMe() As Object Implements ICloneable.Clone
		Return New StepTemplateInfo(Me)
    End Function

    Public Function Clone() As StepTemplateInfo
        Return CType(CloneMe(), StepTemplateInfo)
    End Function
#End Region

#Region "IComparable interface"
	''' <summary>
	''' Ordering uses the lower-cased ToStringInternal text, so the data frame never affects it and
	''' letter case is ignored.
	''' </summary>
	Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
		Return (Me.ToStringInternal().ToLower().CompareTo(CType(obj, StepTemplateInfo).ToStringInternal().ToLower()))
	End Function
#End Region

    Private Sub Init()
        msDataFrameName = ""
        msLayerName = ""
        msTemplateName = ""
        mbIsComposite = false

		mConstructionTool = Nothing
		mConstructionTool = New ConstructionToolItem
    End Sub

    ''' <summary>
    ''' Returns the same resource caption for every instance; the per-template details come from
    ''' ToStringInternal.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return My.Resources.Resources.sTemplateItem
    End Function

	Protected Friend Overridable Function ToStringInternal() As String
		Dim sInfo As String

		sInfo = ""
		' An empty layer gives an empty string. A composite shows only its template name.
		' Otherwise the layer line comes first, followed by a template line and a tool line when
		' those are set, joined by CRLF.
		If msLayerName.Length > 0 Then
			If mbIsComposite Then
				sInfo = "  " + My.Resources.Resources.sStepInfoCompositeTemplate + " " + msTemplateName
			Else
				sInfo = "  " + My.Resources.Resources.sStepInfoTemplateLayer + " " + msLayerName

				If msTemplateName.Length > 0 Then
					sInfo &= (vbCrLf & "  " + My.Resources.Resources.sStepInfoTemplateTemplate + " " + msTemplateName)
				End If
			End If

			If mConstructionTool.Tool.Length > 0 Then
				sInfo &= (vbCrLf & "  " + My.Resources.Resources.sStepInfoTemplateTool + " " + mConstructionTool.ToolName)
			End If
		End If

		Return sInfo
	End Function
End Class
