' Wraps one photo ID layout record. The three properties read and write a private data holder and
' raise the inherited dirty flag when they are set. GetByKeyWithChildren fills the object from a
' stored procedure through DAC. ParamString and the key methods hand the values to ObjectBase.
Imports ZenreRix
Imports System.Xml.Serialization

<Serializable()> _
Public Class cPhotoIDLayout
	Inherits ObjectBase

	Private msData As sPhotoIDLayout

	Public Sub New()
		mClassName = "PhotoIDLayout"
	End Sub

	Public Sub New(ByVal sData As sPhotoIDLayout)
		msData = sData
		mClassName = "PhotoIDLayout"
	End Sub

	Public Sub New(ByVal reader As IDataReader)
	End Sub
    Public Property PhotoIDLayoutID() As System.String
        Get
            Return msData.PhotoIDLayoutID
        End Get
        Set(ByVal Value As System.String)
            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them leaves the object clean.
            If msData.PhotoIDLayoutID <> Value Then
                msData.PhotoIDLayoutID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property LayoutFile() As System.Drawing.Image
        Get
            Return msData.LayoutFile
        End Get
        Set(ByVal Value As System.Drawing.Image)
            ' No equality check is made, so every assignment, even of the same image, marks the
            ' object dirty.
            msData.LayoutFile = Value
            mbDirty = True
        End Set
    End Property

    Public Property Description() As System.String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As System.String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim dao As New DAC
            ' Doubling single quotes keeps an ID such as a'b inside the quoted argument as a''b. A
            ' failed execReader returns False, and the Catch turns any exception into False as
            ' well.
            If dao.execReader("exec usp_PhotoIDLayout_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                dao.LoadSchema()
                dao.mdataReader.Read()
                dao.LoadObject(Me)

            Else
                Return False
            End If
            dao = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function

	Overrides Function ParamString() As String
		Return CleanDataString( _
		msData.PhotoIDLayoutID, _
		msData.LayoutFile, _
		msData.Description)
	End Function

    Public Overrides Function PrimaryKeyString() As String
        ' A key that is Nothing yields an empty string instead of a null reference error on
        ' ToString.
        If PhotoIDLayoutID Is Nothing Then Return ""
        Return PhotoIDLayoutID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        Me.PhotoIDLayoutID = System.Guid.NewGuid.ToString
    End Sub


End Class
