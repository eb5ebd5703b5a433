' Holds one named display style for steps: up to three images, a text colour and bold, italic and
' underline flags, plus image-list slot numbers for the normal, executed and invalid-evaluated
' states. The public setters of the saved appearance properties mark the style dirty, and image
' setters also clear the matching slot numbers to -1. The constructors all run Init first, and the
' copy constructor then pulls everything through CopyStyleInfo, which Clone relies on.
' XmlSerializer attributes pick the persisted members, while the file name, reserved flag, dirty
' flag and slot numbers stay out of XML and out of binary serialization.
' UpdatePropertyGridAttributes flips read-only state in the property grid from the reserved flag.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Drawing
Imports Esri.Apf.Windows
Imports Esri.Apf.Apps.TaskAssistantSDK.TaskAssistantAppCommon

''' <summary>
''' Serialized under a "style" root element; ApfPropertySorter is the type converter that the
''' property grid uses for this class.
''' </summary>
<Serializable()> _
<XmlRoot("style")> _
<TypeConverter(GetType(Esri.Apf.Windows.ApfPropertySorter))> _
<DefaultProperty("Name")> _
Public Class StepInfoStyle
    Implements ICloneable, IComparable, System.Runtime.Serialization.IDeserializationCallback
    ''' <summary>
    ''' Style name, compared case-insensitively by CompareTo and IsIdentical and returned by
    ''' ToString.
    ''' </summary>
    Protected msName As String
    ''' <summary>
    ''' Images for the plain, selected and open node appearance; Nothing means no image is set.
    ''' </summary>
    Protected mimgImage As Image
    Protected mimgSelImage As Image
    Protected mimgOpenImage As Image

    ''' <summary>
    ''' Text appearance fields, combined by the FontStyle property and reset by SetDefaultFonts.
    ''' </summary>
    Protected mFontColor As Color
    Protected mFontBold As Boolean
    Protected mFontItalics As Boolean
    Protected mFontUnderline As Boolean
    ''' <summary>
    ''' Binary deserialization leaves NonSerialized fields at their defaults, so OnDeserialization
    ''' has to reset the file name and the indexes.
    ''' </summary>
    <NonSerialized()> _
    Protected msFileName As String
    ''' <summary>
    ''' True for styles that the property grid shows as read-only; it follows the name whenever the
    ''' Name setter runs.
    ''' </summary>
    <NonSerialized()> _
    Protected mbIsReserved As Boolean
    ''' <summary>
    ''' The nine slot numbers form three images times three states (plain, executed,
    ''' invalid-evaluated); -1 means no slot is assigned yet.
    ''' </summary>
    <NonSerialized()> _
    Protected miIndex As Integer 'image index
    <NonSerialized()> _
    Protected miSelIndex As Integer
    <NonSerialized()> _
    Protected miOpenIndex As Integer
    <NonSerialized()> _
    Protected miExecutedIndex As Integer
    <NonSerialized()> _
    Protected miExecutedSelIndex As Integer
    <NonSerialized()> _
    Protected miExecutedOpenIndex As Integer
    <NonSerialized()> _
    Protected miInvalidEvaluatedIndex As Integer
    <NonSerialized()> _
    Protected miInvalidEvaluatedSelIndex As Integer
    <NonSerialized()> _
    Protected miInvalidEvaluatedOpenIndex As Integer
    ''' <summary>
    ''' Set by every public setter of a persisted appearance property and by Name; cleared only by
    ''' Init or the IsDirty setter.
    ''' </summary>
    <NonSerialized()> _
    Private mbIsDirty As Boolean
    ''' <summary>
    ''' Init resets all fields before any overload below assigns its own values, so each overload
    ''' starts from the same defaults.
    ''' </summary>
    Public Sub New()

        Init()
        ' Logs the three primary slot numbers, which are all -1 at this point because Init has
        ' just run.
        Log("Done default ctor. image index values:" & vbCrLf & _
            "ImageIndex: " & miIndex & vbCrLf & _
            "OpenImageIndex: " & miOpenIndex & vbCrLf & _
            "SelectedImageIndex: " & miSelIndex & vbCrLf)
    End Sub
    ''' <summary>
    ''' Writes the field directly, so the reserved flag is not recomputed from the name and the
    ''' style is not marked dirty.
    ''' </summary>
    Public Sub New(ByVal sName As String)
        Me.New()
        msName = sName
    End Sub
    ''' <summary>
    ''' Takes the reserved flag from the caller rather than looking it up from the name as the Name
    ''' setter does.
    ''' </summary>
    Public Sub New(ByVal sName As String, ByVal bIsReserved As Boolean)
        Me.New()
        msName = sName
        mbIsReserved = bIsReserved
    End Sub
    ''' <summary>
    ''' Full copy including the file name; used by CloneMe.
    ''' </summary>
    Public Sub New(ByVal pStepInfoStyle As StepInfoStyle)
        Me.New()
        CopyStyleInfo(pStepInfoStyle, True)
    End Sub
    ''' <summary>
    ''' Persisted as the "name" element; assigning a name marks the style dirty and recalculates
    ''' Reserved, so the grid refreshes all properties.
    ''' </summary>
    <XmlElement("name")> _
    <LocalizedCategory("Design")> _
    <RefreshProperties(ComponentModel.RefreshProperties.All)> _
    <DefaultValue("")> _
    <LocalizedDisplayName("StyleName"), LocalizedDescription("DescAttStyleName")> _
    <Browsable(True)> _
    <ReadOnlyAttribute(False)> _
    Public Property Name() As String
        Get
            Return msName
        End Get

        Set(ByVal value As String)
            ' Dirty is set even when the new name equals the old one.
            mbIsDirty = True
            msName = value
            'sync up the reserved property with the new name
            mbIsReserved = StyleManager.IsReservedStyleName(msName)
        End Set
    End Property
    ''' <summary>
    ''' Read-only in the grid and ignored by XML; SetFileName and CopyStyleInfo with bCopyFile are
    ''' the only ways to change it.
    ''' </summary>
    <Browsable(True)> _
    <LocalizedCategory("Storage")> _
    <LocalizedDisplayName("StyleFileName")> _
    <LocalizedDescription("DescAttStyleFile")> _
    <DefaultValue("")> _
    <ParenthesizePropertyName(True)> _
    <XmlIgnore()> _
    <ReadOnlyAttribute(False)> _
    Public ReadOnly Property FileName() As String
        Get
            Return msFileName
        End Get
    End Property 'FileName
    ''' <summary>
    ''' Tracks unsaved edits; hidden from the grid and not persisted.
    ''' </summary>
    <LocalizedDisplayName("StyleIsDirty"), LocalizedDescription("DescAttStyleDirty")> _
    <Category("Internal")> _
    <XmlIgnore()> _
    <Browsable(False)> _
    <DefaultValue(False)> _
    Public Property IsDirty() As Boolean
        Get
            Return mbIsDirty
        End Get
        Set(ByVal value As Boolean)
            mbIsDirty = value
        End Set
    End Property

    ''' <summary>
    ''' The nine slot-number properties below only store and return the fields; none of them marks
    ''' the style dirty, and all are excluded from XML and hidden.
    ''' </summary>
    <Browsable(False)> _
    <DefaultValue(0)> _
    <Category("Internal")> _
    <LocalizedDisplayName("StyleImageIndex")> _
    <LocalizedDescription("DescAttStyleImageIndex")> _
    <XmlIgnore()> _
    Public Property ImageIndex() As Integer
        Get
            Return miIndex
        End Get
        Set(ByVal value As Integer)
            miIndex = value
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(0)> _
    <Category("Internal")> _
    <LocalizedDisplayName("StyleSelectedImageIndex")> _
    <LocalizedDescription("DescAttStyleSelectedImageIndex")> _
    <XmlIgnore()> _
    Public Property SelectedImageIndex() As Integer
        Get
            Return miSelIndex
        End Get
        Set(ByVal value As Integer)
            miSelIndex = value
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(0)> _
    <Category("Internal")> _
    <LocalizedDisplayName("StyleOpenImageIndex")> _
    <LocalizedDescription("DescAttStyleParentImageIndex")> _
    <XmlIgnore()> _
    Public Property OpenImageIndex() As Integer
        Get
            Return miOpenIndex
        End Get
        Set(ByVal value As Integer)
            miOpenIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Executed-state slots, cleared together with the primary slot of the same image when that
    ''' image is replaced.
    ''' </summary>
    <Browsable(False)> _
   <DefaultValue(0)> _
   <Category("Internal")> _
   <LocalizedDisplayName("StyleImageIndex")> _
   <LocalizedDescription("DescAttStyleImageIndex")> _
   <XmlIgnore()> _
   Public Property ExecutedImageIndex() As Integer
        Get
            Return miExecutedIndex
        End Get
        Set(ByVal value As Integer)
            miExecutedIndex = value
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(0)> _
    <Category("Internal")> _
    <LocalizedDisplayName("StyleSelectedImageIndex")> _
    <LocalizedDescription("DescAttStyleSelectedImageIndex")> _
    <XmlIgnore()> _
    Public Property ExecutedSelectedImageIndex() As Integer
        Get
            Return miExecutedSelIndex
        End Get
        Set(ByVal value As Integer)
            miExecutedSelIndex = value
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(0)> _
    <Category("Internal")> _
    <LocalizedDisplayName("StyleOpenImageIndex")> _
    <LocalizedDescription("DescAttStyleParentImageIndex")> _
    <XmlIgnore()> _
    Public Property ExecutedOpenImageIndex() As Integer
        Get
            Return miExecutedOpenIndex
        End Get
        Set(ByVal value As Integer)
            miExecutedOpenIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Invalid-evaluated-state slots, cleared in the same way by the image setters.
    ''' </summary>
    <Browsable(False)> _
    <DefaultValue(0)> _
     <Category("Internal")> _
     <LocalizedDisplayName("StyleImageIndex")> _
     <LocalizedDescription("DescAttStyleImageIndex")> _
     <XmlIgnore()> _
    Public Property InvalidEvaluatedImageIndex() As Integer
        Get
            Return miInvalidEvaluatedIndex
        End Get
        Set(ByVal value As Integer)
            miInvalidEvaluatedIndex = value
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(0)> _
    <Category("Internal")> _
    <LocalizedDisplayName("StyleSelectedImageIndex")> _
    <LocalizedDescription("DescAttStyleSelectedImageIndex")> _
    <XmlIgnore()> _
    Public Property InvalidEvaluatedSelectedImageIndex() As Integer
        Get
            Return miInvalidEvaluatedSelIndex
        End Get
        Set(ByVal value As Integer)
            miInvalidEvaluatedSelIndex = value
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(0)> _
    <Category("Internal")> _
    <LocalizedDisplayName("StyleOpenImageIndex")> _
    <LocalizedDescription("DescAttStyleParentImageIndex")> _
    <XmlIgnore()> _
    Public Property InvalidEvaluatedOpenImageIndex() As Integer
        Get
            Return miInvalidEvaluatedOpenIndex
        End Get
        Set(ByVal value As Integer)
            miInvalidEvaluatedOpenIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only here; it changes through Name, SetStyleAsReserved, SetStyleAsUnReserved, the
    ''' two-argument constructor and CopyStyleInfo.
    ''' </summary>
    <LocalizedCategory("Behavior")> _
    <LocalizedDisplayName("StyleReserved")> _
    <LocalizedDescription("DescAttStyleReserved")> _
    <Browsable(True)> _
    <XmlIgnore()> _
    <ParenthesizePropertyName(True)> _
    <ReadOnlyAttribute(False)> _
    Public ReadOnly Property Reserved() As Boolean
        Get
            Return mbIsReserved
        End Get
    End Property

    ''' <summary>
    ''' Default node image; replacing it makes all three of its state slots unassigned, since they
    ''' pointed at the old picture.
    ''' </summary>
    <XmlElement("image")> _
    <PropertyOrder(0)> _
    <LocalizedCategory("Appearance")> _
    <LocalizedDisplayName("StyleDefaultImage")> _
    <LocalizedDescription("DescAttStyleImage")> _
    <Editor(GetType(System.Drawing.Design.ImageEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <DefaultValue(GetType(Image), "None")> _
    <ReadOnlyAttribute(False)> _
    Public Property DefaultImage() As Image
        Get
            Return mimgImage
        End Get
        Set(ByVal value As Image)
            ' Marks dirty before storing, and the image is kept by reference, not copied.
            mbIsDirty = True
            mimgImage = value
            ' Setting the slots to -1 leaves this image for the rest of the program to place in an
            ' image list again; the other two images keep their slots.
            miIndex = -1
            miExecutedIndex = -1
            miInvalidEvaluatedIndex = -1
        End Set
    End Property

    ''' <summary>
    ''' Selected-node image; its setter clears only the three selected-state slots.
    ''' </summary>
    <LocalizedCategory("Appearance")> _
     <PropertyOrder(2)> _
     <XmlElement("selectedimage")> _
     <DefaultValue(GetType(Image), "None")> _
     <LocalizedDisplayName("StyleSelectedImage")> _
     <LocalizedDescription("DescAttStyleSelectedImage")> _
     <Editor(GetType(System.Drawing.Design.ImageEditor), GetType(System.Drawing.Design.UITypeEditor))> _
     <ReadOnlyAttribute(False)> _
    Public Property SelectedImage() As Image
        Get
            Return mimgSelImage
        End Get
        Set(ByVal value As Image)
            mbIsDirty = True
            mimgSelImage = value
            miSelIndex = -1
            miExecutedSelIndex = -1
            miInvalidEvaluatedSelIndex = -1
        End Set
    End Property

    ''' <summary>
    ''' Open-node image; its setter clears only the three open-state slots.
    ''' </summary>
    <LocalizedCategory("Appearance")> _
     <PropertyOrder(1)> _
    <XmlElement("openimage")> _
    <DefaultValue(GetType(Image), "None")> _
    <LocalizedDisplayName("StyleOpenImage")> _
    <LocalizedDescription("DescAttStyleParentImage")> _
    <Editor(GetType(System.Drawing.Design.ImageEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ReadOnlyAttribute(False)> _
   Public Property OpenImage() As Image
        Get
            Return mimgOpenImage
        End Get
        Set(ByVal value As Image)
            mbIsDirty = True
            mimgOpenImage = value
            miOpenIndex = -1
            miExecutedOpenIndex = -1
            miInvalidEvaluatedOpenIndex = -1
        End Set
    End Property


    ''' <summary>
    ''' Text colour written as the "fontcolor" element; Init sets it to the system WindowText
    ''' colour.
    ''' </summary>
    <PropertyOrder(3)> _
    <LocalizedCategory("Appearance")> _
    <LocalizedDisplayName("StyleTextColor")> _
    <LocalizedDescription("DescAttStyleTextColor")> _
    <DefaultValue(GetType(Color), "clWindow")> _
    <XmlElement("fontcolor")> _
    <Editor(GetType(System.Drawing.Design.ColorEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ReadOnlyAttribute(False)> _
    Public Property FontColor() As Color
        Get
            Return mFontColor
        End Get
        Set(ByVal value As Color)
            mbIsDirty = True
            mFontColor = value
        End Set
    End Property

    ''' <summary>
    ''' Bold flag, persisted and editable in the grid.
    ''' </summary>
    <PropertyOrder(4)> _
    <LocalizedCategory("Appearance")> _
    <LocalizedDisplayName("StyleTextBold")> _
    <LocalizedDescription("DescAttStyleTextBold")> _
    <XmlElement("fontbold")> _
    <ReadOnlyAttribute(False)> _
    Public Property FontBold() As Boolean
        Get
            Return mFontBold
        End Get
        Set(ByVal value As Boolean)
            mbIsDirty = True
            mFontBold = value
        End Set
    End Property

    ''' <summary>
    ''' Italic flag, persisted and editable in the grid.
    ''' </summary>
    <PropertyOrder(5)> _
    <LocalizedCategory("Appearance")> _
    <LocalizedDisplayName("StyleTextItalics")> _
    <LocalizedDescription("DescAttStyleTextItalics")> _
    <XmlElement("fontitalics")> _
    <ReadOnlyAttribute(False)> _
    Public Property FontItalics() As Boolean
        Get
            Return mFontItalics
        End Get
        Set(ByVal value As Boolean)
            mbIsDirty = True
            mFontItalics = value
        End Set
    End Property

    ''' <summary>
    ''' FontUnderline -- hidden from the property grid.
    ''' </summary>
    <PropertyOrder(5)> _
    <LocalizedCategory("Appearance")> _
    <LocalizedDisplayName("StyleTextUnderlined")> _
    <LocalizedDescription("DescAttStyleTextUnderline")> _
    <XmlElement("fontunderline")> _
    <Browsable(False)> _
    Public Property FontUnderline() As Boolean
        Get
            ' Still persisted as "fontunderline" and still used by FontStyle even though the grid
            ' does not show it.
            Return mFontUnderline
        End Get
        Set(ByVal value As Boolean)
            mbIsDirty = True
            mFontUnderline = value
        End Set
    End Property

    ''' <summary>
    ''' Derived value that is not stored; hidden and excluded from XML.
    ''' </summary>
    <LocalizedCategory("Appearance")> _
    <LocalizedDisplayName("StyleFont")> _
    <LocalizedDescription("DescAttStyleFont")> _
    <XmlIgnore()> _
    <Browsable(False)> _
    Public ReadOnly Property FontStyle() As System.Drawing.FontStyle
        Get
            ' Starts from Regular (no bits) and ORs in one flag per true field; for example, bold
            ' plus underline gives Bold Or Underline, and all false gives Regular.
            Dim ipStyle As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
            If mFontBold = True Then ipStyle = ipStyle Or System.Drawing.FontStyle.Bold
            If mFontItalics = True Then ipStyle = ipStyle Or System.Drawing.FontStyle.Italic
            If mFontUnderline = True Then ipStyle = ipStyle Or System.Drawing.FontStyle.Underline
            Return ipStyle
        End Get
    End Property

    ''' <summary>
    ''' UpdatePropertyGridAttributes -- marks fields as read only.  This is used in TAM when editing step info styles.
    ''' </summary>
    Public Sub UpdatePropertyGridAttributes()
        ' Switches the grid between read-only and editable for browsable properties, based on the
        ' reserved flag. It changes attribute objects obtained per type rather than per instance,
        ' so the setting applies to every StepInfoStyle shown until the next call. Each browsable
        ' property declares its own ReadOnlyAttribute, so the framework's shared default is never changed.
        Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me.GetType)
        For Each prop As PropertyDescriptor In props
            ' AttributeCollection.Contains also matches the default BrowsableAttribute, so
            ' properties with no Browsable attribute, such as FontBold and FontItalics, are
            ' included while hidden ones such as FontUnderline are skipped.
            If prop.Attributes.Contains(New BrowsableAttribute(True)) Then
                Dim attrib As ReadOnlyAttribute = CType(prop.Attributes(GetType(ReadOnlyAttribute)), ReadOnlyAttribute)
                ' Relies on the private isReadOnly field of ReadOnlyAttribute (Mono's
                ' <IsReadOnly>k__BackingField), since the attribute has no public setter.
                Dim fieldInfo As Reflection.FieldInfo = If(attrib.GetType.GetField("isReadOnly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance), attrib.GetType.GetField("<IsReadOnly>k__BackingField", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance))
                ' A reserved style makes each browsable property read-only; an unreserved one
                ' makes them all editable again.
                fieldInfo.SetValue(attrib, (mbIsReserved))
            End If
        Next
        ' Raises TypeDescriptor.Refreshed for the type so that open property grids query the
        ' changed attributes again.
        TypeDescriptor.Refresh(Me.GetType)
    End Sub
    ''' <summary>
    ''' Stores the path without marking the style dirty.
    ''' </summary>
    Public Sub SetFileName(ByVal sFileName As String)
        msFileName = sFileName
    End Sub
    ''' <summary>
    ''' Changes the flag only; the name and the dirty state are untouched.
    ''' </summary>
    Public Sub SetStyleAsReserved()
        mbIsReserved = True
    End Sub
    Public Sub SetStyleAsUnReserved()
        mbIsReserved = False
    End Sub
    ''' <summary>
    ''' Resets only the text appearance and does not mark the style dirty; Init calls it last.
    ''' </summary>
    Public Sub SetDefaultFonts()
        mFontColor = System.Drawing.Color.FromKnownColor(KnownColor.WindowText)
        mFontBold = False
        mFontItalics = False
        mFontUnderline = False
    End Sub
    ''' <summary>
    ''' Copies every field except the dirty flag, which keeps its current value; with bCopyFile
    ''' False this style's own file name is kept.
    ''' </summary>
    Public Sub CopyStyleInfo(ByVal pStepInfoStyle As StepInfoStyle, ByVal bCopyFile As Boolean)
        msName = pStepInfoStyle.Name
        ' The reserved flag is copied as-is rather than recomputed from the name.
        mbIsReserved = pStepInfoStyle.Reserved
        If bCopyFile Then msFileName = pStepInfoStyle.FileName
        If pStepInfoStyle.DefaultImage IsNot Nothing Then
            ' Image.Clone gives this style its own Image object, so disposing or changing the
            ' source's image does not affect the copy.
            mimgImage = CType(pStepInfoStyle.DefaultImage.Clone, Image)
        Else
            mimgImage = Nothing
        End If
        If pStepInfoStyle.SelectedImage IsNot Nothing Then
            mimgSelImage = CType(pStepInfoStyle.SelectedImage.Clone, Image)
        Else
            mimgSelImage = Nothing
        End If
        If pStepInfoStyle.OpenImage IsNot Nothing Then
            mimgOpenImage = CType(pStepInfoStyle.OpenImage.Clone, Image)
        Else
            mimgOpenImage = Nothing
        End If

        ' Slot numbers are copied unchanged, so the copy points at the same image-list slots as
        ' the source until an image setter clears them.
        miIndex = pStepInfoStyle.miIndex
        miSelIndex = pStepInfoStyle.miSelIndex
        miOpenIndex = pStepInfoStyle.miOpenIndex
        miExecutedIndex = pStepInfoStyle.miExecutedIndex
        miExecutedOpenIndex = pStepInfoStyle.miExecutedOpenIndex
        miExecutedSelIndex = pStepInfoStyle.miExecutedSelIndex
        miInvalidEvaluatedIndex = pStepInfoStyle.InvalidEvaluatedImageIndex
        miInvalidEvaluatedOpenIndex = pStepInfoStyle.InvalidEvaluatedOpenImageIndex
        miInvalidEvaluatedSelIndex = pStepInfoStyle.InvalidEvaluatedSelectedImageIndex
        mFontColor = pStepInfoStyle.FontColor
        mFontBold = pStepInfoStyle.FontBold
        mFontItalics = pStepInfoStyle.FontItalics
        mFontUnderline = pStepInfoStyle.FontUnderline

    End Sub


    ''' <summary>
    ''' Sets the name and file name to empty strings rather than Nothing, and all nine slots to -1
    ''' (unassigned).
    ''' </summary>
    Private Sub Init()
        Log("StyleStepInfo, Init called")
        msName = ""

        mbIsReserved = False
        mbIsDirty = False
        msFileName = ""
        mimgImage = Nothing
        mimgSelImage = Nothing
        mimgOpenImage = Nothing
        miIndex = -1
        miSelIndex = -1
        miOpenIndex = -1
        miExecutedIndex = -1
        miExecutedSelIndex = -1
        miExecutedOpenIndex = -1
        miInvalidEvaluatedIndex = -1
        miInvalidEvaluatedSelIndex = -1
        miInvalidEvaluatedOpenIndex = -1

        ' Font defaults come last because SetDefaultFonts sets only the text fields.
        SetDefaultFonts()
    End Sub

    ''' <summary>
    ''' Typed wrapper around the private ICloneable implementation, so callers get a StepInfoStyle
    ''' without a cast.
    ''' </summary>
    Public Function Clone() As StepInfoStyle
        Return CType(Me.CloneMe, StepInfoStyle)
    End Function

    ''' <summary>
    ''' Goes through the copy constructor, so the clone has its own image copies, the same file name
    ''' and a clear dirty flag.
    ''' </summary>
    Private Function CloneMe() As Object Implements System.ICloneable.Clone
        Return New StepInfoStyle(Me)
    End Function

    ''' <summary>
    ''' Orders by name after trimming and lower-casing, so " Default " and "default" compare as 0; a
    ''' String argument is compared directly.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If TypeOf obj Is String Then
            Return msName.Trim.ToLower.CompareTo(CStr(obj).Trim.ToLower)
        End If

        ' Any argument that is neither String nor StepInfoStyle makes CType throw
        ' InvalidCastException.
        Return msName.Trim.ToLower.CompareTo(CType(obj, StepInfoStyle).Name.Trim.ToLower)
    End Function
    ''' <summary>
    ''' Without this, restored indexes would be 0, a valid slot, instead of -1 meaning unassigned,
    ''' and the file name Nothing instead of empty, meaning not yet saved to a file.
    ''' </summary>
    Public Sub OnDeserialization(ByVal sender As Object) Implements System.Runtime.Serialization.IDeserializationCallback.OnDeserialization
        ' The reserved and dirty flags are not set here, so after a binary restore they keep their
        ' default value False.
        msFileName = ""
        miIndex = -1
        miSelIndex = -1
        miOpenIndex = -1
        miExecutedIndex = -1
        miExecutedSelIndex = -1
        miExecutedOpenIndex = -1
        miInvalidEvaluatedIndex = -1
        miInvalidEvaluatedSelIndex = -1
        miInvalidEvaluatedOpenIndex = -1

    End Sub
    ''' <summary>
    ''' Compares the name case-insensitively (not trimmed), then the bold and italic flags, colour
    ''' and the three images; the first difference returns False.
    ''' </summary>
    Public Function IsIdentical(ByVal ipStyle As StepInfoStyle) As Boolean
        'if the names aren't the same, they aren't identical
        If ipStyle.Name.ToLower.CompareTo(Me.Name.ToLower) <> 0 Then Return False

        'else for everything else which isn't an imagelist index --
        If ipStyle.FontBold <> Me.FontBold Then Return False
        If ipStyle.FontItalics <> Me.FontItalics Then Return False
        If ipStyle.FontColor <> Me.FontColor Then Return False
        ' These four checks reject a pair where exactly one side has a selected or open image;
        ' when both are Nothing the check goes on to ImagesIdentical.
        If ipStyle.SelectedImage Is Nothing And Me.SelectedImage IsNot Nothing Then Return False
        If ipStyle.SelectedImage IsNot Nothing And Me.SelectedImage Is Nothing Then Return False
        If ipStyle.OpenImage Is Nothing And Me.OpenImage IsNot Nothing Then Return False
        If ipStyle.OpenImage IsNot Nothing And Me.OpenImage Is Nothing Then Return False
        ' ImagesIdentical from the shared Esri.Apf.Common helper decides equality for each image
        ' pair, including the default image, which has no null pre-check here.
        If Esri.Apf.Common.ImageHelper.ImagesIdentical(ipStyle.DefaultImage, Me.DefaultImage) = False Then Return False
        If Esri.Apf.Common.ImageHelper.ImagesIdentical(ipStyle.SelectedImage, Me.SelectedImage) = False Then Return False
        If Esri.Apf.Common.ImageHelper.ImagesIdentical(ipStyle.OpenImage, Me.OpenImage) = False Then Return False
        Return True 'they are identical
    End Function
    ''' <summary>
    ''' The style name is the text shown wherever the style is turned into a string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return msName
    End Function
    ''' <summary>
    ''' Sends messages to the default application logger; used only by the constructor and Init.
    ''' </summary>
    Private Sub Log(ByVal sMsg As String)
        Esri.Apf.Common.Logging.NewLogger.DefaultLogger.Log(sMsg)
    End Sub
End Class
