Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
''' <summary>
''' Property-grid editor that picks a style for a StepNodeStyleInfo value through a modal dialog.
''' </summary>
Public Class StepInfoStyleItemEditor
    Inherits UITypeEditor
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As [Object]
        Dim edSvc As IWindowsFormsEditorService
        Dim sie As StepInfoStyleItemEditorDlg
        Dim selectedStepInfoStyle As Object
        Dim selectedObject As StepNodeStyleInfo = Nothing
        ' Nothing is accepted; a value of any other type makes CType throw.
        selectedObject = CType(value, StepNodeStyleInfo)
        selectedStepInfoStyle = value
        'Reset session styles - none have been modified
        StepConfiguration.Instance.StyleManager.ResetSessionStyleLists()
        sie = New StepInfoStyleItemEditorDlg
        'Load all available styles
        sie.LoadStyles()
        If selectedObject IsNot Nothing AndAlso selectedObject.Style IsNot Nothing Then sie.LoadCurrentStyle(selectedObject)
        'Gets a reference to the editor service that drives the property grid, and lets you display custom UI for your type
        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        ' Without an editor service the dialog is never shown and the incoming value is returned.
        If edSvc IsNot Nothing Then
            'Display the interface
            If edSvc.ShowDialog(sie) <> DialogResult.Cancel Then
                ' On Cancel this keeps the incoming value, so the grid leaves the property as it was.
                selectedStepInfoStyle = sie.CurrentStepInfoStyle
            End If
            'Update indeces after change to styles/selected style
            StepConfiguration.Instance.StyleManager.UpdateAllStyleImageIndeces()

        End If
        'make sure we reset Session Style operations, modifications, etc
        StepConfiguration.Instance.StyleManager.ResetSessionStyleLists()
        sie.Dispose()
        sie = Nothing
        Return selectedStepInfoStyle
    End Function
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        'This type of editor will be displayed modally
        'In-Place editors should return Drop down
        If Not context Is Nothing AndAlso Not context.Instance Is Nothing Then
            Return UITypeEditorEditStyle.Modal
        End If
        Return MyBase.GetEditStyle(context)

    End Function


End Class
