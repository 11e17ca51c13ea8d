' Loads and saves up to five per-level icon images for a situation manager. Both methods take
' their folder from the database-backed "IconPath" setting, fall back to an Icons folder beside
' the executing assembly and store that fallback, and name each file folder + SituationManagerID +
' "IconLevelN.png". A level that is disabled, or whose file or image is missing, gets default.png
' from the same folder. Both methods lock on the SituationManager type, so loads and saves from
' all instances run one at a time; SituationManagers is a typed wrapper over the base collection
' with a cursor-style Current.
Option Explicit On
Option Strict On

Imports System
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports ZenreRix
Imports Utility

<Serializable()> Public Class SituationManager
    Inherits cSituationManager

   ''' <summary>
   ''' Per-level locks taken around cloning during save. They are left out of serialization, and
   ''' field initializers do not run on deserialization, so they would be Nothing, and SyncLock on
   ''' Nothing throws, until RecreateLevelLocks assigns them.
   ''' </summary>
   <NonSerialized()> Private myLock1 As New Object
   <NonSerialized()> Private myLock2 As New Object
   <NonSerialized()> Private myLock3 As New Object
   <NonSerialized()> Private myLock4 As New Object
   <NonSerialized()> Private myLock5 As New Object

   ''' <summary>
   ''' Runs after deserialization and gives each level a fresh lock object in place of the ones that
   ''' were not serialized.
   ''' </summary>
   <OnDeserialized()> Private Sub RecreateLevelLocks(ByVal context As StreamingContext)
      myLock1 = New Object
      myLock2 = New Object
      myLock3 = New Object
      myLock4 = New Object
      myLock5 = New Object
   End Sub

   Public Sub LoadIconFiles()
         ' Locking on the Type object makes this method wait for SaveIconFiles, and the reverse,
         ' across every instance, so a level file is not rewritten while it is being read.
         SyncLock GetType(SituationManager)
         Dim path As String
         Dim programFilesALBEDEX As New AppSettings(AppSettings.Config.Database, "Eclipse Database")
         path = programFilesALBEDEX.GetSetting("IconPath")
         ' A Nothing string also compares equal to "" in VB. The computed default ends in a
         ' backslash and is saved back, so later calls in both methods resolve the same folder; a
         ' stored setting must also end in a backslash because file names are appended directly.
         If path = "" Then
             path = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\Icons\"
             programFilesALBEDEX.SaveSetting("IconPath", path)
         End If

         ' Example: with folder ...\Icons\ and an ID of 12, level 1 looks for
         ' ...\Icons\12IconLevel1.png, while the fallback is ...\Icons\default.png without the ID.
         Dim fullPath As String = path & SituationManagerID

         ' One Try covers all five levels, so a failure at one level, such as a missing
         ' default.png, skips the remaining levels and is only logged; disabled levels keep
         ' whatever image they already held.
         Try

             If EnableLevel1 Then
                 GalribexLog.Verbose("SituationManager.EnableLevel1")
                 If IO.File.Exists(fullPath & "IconLevel1.png") Then
                     GalribexLog.Verbose("SituationManager.EnableLevel1..loading: " & fullPath & "IconLevel1.png")
                     ' The file's bytes are read into memory, so the file is not held open by the image.
                     IconLevel1 = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(fullPath & "IconLevel1.png")))
                 Else
                     GalribexLog.Verbose("SituationManager.EnableLevel1..loading: " & fullPath & "default.png")
                     ' Unlike the stream branch, FromFile keeps default.png open for as long as
                     ' this image exists.
                     IconLevel1 = System.Drawing.Image.FromFile(path & "default.png")
                 End If

             End If

             If EnableLevel2 Then
                 If IO.File.Exists(fullPath & "IconLevel2.png") Then
                     IconLevel2 = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(fullPath & "IconLevel2.png")))
                 Else
                     IconLevel2 = System.Drawing.Image.FromFile(path & "default.png")
                 End If
             End If

             If EnableLevel3 Then
                 If IO.File.Exists(fullPath & "IconLevel3.png") Then
                     IconLevel3 = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(fullPath & "IconLevel3.png")))
                 Else
                     IconLevel3 = System.Drawing.Image.FromFile(path & "default.png")
                 End If
             End If

             If EnableLevel4 Then
                 If IO.File.Exists(fullPath & "IconLevel4.png") Then
                     IconLevel4 = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(fullPath & "IconLevel4.png")))
                 Else
                     IconLevel4 = System.Drawing.Image.FromFile(path & "default.png")
                 End If
             End If

             If EnableLevel5 Then
                 If IO.File.Exists(fullPath & "IconLevel5.png") Then
                     IconLevel5 = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(fullPath & "IconLevel5.png")))
                 Else
                     IconLevel5 = System.Drawing.Image.FromFile(path & "default.png")
                 End If
             End If

         Catch ex As Exception
             GalribexLog.Error("Load Icon Files: " & ex.ToString)
         End Try
         End SyncLock
    End Sub

    ''' <summary>
    ''' Resolves the folder the same way as LoadIconFiles and makes sure it exists. For each level
    ''' it then writes the enabled image, fills a missing image with default.png in memory only, or
    ''' deletes the file of a disabled level and shows default.png. Each level has its own Try, so a
    ''' failing level is logged and the next one still runs.
    ''' </summary>
    Public Sub SaveIconFiles()
            SyncLock GetType(SituationManager)
            Dim path As String
            Dim programFilesALBEDEX As New AppSettings(AppSettings.Config.Database, "Eclipse Database")
            path = programFilesALBEDEX.GetSetting("IconPath")
            Dim pathNoBackSlash As String = ""
            If path = "" Then
                path = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\Icons\"
                programFilesALBEDEX.SaveSetting("IconPath", path)
            End If

            Dim fullPath As String = path & SituationManagerID
            'If we cannot get the path without the final back slash, then the path does not exist,
            'and we cannot add the FileName to the Path.
            Try
                ' Drops the trailing backslash for the directory check, so ...\Icons\ becomes
                ' ...\Icons. If this fails the string stays empty, and the CreateDirectory error
                ' that follows is swallowed too.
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
                If EnableLevel1 Then
                    Try
                        ' The save works on a clone inside myLock1, so the shared IconLevel1 is
                        ' only touched by Clone while the lock is held, and Using disposes the
                        ' copy once it is written; Save(String) takes its format from the image,
                        ' not from the .png name.
                        If Me.IconLevel1 IsNot Nothing Then
                            SyncLock myLock1
                                Using img As System.Drawing.Image = CType(Me.IconLevel1.Clone, System.Drawing.Image)
                                    img.Save(fullPath & "IconLevel1.png")
                                End Using
                            End SyncLock
                        Else
                            ' An enabled level with no image gets the default only in memory; no
                            ' file is written for it on this call.
                            Me.IconLevel1 = System.Drawing.Image.FromFile(path & "default.png")
                        End If
                    Catch ex As Exception
                        GalribexLog.Error("Icon1 Save: " & ex.ToString)
                    End Try
                Else
                    Try
                        ' File.Delete does not throw when the file is absent, so a level that was
                        ' never saved still reaches the default assignment.
                        System.IO.File.Delete(fullPath & "IconLevel1.png")
                        Me.IconLevel1 = System.Drawing.Image.FromFile(path & "default.png")
                    Catch ex As Exception
                        GalribexLog.Error("Icon1 Delete: " & ex.ToString)
                    End Try
                End If

                ' Levels 2 to 5 repeat the level 1 steps, each with its own property, lock and
                ' file name.
                If EnableLevel2 Then
                    Try
                        If Me.IconLevel2 IsNot Nothing Then
                            SyncLock myLock2
                                Using img As System.Drawing.Image = CType(Me.IconLevel2.Clone, System.Drawing.Image)
                                    img.Save(fullPath & "IconLevel2.png")
                                End Using
                            End SyncLock
                        Else
                            Me.IconLevel2 = System.Drawing.Image.FromFile(path & "default.png")
                        End If
                    Catch ex As Exception
                        GalribexLog.Error("Icon2 Save: " & ex.ToString)
                    End Try
                Else
                    Try
                        System.IO.File.Delete(fullPath & "IconLevel2.png")
                        Me.IconLevel2 = System.Drawing.Image.FromFile(path & "default.png")
                    Catch ex As Exception
                        GalribexLog.Error("Icon2 Delete: " & ex.ToString)
                    End Try
                End If

                If EnableLevel3 Then
                    Try
                        If Me.IconLevel3 IsNot Nothing Then
                            SyncLock myLock3
                                Using img As System.Drawing.Image = CType(Me.IconLevel3.Clone, System.Drawing.Image)
                                    img.Save(fullPath & "IconLevel3.png")
                                End Using
                            End SyncLock
                        Else
                            Me.IconLevel3 = System.Drawing.Image.FromFile(path & "default.png")
                        End If
                    Catch ex As Exception
                        GalribexLog.Error("Icon3 Save: " & ex.ToString)
                    End Try
                Else
                    Try
                        System.IO.File.Delete(fullPath & "IconLevel3.png")
                        Me.IconLevel3 = System.Drawing.Image.FromFile(path & "default.png")
                    Catch ex As Exception
                        GalribexLog.Error("Icon3 Delete: " & ex.ToString)
                    End Try
                End If

                If EnableLevel4 Then
                    Try
                        If Me.IconLevel4 IsNot Nothing Then
                            SyncLock myLock4
                                Using img As System.Drawing.Image = CType(Me.IconLevel4.Clone, System.Drawing.Image)
                                    img.Save(fullPath & "IconLevel4.png")
                                End Using
                            End SyncLock
                        Else
                            Me.IconLevel4 = System.Drawing.Image.FromFile(path & "default.png")
                        End If
                    Catch ex As Exception
                        GalribexLog.Error("Icon4 Save: " & ex.ToString)
                    End Try
                Else
                    Try
                        System.IO.File.Delete(fullPath & "IconLevel4.png")
                        Me.IconLevel4 = System.Drawing.Image.FromFile(path & "default.png")
                    Catch ex As Exception
                        GalribexLog.Error("Icon4 Delete: " & ex.ToString)
                    End Try
                End If

                If EnableLevel5 Then
                    Try
                        If Me.IconLevel5 IsNot Nothing Then
                            SyncLock myLock5
                                Using img As System.Drawing.Image = CType(Me.IconLevel5.Clone, System.Drawing.Image)
                                    img.Save(fullPath & "IconLevel5.png")
                                End Using
                            End SyncLock
                        Else
                            Me.IconLevel5 = System.Drawing.Image.FromFile(path & "default.png")
                        End If
                    Catch ex As Exception
                        GalribexLog.Error("Icon5 Save: " & ex.ToString)
                    End Try
                Else
                    Try
                        System.IO.File.Delete(fullPath & "IconLevel5.png")
                        Me.IconLevel5 = System.Drawing.Image.FromFile(path & "default.png")
                    Catch ex As Exception
                        GalribexLog.Error("Icon5 Delete: " & ex.ToString)
                    End Try
                End If
            Catch ex As Exception
            End Try

        End SyncLock
    End Sub

End Class

''' <summary>
''' Typed collection of SituationManager objects. Unlike SPMs it has no child collections, so
''' AddChild ignores its arguments and returns Nothing.
''' </summary>
<Serializable()> Public Class SituationManagers
    Inherits SituationManagerCollection

   Public CollectionName As String = "SituationManagers"

   Default Public Overloads Property Item(ByVal index As Integer) As SituationManager
      Get
         ' Any exception from the base indexer or the cast becomes Nothing, so an out-of-range
         ' index reads as Nothing rather than throwing; the setter does not catch.
         Try
            Return CType(MyBase.Item(index), SituationManager)
         Catch
            Return Nothing
         End Try
      End Get
      Set(ByVal Value As SituationManager)
         MyBase.Item(index) = Value
      End Set
   End Property

#Region "       Navigation - Current, Move..."
   Public Function Current() As SituationManager
      ' When the cursor is one past the last element, MoveFirst is tried. If it returns False the
      ' result is Nothing; otherwise Item(mindex) is read after that call.
      If Me.mindex = Me.Count Then
         'We are at the end of the cursor, always return nothing
         If Not MoveFirst() Then
            Return Nothing
         End If
      End If

      Return (Me.Item(Me.mindex))
   End Function
#End Region

   Public Overrides Function AddNew() As Integer
   End Function

   Public Overrides Sub NewBaseType(ByRef obj As Object)
      ' Hands a new SituationManager back through the ByRef parameter.
      obj = New SituationManager
   End Sub

   Public Overloads Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
      Return Nothing
   End Function
End Class
