''' <summary>
''' Supplies types for editing steps: a list of step styles looked up by name, a wrapper that shows
''' a style by its name, a provider that snapshots styles and rolls them back, and a property-grid
''' drop-down for choosing a target layer with its string converter. Styles are matched by calling
''' their own CompareTo with a name string. A style must be registered through AddStyleToReset or
''' UpdateStyleReset before DoStyleReset can restore it. The target-layer editor runs a
''' TargetLayerEditorCtl as a drop-down and returns a clone of the pick. TargetLayerItemConverter
''' turns items to and from "name,subtype" text.
''' </summary>
<System.Serializable()> Public Class StepInfoStyleList
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal pStepInfoStyle As StepInfoStyle)
        List.Add(pStepInfoStyle)

    End Sub

    Public Sub Remove(ByVal pStepInfoStyle As StepInfoStyle)
        If (List.Contains(pStepInfoStyle)) Then
            ' Removing a style that is not in the list is a no-op.
            List.Remove(pStepInfoStyle)
        End If
    End Sub

    Public Sub Remove(ByVal sStyleName As String)
        If (Contains(sStyleName)) Then
            ' The style is looked up again to get the stored instance, so only the first entry
            ' matching the name is removed.
            List.Remove(FindStyle(sStyleName))
        End If
    End Sub

    Public Function Contains(ByVal sStyleName As String) As Boolean
        Dim pEnum As System.Collections.IEnumerator = List.GetEnumerator()
        While (pEnum.MoveNext)
            ' Linear scan; the match test is the style's CompareTo against the name string
            ' returning zero.
            If CType(pEnum.Current, StepInfoStyle).CompareTo(sStyleName) = 0 Then Return True
        End While
        Return False
    End Function

    Public Function FindStyle(ByVal sStyleName As String) As StepInfoStyle
        Dim pEnum As System.Collections.IEnumerator = List.GetEnumerator()
        While (pEnum.MoveNext)
            If CType(pEnum.Current, StepInfoStyle).CompareTo(sStyleName) = 0 Then Return CType(pEnum.Current, StepInfoStyle)
        End While
        ' Nothing means no match; Remove(String) guards with Contains before using this.
        Return Nothing
    End Function

    Default Public Property Item(ByVal index As Int32) As StepInfoStyle
        Get
            Return CType(List.Item(index), StepInfoStyle)
        End Get
        Set(ByVal value As StepInfoStyle)
            List(index) = value
        End Set
    End Property

End Class

<System.Serializable(), System.ComponentModel.Editor(GetType(StepInfoStyleItemEditor), GetType(System.Drawing.Design.UITypeEditor))> _
Public Class StepNodeStyleInfo
    Implements System.ICloneable

    Private mStyle As StepInfoStyle = Nothing


    Public Sub New()
        ' do nothing here
    End Sub

    Public Sub New(ByVal nodeStyle As StepInfoStyle)
        mStyle = nodeStyle
    End Sub


    Public ReadOnly Property Style() As StepInfoStyle
        Get
            Return mStyle
        End Get
    End Property

    Public Overrides Function ToString() As String
        If (mStyle IsNot Nothing) Then
            Return mStyle.Name
        End If
        Return ""
    End Function

    Protected Overridable Function CloneMe() As Object
        ' The copy holds the same StepInfoStyle instance, so a change made through either
        ' wrapper's Style is seen by both.
        Return New StepNodeStyleInfo(mStyle)
    End Function

    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        ' Subclasses override CloneMe to change what Clone builds; the cast requires the result to
        ' still be a StepNodeStyleInfo.
        Return CType(CloneMe(), StepNodeStyleInfo)
    End Function

End Class

Public Class StyleResetProvider

    ''' <summary>
    ''' Keyed by the style instance itself, each value a StyleReset holding that style's snapshot.
    ''' </summary>
    Private mDictReset As System.Collections.Specialized.HybridDictionary

    ''' <summary>
    ''' Pairs a live style with a snapshot taken when the pair is built; Reset copies the snapshot
    ''' back into the live object.
    ''' </summary>
    Private Class StyleReset
        Implements IComparable


        Public mpOrig As StepInfoStyle
        Public mpCopy As StepInfoStyle

        Public Sub New(ByVal pOrig As StepInfoStyle)
            mpOrig = pOrig
            ' The snapshot is a new StepInfoStyle built from pOrig, a separate object from the
            ' live style.
            mpCopy = New StepInfoStyle(pOrig)
        End Sub

        Public Sub Reset(ByVal pOrig As StepInfoStyle)
            pOrig.CopyStyleInfo(mpCopy, False)
            ' Marks the style clean once the snapshot has been copied back into it.
            pOrig.IsDirty = False
        End Sub


        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Styles that compare equal by their own CompareTo still give 1 unless obj is the very
            ' same instance, so only the identical object counts as equal.
            Dim iRc As Integer = mpOrig.CompareTo(obj)
            If iRc = 0 Then
                If mpOrig Is CType(obj, StepInfoStyle) Then
                    Return 0
                Else
                    Return 1
                End If
            Else
                Return iRc
            End If
        End Function
    End Class

    Public Sub New()
        mDictReset = New System.Collections.Specialized.HybridDictionary
    End Sub

    Public Sub AddStyleToReset(ByVal pStepInfoStyle As StepInfoStyle)
        ' A style already registered keeps its first snapshot; UpdateStyleReset is the way to move
        ' the restore point.
        If Not mDictReset.Contains(pStepInfoStyle) Then
            mDictReset.Add(pStepInfoStyle, New StyleReset(pStepInfoStyle))
        End If
    End Sub

    Public Sub UpdateStyleReset(ByVal pStepInfoStyle As StepInfoStyle)
        Try
            ' Drops any older entry so the Add below does not fail on a duplicate key; the new
            ' entry records the style's state as of this call.
            mDictReset.Remove(pStepInfoStyle)
        Catch ex As Exception
        End Try
        mDictReset.Add(pStepInfoStyle, New StyleReset(pStepInfoStyle))
    End Sub

    Public Function DoStyleReset(ByVal pStepInfoStyle As StepInfoStyle) As StepInfoStyle
        ' HybridDictionary gives Nothing for an unknown key, so an unregistered style is returned
        ' untouched.
        Dim pReset As StyleReset = CType(mDictReset.Item(pStepInfoStyle), StyleReset)
        If pReset IsNot Nothing Then
            pReset.Reset(pStepInfoStyle)
        End If
        ' Returns the instance it was given, now restored in place.
        Return pStepInfoStyle
    End Function

    Public Sub DoStyleResetForAll()
        ' Restores each registered style to its own snapshot and keeps every entry, so a later
        ' reset goes back to the same point.
        For Each pReset As StyleReset In mDictReset.Values
            pReset.Reset(pReset.mpOrig)
        Next
    End Sub


End Class

Public Class TargetLayerEditor
    Inherits System.Drawing.Design.UITypeEditor
    '' USED WINDOWS FORM TreeView INSTEAD OF IMCTreeView to better handle key events.
    '' More romantic / 'properer' UI interface using LISTVIEW(like object inspector) or COMBOBOX brings problems of
    ''   not being able to use them with the custom dropdown control.
    ''   LISTVIEW :: comes with its own builtin dropdown component
    ''   COMBOBOX :: responds to scroll wheel which causes the task designer's visible area scroll and property selection change.
    '' An attempt was also made to convert property "name" string to a complex type which included both name and subtype.
    '' But as a result the property window inherently sorts properties by alphabetical order which may not be necessary so,
    '' just to satisfy the needs of multiselecting targets, diffentiating subtypes and appearing towards the bottom of propertyGrid
    '' i had to perform this compromise

    Public Shared ControlInvoked As Boolean

    Public Overloads Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As [Object]) As [Object]
        ' Can be Nothing when the host offers no editor service; then no drop-down is shown and
        ' the incoming value passes through.
        Dim oEditorService As System.Windows.Forms.Design.IWindowsFormsEditorService = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)
        Dim pCurValue As TargetLayerItem = CType(value, TargetLayerItem)
        Dim pCtl As TargetLayerEditorCtl = New TargetLayerEditorCtl(oEditorService)
        Dim sDataframe As String = ""
        If pCurValue IsNot Nothing Then sDataframe = pCurValue.DataFrameName
        ' Layer choices are scoped to the current value's data frame name, which is empty for a
        ' new value.
        pCtl.InitTargetLayerSelections(StepConfiguration.Instance.GetLayerItems(sDataframe), pCurValue)
        If oEditorService IsNot Nothing Then
            ' Cleared so the result depends only on what the drop-down leaves in
            ' SelectedTargetLayer.
            pCurValue = Nothing
            ControlInvoked = True
            ' Blocks until the control closes the drop-down; the pick is read afterwards.
            oEditorService.DropDownControl(pCtl)
            If pCtl.SelectedTargetLayer IsNot Nothing Then
                ' Cloned so the returned value is a separate object from the control's own item.
                pCurValue = pCtl.SelectedTargetLayer.Clone
            End If
        End If
        pCtl.Dispose()
        pCtl = Nothing
        ' An empty layer name counts as no target. A drop-down closed without a pick leaves the
        ' control's new empty item, so Nothing is returned.
        If pCurValue Is Nothing OrElse pCurValue.LayerName.Length = 0 Then
            Return Nothing
        Else
            Return pCurValue
        End If
    End Function

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' Drop-down style applies only when editing a real object; otherwise the base style is
        ' used.
        If context IsNot Nothing AndAlso context.Instance IsNot Nothing Then
            Return System.Drawing.Design.UITypeEditorEditStyle.DropDown
        End If
        Return MyBase.GetEditStyle(context)
    End Function
End Class

''' <summary>
''' Names a target layer, an optional subtype and a data frame. Sorting and the string converter
''' both use the "name,subtype" form, and only name and subtype are written to workflow XML.
''' </summary>
<System.ComponentModel.Editor(GetType(TargetLayerEditor), GetType(System.Drawing.Design.UITypeEditor)), Serializable(), System.ComponentModel.TypeConverterAttribute(GetType(TargetLayerItemConverter)), System.ComponentModel.DefaultProperty("Targetlayer"), LocalizedDescription("DescAttTargetLayerItem")> Public Class TargetLayerItem
    Implements IStepInfoComponentWorkflow
    Implements System.ICloneable
    Implements System.IComparable

    Private msName As String
    Private msSubtype As String
    Private msDataFrame As String


    Public Sub New()
        MyBase.new()
        msName = ""
        msSubtype = ""
        msDataFrame = ""
    End Sub

    Public Sub New(ByVal sTargetLayer As String)
        msName = sTargetLayer
        msDataFrame = ""
        msSubtype = ""

    End Sub

    Public Sub New(ByVal sTargetLayer As String, ByVal sTargetLayerSubtype As String)
        Me.New(sTargetLayer)
        msSubtype = sTargetLayerSubtype
    End Sub

    Public Sub New(ByVal pTargetLayer As TargetLayerItem)
        Me.new()
        ' Starts from empty fields, then copies name, subtype and data frame from the source.
        CopyStepInfo(pTargetLayer)
    End Sub

    <LocalizedDisplayName("TargetLayername"), LocalizedDescription("DescAttTargetLayername"), System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property LayerName() As String
        Get
            Return msName
        End Get
    End Property

    <LocalizedDescription("DescAttTargetLayerSubtype"), LocalizedDisplayName("TargetLayerSubType"), System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property LayerSubtype() As String
        Get
            Return msSubtype
        End Get
    End Property


    <LocalizedDescription("DescAttSelectTargetLayer"), System.ComponentModel.Browsable(False)> _
     Public Property TargetLayer() As String
        Get
            Return msName
        End Get
        Set(ByVal value As String)
            msName = value
        End Set
    End Property

    <LocalizedDescription("DescAttSelectTargetLayerSubtype"), System.ComponentModel.Browsable(False)> _
    Public Property TargetLayerSubtype() As String
        Get
            Return msSubtype
        End Get
        Set(ByVal value As String)
            msSubtype = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), LocalizedDescription("DescAttTargetLayerDataframe")> _
    Public Property DataFrameName() As String
        Get
            Return msDataFrame
        End Get
        Set(ByVal value As String)
            msDataFrame = value
        End Set
    End Property

    Public Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow) Implements IStepInfoComponentWorkflow.CopyStepInfo
        ' A source of another IStepInfoComponentWorkflow type makes CType throw
        ' InvalidCastException; a Nothing source gives an empty item because the fields are
        ' cleared first.
        Dim pSource As TargetLayerItem = CType(pStepInfoSource, TargetLayerItem)
        msName = ""
        msSubtype = ""
        msDataFrame = ""
        If pSource IsNot Nothing Then
            msName = pSource.TargetLayer
            msSubtype = pSource.TargetLayerSubtype
            msDataFrame = pSource.DataFrameName
        End If
    End Sub

    Public Sub PopulateFromWorkflowXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoComponentWorkflow.PopulateFromWorkflowXmlNode
        ' Without a name element the item is left exactly as it was, subtype and data frame
        ' included.
        If pNode.SelectSingleNode("name") Is Nothing Then Return
        msName = pNode.SelectSingleNode("name").InnerText
        If pNode.SelectSingleNode("subtype") IsNot Nothing Then
            msSubtype = pNode.SelectSingleNode("subtype").InnerText
        Else
            msSubtype = ""
        End If

        ' The data frame is not stored in workflow XML, so a load always clears it.
        msDataFrame = ""
    End Sub
    Public Sub WriteToWorkflowXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String) Implements IStepInfoComponentWorkflow.WriteToWorkflowXMLString
        ' An unnamed target writes no element at all; an empty subtype omits the subtype element,
        ' which the load side reads back as an empty subtype.
        If msName.Length > 0 Then
            sBuf.Append(sIndent & "<targetlayer>" & vbCrLf)
            sBuf.Append(sIndent & sTab & "<name><![CDATA[" & msName & "]]></name>" & vbCrLf)
            If msSubtype.Length > 0 Then sBuf.Append(sIndent & sTab & "<subtype><![CDATA[" & msSubtype & "]]></subtype>" & vbCrLf)
            sBuf.Append(sIndent & "</targetlayer>" & vbCrLf)
        End If
    End Sub

    Protected Friend Overridable Sub ConfigFromString(ByVal sValue As String)
        ' Empty text leaves every field as it was.
        If sValue.Length = 0 Then Return
        If InStr(sValue, ",") > 0 Then
            ' Only the first two parts are used: "Roads,Highway" gives name Roads and subtype
            ' Highway, and "a,b,c" drops c. Without a comma only the name is set and the subtype
            ' is left as it was.
            Dim arrTemp As String() = Split(sValue, ",")
            msName = arrTemp(0)
            msSubtype = arrTemp(1)
        Else
            msName = sValue
        End If
    End Sub

    Protected Friend Overridable Function ConvertToString() As String
        Return Me.ToStringInternal
    End Function

    Private Function CloneMe() As Object Implements System.ICloneable.Clone
        Return New TargetLayerItem(Me)
    End Function

    Public Overloads Function Clone() As TargetLayerItem
        Return CType(CloneMe(), TargetLayerItem)
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Case-insensitive comparison of the "name,subtype" strings, so "Roads,HWY" equals
        ' "roads,hwy"; obj must be a TargetLayerItem or the cast throws.
        Dim sCompareString As String = CType(obj, TargetLayerItem).ToStringInternal.ToLower

        Return ToStringInternal.ToLower.CompareTo(sCompareString)
    End Function

    Protected Friend Function ToStringInternal() As String
        If msSubtype.Length > 0 Then
            Return msName & "," & msSubtype
        Else
            Return msName
        End If
    End Function

    Public Overrides Function ToString() As String
        Return " "
    End Function
End Class

Friend Class TargetLayerItemConverter
    Inherits System.ComponentModel.ExpandableObjectConverter

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            Try
                Dim pTgt As New TargetLayerItem
                ' Any failure while parsing is rethrown as ArgumentException carrying the resource
                ' message formatted around the input text.
                pTgt.ConfigFromString(CStr(value))
                Return pTgt
            Catch ex As Exception
                Throw New ArgumentException(String.Format(My.Resources.sTargetLayerConvertError, CStr(value)))
            End Try
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is TargetLayerItem Then
            ' Uses the "name,subtype" form rather than ToString, so ConvertFrom can read the text
            ' back.
            Return CType(value, TargetLayerItem).ConvertToString
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(String) Then Return True
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
End Class
