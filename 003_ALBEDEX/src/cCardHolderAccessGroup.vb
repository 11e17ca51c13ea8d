Imports System.Xml.Serialization

''' <summary>
''' Links one card holder to one access group. UIAction and UINewItem belong to this copy only and are not saved.
''' </summary>
<Serializable()> _
Public Class cCardHolderAccessGroup
    Inherits ObjectBase

    ''' <summary>
    ''' Holds the stored values. The properties read and write through it, and ParamString reads it
    ''' directly without the properties.
    ''' </summary>
    Private msData As sCardholderAccessGroup

    Public Sub New()
        MyBase.New()
        msData = New sCardholderAccessGroup
        ' Set after MyBase.New, so the procedures are usp_CardHolderAccessGroup_Insert, _Update,
        ' _Delete, _Save and _GetByKey.
        mClassName = "CardHolderAccessGroup"
    End Sub

    ''' <summary>
    ''' The given data is used as it stands, and the flags are left clear, so the object starts out
    ''' not dirty.
    ''' </summary>
    Public Sub New(ByVal sData As sCardholderAccessGroup)
        MyBase.New()
        msData = sData
        mClassName = "CardHolderAccessGroup"
    End Sub

    <System.ComponentModel.ReadOnly(True)> _
    Public Property CardHolderAccessGroupID() As String
        Get
            Return msData.CardHolderAccessGroupID
        End Get
        Set(ByVal value As String)
            ' An unchanged value leaves mbDirty alone. VB's = treats Nothing and "" as equal, so
            ' setting "" over Nothing does not mark the object dirty.
            If msData.CardHolderAccessGroupID = value Then Exit Property
            msData.CardHolderAccessGroupID = value
            mbDirty = True
        End Set
    End Property

    Public Property CardHolderID() As String
        Get
            Return msData.CardHolderID
        End Get
        Set(ByVal value As String)
            If msData.CardHolderID = value Then Exit Property
            msData.CardHolderID = value
            mbDirty = True
        End Set
    End Property

    Public Property AccessGroupID() As String
        Get
            Return msData.AccessGroupID
        End Get
        Set(ByVal value As String)
            If msData.AccessGroupID = value Then Exit Property
            msData.AccessGroupID = value
            mbDirty = True
        End Set
    End Property

    Public Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal value As Long)
            If msData.USN = value Then Exit Property
            msData.USN = value
            mbDirty = True
        End Set
    End Property

    Public Overrides Function ParamString() As String
        ' The order must match the procedure's parameters: key, card holder, access group, USN.
        ' Text is quoted and Nothing becomes NULL.
        Return CleanDataString(New Object() {msData.CardHolderAccessGroupID, msData.CardHolderID, msData.AccessGroupID, msData.USN})
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' A Nothing key becomes "", which makes Save call NewPrimaryKey first.
        Return If(CardHolderAccessGroupID, "")
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' Going through the setter marks the object dirty.
        CardHolderAccessGroupID = System.Guid.NewGuid.ToString
    End Sub

End Class
