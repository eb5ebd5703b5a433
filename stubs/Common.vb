' Stand-in for the absent Esri.Apf.Common framework: logging, settings, registry, file-name and image helpers the library calls.
Imports System.Drawing
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32

Namespace Esri.Apf.Common.Logging

    ''' <summary>Writes log lines to the trace listeners.</summary>
    Public Class BaseLogger
        Public Sub Log(ByVal sMsg As String)
            Trace.WriteLine(sMsg)
        End Sub

        Public Sub Log(ByVal sLabel As String, ByVal sMsg As String)
            Trace.WriteLine(sLabel & ": " & sMsg)
        End Sub

        Public Sub LogException(ByVal ex As Exception)
            Trace.WriteLine(ex.ToString)
        End Sub

        Public Sub LogException(ByVal sMsg As String, ByVal ex As Exception)
            Trace.WriteLine(sMsg & ": " & ex.ToString)
        End Sub
    End Class

    Public Class NewLogger
        Private Shared ReadOnly mpDefault As New BaseLogger

        Public Shared ReadOnly Property DefaultLogger As BaseLogger
            Get
                Return mpDefault
            End Get
        End Property
    End Class

End Namespace

Namespace Esri.Apf.Common.Config

    ''' <summary>
    ''' The parameters of one section of the settings file Esri.Apf.settings.xml in the program's folder:
    ''' &lt;settings&gt;&lt;Section&gt;&lt;Name&gt;value&lt;/Name&gt;&lt;/Section&gt;&lt;/settings&gt;.
    ''' </summary>
    Public Class AppConfigParams
        Private ReadOnly msSection As String

        Public Sub New(ByVal sSection As String)
            msSection = sSection
        End Sub

        Public Shared ReadOnly Property SettingsFile As String
            Get
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Esri.Apf.settings.xml")
            End Get
        End Property

        Private Function Load() As XmlDocument
            Dim pDoc As New XmlDocument
            If File.Exists(SettingsFile) Then pDoc.Load(SettingsFile) Else pDoc.LoadXml("<settings/>")
            Return pDoc
        End Function

        Private Function Find(ByVal pDoc As XmlDocument, ByVal sName As String) As XmlNode
            Return pDoc.DocumentElement.SelectSingleNode(msSection & "/" & sName)
        End Function

        Public Function HasParameter(ByVal sName As String) As Boolean
            Return Find(Load(), sName) IsNot Nothing
        End Function

        Public Function ReadString(ByVal sName As String) As String
            Dim pNode As XmlNode = Find(Load(), sName)
            If pNode Is Nothing Then Return ""
            Return pNode.InnerText
        End Function

        Public WriteOnly Property WriteString(ByVal sName As String) As String
            Set(ByVal value As String)
                Dim pDoc As XmlDocument = Load()
                Dim pNode As XmlNode = Find(pDoc, sName)
                If pNode Is Nothing Then
                    Dim pSection As XmlNode = pDoc.DocumentElement.SelectSingleNode(msSection)
                    If pSection Is Nothing Then pSection = pDoc.DocumentElement.AppendChild(pDoc.CreateElement(msSection))
                    pNode = pSection.AppendChild(pDoc.CreateElement(sName))
                End If
                pNode.InnerText = value
                pDoc.Save(SettingsFile)
            End Set
        End Property
    End Class

    Public Class BaseAppConfig
        Protected mpParams As AppConfigParams

        Protected Sub Init(ByVal sSectionName As String)
            mpParams = New AppConfigParams(sSectionName)
        End Sub
    End Class

End Namespace

Namespace Esri.Apf.Common

    ''' <summary>A key under HKEY_CURRENT_USER.</summary>
    Public Class RegistryHelper
        Private ReadOnly msKeyPath As String
        Private mpKey As RegistryKey

        Public Sub New(ByVal sKeyPath As String)
            msKeyPath = sKeyPath
        End Sub

        Public Sub Open(ByVal bCreate As Boolean, ByVal bWritable As Boolean)
            mpKey = Registry.CurrentUser.OpenSubKey(msKeyPath, bWritable)
            If mpKey Is Nothing AndAlso bCreate Then mpKey = Registry.CurrentUser.CreateSubKey(msKeyPath)
        End Sub

        Public ReadOnly Property IsInitialized As Boolean
            Get
                Return mpKey IsNot Nothing
            End Get
        End Property

        Public Function HasValue(ByVal sName As String) As Boolean
            Return mpKey.GetValue(sName) IsNot Nothing
        End Function

        Public Function GetValue(ByVal sName As String) As Object
            Return mpKey.GetValue(sName)
        End Function

        Public Sub SetValue(ByVal sName As String, ByVal value As Object)
            mpKey.SetValue(sName, value)
        End Sub
    End Class

    Public Class ImageHelper
        ''' <summary>True when both are missing, or both have the same size and pixels.</summary>
        Public Shared Function ImagesIdentical(ByVal img1 As Image, ByVal img2 As Image) As Boolean
            If img1 Is Nothing OrElse img2 Is Nothing Then Return img1 Is img2
            If img1.Size <> img2.Size Then Return False
            Dim bmp1 As New Bitmap(img1), bmp2 As New Bitmap(img2)
            For x As Integer = 0 To bmp1.Width - 1
                For y As Integer = 0 To bmp1.Height - 1
                    If bmp1.GetPixel(x, y) <> bmp2.GetPixel(x, y) Then Return False
                Next
            Next
            Return True
        End Function
    End Class

End Namespace

Namespace Esri.Apf.Common.IO

    Public Class FileName
        Public Shared Function EnsureHasTrailingSeparator(ByVal sPath As String) As String
            If sPath.EndsWith("\") OrElse sPath.EndsWith("/") Then Return sPath
            Return sPath & Path.DirectorySeparatorChar
        End Function

        ''' <summary>The folder of the file, with a trailing separator when asked.</summary>
        Public Shared Function GetPathFromFile(ByVal sFile As String, ByVal bTrailingSeparator As Boolean) As String
            Dim sPath As String = Path.GetDirectoryName(sFile)
            If bTrailingSeparator Then Return EnsureHasTrailingSeparator(sPath)
            Return sPath
        End Function
    End Class

End Namespace

Namespace Esri.Apf.Common.ImageUtils

    Public Module ImageUtilities
        ''' <summary>A grey copy of the image, by the luminance of each pixel.</summary>
        Public Function Convert2Greyscale(ByVal img As Image) As Image
            Dim bmp As New Bitmap(img)
            For x As Integer = 0 To bmp.Width - 1
                For y As Integer = 0 To bmp.Height - 1
                    Dim c As Color = bmp.GetPixel(x, y)
                    Dim iGrey As Integer = CInt(c.R * 0.3 + c.G * 0.59 + c.B * 0.11)
                    bmp.SetPixel(x, y, Color.FromArgb(c.A, iGrey, iGrey, iGrey))
                Next
            Next
            Return bmp
        End Function
    End Module

End Namespace
