' Holds a step's command items through the shared item-list helper, with CmdItemEditor attached as
' its design-time editor. Cloning rebuilds the object from a cloned item list.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Collections


<Serializable( _
), Editor(GetType(CmdItemEditor), GetType(UITypeEditor) _
)> Public Class StepCmdInfo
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
        Return My.Resources.sCommandItems
    End Function

#Region "ICloneable Interface Implementation"
    Protected Overrides Function CloneMe() As Object
        ' CloneItems copies the item list, so the new instance never shares the list object with
        ' this one.
        Return New StepCmdInfo(CloneItems())
    End Function
    ' Returns the strongly comp type for clone function
    Public Shadows Function Clone() As StepCmdInfo
        ' The cast always succeeds because CloneMe here always builds a StepCmdInfo.
        Return CType(CloneMe(), StepCmdInfo)
    End Function
#End Region
End Class
