' Holds the system calendar's appointment and layout data as raw byte arrays and moves them
' between memory and two files, Appointments.xml and Layouts.xml. Each file's folder comes from a
' database-backed setting, "SystemCalendar" or "SystemCalendarLayout", which falls back to a
' Calendar folder beside the executing assembly and stores that fallback. LoadAppointmentFile
' reads each whole file into its array, or sets the array to Nothing on any failure.
' SaveAppointmentFile creates the folder if needed and rewrites each file only when its array has
' bytes. The bytes are not parsed here, and the object has no primary key.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Reflection
Imports Utility

<Serializable()> Public Class SystemCalendar
    Inherits ObjectBase

   ''' <summary>
   ''' Nothing after a failed load; SaveAppointmentFile writes neither a Nothing nor an empty array.
   ''' </summary>
   Dim mAppointmentFile As Byte()
   Dim mLayoutFile As Byte()

   ''' <value> AppointmentFile is read/write.</value>
   Public Property AppointmentFile() As Byte()
      Get
         Return mAppointmentFile
      End Get
      Set(ByVal value As Byte())
         mAppointmentFile = value
      End Set
   End Property


   ''' <value> LayoutFile is read/write.</value>
   Public Property LayoutFile() As Byte()
      Get
         Return mLayoutFile
      End Get
      Set(ByVal value As Byte())
         mLayoutFile = value
      End Set
   End Property

   Public Sub LoadAppointmentFile()
      Dim appointmentsFile As FileStream = Nothing
      Dim layoutsFile As FileStream = Nothing
      Dim programFilesALBEDEX As New AppSettings(AppSettings.Config.Database, "Eclipse Database")
      Dim path As String = programFilesALBEDEX.GetSetting("SystemCalendar")
      If path = "" Then
         path = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\Calendar\"
         programFilesALBEDEX.SaveSetting("SystemCalendar", path)
      End If
      Try
         appointmentsFile = File.Open(path & "Appointments.xml", FileMode.Open, FileAccess.Read)
         Dim lnumBytes As Long = appointmentsFile.Length
         ' Sized to the file length. An empty file gives lnumBytes - 1 = -1, which in VB declares
         ' a zero-length array; a file over Integer.MaxValue bytes makes CInt throw, and the field
         ' becomes Nothing.
         Dim lbyteFile(CInt(lnumBytes - 1)) As Byte
         appointmentsFile.Read(lbyteFile, 0, CInt(lnumBytes))
         Me.mAppointmentFile = CType(lbyteFile, Byte())
      Catch ex As Exception
         ' Any failure, including a missing file, replaces earlier content with Nothing rather
         ' than keeping it.
         Me.mAppointmentFile = Nothing
      Finally
         If appointmentsFile IsNot Nothing Then
            appointmentsFile.Close()
         End If
      End Try
      Try
         ' The layout folder is resolved separately, so appointments and layouts may live in
         ' different folders.
         path = programFilesALBEDEX.GetSetting("SystemCalendarLayout")
         If path = "" Then
            path = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\Calendar\"
            programFilesALBEDEX.SaveSetting("SystemCalendarLayout", path)
         End If
         layoutsFile = File.Open(path & "Layouts.xml", FileMode.Open, FileAccess.Read)
         Dim lnumBytes As Long = layoutsFile.Length
         Dim lbyteFile(CInt(lnumBytes - 1)) As Byte
         layoutsFile.Read(lbyteFile, 0, CInt(lnumBytes))
         Me.mLayoutFile = CType(lbyteFile, Byte())
      Catch ex As Exception
         Me.mLayoutFile = Nothing
      Finally
         If layoutsFile IsNot Nothing Then
            layoutsFile.Close()
         End If
      End Try
   End Sub
   Public Sub SaveAppointmentFile()
      Dim appointmentsFile As FileStream = Nothing
      Dim layoutsFile As FileStream = Nothing
      Dim programFilesALBEDEX As New AppSettings(AppSettings.Config.Database, "Eclipse Database")
      Dim path As String = programFilesALBEDEX.GetSetting("SystemCalendar")
      Dim pathNoBackSlash As String = ""
      If path = "" Then
         path = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\Calendar\"
         programFilesALBEDEX.SaveSetting("SystemCalendar", path)
      End If

      Dim fileName As String
      fileName = path & "Appointments.xml"
      'If we cannot get the path without the final back slash, then the path does not exist,
      'and we cannot add the FileName to the Path.
      Try
         ' Drops the trailing backslash for the directory check, so ...\Calendar\ becomes
         ' ...\Calendar. If this fails the string stays empty, and the CreateDirectory error that
         ' follows is swallowed.
         pathNoBackSlash = Left(path, Len(path) - 1)
      Catch ex As Exception
      End Try

      If Not Directory.Exists(pathNoBackSlash) Then
         'The path doesn't exist, so lets create it!
         Try
            Directory.CreateDirectory(pathNoBackSlash)
         Catch ex As Exception
         End Try
      End If

      Try
         ' The old file is deleted before writing because FileMode.OpenOrCreate does not truncate:
         ' writing 60 bytes over a 100-byte file would leave the last 40 old bytes behind. A
         ' Nothing array throws on .Length here and is swallowed, so the file is kept.
         If Me.mAppointmentFile.Length > 0 Then
            File.Delete(fileName)
         End If
      Catch ex As Exception
      End Try

      Try
         If Me.mAppointmentFile.Length > 0 Then
            appointmentsFile = File.Open(fileName, FileMode.OpenOrCreate, FileAccess.Write)
            Dim lnumBytes As Long = Me.mAppointmentFile.Length
            appointmentsFile.Write(Me.mAppointmentFile, 0, CInt(lnumBytes))
         End If
      Catch ex As Exception When Me.mAppointmentFile IsNot Nothing
         Throw
      Catch ex As Exception
      Finally
         If appointmentsFile IsNot Nothing Then
            appointmentsFile.Close()
         End If
      End Try


      ' The layout file goes through the same folder, delete and write steps as the appointment
      ' file.
      path = programFilesALBEDEX.GetSetting("SystemCalendarLayout")
      pathNoBackSlash = ""
      If path = "" Then
         path = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\Calendar\"
         programFilesALBEDEX.SaveSetting("SystemCalendarLayout", path)
      End If

      fileName = path & "Layouts.xml"
      'If we cannot get the path without the final back slash, then the path does not exist,
      'and we cannot add the FileName to the Path.
      Try
         pathNoBackSlash = Left(path, Len(path) - 1)
      Catch ex As Exception
      End Try

      If Not Directory.Exists(pathNoBackSlash) Then
         'The path doesn't exist, so lets create it!
         Try
            Directory.CreateDirectory(pathNoBackSlash)
         Catch ex As Exception
         End Try
      End If

      Try
         If Me.mLayoutFile.Length > 0 Then
            File.Delete(fileName)
         End If
      Catch ex As Exception
      End Try

      Try
         If Me.mLayoutFile.Length > 0 Then
            layoutsFile = File.Open(fileName, FileMode.OpenOrCreate, FileAccess.Write)
            Dim lnumBytes As Long = Me.mLayoutFile.Length
            layoutsFile.Write(Me.mLayoutFile, 0, CInt(lnumBytes))
         End If
      Catch ex As Exception When Me.mLayoutFile IsNot Nothing
         Throw
      Catch ex As Exception
      Finally
         If layoutsFile IsNot Nothing Then
            layoutsFile.Close()
         End If
      End Try

   End Sub

   Public Overrides Sub NewPrimaryKey()
   End Sub

   Public Overrides Function ParamString() As String
      Return ""
   End Function

   Public Overrides Function PrimaryKeyString() As String
      Return ""
   End Function

End Class
