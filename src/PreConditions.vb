' Precondition classes that each implement IStepPrecondition and report a fixed display name,
' letting callers list and evaluate them through the shared interface. PreConditions itself has no
' members.
Imports System
Imports System.ComponentModel
Imports System.Drawing.Design

Public Class PreConditions

End Class
''' <summary>
''' Precondition whose display name refers to an edit session having been started.
''' </summary>
Public Class EditSessionCondition
    Implements IStepPrecondition
    Public Function DisplayName() As String Implements IStepPrecondition.DisplayName
        Return "Edit Session Started"
    End Function

    Public Function Evaluate(ByVal ipStepInfo As StepInfo) As Boolean Implements IStepPrecondition.Evaluate

    End Function
End Class

''' <summary>
''' Precondition whose display name refers to commands being enabled.
''' </summary>
Public Class CommandsEnabledPrecondition
    Implements IStepPrecondition
    Public Function DisplayName() As String Implements IStepPrecondition.DisplayName
        Return "Commands Enabled"
    End Function

    Public Function Evaluate(ByVal ipStepInfo As StepInfo) As Boolean Implements IStepPrecondition.Evaluate

    End Function
End Class

''' <summary>
''' Precondition whose display name refers to layers being present in the table of contents.
''' </summary>
Public Class LayersPrecondition
    Implements IStepPrecondition
    Public Function DisplayName() As String Implements IStepPrecondition.DisplayName
        Return "Layers exist in TOC"
    End Function

    Public Function Evaluate(ByVal ipStepInfo As StepInfo) As Boolean Implements IStepPrecondition.Evaluate

    End Function
End Class

''' <summary>
''' Precondition whose display name refers to an existing selection set.
''' </summary>
Public Class SelectionSetPrecondition
    Implements IStepPrecondition
    Public Function DisplayName() As String Implements IStepPrecondition.DisplayName
        Return "Selection Set Exists"
    End Function

    Public Function Evaluate(ByVal ipStepInfo As StepInfo) As Boolean Implements IStepPrecondition.Evaluate

    End Function
End Class
