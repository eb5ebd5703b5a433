' Kinds of validation result, with error kinds listed first and then warning kinds, each getting
' an implicit value that counts up from zero.
Imports System
Imports System.Drawing.Design
Public Enum enumValidationItemType
    ' Errors
    errNodeStyle
    errDataFrame
    errLayers
    errEditTask
    errTargetLayer
    errCommand
    errGPItem
    errSnapAgents
    errTemplate
    errConstructionTool
    errElementNotSupported
    ' Warnings
    warningNotConfigured
    warningParentConfigured
    warningNoDescription
End Enum
