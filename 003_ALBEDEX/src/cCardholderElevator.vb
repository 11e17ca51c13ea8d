Imports System.Xml.Serialization

''' <summary>
''' A card holder's default elevator floor and cab door on one SPM.
''' </summary>
<Serializable()> _
Public Class cCardholderElevator
    Inherits ObjectBase

    ''' <summary>
    ''' Backing values for every property. ParamString reads them directly.
    ''' </summary>
    Private msData As sCardHolderElevator

    Public Sub New()
        MyBase.New()
        msData = New sCardHolderElevator
        ' Names the procedures usp_CardholderElevator_Insert, _Update, _Delete, _Save and
        ' _GetByKey.
        mClassName = "CardholderElevator"
    End Sub

    ''' <summary>
    ''' Wraps existing data without raising any flag.
    ''' </summary>
    Public Sub New(ByVal sData As sCardHolderElevator)
        MyBase.New()
        msData = sData
        mClassName = "CardholderElevator"
    End Sub

    <System.ComponentModel.ReadOnly(True)> _
    Public Property CardholderElevatorID() As String
        Get
            Return msData.CardholderElevatorID
        End Get
        Set(ByVal value As String)
            ' When DAC.LoadObject fills the object, these setters raise mbDirty, and MarkClean
            ' then clears it at the end of the load.
            If msData.CardholderElevatorID = value Then Exit Property
            msData.CardholderElevatorID = value
            mbDirty = True
        End Set
    End Property

    Public Property CardholderID() As String
        Get
            Return msData.CardholderID
        End Get
        Set(ByVal value As String)
            If msData.CardholderID = value Then Exit Property
            msData.CardholderID = value
            mbDirty = True
        End Set
    End Property

    Public Property SPMID() As String
        Get
            Return msData.SPMID
        End Get
        Set(ByVal value As String)
            If msData.SPMID = value Then Exit Property
            msData.SPMID = value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' The floor is an Integer, so a NULL column arrives as 0 through DAC.ToType.
    ''' </summary>
    Public Property DefaultElevatorFloor() As Integer
        Get
            Return msData.DefaultElevatorFloor
        End Get
        Set(ByVal value As Integer)
            ' Comparing before assigning means that writing the same floor again leaves the object
            ' clean.
            If msData.DefaultElevatorFloor = value Then Exit Property
            msData.DefaultElevatorFloor = value
            mbDirty = True
        End Set
    End Property

    Public Property DefaultElevatorCabDoor() As Integer
        Get
            Return msData.DefaultElevatorCabDoor
        End Get
        Set(ByVal value As Integer)
            If msData.DefaultElevatorCabDoor = value Then Exit Property
            msData.DefaultElevatorCabDoor = value
            mbDirty = True
        End Set
    End Property

    Public Overrides Function ParamString() As String
        ' The five values go in the procedure's parameter order. The two integers are written as
        ' invariant numbers, and the three IDs as quoted text with any quote doubled.
        Return CleanDataString(New Object() {msData.CardholderElevatorID, msData.CardholderID, msData.SPMID, msData.DefaultElevatorFloor, msData.DefaultElevatorCabDoor})
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' "" for a Nothing key tells Save to make a new key.
        Return If(CardholderElevatorID, "")
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' A new GUID string through the setter, so the key change also marks the object dirty.
        CardholderElevatorID = System.Guid.NewGuid.ToString
    End Sub

End Class
