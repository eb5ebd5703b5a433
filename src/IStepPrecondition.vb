' Contract for a named check that decides whether a step's conditions hold.
Imports System
Imports System.ComponentModel
Imports System.Drawing.Design

Public Interface IStepPrecondition
    Function DisplayName() As String
    Function Evaluate(ByVal ipStepInfo As StepInfo) As Boolean
End Interface
