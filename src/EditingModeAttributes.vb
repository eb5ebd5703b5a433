Option Strict On


''' <summary>
''' Always visible attribute
''' </summary>
Public Class AlwaysVisibleAttribute
    Inherits Attribute
End Class

''' <summary>
''' Template editing attribute
''' </summary>
Public Class TemplateEditingAttribute
    Inherits Attribute
End Class

''' <summary>
''' Task editing attribute
''' </summary>
Public Class TaskEditingAttribute
    Inherits Attribute
End Class

''' <summary>
''' Classic snapping attribute
''' </summary>
Public Class ClassicSnappingAttribute
    Inherits Attribute
End Class
