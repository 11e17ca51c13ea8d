Imports TSA.Data
Imports System.Drawing
Imports Eclipse4
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports System.Text
Imports SpgSfpEditor.SpgEditor.SpgDateTimePicker

''' <summary>
''' Holds the result of one hotlist lookup for the identifier in FASCN. Callers set FASCN, and
''' optionally ForceHotlistDownload, then call CheckHotList and read the flag and hash properties it
''' fills.
''' </summary>
<Serializable()>
Public Class TSAHotlist
    Inherits ObjectBase

    Private mFASCN As String
    ''' <summary>
    ''' True only when the FASCN text was found somewhere in the list file during the last check.
    ''' </summary>
    Private mIsOnTSAHotlist As Boolean
    Private mHotlistFileExists As Boolean
    Private mHotlistHashFileExists As Boolean
    ''' <summary>
    ''' Set to Nothing (Date.MinValue) when the list file is absent or the check fails.
    ''' </summary>
    Private mHotlistLastModified As Date
    Private mHotlistHashIsValid As Boolean
    ''' <summary>
    ''' The hash text read from the downloaded hash file, with its carriage returns and line feeds
    ''' removed.
    ''' </summary>
    Private mHotListHashFromTSA As String
    ''' <summary>
    ''' Uppercase hex MD5 of the list file, as produced by MD5Checksum.
    ''' </summary>
    Private mHotListHashComputed As String
    Private mApplicationServerTimestamp As Date
    ''' <summary>
    ''' When True, CheckHotList downloads fresh copies of both files before reading either one.
    ''' </summary>
    Private mForceHotlistDownload As Boolean

#Region "Public interface"
    ''' <summary>
    ''' Every setter in this region sets the inherited mbDirty flag only when the value actually
    ''' changes, so storing the same result again leaves the object clean.
    ''' </summary>
    Public Property FASCN() As String
        Get
            Return mFASCN
        End Get
        Set(ByVal Value As String)
            If mFASCN <> Value Then
                mFASCN = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property IsOnTSAHotlist() As Boolean
        Get
            Return mIsOnTSAHotlist
        End Get
        Set(ByVal Value As Boolean)
            If mIsOnTSAHotlist <> Value Then
                mIsOnTSAHotlist = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property HotlistFileExists() As Boolean
        Get
            Return mHotlistFileExists
        End Get
        Set(ByVal Value As Boolean)
            If mHotlistFileExists <> Value Then
                mHotlistFileExists = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property HotlistHashFileExists() As Boolean
        Get
            Return mHotlistHashFileExists
        End Get
        Set(ByVal Value As Boolean)
            If mHotlistHashFileExists <> Value Then
                mHotlistHashFileExists = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property HotlistHashIsValid() As Boolean
        Get
            Return mHotlistHashIsValid
        End Get
        Set(ByVal Value As Boolean)
            If mHotlistHashIsValid <> Value Then
                mHotlistHashIsValid = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property HotlistLastModified() As Date
        Get
            Return mHotlistLastModified
        End Get
        Set(ByVal Value As Date)
            If mHotlistLastModified <> Value Then
                mHotlistLastModified = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property HotListHashFromTSA() As String
        Get
            Return mHotListHashFromTSA
        End Get
        Set(ByVal Value As String)
            If mHotListHashFromTSA <> Value Then
                mHotListHashFromTSA = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property HotListHashComputed() As String
        Get
            Return mHotListHashComputed
        End Get
        Set(ByVal Value As String)
            If mHotListHashComputed <> Value Then
                mHotListHashComputed = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ApplicationServerTimestamp() As Date
        Get
            Return mApplicationServerTimestamp
        End Get
        Set(ByVal Value As Date)
            If mApplicationServerTimestamp <> Value Then
                mApplicationServerTimestamp = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ForceHotlistDownload() As Boolean
        Get
            Return mForceHotlistDownload
        End Get
        Set(ByVal Value As Boolean)
            If mForceHotlistDownload <> Value Then
                mForceHotlistDownload = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Resolves where the list and hash files live, optionally refreshes them, then searches the
    ''' list for FASCN and compares the stored hash with a freshly computed one. RetryCount limits
    ''' recursion: with the default 0, a missing list or hash file triggers one download and one
    ''' recursive call with 1, and that call never downloads again.
    ''' </summary>
    Public Sub CheckHotList(Optional ByVal RetryCount As Integer = 0)
        Dim s As New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database")
        Dim directoryPath As String = s.GetSetting("HotlistPath")

        Dim cachedirectoryPath As String = ""

        ' An empty setting falls back to a TSAHotlist folder beside the executing assembly. That
        ' default is saved back, so later runs reuse the same path.
        If directoryPath = "" Then
            directoryPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\TSAHotlist\"
            s.SaveSetting("HotlistPath", directoryPath)
        End If
        ' Ensures a trailing separator so the file name can be appended directly; for example,
        ' C:\Data becomes C:\Data\.
        If Not directoryPath.EndsWith("\") AndAlso Not directoryPath.EndsWith("/") Then directoryPath &= "\"


        Try
            ' Drops the trailing separator again to get the folder name for the existence check;
            ' for example, C:\Data\ becomes C:\Data.
            cachedirectoryPath = Left(directoryPath, Len(directoryPath) - 1)
        Catch ex As Exception

        End Try

        ' If the folder cannot be created, the error is swallowed, and the file checks below
        ' simply find no file.
        If System.IO.Directory.Exists(cachedirectoryPath) = False Then
            Try
                System.IO.Directory.CreateDirectory(cachedirectoryPath)
            Catch ex As Exception
            End Try
        End If

        Dim hotlistfilename As String = directoryPath & "TSAHotlist.txt"

        ' The hash file location is resolved the same way from its own setting, so the two files
        ' may sit in different folders.
        directoryPath = s.GetSetting("HotlistHashPath")

        If directoryPath = "" Then
            directoryPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\TSAHotlist\"
            s.SaveSetting("HotlistHashPath", directoryPath)
        End If
        If Not directoryPath.EndsWith("\") AndAlso Not directoryPath.EndsWith("/") Then directoryPath &= "\"

        Try
            cachedirectoryPath = Left(directoryPath, Len(directoryPath) - 1)
        Catch ex As Exception

        End Try

        If System.IO.Directory.Exists(cachedirectoryPath) = False Then
            Try
                System.IO.Directory.CreateDirectory(cachedirectoryPath)
            Catch ex As Exception
            End Try
        End If


        Dim hotlisthashfilename As String = directoryPath & "TSAHotlistHash.txt"
        ' A forced download runs before any file is read, so every check below sees the fresh
        ' copies.
        If ForceHotlistDownload = True Then
            DownloadHotListFromTSA(hotlistfilename, hotlisthashfilename)
        End If

        Try
            If System.IO.File.Exists(hotlistfilename) Then
                Me.HotlistFileExists = True
                ' Membership is a substring search over the whole file text, so a match anywhere
                ' in the text counts, not just a whole line or field.
                If InStr(My.Computer.FileSystem.ReadAllText(hotlistfilename), Me.FASCN) <> 0 Then
                    Me.IsOnTSAHotlist = True
                Else
                    Me.IsOnTSAHotlist = False
                End If
                ' The hash file's existence is recorded only in this branch. When the list file is
                ' missing, HotlistHashFileExists keeps its earlier value.
                Me.HotlistHashFileExists = System.IO.File.Exists(hotlisthashfilename)
                Me.HotlistLastModified = System.IO.File.GetLastWriteTime(hotlistfilename)

            Else
                Me.HotlistFileExists = False
                Me.HotlistLastModified = Nothing
            End If
            ' Hash validation needs both files; otherwise the Else branch tries a single download
            ' and a re-check.
            If Me.HotlistFileExists And Me.HotlistHashFileExists Then
                Me.HotListHashComputed = Me.MD5Checksum(hotlistfilename)
                ' The hash file is copied character by character, skipping LF (10) and CR (13), so
                ' a trailing newline does not spoil the comparison; for example, AB12 followed by
                ' CR LF becomes AB12.
                Dim characters() As Char = My.Computer.FileSystem.ReadAllText(hotlisthashfilename).ToCharArray()
                Dim buffer(characters.Length - 1) As Integer
                Dim index As Integer = 0
                Me.HotListHashFromTSA = ""
                For Each c As Char In characters
                    buffer(index) = Asc(c)
                    If buffer(index) = 10 Then
                        'Ignore linefeed
                    Else
                        If buffer(index) = 13 Then
                            'Ignore carriage return
                        Else
                            Me.HotListHashFromTSA = Me.HotListHashFromTSA & CStr(c)
                        End If
                    End If

                    index += 1
                Next
                ' The comparison ignores case because MD5Checksum emits uppercase hex while the
                ' downloaded hash may be lowercase.
                If Me.HotListHashFromTSA.ToUpper = Me.HotListHashComputed.ToUpper Then
                    Me.HotlistHashIsValid = True
                Else
                    Me.HotlistHashIsValid = False
                End If
            Else
                ' The retried call receives 1, so if the files are still incomplete after the
                ' download, the flags stay as that call set them.
                If RetryCount < 1 Then
                    DownloadHotListFromTSA(hotlistfilename, hotlisthashfilename)
                    RetryCount = RetryCount + 1
                    Me.CheckHotList(RetryCount)
                End If
            End If
        Catch
            ' Any read or hash failure clears the file, hash and date results. IsOnTSAHotlist
            ' keeps whatever value it already had.
            Me.HotlistHashFileExists = False
            Me.HotlistHashIsValid = False
            Me.HotlistFileExists = False
            Me.HotlistLastModified = Nothing
        End Try


    End Sub
#End Region

#Region "Private methods"
    ''' <summary>
    ''' Fetches the list and then its hash over HTTP, from addresses kept in settings, and appends
    ''' each response to the given file in chunks. The old files are deleted only after the first
    ''' response is obtained, so an unreachable list server leaves the previous copies in place. If
    ''' the hash request then fails, the new list sits beside no hash file. All errors are
    ''' swallowed, so callers learn the outcome only by checking the files.
    ''' </summary>
    Private Sub DownloadHotListFromTSA(ByVal fileName As String, ByVal fileNameHash As String)
        Try
            ' VB array bounds are inclusive, so each buffer holds 8193 bytes, and Read may fill
            ' any part of it.
            Dim buffer(8192) As Byte
            Dim bufferhash(8192) As Byte
            Dim popstring As String = Nothing
            Dim pophash As String = Nothing
            Dim bytesRead As Integer = Nothing
            Dim s As New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database")

            Dim MyHotlistURL As String = s.GetSetting("HotlistURL")
            Dim MyHotlistHash As String = s.GetSetting("HotlistHash")

            ' Empty address settings get built-in defaults, which are saved back like the path
            ' settings.
            If MyHotlistURL = "" Then
                MyHotlistURL = "https://universalenroll.albedex.gov/ccl/CCL.CSV"
                s.SaveSetting("HotlistURL", MyHotlistURL)
            End If

            If MyHotlistHash = "" Then
                MyHotlistHash = "https://universalenroll.albedex.gov/ccl/CCL.CSV.MD5"
                s.SaveSetting("HotlistHash", MyHotlistHash)
            End If

            Dim responsestream As IO.Stream = DirectCast(DirectCast(WebRequest.Create(MyHotlistURL), HttpWebRequest).GetResponse(), HttpWebResponse).GetResponseStream

            Try
                System.IO.File.Delete(fileName)
                System.IO.File.Delete(fileNameHash)
            Catch
            End Try

            Try
                Do
                    bytesRead = responsestream.Read(buffer, 0, buffer.Length)
                    If bytesRead = 0 Then Exit Do
                    ' Each chunk is decoded as ASCII before it is appended, so any byte above 127
                    ' is stored as a question mark.
                    popstring = System.Text.Encoding.ASCII.GetString(buffer, 0, bytesRead)
                    ' Appending relies on the delete above; without it, new chunks would be added
                    ' after the old file's content.
                    WriteBufferToFile(popstring, fileName)
                Loop
            Finally
                responsestream.Close()
            End Try

            bytesRead = Nothing

            responsestream = DirectCast(DirectCast(WebRequest.Create(MyHotlistHash), HttpWebRequest).GetResponse(), HttpWebResponse).GetResponseStream

            Try
                Do
                    bytesRead = responsestream.Read(bufferhash, 0, bufferhash.Length)
                    If bytesRead = 0 Then Exit Do
                    pophash = System.Text.Encoding.ASCII.GetString(bufferhash, 0, bytesRead)
                    WriteBufferToFile(pophash, fileNameHash)
                Loop
            Finally
                responsestream.Close()
            End Try
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens the file in Append mode on every call, so repeated calls build the file up chunk by
    ''' chunk. Write errors are swallowed. For ASCII text, the UTF-8 bytes match the original
    ''' characters one for one.
    ''' </summary>
    Private Sub WriteBufferToFile(ByVal msg As String, ByVal filename As String)
        Try

            Using file As New FileStream(filename, FileMode.Append, FileAccess.Write)

                ' convert string to byte() 
                Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(msg)

                file.Write(bytes, 0, bytes.Length)

                file.Close()
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Hashes the whole file with MD5 and formats each of the 16 digest bytes as two uppercase hex
    ''' digits, giving a 32-character string; for example, byte 10 becomes 0A. Open or read errors
    ''' propagate to CheckHotList's Catch.
    ''' </summary>
    Private Function MD5Checksum(ByVal path As String) As String
        Dim fs As New System.IO.FileStream(path, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 8192)
        Dim csp As System.Security.Cryptography.MD5CryptoServiceProvider = New System.Security.Cryptography.MD5CryptoServiceProvider()
        Try
            csp.ComputeHash(fs)
        Finally
            fs.Close()
        End Try

        Dim hexbytesName As Byte() = csp.Hash()
        Dim sbHex As New System.Text.StringBuilder()
        For Each hexbyteName As Byte In hexbytesName
            sbHex.Append(String.Format("{0:X2}", hexbyteName))
        Next

        Return sbHex.ToString()
    End Function
#End Region

#Region "Required by db layer"
    ''' <summary>
    ''' These db-layer hooks do nothing or return empty strings, so the object supplies no key or
    ''' parameter text of its own.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

    End Sub
    Public Overrides Function ParamString() As String
        Return ""
    End Function
    Public Overrides Function PrimaryKeyString() As String
        Return ""
    End Function
#End Region
End Class
