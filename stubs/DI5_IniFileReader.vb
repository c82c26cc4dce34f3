' Stand-in for the outside settings reader DI5_INIFile.DI5_IniFileReader, with only the members
' that the library calls. A settings file is plain XML: a root element holding
' <section name="…"> elements, each holding <key name="…" value="…"/> elements in order.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Xml

Namespace DI5_INIFile
    Public Class DI5_IniFileReader
        Private ReadOnly _document As New XmlDocument
        Public OutputFilename As String

        ''' <summary>
        ''' A file that is not there reads as empty, so the first Save creates it.
        ''' </summary>
        Public Sub New(ByVal fileName As String)
            OutputFilename = fileName
            If File.Exists(fileName) Then
                Using stream As FileStream = File.OpenRead(fileName)
                    _document.Load(stream)
                End Using
            Else
                _document.AppendChild(_document.CreateElement("settings"))
            End If
        End Sub

        ''' <summary>
        ''' A copy of the key names in file order, so callers may rename keys while they go through it.
        ''' </summary>
        Public Function AllKeysInSection(ByVal section As String) As StringCollection
            Dim keys As New StringCollection
            Dim sectionNode As XmlElement = FindSection(section, False)
            If sectionNode IsNot Nothing Then
                For Each keyNode As XmlElement In sectionNode.SelectNodes("key")
                    keys.Add(keyNode.GetAttribute("name"))
                Next
            End If
            Return keys
        End Function

        Public Function GetIniValue(ByVal section As String, ByVal key As String) As String
            Dim keyNode As XmlElement = FindKey(section, key)
            If keyNode Is Nothing Then Return Nothing
            Return keyNode.GetAttribute("value")
        End Function

        ''' <summary>
        ''' Adds or replaces the key; a value of Nothing removes it, while "" keeps it empty.
        ''' </summary>
        Public Sub SetIniValue(ByVal section As String, ByVal key As String, ByVal value As String)
            Dim keyNode As XmlElement = FindKey(section, key)
            If value Is Nothing Then
                If keyNode IsNot Nothing Then keyNode.ParentNode.RemoveChild(keyNode)
                Return
            End If
            If keyNode Is Nothing Then
                keyNode = _document.CreateElement("key")
                keyNode.SetAttribute("name", key)
                FindSection(section, True).AppendChild(keyNode)
            End If
            keyNode.SetAttribute("value", value)
        End Sub

        ''' <summary>
        ''' Renames the key where it stands, keeping its value.
        ''' </summary>
        Public Sub SetIniKey(ByVal section As String, ByVal key As String, ByVal newKey As String)
            Dim keyNode As XmlElement = FindKey(section, key)
            If keyNode IsNot Nothing Then keyNode.SetAttribute("name", newKey)
        End Sub

        Public Sub Save()
            Using stream As FileStream = File.Create(OutputFilename)
                _document.Save(stream)
            End Using
        End Sub

        Private Function FindSection(ByVal section As String, ByVal create As Boolean) As XmlElement
            For Each sectionNode As XmlElement In _document.DocumentElement.SelectNodes("section")
                If sectionNode.GetAttribute("name") = section Then Return sectionNode
            Next
            If Not create Then Return Nothing
            Dim newSection As XmlElement = _document.CreateElement("section")
            newSection.SetAttribute("name", section)
            Return _document.DocumentElement.AppendChild(newSection)
        End Function

        Private Function FindKey(ByVal section As String, ByVal key As String) As XmlElement
            Dim sectionNode As XmlElement = FindSection(section, False)
            If sectionNode Is Nothing Then Return Nothing
            For Each keyNode As XmlElement In sectionNode.SelectNodes("key")
                If keyNode.GetAttribute("name") = key Then Return keyNode
            Next
            Return Nothing
        End Function
    End Class
End Namespace
