' Represents one cost-center record: an ID and a description held in msData, plus a list of card
' holders that is created on first use. Each setter writes through to msData and sets the
' inherited mbDirty flag only when the value really changes. GetByKeyWithChildren fills both the
' record and the card-holder list from one stored-procedure call made through DAC. ParamString,
' PrimaryKeyString and NewPrimaryKey are the ObjectBase overrides that expose the key and the
' field values.
Imports System.Xml.Serialization

<Serializable()> _
Public Class cCostCenter
    Inherits ObjectBase
#Region " Class Member Declarations "
    Private msData As sCostCenter
    Public mCardHolderCollection As CardHolderCollection

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
        msData = New sCostCenter
        mClassName = "CostCenter"
    End Sub 'New

    Public Sub New(ByVal sData As sCostCenter)
        MyBase.New()
        msData = sData
        mClassName = "CostCenter"
    End Sub 'New

    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub 'New

#End Region

#Region " Class Property Declarations "
    <XmlArrayItem("CardHolder", GetType(cCardHolder))> _
    Public Property CardHolderCollection() As CardHolderCollection
        Get
            ' Creating the list on first read means callers, XML serialization and
            ' GetByKeyWithChildren never receive Nothing, even after Nothing has been assigned
            ' through the setter.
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
    Public Property CostCenterID() As String
        Get
            CostCenterID = msData.CostCenterID
        End Get
        Set(ByVal Value As String)
            ' VB's <> on strings treats Nothing and "" as equal, so assigning "" to an ID that was
            ' never set leaves mbDirty unchanged.
            If msData.CostCenterID <> Value Then
                msData.CostCenterID = Value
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

#End Region

#Region " Class Method Declarations "
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim dac As New DAC
            With dac
                ' Embedded quotes are doubled and Nothing becomes "", so sID ab'c produces exec
                ' usp_CostCenter_GetByKey_WithChildren 'ab''c'. A False from execReader, or any
                ' exception, gives a False result.
                If .execReader("exec usp_CostCenter_GetByKey_WithChildren '" & If(sID, "").Replace("'", "''") & "'", "", "", "", "", "") Then
                    dac.LoadSchema()
                    dac.mdataReader.Read()
                    dac.LoadObject(Me)
                    ' This runs after LoadObject and receives the lazily created list together
                    ' with a new cCardHolder instance.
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
        ParamString = CleanDataString(msData.CostCenterID, msData.Description)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Nothing maps to "", so callers always get a string back.
        If Me.CostCenterID Is Nothing Then Return "" Else Return Me.CostCenterID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' The key is assigned through the property setter, so the new 36-character GUID string
        ' also sets mbDirty.
        Me.CostCenterID = Guid.NewGuid.ToString
    End Sub

#End Region

End Class 'cCostCenter
