Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Linq

Namespace Global.Utility

    ''' <summary>
    ''' Named settings kept in one XML file beside the program (ALBEDEX.settings.xml): a section
    ''' per kind of configuration and name, a value per key.
    ''' </summary>
    Public Class AppSettings

        ''' <summary>
        ''' Each member's name, through ToString, is written to and matched against a section's
        ''' config attribute. Renaming a member leaves sections already in the file unmatched.
        ''' </summary>
        Public Enum Config
            AppSettings
            ApplicationConfig
            Database
            [Shared]
            Web
        End Enum

        ''' <summary>
        ''' Shared by every instance, so each GetSetting and each load, change and save in
        ''' SaveSetting runs alone within this process.
        ''' </summary>
        Private Shared ReadOnly FileLock As New Object
        Private ReadOnly mConfig As Config
        Private ReadOnly mSection As String

        ''' <summary>
        ''' Only the pair that picks a section is kept. Nothing is cached, so every call reads the
        ''' file again.
        ''' </summary>
        Public Sub New(ByVal configuration As Config, ByVal sectionName As String)
            mConfig = configuration
            mSection = sectionName
        End Sub

        ''' <summary>The settings file: ALBEDEX.settings.xml in the program's folder.</summary>
        Public Shared ReadOnly Property FilePath() As String
            Get
                ' The program's base directory, not the current directory, so the path stays the
                ' same wherever the program is started from.
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ALBEDEX.settings.xml")
            End Get
        End Property

        ''' <summary>The value of the key, or "" when it is not set.</summary>
        Public Function GetSetting(ByVal key As String) As String
            ' A missing file, section or key gives "". An add element with no value attribute
            ' gives Nothing, because the XAttribute conversion returns Nothing for a missing
            ' attribute.
            SyncLock FileLock
                Dim entry As XElement = Find(Load(), key, False)
                Return If(entry Is Nothing, "", CStr(entry.Attribute("value")))
            End SyncLock
        End Function

        Public Sub SaveSetting(ByVal key As String, ByVal value As String)
            SyncLock FileLock
                Dim doc As XDocument = Load()
                ' Find with create adds the section and the add element when they are missing. A
                ' Nothing value is stored as "", and the whole document is written back, which
                ' creates the file on the first save.
                Find(doc, key, True).SetAttributeValue("value", If(value, ""))
                doc.Save(FilePath)
            End SyncLock
        End Sub

        Private Shared Function Load() As XDocument
            ' With no file, reads see an empty settings root and find nothing.
            If File.Exists(FilePath) Then Return XDocument.Load(FilePath)
            Return New XDocument(New XElement("settings"))
        End Function

        Private Function Find(ByVal doc As XDocument, ByVal key As String, ByVal create As Boolean) As XElement
            ' Both attributes must match exactly, with case counted, and the first matching
            ' section wins. For example, Database with "Eclipse Database" finds <section
            ' config="Database" name="Eclipse Database">.
            Dim section As XElement = doc.Root.Elements("section").FirstOrDefault(
                Function(s) CStr(s.Attribute("config")) = mConfig.ToString() AndAlso CStr(s.Attribute("name")) = mSection)
            If section Is Nothing Then
                If Not create Then Return Nothing
                section = New XElement("section", New XAttribute("config", mConfig.ToString()), New XAttribute("name", mSection))
                doc.Root.Add(section)
            End If
            ' Keys match with case counted. When a key appears twice in a section, the first add
            ' element is used for both reading and writing.
            Dim entry As XElement = section.Elements("add").FirstOrDefault(Function(a) CStr(a.Attribute("key")) = key)
            If entry Is Nothing AndAlso create Then
                entry = New XElement("add", New XAttribute("key", key))
                section.Add(entry)
            End If
            Return entry
        End Function

    End Class

    Public Class CleanString

        ''' <summary>The text trimmed, without control characters, cut to maxLength characters.</summary>
        Public Shared Function SqlText(ByVal text As String, ByVal maxLength As Integer) As String
            If text Is Nothing Then Return ""
            Dim clean As New String(text.Trim().Where(Function(c) Not Char.IsControl(c)).ToArray())
            ' maxLength must be zero or more. A negative value reaches Substring(0, negative) and
            ' throws, even for empty text.
            Return If(clean.Length > maxLength, clean.Substring(0, maxLength), clean)
        End Function

    End Class

    ''' <summary>Writes a dictionary to a stream and reads it back.</summary>
    Public Class DictionarySerializer

        Public Shared Sub Serialize(ByVal stream As Stream, ByVal dictionary As IDictionary)
            ' Writing a Hashtable copy means the stream holds a Hashtable whatever the
            ' dictionary's own type is. Every key and value must be serializable.
            Dim copy As New Hashtable(dictionary)
            Dim formatter As New BinaryFormatter()
            formatter.Serialize(stream, copy)
        End Sub

        Public Shared Function Deserialize(ByVal stream As Stream) As IDictionary
            Dim formatter As New BinaryFormatter()
            ' Deserialize gives back the Hashtable as an IDictionary. The cast throws if the
            ' stream holds anything that is not a dictionary.
            Return CType(formatter.Deserialize(stream), IDictionary)
        End Function

    End Class

End Namespace
