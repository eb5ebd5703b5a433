Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Public Class CmdItemEditor
    Inherits UITypeEditor

    'State information for code which seems to unfortunately need to be called during 
    'rendering of the control we are a property editor for.
    Public Shared ControlInvoked As Boolean

    Public Sub New()

    End Sub

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim svc As IWindowsFormsEditorService
        ' context.Instance must be a StepInfo and value a non-Nothing StepCmdInfo, or the casts
        ' and GetItemInfo fail.
        Dim sValue As StepCmdInfo = CType(value, StepCmdInfo)
        Dim sRet As StepCmdInfo = sValue
        Dim infoDlg As CmdItemEditorDlg
        Dim pThisStep As StepInfo = CType(context.Instance, StepInfo)

        infoDlg = New CmdItemEditorDlg

        'Populate the items in the dialog based on the configuration file
        infoDlg.AddCmdItemCategoriesForSelection(StepConfiguration.Instance.GetAllCommandItemCategories)

        ' Now update the preselected & available lists in the running dialog
        infoDlg.AddCmdItemsPreSelected(sValue.GetItemInfo)
        infoDlg.UsingEditTemplates = pThisStep.UsingEditTemplates

        svc = CType( _
            provider.GetService(GetType(IWindowsFormsEditorService)),  _
                IWindowsFormsEditorService)

        ' The dialog is filled even when there is no editor service. In that case, or on Cancel,
        ' sRet stays the original value.
        If Not svc Is Nothing Then
            ' Shared by every editor instance. It is only ever set to True in this class, never
            ' reset.
            ControlInvoked = True
            If svc.ShowDialog(infoDlg) <> DialogResult.Cancel Then
                ' Construct return value here
                sRet = New StepCmdInfo(infoDlg.GetCommandItemsSelected())
            End If
        End If

        infoDlg.Dispose()
        infoDlg = Nothing

        'This value returned must be run back through the StepCmd.PopulateFromString method
        Return sRet
    End Function

    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        If Not context Is Nothing AndAlso Not context.Instance Is Nothing Then
            Return UITypeEditorEditStyle.Modal
        End If
        Return MyBase.GetEditStyle(context)
    End Function
End Class
