' Represents one entry of an offline access list as an ObjectBase entity, with every value kept in
' the sOfflineAccessList held by msData. Setters write to msData and set mbDirty only when the
' value changes. USN also sets mbAudit, and Protocol is stored without either flag. NewPrimaryKey
' puts a GUID in OfflineAccessListID, and PrimaryKeyString returns that key or an empty string.
' ParamString turns the stored values, without Protocol, into one string through CleanDataString.
Imports System.ComponentModel
''' <summary>
''' Both the parameterless and the record-based constructors set mClassName to OfflineAccessList.
''' </summary>
<Serializable()> Public Class cOfflineAccessList
    Inherits ObjectBase

	''' <summary>
	''' Backing record shared by all properties and read directly by ParamString.
	''' </summary>
	Private msData As sOfflineAccessList

	Public Sub New()
		MyBase.New()
		mClassName = "OfflineAccessList"
	End Sub
    ''' <summary>
    ''' Takes an existing record as the backing data, leaving mbDirty untouched because no property
    ''' setter runs.
    ''' </summary>
    Public Sub New(ByVal sData As sOfflineAccessList)
        MyBase.New()
        msData = sData
        mClassName = "OfflineAccessList"
    End Sub
    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub
#Region "Public Properties"
    ''' <summary>
    ''' ReadOnly(True) from System.ComponentModel marks the property read-only for designers and
    ''' property grids; code can still assign it, as NewPrimaryKey does.
    ''' </summary>
    <[ReadOnly](True)>
    Public Property OfflineAccessListID() As String
        Get
            Return msData.OfflineAccessListID
        End Get

        Set(ByVal Value As String)
            ' Only a real change marks the object dirty, and assigning the current value again
            ' does nothing. Every setter here follows this pattern except Protocol.
            If msData.OfflineAccessListID <> Value Then

                msData.OfflineAccessListID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property GatewayID() As String
        Get
            Return msData.GatewayID
        End Get

        Set(ByVal Value As String)
            If msData.GatewayID <> Value Then

                msData.GatewayID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property SPMID() As String
        Get
            Return msData.SPMID
        End Get

        Set(ByVal Value As String)
            If msData.SPMID <> Value Then

                msData.SPMID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property OfflineType() As Integer
        Get
            Return msData.OfflineType
        End Get

        Set(ByVal Value As Integer)
            If msData.OfflineType <> Value Then

                msData.OfflineType = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property ReaderID() As String
        Get
            Return msData.ReaderID
        End Get

        Set(ByVal Value As String)
            If msData.ReaderID <> Value Then

                msData.ReaderID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property CardholderID() As String
        Get
            Return msData.CardholderID
        End Get

        Set(ByVal Value As String)
            If msData.CardholderID <> Value Then

                msData.CardholderID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Card numbers are held as Long, so values beyond the Integer range fit without overflow.
    ''' </summary>
    Public Property CardNumber() As Long
        Get
            Return msData.CardNumber
        End Get

        Set(ByVal Value As Long)
            If msData.CardNumber <> Value Then

                msData.CardNumber = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return msData.FirstName
        End Get

        Set(ByVal Value As String)
            If msData.FirstName <> Value Then

                msData.FirstName = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return msData.LastName
        End Get

        Set(ByVal Value As String)
            If msData.LastName <> Value Then

                msData.LastName = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            Return msData.MiddleName
        End Get

        Set(ByVal Value As String)
            If msData.MiddleName <> Value Then

                msData.MiddleName = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property USN() As Long
        Get
            Return msData.USN
        End Get

        Set(ByVal Value As Long)
            ' A change to USN sets mbAudit as well as mbDirty; no other property in this class
            ' touches mbAudit.
            If msData.USN <> Value Then
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property SetupNumber() As Integer
        Get
            Return msData.SetupNumber
        End Get

        Set(ByVal Value As Integer)
            If msData.SetupNumber <> Value Then

                msData.SetupNumber = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property AperioExpireType() As Integer
        Get
            Return msData.AperioExpireType
        End Get

        Set(ByVal Value As Integer)
            If msData.AperioExpireType <> Value Then

                msData.AperioExpireType = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is stored as Long, unlike the other Aperio values, which are Integer.
    ''' </summary>
    Public Property AperioExpireTime() As Long
        Get
            Return msData.AperioExpireTime
        End Get

        Set(ByVal Value As Long)
            If msData.AperioExpireTime <> Value Then

                msData.AperioExpireTime = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property AperioCredentialData() As Integer
        Get
            Return msData.AperioCredentialData
        End Get

        Set(ByVal Value As Integer)
            If msData.AperioCredentialData <> Value Then

                msData.AperioCredentialData = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property AperioCredentialType() As Integer
        Get
            Return msData.AperioCredentialType
        End Get

        Set(ByVal Value As Integer)
            If msData.AperioCredentialType <> Value Then

                msData.AperioCredentialType = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property AperioCredentialLength() As Integer
        Get
            Return msData.AperioCredentialLength
        End Get

        Set(ByVal Value As Integer)
            If msData.AperioCredentialLength <> Value Then

                msData.AperioCredentialLength = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Protocol() As enProtocol
        Get
            Return msData.Protocol
        End Get

        Set(ByVal Value As enProtocol)
            ' Protocol is assigned without a comparison and without setting mbDirty, and
            ' ParamString does not include it, so changing Protocol alone leaves the result of
            ' ParamString the same.
            msData.Protocol = Value
        End Set
    End Property

#End Region


	Public Overrides Function ParamString() As String

		' The order here differs from the property order, because ReaderID comes before
		' OfflineType. CleanDataString receives the values in this order, so rearranging the array
		' changes the string it builds.
		Dim data() As Object = {msData.OfflineAccessListID, msData.GatewayID, msData.SPMID, msData.ReaderID, msData.OfflineType, msData.CardholderID, msData.CardNumber, msData.FirstName, msData.LastName, msData.MiddleName, msData.USN, msData.SetupNumber, msData.AperioExpireType, msData.AperioExpireTime, msData.AperioCredentialData, msData.AperioCredentialType, msData.AperioCredentialLength}

		ParamString = CleanDataString(data)

	End Function

	Public Overrides Function PrimaryKeyString() As String
		' The property is tested for Nothing so that a missing key gives an empty string instead
		' of an error from ToString.
		If OfflineAccessListID Is Nothing Then
			Return ""
		Else
			Return OfflineAccessListID.ToString()
		End If
	End Function

	Public Overrides Sub NewPrimaryKey()
		' The key is set through the property, so the new GUID marks the object dirty even though
		' the ReadOnly attribute blocks editing in property grids.
		OfflineAccessListID = System.Guid.NewGuid.ToString()
	End Sub

	''' <summary>
	''' The members carry explicit values, so a Protocol stored as a number maps straight back to
	''' the matching member.
	''' </summary>
	Public Enum enProtocol
		eSimonsVoss = 9
		eAperio = 16
	End Enum

End Class
