' Pairs a report definition record with a layout file on disk, and supplies a typed collection of
' definitions. Every file method finds the folder the same way: it reads the ReportPath setting of
' the application config. If that setting is empty, it uses a Reports folder beside the running
' assembly and saves that path as the setting. The file name is ReportDefinitionID appended to the
' folder. GetByKey, Save and Delete run the base operation first, then load, write or remove the
' file, and keep its bytes in ReportFile.
Imports System.IO

<Serializable()> _
Public Class ReportDefinition
    Inherits cReportDefinition
    ''' <summary>
    ''' Layout bytes. This is Nothing after a failed load or a delete, and SaveReportFile then
    ''' writes nothing.
    ''' </summary>
    Private _reportfile() As Byte
    Private mIncludeVideo As Boolean
    Private mVideoOnly As Boolean
    Private mPhotoOnly As Boolean
    ''' <summary>
    ''' When True, ReportMessages.Search passes ArchiveDatabaseName instead of the connected catalog
    ''' as the database argument of its procedure call.
    ''' </summary>
    Private mArchivedTransactionsOnly As Boolean
    Private mArchiveDatabaseName As String

    Public Property ArchiveDatabaseName() As String
        Get
            Return mArchiveDatabaseName
        End Get
        Set(ByVal value As String)
            mArchiveDatabaseName = value
        End Set
    End Property

    Public Property ArchivedTransactionsOnly() As Boolean
        Get
            Return mArchivedTransactionsOnly
        End Get
        Set(ByVal value As Boolean)
            mArchivedTransactionsOnly = value
        End Set
    End Property

    Public Property IncludeVideo() As Boolean
        Get
            Return mIncludeVideo
        End Get
        Set(ByVal value As Boolean)
            mIncludeVideo = value
        End Set
    End Property

    Public Property VideoOnly() As Boolean
        Get
            Return mVideoOnly
        End Get
        Set(ByVal value As Boolean)
            mVideoOnly = value
        End Set
    End Property

    Public Property PhotoOnly() As Boolean
        Get
            Return mPhotoOnly
        End Get
        Set(ByVal value As Boolean)
            mPhotoOnly = value
        End Set
    End Property

    Public Property ReportFile() As Byte()
        Get
            Return _reportfile
        End Get
        Set(ByVal value As Byte())
            _reportfile = value
        End Set
    End Property

    Private mStartRow As Integer
    Public Property StartRow() As Integer
        Get
            Return mStartRow
        End Get
        Set(ByVal value As Integer)
            mStartRow = value
        End Set
    End Property

    Private mFetchRows As Integer
    Public Property FetchRows() As Integer
        Get
            Return mFetchRows
        End Get
        Set(ByVal value As Integer)
            mFetchRows = value
        End Set
    End Property

    Public Sub LoadReportFile()
        Dim fs As IO.FileStream = Nothing
        Dim oApp As New Utility.AppSettings(Utility.AppSettings.Config.ApplicationConfig, "Eclipse Database")
        Dim path As String = oApp.GetSetting("ReportPath")

        ' The folder is joined to the ID with no separator added, so it must end in one. The
        ' default does: for assembly folder X the file is X\Reports\ followed by the ID.
        If path = "" Then
            path = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\Reports\"
            oApp.SaveSetting("ReportPath", path)
        End If

        ' Any failure, a missing file included, leaves ReportFile as Nothing rather than throwing.
        ' An empty file gives fileLength - 1 = -1, which declares a zero-length array.
        Try
            fs = File.Open(path & Me.ReportDefinitionID, FileMode.Open, FileAccess.Read)
            Dim fileLength As Long = fs.Length
            Dim buffer(fileLength - 1) As Byte
            fs.Read(buffer, 0, fileLength)

            _reportfile = buffer
        Catch ex As Exception
            _reportfile = Nothing
        Finally
            If Not fs Is Nothing Then fs.Close()
        End Try
    End Sub

    Public Sub SaveReportFile()
        Dim fs As IO.FileStream = Nothing
        Dim oApp As New Utility.AppSettings(Utility.AppSettings.Config.ApplicationConfig, "Eclipse Database")
        Dim path As String = oApp.GetSetting("ReportPath")
        Dim displayPath As String = ""

        If path = "" Then
            path = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\Reports\"
            oApp.SaveSetting("ReportPath", path)
        End If

        Try
            ' Dropping the last character turns X\Reports\ into X\Reports, which is the folder to
            ' check and create.
            displayPath = Left(path, Len(path) - 1)
        Catch ex As Exception
            'there is no directory
        End Try
        If Not Directory.Exists(displayPath) Then
            Try
                Directory.CreateDirectory(displayPath)
            Catch ex As Exception
            End Try
        End If

        Try
            ' A definition whose layout was never loaded leaves the stored file as it is.
            If _reportfile Is Nothing Then Return

            ' The old file is deleted first because OpenOrCreate does not truncate. Writing 1,000
            ' bytes over a 1,500-byte file would otherwise leave the old last 500 bytes in place.
            File.Delete(path & Me.ReportDefinitionID)

            fs = File.Open(path & Me.ReportDefinitionID, FileMode.OpenOrCreate, FileAccess.Write)
            ' ReportFile is known to be set here, so the whole layout is written.
            Dim fileLength As Long = _reportfile.Length

            'Write the generated Crystal Report into the filestream
            fs.Write(_reportfile, 0, fileLength)
        Catch ex As Exception
            ' Unlike loading, saving passes errors to the caller; the stream is still closed in
            ' Finally.
            Throw
        Finally
            If Not fs Is Nothing Then fs.Close()
        End Try
    End Sub

    Public Sub DeleteReportFile()
        Dim oApp As New Utility.AppSettings(Utility.AppSettings.Config.ApplicationConfig, "Eclipse Database")
        Dim path As String = oApp.GetSetting("ReportPath")

        If path = "" Then
            path = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\Reports\"
            oApp.SaveSetting("ReportPath", path)
        End If

        Try
            Dim displayPath As String = Left(path, Len(path) - 1)
        Catch ex As Exception
            'there is no directory
        End Try

        ' A missing or locked file is ignored, and the bytes in memory are cleared either way.
        Try
            File.Delete(path & Me.ReportDefinitionID)
        Catch ex As Exception
        End Try

        _reportfile = Nothing
    End Sub

    ''' <summary>
    ''' Shadows hides the base GetByKey only for calls made through a ReportDefinition reference; a
    ''' call through a cReportDefinition reference runs just the base load. The file is read after
    ''' the base load, so its name uses the ReportDefinitionID that load leaves.
    ''' </summary>
    Public Shadows Sub GetByKey(ByVal key As String)

        MyBase.GetByKey(key)
        LoadReportFile()

    End Sub

    ''' <summary>
    ''' If the file write throws, the base record has already been saved.
    ''' </summary>
    Public Shadows Sub Save()
        MyBase.Save()
        SaveReportFile()

    End Sub

    Public Shadows Sub Delete()
        MyBase.Delete()
        DeleteReportFile()
    End Sub

End Class

<Serializable()> _
Public Class ReportDefinitions
    Inherits ReportDefinitionCollection
    Public CollectionName As String = "ReportDefinitions"

    ''' <summary>
    ''' Gives Nothing instead of throwing for an out-of-range index or an item that is not a
    ''' ReportDefinition.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As ReportDefinition
        Get
            Try
                Return CType(MyBase.Item(index), ReportDefinition)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As ReportDefinition)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' When mindex equals Count, one past the last item (3 in a three-item list), it is reset with
    ''' MoveFirst. A False result gives Nothing; otherwise the item at mindex is returned.
    ''' </summary>
    Public Function Current() As ReportDefinition
        If mindex = Me.Count Then
            If Not MoveFirst() Then
                Return Nothing
            End If
        End If
        Return Item(mindex)
    End Function


    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ReportDefinition
    End Sub

End Class
