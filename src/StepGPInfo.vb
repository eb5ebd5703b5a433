' Holds a step's geoprocessing items through the shared item-list helper, with GPItemEditor
' attached as its design-time editor. Cloning wraps a cloned item list in a new instance.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Collections

<Serializable() _
, Editor(GetType(GPItemEditor), GetType(UITypeEditor))> _
Public Class StepGPInfo
    Inherits StepPropertyHlpr

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal arrItemList As IList)
        MyBase.New(arrItemList)
    End Sub
#End Region

    Public Overrides Function ToString() As String
        Return My.Resources.sGPItems
    End Function

#Region "ICloneable Interface Implementation"
    Protected Overrides Function CloneMe() As Object
        ' The new instance gets its own list from CloneItems, so later changes to one list do not
        ' show up in the other.
        Return New StepGPInfo(CloneItems())
    End Function
    ' Returns the strongly comp type for clone function
    Public Shadows Function Clone() As StepGPInfo
        ' The cast is safe in practice because CloneMe here always returns a StepGPInfo.
        Return CType(CloneMe(), StepGPInfo)
    End Function
#End Region


End Class
