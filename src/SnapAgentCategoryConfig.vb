Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports System.Text
Imports System.ComponentModel

''' <summary>
''' A class for storing a snap agent category
''' </summary>
''' <remarks>This class stores snap agents within a specific category.  It exposes the snap agent 
''' object through an IList interface such that the classes using it need to only know about IList
''' and not the snap agent object itself.</remarks>
Public Class SnapAgentCategoryConfig
    Inherits CollectionBase
    Implements IStepInfoConfig
    ''' <summary>
    ''' Snap agent category
    ''' </summary>
    ''' <remarks></remarks>
    Private msName As String

    ''' <summary>
    ''' Creates a snap agent category with the given name.
    ''' </summary>
    ''' <param name="sSnapAgentCategory">Snap agent category name</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sSnapAgentCategory As String)
        ' Every "&" is removed, so "Ver&tex" is stored as "Vertex". Add applies the same rule to
        ' agent names, and a Nothing argument throws.
        msName = sSnapAgentCategory.Replace("&", "")
    End Sub


    ''' <summary>
    ''' Creates a snap agent category based on its configuration XML.
    ''' </summary>
    ''' <param name="xmlConfig">Configuration XML</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal xmlConfig As System.Xml.XmlNode)
        ' If the XML has no category child, the name stays Nothing.
        PopulateFromConfigXmlNode(xmlConfig)
    End Sub

    ''' <summary>
    ''' Snap agent category name
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Category() As String
        Get
            Return msName
        End Get
    End Property

    ''' <summary>
    ''' Inserts a new snap agent object into this category.
    ''' </summary>
    ''' <param name="sSnapAgent">New snap agent name</param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal sSnapAgent As String)
        ' Duplicates are not rejected, so the same agent can be added twice.
        MyBase.List.Add(sSnapAgent.Replace("&", ""))
    End Sub

    ''' <summary>
    ''' Returns an IList interface for this category.
    ''' </summary>
    ''' <returns>IList object</returns>
    ''' <remarks></remarks>
    Public Function SnapAgents() As IList
        ' This is the live inner list, so changes made through it change this category.
        Return List
    End Function
    ''' <summary>
    ''' Snap agent category name
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        Return msName
    End Function
    ''' <summary>
    ''' Populates the snap agent category from the configuration XML.
    ''' </summary>
    ''' <param name="pNode">XmlNode with the configuration XML.</param>
    ''' <remarks></remarks>
    Public Sub PopulateFromConfigXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoConfig.PopulateFromConfigXmlNode
        Dim pChildNodes As Xml.XmlNodeList
        Dim pChildNode As Xml.XmlNode
        Dim sName As String

        ' Only element children with text are read. Whitespace-only text passes this filter and is
        ' trimmed to an empty string below.
        pChildNodes = pNode.SelectNodes("*[text()!='']")
        For Each pChildNode In pChildNodes
            sName = pChildNode.Name
            Select Case sName
                Case "category"
                    ' The last category element wins, and unlike the constructor, "&" is not
                    ' removed from it.
                    msName = pChildNode.InnerText.Trim
                Case "name"
                    Add(pChildNode.InnerText.Trim)
                Case Else
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Writes the snap agent category into the configuration XML string.
    ''' </summary>
    ''' <param name="sBuf">StringBuilder for the output.</param>
    ''' <param name="sIndent">String containing the white space to be used for the output.</param>
    ''' <remarks></remarks>
    Public Sub WriteToConfigXMLString(ByVal sBuf As StringBuilder, ByVal sIndent As String) Implements IStepInfoConfig.WriteToConfigXMLString
        Dim nIndex As Integer

        ' One snapagent element is written per agent, each repeating the category. An empty
        ' category writes nothing.
        For nIndex = 0 To List.Count - 1
            sBuf.Append(sIndent & "<snapagent>" & vbCrLf)
            sBuf.Append(sIndent & sTab & "<name><![CDATA[" & List.Item(nIndex).ToString() & "]]></name>" & vbCrLf)
            sBuf.Append(sIndent & sTab & "<category><![CDATA[" & msName & "]]></category>" & vbCrLf)
            sBuf.Append(sIndent & "</snapagent>" & vbCrLf)
        Next

    End Sub


End Class
