Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

''' <summary>
''' Drops down the configured edit tasks, by category, for StepInfo.EditTask.
''' </summary>
Public Class EditTaskEditor
    Inherits UITypeEditor

    ' Tells StepInfo.EditTask that the value comes from this editor.
    Public Shared ControlInvoked As Boolean

    ''' <summary>
    ''' Returns the chosen task (Nothing when none was chosen), or the incoming value when there
    ''' is no editor service.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim oEditorService As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        Dim sCurValue As String = ""
        If value IsNot Nothing Then sCurValue = value.ToString
        Dim pCtl As New EditTaskEditorCtl(oEditorService)
        pCtl.InitEditTaskSelections(StepConfiguration.Instance.GetAllEditTaskCategories, sCurValue)
        If oEditorService IsNot Nothing Then
            ControlInvoked = True
            oEditorService.DropDownControl(pCtl)
            value = pCtl.SelectedEditTask
        End If
        pCtl.Dispose()
        Return value
    End Function

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        If context IsNot Nothing AndAlso context.Instance IsNot Nothing Then
            Return UITypeEditorEditStyle.DropDown
        End If
        Return MyBase.GetEditStyle(context)
    End Function
End Class
