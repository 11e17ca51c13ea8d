' Represents one filter record, an ID and a description, together with its cFilterMessageType
' entries. GetByKeyWithChildren fills the filter and then its entries through one DAC instance.
' The overrides give the inherited code the field values, the key text and a fresh GUID key.
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()> _
Public Class cFilter
    Inherits ObjectBase
    Private msData As sFilter

    Sub New()
        MyBase.New()
        mClassName = "Filter"
    End Sub

    Sub New(ByVal sData As sFilter)
        MyBase.New()
        Me.msData = sData
        mClassName = "Filter"
    End Sub


    Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Created on first read, so callers and DAC.LoadCollection never see Nothing. XmlSerializer
    ''' writes it as FilterMessageType elements of type cFilterMessageType.
    ''' </summary>
    <XmlArrayItem("FilterMessageType", GetType(cFilterMessageType))> _
    Public Property FilterMessageTypeCollection() As FilterMessageTypeCollection
        Get
            If mFilterMessageTypeCollection Is Nothing Then
                mFilterMessageTypeCollection = New FilterMessageTypeCollection
            End If
            Return mFilterMessageTypeCollection
        End Get
        Set(ByVal value As FilterMessageTypeCollection)
            mFilterMessageTypeCollection = value
        End Set
    End Property
    Public mFilterMessageTypeCollection As FilterMessageTypeCollection

    <[ReadOnly](True)> _
    Public Property FilterID() As String
        Get
            FilterID = msData.FilterID
        End Get
        Set(ByVal Value As String)
            If Not msData.FilterID = Value Then
                msData.FilterID = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changes here mark the record dirty but not for audit, unlike the audited fields of
    ''' cFilterMessageType.
    ''' </summary>
    Public Property Descripton() As String
        Get
            Descripton = msData.Descripton
        End Get
        Set(ByVal Value As String)
            If Not msData.Descripton = Value Then
                msData.Descripton = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim DAC As New DAC
            If DAC.execReader("exec usp_Filter_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                DAC.LoadSchema()
                DAC.mdataReader.Read()
                DAC.LoadObject(Me)

                ' Filling the children through the property makes sure the collection exists; this
                ' step runs only after LoadObject has filled the filter itself.
                Call DAC.LoadCollection(Me.FilterMessageTypeCollection, New cFilterMessageType, True)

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
        ' Two values in this fixed order; the child entries are not included.
        Dim Args() As Object = {Me.msData.FilterID, Me.msData.Descripton}
        Return CleanDataString(Args)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        If FilterID Is Nothing Then
            Return ""
        Else
            Return FilterID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        FilterID = System.Guid.NewGuid.ToString()
    End Sub

End Class
