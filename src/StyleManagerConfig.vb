''' <summary>
''' Settings for the "StepInfoStyleManager" section; the shared Instance is the copy the rest of the
''' program reads.
''' </summary>
Public Class StyleManagerConfig
    Inherits Esri.Apf.Common.Config.BaseAppConfig
    Public Const ConfigSectionName As String = "StepInfoStyleManager"
    Public Shared Instance As New StyleManagerConfig

    Public Sub New()
        MyBase.Init(ConfigSectionName)

    End Sub

    Public Property StepInfoStyleFolder() As String
        Get
            Dim DefaultPath As String = "C:\Program Files\Esri\Task Assistant Manager\Data\Resources\Styles"
            ' With no stored setting, the built-in default path is returned with no existence
            ' check, but with a trailing separator like any other.
            If MyBase.mpParams.HasParameter("StepInfoStyleFolder") = False Then Return Esri.Apf.Common.IO.FileName.EnsureHasTrailingSeparator(DefaultPath)
            Dim sValue As String = MyBase.mpParams.ReadString("StepInfoStyleFolder")
            'validate path.  If invalid, use the install path
            If System.IO.Directory.Exists(sValue) = False Then
                Dim olRegistryHelper As New TAMRegistryHelper
                sValue = olRegistryHelper.GetInstallPath()
                olRegistryHelper = Nothing
                If sValue.Length > 0 Then
                    sValue = Esri.Apf.Common.IO.FileName.EnsureHasTrailingSeparator(sValue) & _
                    "Data\Resources\Styles"
                End If
                If sValue.Length = 0 Then sValue = System.IO.Directory.GetCurrentDirectory
                MyBase.mpParams.WriteString("StepInfoStyleFolder") = sValue
            End If
            'make sure directory ends with '/'
            Return Esri.Apf.Common.IO.FileName.EnsureHasTrailingSeparator(sValue)
        End Get
        Set(ByVal value As String)
            MyBase.mpParams.WriteString("StepInfoStyleFolder") = value
        End Set
    End Property
End Class
