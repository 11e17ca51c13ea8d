' Holds one network camera record as an ObjectBase entity and keeps all its values in the
' sNetworkCamera held by msData. Each property setter writes to msData and sets mbDirty only when
' the new value differs from the old one, so repeated assignments of the same value leave the
' object clean. GetByKeyWithChildren loads the record by running a stored procedure through DAC
' and handing this instance to LoadObject. NewPrimaryKey, ParamString and PrimaryKeyString supply
' a GUID key, an ordered value string and a key string.
Imports System.ComponentModel
''' <summary>
''' The parameterless constructor and the sNetworkCamera constructor both set mClassName to
''' NetworkCamera.
''' </summary>
<Serializable()> Public Class cNetworkCamera
    Inherits ObjectBase

	''' <summary>
	''' Backing record for every property; reads and writes go straight to these fields.
	''' </summary>
	Private msData As sNetworkCamera


	Public Sub New()
		MyBase.New()
		mClassName = "NetworkCamera"
	End Sub


    ''' <summary>
    ''' Starts from a ready-made record; nothing is marked dirty because the fields are assigned
    ''' directly, not through the properties.
    ''' </summary>
    Public Sub New(ByVal sData As sNetworkCamera)
        MyBase.New()
        msData = sData
        mClassName = "NetworkCamera"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub
#Region "Public Properties"


    Public Property NetworkCameraID() As String
        Get
            Return msData.NetworkCameraID
        End Get

        Set(ByVal Value As String)
            ' The comparison keeps mbDirty false when the same value is assigned again; every
            ' setter below repeats this pattern.
            If msData.NetworkCameraID <> Value Then

                msData.NetworkCameraID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Return msData.Description
        End Get

        Set(ByVal Value As String)
            If msData.Description <> Value Then

                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return msData.UserName
        End Get

        Set(ByVal Value As String)
            If msData.UserName <> Value Then

                msData.UserName = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Password() As String
        Get
            Return msData.Password
        End Get

        Set(ByVal Value As String)
            If msData.Password <> Value Then

                msData.Password = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property FilterID() As String
        Get
            Return msData.FilterID
        End Get

        Set(ByVal Value As String)
            If msData.FilterID <> Value Then

                msData.FilterID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property IP_Address() As String
        Get
            Return msData.IP_Address
        End Get

        Set(ByVal Value As String)
            If msData.IP_Address <> Value Then

                msData.IP_Address = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get

        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then

                msData.Enabled = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Port_Number() As Integer
        Get
            Return msData.Port_Number
        End Get

        Set(ByVal Value As Integer)
            If msData.Port_Number <> Value Then

                msData.Port_Number = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property NVRType() As Integer
        Get
            Return msData.NVRType
        End Get

        Set(ByVal Value As Integer)
            If msData.NVRType <> Value Then

                msData.NVRType = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property CameraNumber() As Integer
        Get
            Return msData.CameraNumber
        End Get

        Set(ByVal Value As Integer)
            If msData.CameraNumber <> Value Then

                msData.CameraNumber = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property PolicyNumber() As Integer
        Get
            Return msData.PolicyNumber
        End Get

        Set(ByVal Value As Integer)
            If msData.PolicyNumber <> Value Then

                msData.PolicyNumber = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property StorageLocation() As String
        Get
            Return msData.StorageLocation
        End Get

        Set(ByVal Value As String)
            If msData.StorageLocation <> Value Then

                msData.StorageLocation = Value
                mbDirty = True
            End If
        End Set
    End Property

#End Region


    Public Function GetByKeyWithChildren(sID As String) As Boolean

		Try
			Dim oDac As DAC = New DAC
			' The key is wrapped in single quotes with each quote inside it doubled, so an ID of
			' ab'c is sent as 'ab''c'.
			If oDac.execReader("exec usp_NetworkCamera_GetByKey_WithChildren " & Chr(39) & Replace(sID, Chr(39), Chr(39) & Chr(39)) & Chr(39)) Then
				' The schema is loaded and the reader advanced to its first row before LoadObject
				' receives this instance to fill.
				oDac.LoadSchema()
				oDac.mdataReader.Read()
				oDac.LoadObject(Me)
			Else
				' False comes back when execReader reports failure, and also from the Catch when
				' any step throws.
				Return False
			End If
			oDac = Nothing
		Catch ex As Exception
			Return False
		End Try
		Return True

	End Function


	Public Overrides Sub NewPrimaryKey()

		' Assigning through the property rather than msData marks the object dirty, since a new
		' GUID differs from the old key.
		NetworkCameraID = System.Guid.NewGuid.ToString()

	End Sub


	Public Overrides Function ParamString() As String

		' Values run in a fixed order from the ID through StorageLocation, and CleanDataString
		' receives them in exactly this order, so moving a field changes the string produced.
		Dim data() As Object = {msData.NetworkCameraID, msData.Description, msData.UserName, msData.Password, msData.FilterID, msData.IP_Address, msData.Enabled, msData.Port_Number, msData.NVRType, msData.CameraNumber, msData.PolicyNumber, msData.StorageLocation}

		ParamString = CleanDataString(data)

	End Function

	Public Overrides Function PrimaryKeyString() As String
		' A missing key yields an empty string instead of Nothing.
		If NetworkCameraID Is Nothing Then
			Return ""
		Else
			Return NetworkCameraID.ToString()
		End If
	End Function

End Class
