' Represents one custom-field definition: an ID, a description and a field number held in msData,
' plus a card-holder list that is created on first use. Each setter sets mbDirty only when the
' stored value actually changes. GetByKeyWithChildren fills the record and then the card-holder
' list from one stored-procedure call made through DAC. The ObjectBase overrides expose the key
' and the three values.
Imports System.Xml.Serialization

<Serializable()> _
Public Class cCustomField
    Inherits ObjectBase
#Region " Class Member Declarations "
    Private msData As sCustomField
    Public mCardHolderCollection As CardHolderCollection

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
        msData = New sCustomField
        mClassName = "CustomField"
    End Sub 'New

    Public Sub New(ByVal sData As sCustomField)
        MyBase.New()
        msData = sData
        mClassName = "CustomField"
    End Sub 'New

    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub 'New

#End Region

#Region " Class Property Declarations "
    ''' <summary>
    ''' XmlArrayItem makes each entry serialize as a CardHolder element of type cCardHolder. The
    ''' getter creates the list if needed, so serialization never receives Nothing.
    ''' </summary>
    <XmlArrayItem("CardHolder", GetType(cCardHolder))> _
    Public Property CardHolderCollection() As CardHolderCollection
        Get
            If mCardHolderCollection Is Nothing Then
                mCardHolderCollection = New CardHolderCollection
            End If
            Return mCardHolderCollection
        End Get
        Set(ByVal Value As CardHolderCollection)
            mCardHolderCollection = Value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True)> _
    Public Property CustomFieldID() As String
        Get
            CustomFieldID = msData.CustomFieldID
        End Get
        Set(ByVal Value As String)
            ' VB's <> on strings treats Nothing and "" as equal, so setting "" on a new object
            ' leaves mbDirty False.
            If msData.CustomFieldID <> Value Then
                msData.CustomFieldID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' ReadOnly(True) only locks the value in a property grid; code can still assign it, which sets
    ''' mbDirty.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    Public Property CustomFieldNumber() As Integer
        Get
            CustomFieldNumber = msData.CustomFieldNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.CustomFieldNumber <> Value Then
                msData.CustomFieldNumber = Value
                mbDirty = True
            End If
        End Set
    End Property

#End Region

#Region " Class Method Declarations "
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim dac As New DAC
            With dac
                ' Doubling quotes keeps sID inside one literal; for example, x'y is sent as
                ' 'x''y'. A False from execReader, or any exception, returns False before or
                ' during loading.
                If .execReader("exec usp_CustomField_GetByKey_WithChildren '" & If(sID, "").Replace("'", "''") & "'", "", "", "", "", "") Then
                    dac.LoadSchema()
                    dac.mdataReader.Read()
                    dac.LoadObject(Me)
                    ' This runs only after LoadObject has filled this record, and it receives the
                    ' lazily created list with a new cCardHolder instance.
                    dac.LoadCollection(Me.CardHolderCollection, New cCardHolder, True)
                Else
                    Return False
                End If
            End With
            dac = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function ParamString() As String
        ' Values are passed in the order ID, Description, CustomFieldNumber; the child list is not
        ' part of the string.
        ParamString = CleanDataString(msData.CustomFieldID, msData.Description, msData.CustomFieldNumber)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Nothing maps to "", so callers always get a string back.
        If Me.CustomFieldID Is Nothing Then Return "" Else Return Me.CustomFieldID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' The key is assigned through the setter, so the new GUID string also sets mbDirty.
        Me.CustomFieldID = Guid.NewGuid.ToString
    End Sub

#End Region

End Class 'cCustomField
