' Holds three string IDs, one for this record, one for a card holder and one for an LDAP group, in
' an sCardHolderLDAPGroup value, and marks the object dirty whenever a setter changes one of them.
' It loads itself through DAC by running a stored procedure and copying the first row into itself.
' It also supplies ObjectBase with a parameter string, a key string and a fresh GUID key.
Imports System.ComponentModel
Imports ZenreRix
Imports Utility.ModString

<Serializable()> _
Public Class cCardHolderLDAPGroup : Inherits ObjectBase

#Region " Class Member Declarations "
    Private msData As sCardHolderLDAPGroup
#End Region


    Public Sub New()
        Me.msData = New sCardHolderLDAPGroup
        Me.mClassName = "CardHolderLDAPGroup"
    End Sub

    Public Sub New(ByVal sData As sCardHolderLDAPGroup)
        Me.msData = sData
        Me.mClassName = "CardHolderLDAPGroup"
    End Sub

    Public Sub New(Reader As IDataReader)
    End Sub

#Region "Properties"
    <[ReadOnly](True)> _
    Public Property CardHolderLDAPGroupID() As String
        Get
            Return Me.msData.CardHolderLDAPGroupID
        End Get
        Set(ByVal Value As String)
            ' VB string <> treats Nothing and "" as equal, so assigning "" over an unset ID leaves
            ' the object clean.
            If Me.msData.CardHolderLDAPGroupID <> Value Then
                Me.msData.CardHolderLDAPGroupID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True)> _
    Public Property CardHolderID() As String
        Get
            Return Me.msData.CardHolderID
        End Get
        Set(ByVal Value As String)
            If Me.msData.CardHolderID <> Value Then
                Me.msData.CardHolderID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True)> _
    Public Property LDAPGroupID() As String
        Get
            Return Me.msData.LDAPGroupID
        End Get
        Set(ByVal Value As String)
            If Me.msData.LDAPGroupID <> Value Then
                Me.msData.LDAPGroupID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

#End Region

#Region " Public Methods "
    Public Function GetByKeyWithChildren(sID As String) As Boolean
        Try

            With New DAC
                ' Doubling single quotes keeps the ID inside the T-SQL literal, so O'Neil is sent
                ' as 'O''Neil'.
                If .execReader("exec usp_CardholderLDAPGroup_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                    .LoadSchema()
                    .mdataReader.Read()
                    .LoadObject(Me)
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            ' Any exception, from DAC or from loading, is reported as False rather than raised.
            Return False
        End Try
        Return True
    End Function
#End Region

#Region " Overridden Methods "

    Public Overrides Function ParamString() As String
        ' Values go to CleanDataString in this order: record key, card holder, LDAP group.
        Dim OString() As Object = {Me.msData.CardHolderLDAPGroupID, Me.msData.CardHolderID, Me.msData.LDAPGroupID}
        Return CleanDataString(OString)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' An unset key yields "" instead of Nothing.
        If CardHolderLDAPGroupID Is Nothing Then Return ""
        Return CardHolderLDAPGroupID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        Dim ng As Guid = Guid.NewGuid()
        ' The key is set through the property, so a new key also sets the dirty flag.
        CardHolderLDAPGroupID = ng.ToString()
    End Sub

#End Region
End Class
