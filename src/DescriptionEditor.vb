Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

''' <summary>
''' Opens the rich text DescriptionEditorDlg for a DescriptionItem.
''' </summary>
Public Class DescriptionEditor
    Inherits UITypeEditor

    ' Tells StepInfo.Description that the value comes from this editor, so its rich text is kept.
    Public Shared ControlInvoked As Boolean

    ''' <summary>
    ''' Returns a new DescriptionItem with the edited RTF on OK, else Nothing.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim svc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        Dim pRet As DescriptionItem = Nothing
        Dim dlg As New DescriptionEditorDlg
        If value IsNot Nothing Then dlg.Description = CType(value, DescriptionItem).Description

        If svc IsNot Nothing Then
            ControlInvoked = True
            If svc.ShowDialog(dlg) = DialogResult.OK Then
                pRet = New DescriptionItem(dlg.Description)
            End If
        End If

        dlg.Dispose()
        Return pRet
    End Function

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        If context IsNot Nothing AndAlso context.Instance IsNot Nothing Then
            Return UITypeEditorEditStyle.Modal
        End If
        Return MyBase.GetEditStyle(context)
    End Function
End Class
