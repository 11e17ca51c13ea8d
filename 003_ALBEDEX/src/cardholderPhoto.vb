' Keeps a cardholder's photo and signature as files named after CardHolderID. The folders come
' from the PhotoPath and SignaturePath settings. When a setting is empty, a Photos or Signatures
' folder beside the running assembly is used and saved back to the setting, so later calls reuse
' it. ImageFilePath joins a folder and the ID, and the Load, Save and DeleteImages methods each
' resolve the folder themselves before touching the file. Load fills the byte-array properties,
' Save writes them after removing the old file, and DeleteImages removes both files.
Imports System.Data.SqlClient

<Serializable()> Public Class CardholderPhoto
    Inherits ObjectBase


    Private _cardholderid As String
    Public Property CardHolderID() As String
        Get
            CardHolderID = _cardholderid
        End Get
        Set(ByVal Value As String)
            ' The object is marked dirty only when the ID really changes; the image and flag
            ' setters never touch mbDirty.
            If _cardholderid <> Value Then
                _cardholderid = Value
                mbDirty = True
            End If
        End Set
    End Property
    Private _photofile As Byte()
    Public Property PhotoFile() As Byte()
        Get
            PhotoFile = _photofile
        End Get
        Set(ByVal Value As Byte())
            ' Setting the bytes only stores them in memory; SavePhotoFile is what writes them to
            ' disk.
            _photofile = Value

        End Set
    End Property
    Private _signaturefile As Byte()
    Public Property SignatureFile() As Byte()
        Get
            SignatureFile = _signaturefile
        End Get
        Set(ByVal Value As Byte())
            _signaturefile = Value
        End Set
    End Property

    Private _enablesignature As Boolean
    Public Property EnableSignature() As Boolean
        Get
            EnableSignature = _enablesignature
        End Get
        Set(ByVal Value As Boolean)
            _enablesignature = Value

        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for a null or empty name, a name made only of spaces and dots (e.g. ".." or
    ''' " . "), or a name with any character that is invalid in a file name, such as a path
    ''' separator. The result therefore always names a file directly inside imagesDir. Plain
    ''' concatenation relies on imagesDir ending in a separator, as the defaults do; for example, ID
    ''' "1042" gives "&lt;assembly folder&gt;\Photos\1042".
    ''' </summary>
    Private Shared Function ImageFilePath(ByVal imagesDir As String, ByVal fileName As String) As String
        If String.IsNullOrEmpty(fileName) OrElse fileName.TrimEnd(" "c, "."c) = "" _
            OrElse fileName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 Then
            Return Nothing
        End If
        Return imagesDir & fileName
    End Function

    Public Sub LoadPhotoFile()
        Dim FSread As System.IO.FileStream = Nothing
        Dim appSetCardHolder As New Utility.AppSettings(CType(0, Utility.AppSettings.Config), "Eclipse Database")

        Dim IMAGES_DIR As String
        IMAGES_DIR = appSetCardHolder.GetSetting("PhotoPath")
        ' The fallback folder is written back to the setting, so the Save, Load and Delete methods
        ' all agree on it afterwards.
        If IMAGES_DIR = "" Then
            IMAGES_DIR =
                  System.IO.Path.GetDirectoryName(
                  System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Photos\"
            appSetCardHolder.SaveSetting("PhotoPath", IMAGES_DIR)
        End If

        Try
            ' If ImageFilePath returned Nothing, File.Open throws, and the Catch below then leaves
            ' the photo as Nothing, the same as for a missing file.
            FSread = System.IO.File.Open _
            (ImageFilePath(IMAGES_DIR, CardHolderID), System.IO.FileMode.Open,
                                  System.IO.FileAccess.Read)

            Dim lngLen As Long
            lngLen = FSread.Length

            ' The array's upper bound is length − 1, so a 0-byte file gives an empty array; one
            ' Read call fills the array.
            Dim arrImageData(lngLen - 1) As Byte
            FSread.Read(arrImageData, 0, lngLen)

            _photofile = arrImageData

        Catch ex As Exception
            ' Any failure, whether a missing file, an invalid name or a denied access, leaves
            ' PhotoFile as Nothing instead of raising an error.
            _photofile = Nothing
        Finally
            ' Closing in Finally releases the file handle on both success and failure.
            If Not FSread Is Nothing Then
                FSread.Close()
            End If
        End Try
    End Sub
    Public Sub SavePhotoFile()
        Dim FSwrite As System.IO.FileStream = Nothing
        Dim appSetCardHolder As New Utility.AppSettings(CType(0, Utility.AppSettings.Config), "Eclipse Database")

        Dim IMAGES_DIR As String
        IMAGES_DIR = appSetCardHolder.GetSetting("PhotoPath")

        Dim strIMAGES_DIRparent As String = ""
        If IMAGES_DIR = "" Then
            IMAGES_DIR =
                  System.IO.Path.GetDirectoryName(
                  System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Photos\"
            appSetCardHolder.SaveSetting("PhotoPath", IMAGES_DIR)
        End If

        Dim filenamephoto As String = ImageFilePath(IMAGES_DIR, CardHolderID)
        Try
            ' Drops the trailing separator so that Directory.Exists and CreateDirectory get the
            ' folder itself, e.g. "...\Photos\" becomes "...\Photos".
            strIMAGES_DIRparent = Microsoft.VisualBasic.Left(IMAGES_DIR, Microsoft.VisualBasic.Len(IMAGES_DIR) - 1)
        Catch ex As Exception

        End Try
        If Not System.IO.Directory.Exists(strIMAGES_DIRparent) Then
            Try
                System.IO.Directory.CreateDirectory(strIMAGES_DIRparent)
            Catch ex As Exception
                ' A failure here is only logged; the file write below will then fail and be logged
                ' as well.
                GalribexLog.Error("CardholderPhoto.SavePhotoFile.CreateDirectory: " & ex.ToString)
            End Try
        End If

        ' The old file is removed only when there are non-empty bytes to replace it, so saving
        ' with no photo keeps the existing file.
        If Not _photofile Is Nothing Then
            Try
                If _photofile.Length > 0 Then
                    System.IO.File.Delete(filenamephoto)
                End If
            Catch ex As Exception
                GalribexLog.Error("CardholderPhoto.SavePhotoFile.DeleteExisting: " & ex.ToString)
            End Try
        End If

        Try
            If Not _photofile Is Nothing Then
                If _photofile.Length > 0 Then
                    ' OpenOrCreate does not truncate an existing file, so the Delete above is what
                    ' keeps leftover bytes of a longer earlier photo from staying at the end.
                    FSwrite = System.IO.File.Open(filenamephoto, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
                    Dim lngLen As Long
                    lngLen = _photofile.Length
                    FSwrite.Write(_photofile, 0, lngLen)
                End If
            End If
        Catch ex As Exception
            GalribexLog.Error("CardholderPhoto.SavePhotoFile.CreateFile: " & ex.ToString)
        Finally
            If Not FSwrite Is Nothing Then
                FSwrite.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors LoadPhotoFile, using SignaturePath and a Signatures default folder; on any failure
    ''' SignatureFile becomes Nothing.
    ''' </summary>
    Public Sub LoadSignatureFile()
        Dim FSread As System.IO.FileStream = Nothing
        Dim appSetCardHolder As New Utility.AppSettings(CType(0, Utility.AppSettings.Config), "Eclipse Database")

        Dim IMAGES_DIR As String
        IMAGES_DIR = appSetCardHolder.GetSetting("SignaturePath")
        If IMAGES_DIR = "" Then
            IMAGES_DIR =
                  System.IO.Path.GetDirectoryName(
                  System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Signatures\"
            appSetCardHolder.SaveSetting("SignaturePath", IMAGES_DIR)
        End If

        Try
            FSread = System.IO.File.Open _
            (ImageFilePath(IMAGES_DIR, CardHolderID), System.IO.FileMode.Open,
                                  System.IO.FileAccess.Read)

            Dim lngLen As Long
            lngLen = FSread.Length

            Dim arrImageData(lngLen - 1) As Byte
            FSread.Read(arrImageData, 0, lngLen)

            _signaturefile = arrImageData

        Catch ex As Exception
            _signaturefile = Nothing
        Finally
            If Not FSread Is Nothing Then
                FSread.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as SavePhotoFile for the signature, except that directory and delete failures are
    ''' ignored without logging; only a failed write is logged.
    ''' </summary>
    Public Sub SaveSignatureFile()
        Dim FSwrite As System.IO.FileStream = Nothing
        Dim appSetCardHolder As New Utility.AppSettings(CType(0, Utility.AppSettings.Config), "Eclipse Database")

        Dim IMAGES_DIR As String
        IMAGES_DIR = appSetCardHolder.GetSetting("SignaturePath")

        Dim strIMAGES_DIRparent As String = ""
        If IMAGES_DIR = "" Then
            IMAGES_DIR =
                  System.IO.Path.GetDirectoryName(
                  System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Signatures\"
            appSetCardHolder.SaveSetting("SignaturePath", IMAGES_DIR)
        End If

        Dim filenamesig As String = ImageFilePath(IMAGES_DIR, CardHolderID)
        Try
            strIMAGES_DIRparent = Microsoft.VisualBasic.Left(IMAGES_DIR, Microsoft.VisualBasic.Len(IMAGES_DIR) - 1)
        Catch ex As Exception

        End Try
        If Not System.IO.Directory.Exists(strIMAGES_DIRparent) Then
            Try
                System.IO.Directory.CreateDirectory(strIMAGES_DIRparent)
            Catch ex As Exception

            End Try
        End If


        Try
            ' If _signaturefile is Nothing, this Length check throws inside the Try and the error
            ' is swallowed; the write block below throws the same way and logs it, so no file
            ' changes.
            If _signaturefile.Length > 0 Then
                System.IO.File.Delete(filenamesig)
            End If
        Catch ex As Exception

        End Try

        Try
            If _signaturefile.Length > 0 Then
                FSwrite = System.IO.File.Open(filenamesig, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
                Dim lngLen As Long
                lngLen = _signaturefile.Length
                FSwrite.Write(_signaturefile, 0, lngLen)
            End If
        Catch ex As Exception
            GalribexLog.Error("CardholderPhoto.SaveSignatureFile.CreateFile: " & ex.ToString)
        Finally
            If Not FSwrite Is Nothing Then
                FSwrite.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Removes both image files for the current CardHolderID, the signature first and then the
    ''' photo. Each folder is resolved with the same fallback-and-save rule as the Load and Save
    ''' methods. Every delete error is swallowed, including the ArgumentNullException raised when
    ''' ImageFilePath rejected the ID.
    ''' </summary>
    Public Sub DeleteImages()

        Dim appSetCardHolder As New Utility.AppSettings(CType(0, Utility.AppSettings.Config), "Eclipse Database")

        Dim IMAGES_DIR As String
        IMAGES_DIR = appSetCardHolder.GetSetting("SignaturePath")
        If IMAGES_DIR = "" Then
            IMAGES_DIR =
                  System.IO.Path.GetDirectoryName(
                  System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Signatures\"
            appSetCardHolder.SaveSetting("SignaturePath", IMAGES_DIR)
        End If

        Dim strIMAGES_DIRparent As String = ""

        Dim filenamesig As String = ImageFilePath(IMAGES_DIR, CardHolderID)
        Try
            strIMAGES_DIRparent = Microsoft.VisualBasic.Left(IMAGES_DIR, Microsoft.VisualBasic.Len(IMAGES_DIR) - 1)
        Catch ex As Exception

        End Try

        Try
            ' File.Delete does not throw when the file is absent, so a cardholder without a
            ' signature passes through quietly.
            System.IO.File.Delete(filenamesig)
        Catch ex As Exception

        End Try

        IMAGES_DIR = ""
        ' The same variable is reused for the photo folder.
        IMAGES_DIR = appSetCardHolder.GetSetting("PhotoPath")
        If IMAGES_DIR = "" Then
            IMAGES_DIR =
                  System.IO.Path.GetDirectoryName(
                  System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Photos\"
            appSetCardHolder.SaveSetting("PhotoPath", IMAGES_DIR)
        End If

        Dim filenamephoto As String = ImageFilePath(IMAGES_DIR, CardHolderID)
        Try
            strIMAGES_DIRparent = Microsoft.VisualBasic.Left(IMAGES_DIR, Microsoft.VisualBasic.Len(IMAGES_DIR) - 1)
        Catch ex As Exception

        End Try

        Try
            ' As with the signature, a missing photo file is not an error.
            System.IO.File.Delete(filenamephoto)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' These overrides return nothing useful: ObjectBase requires them, and the files are handled
    ''' only through the explicit methods above.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

    End Sub

    Public Overrides Function ParamString() As String
        ParamString = ""
    End Function
    Public Overrides Function PrimaryKeyString() As String
        PrimaryKeyString = ""
    End Function

End Class
