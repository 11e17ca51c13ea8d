' Represents one expiration-reason record, an ID and a description, plus a collection of
' cCardHolder children. GetByKeyWithChildren fills the record and then its card holders through
' the same DAC instance. The ObjectBase overrides supply its two field values, the key text and
' new GUID keys.
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()> _
Public Class cExpirationReason
    Inherits ObjectBase
    Private msData As sExpirationReason

    Sub New()
        MyBase.New()
        mClassName = "ExpirationReason"
    End Sub

    Sub New(ByVal sData As sExpirationReason)
        MyBase.New()
        Me.msData = sData
        mClassName = "ExpirationReason"
    End Sub


    Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The getter creates an empty collection on first use, so reading it never yields Nothing, and
    ''' assigning Nothing only means the next read builds a fresh empty one. XmlArrayItem makes
    ''' XmlSerializer name each element CardHolder, typed as cCardHolder.
    ''' </summary>
    <XmlArrayItem("CardHolder", GetType(cCardHolder))> _
    Public Property CardHolderCollection() As CardHolderCollection
        Get
            If mCardHolderCollection Is Nothing Then
                mCardHolderCollection = New CardHolderCollection
            End If
            Return mCardHolderCollection
        End Get
        Set(ByVal value As CardHolderCollection)
            mCardHolderCollection = value
        End Set
    End Property
    Public mCardHolderCollection As CardHolderCollection

    <[ReadOnly](True)> _
    Public Property ExpirationReasonID() As String
        Get
            ExpirationReasonID = msData.ExpirationReasonID
        End Get
        Set(ByVal Value As String)
            If Not msData.ExpirationReasonID = Value Then
                msData.ExpirationReasonID = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = msData.Description
        End Get
        Set(ByVal Value As String)
            If Not msData.Description = Value Then
                msData.Description = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim DAC As New DAC
            If DAC.execReader("exec usp_ExpirationReason_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                DAC.LoadSchema()
                DAC.mdataReader.Read()
                DAC.LoadObject(Me)

                ' Runs only after the parent row has been copied, and goes through the property so
                ' the collection exists before DAC adds cCardHolder entries to it.
                Call DAC.LoadCollection(Me.CardHolderCollection, New cCardHolder, True)

            Else
                Return False
            End If
            DAC = Nothing
        Catch ex As System.Exception
            Return False
        End Try
        Return True
    End Function


    Public Overrides Function ParamString() As String
        ' Only the ID and description are sent; the child collection is not part of this string.
        Dim Args() As Object = {Me.msData.ExpirationReasonID, Me.msData.Description}
        Return CleanDataString(Args)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        If ExpirationReasonID Is Nothing Then
            Return ""
        Else
            Return ExpirationReasonID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        ExpirationReasonID = System.Guid.NewGuid.ToString()
    End Sub

End Class
