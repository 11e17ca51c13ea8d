' Holds one operator audit header and the per-property detail rows that belong to it, each class
' keeping its field values in a private msData object that its properties read and write. Every
' setter stores a value only when it differs from the stored one and then raises the inherited
' mbDirty flag, so untouched objects stay clean. cOperatorAudit can load itself and all its
' details in one call through GetByKeyWithChildren, which runs a stored procedure through DAC,
' maps the first row onto the parent and hands the remaining data to LoadCollection for the detail
' collection. Both classes supply the same ObjectBase overrides: a GUID string for a new key, an
' ordered field array passed to CleanDataString, and a key string that is empty when no key is
' set.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports TrxLogger

#Region " Audit trail "

#End Region

#Region "Data Classes"

''' <summary>
''' Audit header; every constructor that builds a usable instance sets mClassName to "OperatorAudit"
''' before anything else uses it.
''' </summary>
<Serializable()> Public Class cOperatorAudit
    Inherits ObjectBase
    ''' <summary>
    ''' Backing store for every scalar property; the constructor taking sData replaces it wholesale
    ''' without marking the object dirty.
    ''' </summary>
    Private msData As New sOperatorAudit
    ''' <summary>
    ''' Exposed both as this public field and through the property below; only the property creates
    ''' the collection on demand.
    ''' </summary>
    Public mOperatorAuditDetailCollection As OperatorAuditDetailCollection
    Sub New()
        mClassName = "OperatorAudit"
    End Sub
    Sub New(ByVal sData As sOperatorAudit)
        msData = sData
        mClassName = "OperatorAudit"
    End Sub
    Sub New(ByVal reader As IDataReader)
    End Sub
    ''' <summary>
    ''' The getter creates an empty collection on first access, so callers and LoadCollection never
    ''' receive Nothing; XmlArrayItem makes XmlSerializer write each element as OperatorAuditDetail
    ''' and read it back as cOperatorAuditDetail.
    ''' </summary>
    <XmlArrayItem("OperatorAuditDetail", GetType(cOperatorAuditDetail))> Public Property OperatorAuditDetailCollection() As OperatorAuditDetailCollection
        Get
            If mOperatorAuditDetailCollection Is Nothing Then
                mOperatorAuditDetailCollection = New OperatorAuditDetailCollection
            End If
            Return mOperatorAuditDetailCollection
        End Get
        Set(ByVal value As OperatorAuditDetailCollection)
            mOperatorAuditDetailCollection = value
        End Set
    End Property
    Public Property OperatorAuditID() As String
        Get
            Return msData.OperatorAuditID
        End Get
        Set(ByVal Value As String)
            ' Visual Basic string comparison treats Nothing as "", so assigning "" to a field that
            ' is still Nothing counts as no change and leaves mbDirty False; the other string
            ' setters behave the same way.
            If value <> msData.OperatorAuditID Then
                msData.OperatorAuditID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserAccountID() As String
        Get
            Return msData.UserAccountID
        End Get
        Set(ByVal Value As String)
            If value <> msData.UserAccountID Then
                msData.UserAccountID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property SessionID() As String
        Get
            Return msData.SessionID
        End Get
        Set(ByVal Value As String)
            If value <> msData.SessionID Then
                msData.SessionID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CommandType() As Int32
        Get
            Return msData.CommandType
        End Get
        Set(ByVal Value As Int32)
            ' Int32 comparison, so setting the same number again does not mark the object dirty.
            If value <> msData.CommandType Then
                msData.CommandType = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TimeStampServer() As DateTime
        Get
            Return msData.TimeStampServer
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime comparison is exact to the tick, so a value that differs only in
            ' milliseconds still marks the object dirty.
            If value <> msData.TimeStampServer Then
                msData.TimeStampServer = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property ObjectName() As String
        Get
            Return msData.ObjectName
        End Get
        Set(ByVal Value As String)
            If value <> msData.ObjectName Then
                msData.ObjectName = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If value <> msData.Description Then
                msData.Description = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property GatewayID() As String
        Get
            Return msData.GatewayID
        End Get
        Set(ByVal Value As String)
            If value <> msData.GatewayID Then
                msData.GatewayID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property SPMID() As String
        Get
            Return msData.SPMID
        End Get
        Set(ByVal Value As String)
            If value <> msData.SPMID Then
                msData.SPMID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property ObjectID() As String
        Get
            Return msData.ObjectID
        End Get
        Set(ByVal Value As String)
            If value <> msData.ObjectID Then
                msData.ObjectID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param1() As String
        Get
            Return msData.Param1
        End Get
        Set(ByVal Value As String)
            If value <> msData.Param1 Then
                msData.Param1 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param2() As String
        Get
            Return msData.Param2
        End Get
        Set(ByVal Value As String)
            If value <> msData.Param2 Then
                msData.Param2 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param3() As String
        Get
            Return msData.Param3
        End Get
        Set(ByVal Value As String)
            If value <> msData.Param3 Then
                msData.Param3 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param4() As String
        Get
            Return msData.Param4
        End Get
        Set(ByVal Value As String)
            If value <> msData.Param4 Then
                msData.Param4 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param5() As String
        Get
            Return msData.Param5
        End Get
        Set(ByVal Value As String)
            If value <> msData.Param5 Then
                msData.Param5 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param6() As String
        Get
            Return msData.Param6
        End Get
        Set(ByVal Value As String)
            If value <> msData.Param6 Then
                msData.Param6 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return msData.UserName
        End Get
        Set(ByVal Value As String)
            If value <> msData.UserName Then
                msData.UserName = value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns True once the parent and its details are loaded, and False if execReader reports
    ''' failure or any step throws, because the bare Catch swallows every exception.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDAC As New DAC
            With oDAC
                ' Doubles each single quote so the key stays inside the SQL literal; for example
                ' O'Brien becomes 'O''Brien'.
                Dim sSQL As String = "exec usp_OperatorAudit_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'"
                If (.execReader(sSQL)) Then
                    ' The schema is loaded before the first Read, and the parent must be loaded
                    ' before the children, because both loads read from the same reader.
                    oDAC.LoadSchema()
                    ' Positions the reader on the first row, which LoadObject maps onto this
                    ' instance; LoadCollection then receives the lazily created detail collection
                    ' and a blank cOperatorAuditDetail.
                    .mdataReader.Read()
                    'load parent object
                    .LoadObject(Me)
                    'load children objects
                    .LoadCollection(OperatorAuditDetailCollection, New cOperatorAuditDetail(), True)
                Else
                    Return False
                End If
            End With
        Catch
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Goes through the property setter, so a new key also marks the object dirty; the default GUID
    ''' format is 36 characters with hyphens.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        OperatorAuditID = System.Guid.NewGuid.ToString
    End Sub
    Public Overrides Function ParamString() As String
        ' The array order sets the field order of the string CleanDataString builds; CommandType
        ' and TimeStampServer go in as their own types, not as text.
        Dim params As Object() = _
        {msData.OperatorAuditID, _
         msData.UserAccountID, _
         msData.SessionID, _
         msData.CommandType, _
         msData.TimeStampServer, _
         msData.ObjectName, _
         msData.Description, _
         msData.GatewayID, _
         msData.SPMID, _
         msData.ObjectID, _
         msData.Param1, _
         msData.Param2, _
         msData.Param3, _
         msData.Param4, _
         msData.Param5, _
         msData.Param6, _
         msData.UserName}
        Return CleanDataString(params)
    End Function
    Public Overrides Function PrimaryKeyString() As String
        ' An unset key yields "" rather than Nothing, so callers can concatenate or compare the
        ' result directly.
        If OperatorAuditID Is Nothing Then Return ""
        Return OperatorAuditID.ToString
    End Function
End Class

''' <summary>
''' One changed property with its old and new values, tied to a header through OperatorAuditID.
''' </summary>
<Serializable()> Public Class cOperatorAuditDetail
    Inherits ObjectBase
    Private msData As New sOperatorAuditDetail
    Sub New()
        mClassName = "OperatorAuditDetail"
    End Sub
    Sub New(ByVal sData As sOperatorAuditDetail)
        msData = sData
        mClassName = "OperatorAuditDetail"
    End Sub
    Sub New(ByVal reader As IDataReader)

    End Sub
    ''' <summary>
    ''' Writes straight into msData, so mbDirty stays unchanged; AuditDate takes the local clock,
    ''' and neither ID is assigned here, so OperatorAuditDetailID and OperatorAuditID must be set
    ''' separately.
    ''' </summary>
    Sub New(ByVal sPropertyName As String, ByVal sOriginalValue As String, ByVal sNewValue As String)
        Me.msData.PropertyName = sPropertyName
        Me.msData.OriginalValue = sOriginalValue
        Me.msData.NewValue = sNewValue
        Me.msData.AuditDate = Now()
    End Sub

    Public Property OperatorAuditDetailID() As String
        Get
            Return msData.OperatorAuditDetailID
        End Get
        Set(ByVal Value As String)
            If value <> msData.OperatorAuditDetailID Then
                msData.OperatorAuditDetailID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property OperatorAuditID() As String
        Get
            Return msData.OperatorAuditID
        End Get
        Set(ByVal Value As String)
            If value <> msData.OperatorAuditID Then
                msData.OperatorAuditID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property AuditDate() As DateTime
        Get
            Return msData.AuditDate
        End Get
        Set(ByVal Value As DateTime)
            If value <> msData.AuditDate Then
                msData.AuditDate = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property PropertyName() As String
        Get
            Return msData.PropertyName
        End Get
        Set(ByVal Value As String)
            If value <> msData.PropertyName Then
                msData.PropertyName = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property OriginalValue() As String
        Get
            Return msData.OriginalValue
        End Get
        Set(ByVal Value As String)
            If value <> msData.OriginalValue Then
                msData.OriginalValue = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property NewValue() As String
        Get
            Return msData.NewValue
        End Get
        Set(ByVal Value As String)
            If value <> msData.NewValue Then
                msData.NewValue = value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same GUID scheme as the header, and it also passes through the setter, so the detail is
    ''' marked dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        OperatorAuditDetailID = System.Guid.NewGuid.ToString
    End Sub
    ''' <summary>
    ''' Field order here is key, parent key, date, property name, old value, new value.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim params As Object() = _
        {msData.OperatorAuditDetailID, _
         msData.OperatorAuditID, _
         msData.AuditDate, _
         msData.PropertyName, _
         msData.OriginalValue, _
         msData.NewValue}
        Return CleanDataString(params)
    End Function
    ''' <summary>
    ''' Returns "" until a detail key has been assigned.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        If OperatorAuditDetailID Is Nothing Then Return ""
        Return OperatorAuditDetailID.ToString
    End Function
End Class

#End Region
