Imports System.ComponentModel
Imports System.Text
Imports System.Xml

''' <summary>
''' This object represents a collection of Snap Agents
''' </summary>
<Serializable()> _
Public Class SnapAgentInfoCollection
    Inherits CollectionBase
    Implements ICustomTypeDescriptor
    Implements IStepInfoComponentWorkflow
    Implements ICloneable


    ''' <summary>
    ''' constructor
    ''' </summary>
    Public Sub New()
        ' Starts empty. Workflow XML only updates agents already in the list, so entries must
        ' be added before it is read.
        Init()
    End Sub


    Public Sub Init()
        List.Clear()
    End Sub


    ''' <summary>
    ''' copy constructor
    ''' </summary>
    ''' <param name="pColl"></param>
    Public Sub New(ByVal pColl As SnapAgentInfoCollection)
        ' CopyStepInfo is Overridable, so on a subclass instance this runs the subclass copy.
        ' Each entry is rebuilt with New, so the source and the copy hold distinct agent
        ' objects.
        CopyStepInfo(pColl)
    End Sub


    ''' <summary>
    ''' This event is raised when a user changes the selection of a snap agent, before the actual change 'takes'
    ''' </summary>
    Public Event BeforeSnapAgentInfoChanged(ByVal sender As Object, ByVal e As SnapAgentInfoEventArgs)


    ''' <summary>
    ''' This method adds a snap agent to the collection
    ''' </summary>
    ''' <param name="snapAgent">snap agent to add</param>
    Public Overloads Sub Add(ByVal snapAgent As SnapAgentInfo)
        List.Add(snapAgent)
    End Sub

    ''' <summary>
    ''' This method removes a snap agent from the collection
    ''' </summary>
    ''' <param name="snapAgent">snap agent to remove</param>
    Public Overloads Sub Remove(ByVal snapAgent As SnapAgentInfo)
        List.Remove(snapAgent)
    End Sub


    ''' <summary>
    ''' Indexer method for the collection
    ''' </summary>
    ''' <param name="index">index in the collection</param>
    ''' <returns>The snap agent ths index corresponds to</returns>
    Public Function SnapAgent(ByVal index As Integer) As SnapAgentInfo
        ' Only the upper bound is checked. An index at or past Count gives Nothing instead of
        ' an exception, and the descriptors below rely on that when the list has shrunk since
        ' they were built.
        If index < List.Count Then
            Return CType(List(index), SnapAgentInfo)
        End If

        Return Nothing
    End Function


    ''' <summary>
    ''' Overridable method to clone this.  Callers should ultimately call Clone()
    ''' </summary>
    ''' <returns>A cloned copy of this object</returns>
    ''' <remarks>This is a new instance</remarks>
    Protected Overridable Function CloneMe() As Object
        ' Subclasses override this so Clone keeps the runtime type; SnapCommandItemCollection
        ' returns its own type here.
        Return New SnapAgentInfoCollection(Me)
    End Function

    ''' <summary>
    ''' This method clones this object
    ''' </summary>
    ''' <returns>cloned object</returns>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return CloneMe()
    End Function

    ''' <summary>
    ''' This method clones this object
    ''' </summary>
    ''' <returns>cloned object</returns>
    Public Overridable Function Clone() As SnapAgentInfoCollection
        ' The cast holds because every CloneMe shown returns this class or a subclass.
        Return CType(CloneMe(), SnapAgentInfoCollection)
    End Function


    ''' <summary>
    ''' This method supports the property grid; it returns the class name of this object
    ''' </summary>
    ''' <returns>name of the class</returns>
    Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        ' Passing True for noCustomTypeDesc makes TypeDescriptor use the default reflection
        ' description instead of calling back into this ICustomTypeDescriptor, which would
        ' recurse. The same applies to the calls below.
        Return TypeDescriptor.GetClassName(Me, True)
    End Function


    ''' <summary>
    ''' This method supports the property grid; it returns the attributes of this object
    ''' </summary>
    ''' <returns>attributes of this object</returns>
    Function GetAttributes() As System.ComponentModel.AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function


    ''' <summary>
    ''' This method supports the property grid; it returns the component name of this object
    ''' </summary>
    ''' <returns>name of the component</returns>
    Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function


    Function GetConverter() As System.ComponentModel.TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function


    ''' <summary>
    ''' Each descriptor reads its agent from the collection it captured, so the collection
    ''' itself owns every property.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function


    ''' <summary>
    ''' This method gets the snap agents, wrapped in property descriptors, for display
    ''' in the property grid
    ''' </summary>
    ''' <param name="attributes">array of attributes (ignored) - can be null</param>
    ''' <returns>PropertyDescriptorCollection of the snap agents</returns>
    Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        ' The attribute filter is ignored, so every agent is listed whatever filter the grid
        ' passes.
        Return GetProperties()

    End Function

    ''' <summary>
    ''' This method gets the snap agents, wrapped in property descriptors, for display
    ''' in the property grid
    ''' </summary>
    ''' <returns>PropertyDescriptorCollection of the snap agents</returns>
    Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        ' Built afresh on each call, with one descriptor per list position named "#0", "#1"
        ' and so on. The handler is added to the new descriptor each time, so no single
        ' descriptor gets it twice.
        Dim pds As New PropertyDescriptorCollection(Nothing)
        ' Create a new collection object PropertyDescriptorCollection
        ' Iterate the list of snap agents
        For i As Integer = 0 To List.Count - 1
            ' Create a PropertyDescriptor for the snap agent in the list
            Dim pd As New SnapAgentCollectionPropertyDescriptor(Me, i)
            ' Add it to the collection
            pds.Add(pd)
            ' Forwards the descriptor's event so listeners on the collection hear of a change
            ' before the agent's Snap is assigned.
            AddHandler pd.BeforeSnapAgentInfoChanged, AddressOf Me.HandleSnappingChanged
        Next

        ' return the property descriptor collection
        Return pds
    End Function


    ''' <summary>
    ''' this method copies the contents of pStepInfoSource to this
    ''' </summary>
    ''' <param name="pStepInfoSource">step info object to copy</param>
    Public Overridable Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow) Implements IStepInfoComponentWorkflow.CopyStepInfo

        Dim pSnapAgent As SnapAgentInfo

        ' make a new copy of the source
        Init()

        ' The source must be a SnapAgentInfoCollection or the cast fails. Init above has
        ' already cleared this list, so copying replaces the existing entries rather than
        ' adding to them.
        Dim pSourceList As SnapAgentInfoCollection = CType(pStepInfoSource, SnapAgentInfoCollection)
        Dim pNewSnapAgent As SnapAgentInfo

        ' Each entry is copied as a plain SnapAgentInfo whatever its runtime type.
        ' SnapCommandItemCollection overrides this to keep SnapCommandItem entries.
        For Each pSnapAgent In pSourceList
            pNewSnapAgent = New SnapAgentInfo(pSnapAgent)
            Add(pNewSnapAgent)
        Next

    End Sub


    ''' <summary>
    ''' this method populates this object from the XML for workflow
    ''' </summary>
    ''' <param name="pNode">node in doc to populate this object's info from</param>
    Public Overridable Sub PopulateFromWorkflowXmlNode(ByVal pNode As XmlNode) Implements IStepInfoComponentWorkflow.PopulateFromWorkflowXmlNode

        Dim pSnapAgent As SnapAgentInfo
        Dim pSnappingsList As XmlNodeList
        Dim pSnapNode As XmlNode
        Dim sSnapAgent As String

        ' get all items called snapping
        pSnappingsList = pNode.SelectNodes("*[name() = 'snapping']")

        ' XML only changes agents already in the list and never adds one. A snapping node
        ' whose name matches nothing is logged and skipped, so the remaining nodes still load.
        For Each pSnapNode In pSnappingsList
            ' Each snapping node must have a snapagent child. Surrounding whitespace is
            ' trimmed before the case-insensitive name lookup.
            sSnapAgent = pSnapNode.SelectSingleNode("snapagent").InnerText.Trim()

            ' get the snap agent info object and populate it
            pSnapAgent = SnapAgentByName(sSnapAgent)
            If Not pSnapAgent Is Nothing Then
                pSnapAgent.PopulateFromWorkflowXmlNode(pSnapNode)
            Else
                StepInfoLogger.Log("PopulateFromWorkflowXmlNode: Invalid snapagent name '" + sSnapAgent + "'")
            End If

        Next
    End Sub

    ''' <summary>
    ''' this method writes this object to XML for workflow - this is the same as 
    ''' the workflow representation
    ''' </summary>
    ''' <param name="sBuf">string builder to write</param>
    ''' <param name="sIndent">string to indent</param>
    Public Overridable Sub WriteToWorkflowXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String) Implements IStepInfoComponentWorkflow.WriteToWorkflowXMLString
        Dim pSnapAgent As SnapAgentInfo

        ' Written in list order, and each agent writes its own element.
        For Each pSnapAgent In List()
            pSnapAgent.WriteToWorkflowXMLString(sBuf, sIndent)
        Next
    End Sub


    ''' <summary>
    ''' This method sets the snapping state to 'state' for all snapping agents
    ''' </summary>
    ''' <param name="state">new state</param>
    Public Sub SetAllSnapping(ByVal [state] As StepInfo.EnumChangeState)
        ' Sets every entry in the list; with an empty list nothing changes.
        For Each pSnapAgent As SnapAgentInfo In List()
            pSnapAgent.Snap = [state]
        Next
    End Sub


    ''' <summary>
    ''' This method sets the snapping state to 'state' for the snapping agent name sSnapAgent
    ''' </summary>
    ''' <param name="sSnapAgent">name of the snap agent to change</param>
    ''' <param name="state">new state of the snap agent</param>
    Public Sub SetSnapping(ByVal sSnapAgent As String, ByVal [state] As StepInfo.EnumChangeState)
        Dim pSnapAgent As SnapAgentInfo = SnapAgentByName(sSnapAgent)

        ' An unknown name is ignored without logging, unlike an unknown name read from XML.
        If Not pSnapAgent Is Nothing Then
            pSnapAgent.Snap = [state]
        End If
    End Sub


    ''' <summary>
    ''' This method looks for the snapagent named sName and returns the snapping info object
    ''' for it. It returns Nothing if the snapping agent named sName cannot be found
    ''' </summary>
    ''' <param name="sName">name of the snap agent object to find</param>
    ''' <returns>the SnapAgentInfo object, or Nothing if it cannot be found</returns>
    Protected Function SnapAgentByName(ByVal sName As String) As SnapAgentInfo
        For Each pSnapAgent As SnapAgentInfo In List()
            ' Names that differ only in case match. If two agents share a name, the first in
            ' list order is returned and the later one cannot be reached by name. sName must
            ' not be Nothing.
            If pSnapAgent.SnapAgent.ToLower.CompareTo(sName.ToLower) = 0 Then
                Return pSnapAgent
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    '''  handler for snappingchanged event
    ''' </summary>
    ''' <param name="sender">object invoking the handler</param>
    ''' <param name="e">SnapAgentInfoEventArgs object</param>
    Friend Sub HandleSnappingChanged(ByVal sender As Object, ByVal e As SnapAgentInfoEventArgs)
        ' call the public event handler, if it exists
        RaiseEvent BeforeSnapAgentInfoChanged(Me, e)
    End Sub


    ''' <summary>
    ''' convert to a displayable string.
    ''' this is used to display info in the GUI window
    ''' </summary>
    ''' <returns>String representing this object</returns>
    Protected Friend Overloads Function ToStringInternal() As String
        ' Agent strings are joined with no separator; the 32 is only an initial capacity.
        Dim sb As New StringBuilder(32)
        For Each pSnapAgent As SnapAgentInfo In List()
            sb.Append(pSnapAgent.ToStringInternal())
        Next

        Return sb.ToString()
    End Function


    ''' <summary>
    ''' This method returns a unique string for this object, so the 
    ''' property grid shows it
    ''' </summary>
    ''' <returns>string to display</returns>
    ''' <remarks>need to return something unique for the property browser to work
    ''' With a collection editor</remarks>
    Public Overrides Function toString() As String
        Return " "
    End Function
End Class


''' <summary>
''' This object represents a snap agent entry as property descriptors, so it can be used in a collection of snapping agents
''' </summary>
Public Class SnapAgentCollectionPropertyDescriptor
    Inherits PropertyDescriptor

    ''' <summary>
    ''' The descriptor keeps the collection and a position, not the agent. Every read looks the
    ''' agent up again and sees whatever now sits at that index.
    ''' </summary>
    Dim collection As SnapAgentInfoCollection = Nothing
    Dim idx As Integer = -1

    ''' <summary>
    ''' Event raised when the user changes the config information
    ''' </summary>
    Public Event BeforeSnapAgentInfoChanged(ByVal sender As Object, ByVal e As SnapAgentInfoEventArgs)


    Public Sub New(ByVal coll As SnapAgentInfoCollection, ByVal i As Integer)
        ' The base name "#i" is unique within one collection even when two agents share a
        ' name; the grid shows DisplayName instead.
        MyBase.New("#" + i.ToString(), Nothing)

        collection = coll
        idx = i
    End Sub

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return True
    End Function


    ''' <summary>
    ''' The component argument is ignored, and the value always comes from the captured
    ''' collection.
    ''' </summary>
    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return collection.SnapAgent(idx)
    End Function


    Public Overrides ReadOnly Property ComponentType() As Type
        Get
            Return collection.GetType()
        End Get
    End Property

    ''' <summary>
    ''' The agent's runtime type, or Nothing when the index is past the end of the list.
    ''' </summary>
    Public Overrides ReadOnly Property PropertyType() As Type
        Get
            Dim snapAgent As SnapAgentInfo = collection.SnapAgent(idx)

            If Not snapAgent Is Nothing Then
                Return snapAgent.GetType()
            End If

            Return Nothing
        End Get
    End Property


    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub ResetValue(ByVal component As Object)

    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' set the enum value for the config entry if the item specified matches the item found
    ''' </summary>
    ''' <param name="component">item to check</param>
    ''' <param name="value">flag to set</param>
    ''' <remarks></remarks>
    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)

        ' The index must still be in range, because the event args below read from the agent.
        Dim snapAgent As SnapAgentInfo = collection.SnapAgent(idx)
        ' The value is passed through LocalizedEnumConverter for EnumChangeState, so whatever
        ' form the grid supplies becomes the enum before anything changes.
        Dim lec As New LocalizedEnumConverter(GetType(StepInfo.EnumChangeState))

        Dim eState As StepInfo.EnumChangeState = CType(lec.ConvertFrom(value), StepInfo.EnumChangeState)

        ' The event is raised before Snap is assigned, so handlers see the old state on the
        ' agent and the new one in the event args. Nothing here checks a handler's result; the
        ' assignment follows unless a handler throws.
        OnBeforeSnapAgentInfoChanged(New SnapAgentInfoEventArgs(snapAgent, snapAgent.SnapAgent, eState))

        snapAgent.Snap = eState
    End Sub


    Public Overrides ReadOnly Property Attributes() As System.ComponentModel.AttributeCollection
        Get
            Return New System.ComponentModel.AttributeCollection(Nothing)
        End Get
    End Property


    ''' <summary>
    ''' Shows the agent's own name, and returns a single space when the index is past the end.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Dim snapAgent As SnapAgentInfo = collection.SnapAgent(idx)

            If Not snapAgent Is Nothing Then
                Return snapAgent.SnapAgent
            End If

            Return " "
        End Get
    End Property


    ''' <summary>
    ''' Same text as DisplayName, so the grid's help pane repeats the agent name.
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return Me.DisplayName
        End Get
    End Property


    ''' <summary>
    ''' Grouping in the grid follows each agent's own Category.
    ''' </summary>
    Public Overrides ReadOnly Property Category() As String
        Get
            Dim snapAgent As SnapAgentInfo = collection.SnapAgent(idx)

            If Not snapAgent Is Nothing Then
                Return snapAgent.Category
            End If

            Return " "
        End Get
    End Property


    ''' <summary>
    ''' Stays index-based while DisplayName shows the agent name.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "#" + idx.ToString()
        End Get
    End Property


    ' Raises the BeforeSnapAgentInfoChanged event
    Protected Overridable Sub OnBeforeSnapAgentInfoChanged(ByVal e As SnapAgentInfoEventArgs)
        ' Invokes the delegates.
        RaiseEvent BeforeSnapAgentInfoChanged(collection, e)
    End Sub

End Class

''' <summary>
''' This displays the UI for editing config entries for a snap collection
''' </summary>
Public Class SnappingItemEditor
    Inherits System.Drawing.Design.UITypeEditor

    ''' <summary>
    ''' Shared across all editor instances. It is set to True whenever the dialog is about to be
    ''' shown and is not cleared in this class.
    ''' </summary>
    Public Shared ControlInvoked As Boolean

    ''' <summary>
    ''' Displays the UI for the value type that corresponds to the value parameter.
    ''' </summary>
    ''' <param name="context">A System.ComponentModel.ITypeDescriptorContext that can be used to gain additional context information.</param>
    ''' <param name="provider">An System.IServiceProvider that this editor can use to obtain services.</param>
    ''' <param name="value">he object to edit.</param>
    ''' <returns>edited object</returns>
    Public Overloads Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object

        If value Is Nothing Then
            value = New StepSnappingInfo(New SnapAgentInfoCollection)
        End If

        ' value must be a StepSnappingInfo.
        Dim itemList As StepSnappingInfo = CType(value, StepSnappingInfo)
        Dim retVal As StepSnappingInfo = itemList

        Dim theDlg As New SnapAgentCollectionEditorDlg
        ' GetItemInfo hands over the held collection itself, not a copy.
        theDlg.Snapping = itemList.GetItemInfo

        ' Without an editor service no dialog is shown and the original value is returned.
        Dim editorService As System.Windows.Forms.Design.IWindowsFormsEditorService = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)

        ' Display the UI
        If Not editorService Is Nothing Then
            ControlInvoked = True
            ' Any result other than Cancel is taken as acceptance. The StepSnappingInfo
            ' constructor clones the dialog's collection, so the returned value does not share
            ' it with the dialog.
            If editorService.ShowDialog(theDlg) <> System.Windows.Forms.DialogResult.Cancel Then
                retVal = New StepSnappingInfo(theDlg.Snapping)
            End If
        End If

        ' Disposed whether or not the dialog was shown.
        theDlg.Dispose()
        theDlg = Nothing


        ' The original value when the dialog was cancelled or there was no editor service.
        Return retVal

    End Function

    ''' <summary>
    ''' Get the value to indicate what style the edit is: Modal or DropDown
    ''' </summary>
    ''' <param name="context">A System.ComponentModel.ITypeDescriptorContext that can be used to gain additional context information.</param>
    ''' <returns>edit type</returns>
    Public Overloads Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' Modal only when there is an instance being edited. Otherwise the base UITypeEditor
        ' style is used, which is None.
        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) Then
            Return System.Drawing.Design.UITypeEditorEditStyle.Modal
        End If

        Return MyBase.GetEditStyle(context)
    End Function

End Class ' class SnappingItemEditor


''' <summary>
''' This object represents the snapping info for a step
''' </summary>
<Serializable()> _
<Editor(GetType(SnappingItemEditor), GetType(System.Drawing.Design.UITypeEditor))> _
Public Class StepSnappingInfo

    Private mColl As SnapAgentInfoCollection

    Public Sub New(ByVal arrItemList As SnapAgentInfoCollection)
        ' arrItemList must not be Nothing. Clone is Overridable, so a
        ' SnapCommandItemCollection stays one, and later edits to the argument do not reach
        ' this object.
        mColl = arrItemList.Clone()
    End Sub

    ''' <summary>
    ''' This method returns the array of snapping info objects
    ''' </summary>
    ''' <returns>array of snap snapping info objects</returns>
    Friend Overridable Function GetItemInfo() As SnapAgentInfoCollection
        ' Returns the field itself, so changes made through it alter this object.
        Return mColl
    End Function

    ''' <summary>
    ''' Default label for the button in the property window
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function ToString() As String
        ' The label comes from resources and does not reflect the snapping settings held.
        Return My.Resources.sSnappingSettings
    End Function
End Class ' class StepSnappingInfo
