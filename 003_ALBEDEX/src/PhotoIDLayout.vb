' Links a photo ID layout record to a template file on disk. The file is named by PhotoIDLayoutID
' inside a folder taken from application settings; when that setting is empty, a Templates folder
' beside the executing assembly is used and saved back as the setting. GetByKey runs the inherited
' lookup and then LoadTemplateFile. Save runs the inherited save and then SaveTemplateFile.
' TemplateFile holds the bytes that pass between the disk and the record.
Imports System.IO

<Serializable()> _
Public Class PhotoIDLayout
    Inherits cPhotoIDLayout

    ''' <summary>
    ''' Holds the raw template bytes. It is Nothing after a failed load, and SaveTemplateFile writes
    ''' nothing while it is Nothing or empty.
    ''' </summary>
    Private _templatefile() As Byte

    Public Property TemplateFile() As Byte()
        Get
            Return _templatefile
        End Get
        Set(ByVal Value() As Byte)
            _templatefile = Value
        End Set
    End Property


    Public Sub LoadTemplateFile()
        Dim inputFile As FileStream = Nothing
        Dim oApp As New Utility.AppSettings(Utility.AppSettings.Config.AppSettings, "Eclipse Database")
        Dim strPath As String = oApp.GetSetting("TemplatePath")

        If strPath = "" Then
            strPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Templates\"
            oApp.SaveSetting("TemplatePath", strPath)
        End If

        Try
            ' The folder setting is joined to the ID with no separator, so the setting must end
            ' with one, as the default does.
            inputFile = File.Open(strPath & PhotoIDLayoutID, FileMode.Open, FileAccess.Read)
            Dim length As Long = inputFile.Length
            ' VB array bounds are upper indexes, hence length - 1; a 0-byte file gives an empty
            ' array.
            Dim inputBuffer As Byte() = New Byte((length) - 1) {}
            inputFile.Read(inputBuffer, 0, CInt(length))
            _templatefile = inputBuffer
        Catch ex As Exception
            ' A missing file, a missing folder or a read error leaves TemplateFile Nothing instead
            ' of raising an error.
            _templatefile = Nothing
        Finally
            If Not inputFile Is Nothing Then
                inputFile.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' This writes TemplateFile to the same path LoadTemplateFile reads. Errors creating the
    ''' folder or deleting are swallowed; an I/O or access error while writing is thrown.
    ''' </summary>
    Public Sub SaveTemplateFile()
        Dim outFile As FileStream = Nothing
        Dim oApp As New Utility.AppSettings(Utility.AppSettings.Config.AppSettings, "Eclipse Database")
        Dim strPath As String = oApp.GetSetting("TemplatePath")
        Dim strDirectoryPath As String = ""
        Dim strFilePath As String

        If strPath = "" Then
            strPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Templates\"
            oApp.SaveSetting("TemplatePath", strPath)
        End If

        strFilePath = strPath & PhotoIDLayoutID

        Try
            ' Drops the trailing separator, for example C:\App\Templates\ becomes
            ' C:\App\Templates, so the folder can be tested and created.
            strDirectoryPath = Left(strPath, Len(strPath) - 1)
        Catch ex As Exception

        End Try

        If Not Directory.Exists(strDirectoryPath) Then
            Try
                Directory.CreateDirectory(strDirectoryPath)
            Catch ex As Exception

            End Try
        End If

        Try
            If _templatefile.Length > 0 Then
                ' OpenOrCreate below does not truncate, so deleting first stops a shorter template
                ' from keeping the old file's trailing bytes. A Nothing template throws here and
                ' the error is swallowed.
                File.Delete(strFilePath)
            End If
        Catch ex As Exception

        End Try

        Try
            If _templatefile.Length > 0 Then
                outFile = File.Open(strPath & PhotoIDLayoutID, FileMode.OpenOrCreate, FileAccess.Write)
                Dim length As Long = _templatefile.Length
                outFile.Write(_templatefile, 0, CInt(length))
            End If
        Catch ex As IOException
            Throw
        Catch ex As UnauthorizedAccessException
            Throw
        Catch ex As Exception

        Finally
            If Not outFile Is Nothing Then
                outFile.Close()
            End If

        End Try
    End Sub

    Public Overloads Sub GetByKey(ByVal key As String)
        MyBase.GetByKey(key)
        ' Runs after the base lookup, so the file name uses the PhotoIDLayoutID that the lookup
        ' leaves.
        LoadTemplateFile()
    End Sub


    Public Overloads Sub Save()
        MyBase.Save()
        ' The record is saved before the file, so an exception from SaveTemplateFile arrives after
        ' the base save has already run.
        SaveTemplateFile()
    End Sub


End Class
