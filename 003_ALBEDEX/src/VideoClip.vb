''' <summary>
''' Extends the inherited clip type with the clip's video bytes held in memory, plus methods to
''' load, save and delete the file named by ALBEDEXFilename. Each method first reads a folder from
''' the Eclipse Database settings, saving a Recordings folder beside the assembly as the default
''' when the setting is empty. Loading combines the VideoPath folder with the file's bare name,
''' while saving and deleting use ALBEDEXFilename exactly as given.
''' </summary>
<Serializable()>
Public Class VideoClip
    Inherits cVideoClip


    Private _videofile As Byte()

    Public Property VideoFile() As Byte()
        Get
            Return _videofile
        End Get
        Set(ByVal value As Byte())
            _videofile = value
        End Set
    End Property

    Public Sub LoadVideoFile()

        Dim sourceStream As System.IO.FileStream = Nothing

        Dim s As New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database")
        Dim directoryPath As String = s.GetSetting("VideoPath")
        If directoryPath = "" Then
            directoryPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Recordings\"
            s.SaveSetting("VideoPath", directoryPath)
        End If


        Dim sFileName As String = ""
        Try
            ' Only the name part is kept, so X:\old\clip.avi is looked up as clip.avi in the
            ' VideoPath folder.
            sFileName = System.IO.Path.GetFileName(ALBEDEXFilename)


            sourceStream = System.IO.File.Open(directoryPath & sFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)


            Dim iLength As Long = sourceStream.Length
            Dim photoBuffer() As Byte
            ' The buffer is sized to the file's length. CInt overflows for files of 2 GB or more,
            ' which sends them to the Catch.
            ReDim photoBuffer(CInt(iLength - 1))
            sourceStream.Read(photoBuffer, 0, CInt(iLength))
            _videofile = photoBuffer

        Catch ex As Exception
            GalribexLog.Error("LoadVideoFile : " & ex.ToString)
            ' On any failure the bytes are cleared, so a VideoFile of Nothing signals that the
            ' load failed.
            _videofile = Nothing
        Finally
            If Not sourceStream Is Nothing Then
                sourceStream.Close()
            End If

        End Try

    End Sub

    Public Sub SaveVideoFile()
        Dim sourceStream As System.IO.FileStream = Nothing
        Dim s As New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database")
        Dim cachedirectoryPath As String = s.GetSetting("VideoPathCache")
        Dim directoryPath As String = ""
        ' The cache folder has its own setting and default, separate from VideoPath.
        If cachedirectoryPath = "" Then
            cachedirectoryPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Recordings\"
            s.SaveSetting("VideoPathCache", cachedirectoryPath)
        End If

        Dim sFileName As String = ALBEDEXFilename

        Try
            directoryPath = Left(cachedirectoryPath, Len(cachedirectoryPath) - 1)
        Catch ex As Exception

        End Try

        ' Creates the cache folder when missing; creation errors are ignored.
        If System.IO.Directory.Exists(directoryPath) = False Then
            Try
                System.IO.Directory.CreateDirectory(directoryPath)
            Catch ex As Exception
            End Try
        End If
        Try
            ' The existing file is deleted only when there are bytes to write, so a VideoFile that
            ' is Nothing or empty leaves the file on disk untouched.
            If _videofile Is Nothing = False Then
                If _videofile.Length > 0 Then
                    System.IO.File.Delete(sFileName)
                End If
            End If
        Catch ex As Exception

        End Try

        Try
            If _videofile Is Nothing = False Then
                If _videofile.Length > 0 Then
                    ' Writes the whole array in a single call; errors are logged, and the stream
                    ' is closed in Finally.
                    sourceStream = System.IO.File.Open(sFileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                    Dim iLength As Long = _videofile.Length
                    sourceStream.Write(_videofile, 0, CInt(iLength))
                End If
            End If

        Catch ex As Exception
            GalribexLog.Error("SaveVideoFile : " & ex.ToString)
        Finally
            If Not sourceStream Is Nothing Then
                sourceStream.Close()
            End If

        End Try

    End Sub

    ''' <summary>Set when DeleteVideo has deleted the file.</summary>
    Public DeleteFlag As Boolean

    ''' <summary>
    ''' File.Delete raises no error for a file that does not exist, so DeleteFlag is set in that
    ''' case too. It stays unchanged only when the delete throws.
    ''' </summary>
    Public Sub DeleteVideo()
        Dim s As New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database")
        Dim directoryPath As String = s.GetSetting("VideoPath")
        If directoryPath = "" Then
            directoryPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Recordings\"
            s.SaveSetting("VideoPath", directoryPath)
        End If
        Dim sFileName As String = ALBEDEXFilename
        Try
            directoryPath = Left(directoryPath, Len(directoryPath) - 1)
        Catch ex As Exception

        End Try

        Try
            System.IO.File.Delete(sFileName)
            DeleteFlag = True
        Catch ex As Exception

        End Try
    End Sub
End Class
