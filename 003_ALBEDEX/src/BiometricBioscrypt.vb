' Keeps a card holder ID and template bytes, and moves the bytes between memory and a file named
' after that ID. Load, save and delete each read the folder from the shared "Eclipse Database"
' settings under "Bioscrypt". When that setting is empty, they store a Bioscrypt folder beside the
' running assembly as the new setting. CardHolderID must therefore be set before any of them runs.
' Loading swallows errors and leaves no template, deleting ignores errors, and saving rethrows
' write failures.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Utility.AppSettings
Imports System.Reflection

Imports ALBEDEX_Conversion
<Serializable()> _
Public Class BiometricBioscrypt
	Inherits ObjectBase
	
	Private _cardholderid As String
    Private _templatefile() As Byte

	
	Public Property CardHolderID() As String
		Get
			CardHolderID = _cardholderid
		End Get
		Set(ByVal value As String)
            ' Only a real change marks the object dirty; assigning TemplateFile never sets
            ' mbDirty.
            If _cardholderid <> value Then
                _cardholderid = value
                mbDirty = True
            End If
		End Set
	End Property
	
	Public Property TemplateFile() As Byte()
		Get
			Return _templatefile
		End Get
		Set(ByVal value As Byte())
            _templatefile = value
		End Set
	End Property
	
	Public Sub LoadTemplateFile()
		Dim tlen As Long
		Dim buf() As Byte
		Dim strPath As String
        Dim templateStream As FileStream = Nothing

		Dim AppSettings As New Utility.AppSettings(Utility.AppSettings.Config.Shared, _
												   "Eclipse Database")

		strPath = AppSettings.GetSetting("Bioscrypt")
		If strPath = "" Then
			' The trailing backslash lets the card holder ID be appended directly as the file
			' name.
			strPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Bioscrypt\"
			AppSettings.SaveSetting("Bioscrypt", strPath)
		End If
		
		Try
            templateStream = File.Open(strPath & CardHolderID, FileMode.Open, System.IO.FileAccess.Read)

			tlen = templateStream.Length
			' The upper bound is the length minus one, so a 512-byte file gives a 512-element
			' buffer that is filled by the single Read below.
			ReDim buf(CInt(tlen - 1))
            templateStream.Read(buf, 0, CInt(tlen))
			_templatefile = buf
		Catch e As Exception
			' A missing or unreadable file leaves TemplateFile as Nothing rather than raising.
			_templatefile = Nothing
		Finally
		    templateStream?.Close()
		End Try
	End Sub
	
	Public Sub SaveTemplateFile()
		Dim tlen As Integer
		Dim strPath As String
        Dim filename As String
        Dim templateStream As FileStream = Nothing

		Dim AppSettings As New Utility.AppSettings(Utility.AppSettings.Config.Shared, _
												   "Eclipse Database")

		strPath = AppSettings.GetSetting("Bioscrypt")
		Dim strPath_basepath As String = ""
		If strPath = "" Then
			strPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Bioscrypt\"
			AppSettings.SaveSetting("Bioscrypt", strPath)
		End If
		filename = strPath & CardHolderID
		
		Try
			' Drops the trailing separator to get the folder to create, e.g. "...\Bioscrypt\"
			' becomes "...\Bioscrypt".
			strPath_basepath = Left(strPath, Len(strPath) - 1)
		Catch e As Exception
					
		End Try
				
		If Not Directory.Exists(strPath_basepath) Then
			Try
				Directory.CreateDirectory(strPath_basepath)
			Catch e As Exception
			End Try
		End If
		
		Try
			' The old file is removed first because OpenOrCreate does not truncate, so a shorter
			' template would otherwise keep stale trailing bytes.
			If _templatefile.Length > 0 Then File.Delete(filename)
		Catch e As Exception
		End Try
		
		Try
			If _templatefile.Length > 0 Then
                templateStream = File.Open(filename, FileMode.OpenOrCreate, System.IO.FileAccess.Write)

				tlen = _templatefile.Length
                templateStream.Write(_templatefile, 0, tlen)
			End If
		Catch e As Exception
			' Write failures reach the caller, and the Finally block still closes any stream that
			' was opened.
			Throw
		Finally
            templateStream?.Close()
		End Try
	End Sub
	
	Public Sub DeleteTemplate()
		
		Dim strPath As String
		Dim filename As String
		
		Dim AppSettings As New Utility.AppSettings(Utility.AppSettings.Config.Shared, _
												   "Eclipse Database")
		
		strPath = AppSettings.GetSetting("Bioscrypt")
		Dim strPath_basepath As String = ""
		If strPath = "" Then
			strPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Bioscrypt\"
			AppSettings.SaveSetting("Bioscrypt", strPath)
		End If
		filename = strPath & CardHolderID
		
		Try
			strPath_basepath = Left(strPath, Len(strPath) - 1)
		Catch e As Exception
		End Try
				
		Try
			File.Delete(filename)
		Catch e As Exception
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
