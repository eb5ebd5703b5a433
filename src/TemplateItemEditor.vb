' Lets a property grid edit a StepTemplateInfo value through a modal TemplateItemEditorDlg. The
' dialog lists all configured data frames, with the current template preselected.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Public Class TemplateItemEditor
    Inherits UITypeEditor
    ''' <summary>
    ''' Set to True each time the dialog is shown. It is shared by all instances and is never reset
    ''' here.
    ''' </summary>
    Public Shared ControlInvoked As Boolean

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

		StepInfoLogger.Log("TemplateItemEditor - EditValue")

		Dim tDlg As TemplateItemEditorDlg
        Dim editorService As IWindowsFormsEditorService
        Dim tempSelectedTemplate As StepTemplateInfo

        tempSelectedTemplate = DirectCast(value, StepTemplateInfo)
        Dim pSelectedTemplate As StepTemplateInfo = tempSelectedTemplate

        tDlg = New TemplateItemEditorDlg
		tDlg.AddDataFrameConfig(StepConfiguration.Instance.GetAllDataFrames)
        tDlg.SetTemplate(tempSelectedTemplate)

		editorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If Not editorService Is Nothing Then
            ControlInvoked = True

            ' Any dialog result other than Cancel counts as acceptance. A cancelled dialog, or a
            ' missing editor service, returns the original value.
            If editorService.ShowDialog(tDlg) <> DialogResult.Cancel Then
                pSelectedTemplate = tDlg.GetSelectedTemplate()
            End If
        End If

        ' Disposed on every path, after any selection has been read from it.
        tDlg.Dispose()
        tDlg = Nothing

        Return pSelectedTemplate

    End Function


    ''' <summary>
    ''' Modal only when there is an instance being edited; otherwise the base style applies, which
    ''' for UITypeEditor is None.
    ''' </summary>
    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        If Not context Is Nothing AndAlso Not context.Instance Is Nothing Then
            Return UITypeEditorEditStyle.Modal
        End If

        Return MyBase.GetEditStyle(context)
    End Function
End Class
