Imports System.IO
Imports Microsoft.Win32

Namespace TaskAssistantAppCommon

    ''' <summary>
    ''' The folders of the current user's own styles, for this version and for earlier ones.
    ''' </summary>
    Public Class TAMCommon
        Private Shared ReadOnly msUserFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ESRI" & Path.DirectorySeparatorChar & "TaskAssistantManager")

        Public Shared ReadOnly Property CurrentUserStylePath() As String
            Get
                Return Path.Combine(msUserFolder, "Styles")
            End Get
        End Property

        ''' <summary>
        ''' The style folders of versions 1.3, 1.2 and 2.0, in the order they are searched.
        ''' </summary>
        Public Shared ReadOnly Property PreviousTAMs_CurrentUserStylePath() As String()
            Get
                Return New String() {Path.Combine(msUserFolder, "1.3" & Path.DirectorySeparatorChar & "Styles"), _
                                     Path.Combine(msUserFolder, "1.2" & Path.DirectorySeparatorChar & "Styles"), _
                                     Path.Combine(msUserFolder, "2.0" & Path.DirectorySeparatorChar & "Styles")}
            End Get
        End Property
    End Class

    Public Class TAMRegistryHelper
        ''' <summary>
        ''' The InstallPath value under StepInfoGlobal.DEFREGISTRYKEY, or "" when it is unknown.
        ''' </summary>
        Public Function GetInstallPath() As String
            Using pKey As RegistryKey = Registry.LocalMachine.OpenSubKey(StepInfoGlobal.DEFREGISTRYKEY)
                If pKey Is Nothing Then Return ""
                Return CStr(pKey.GetValue("InstallPath", ""))
            End Using
        End Function
    End Class

End Namespace
