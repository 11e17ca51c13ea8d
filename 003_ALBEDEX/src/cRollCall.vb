''' <summary>
''' Models a roll call configuration and four kinds of child row that point back to it through
''' RollCallID: two kinds carry a ReaderID and two carry a CardHolderID. Each class keeps its scalar
''' values in a private msData record, marks itself dirty only when a setter receives a different
''' value, and creates its own key as a new GUID string. The parent adds child collections that are
''' created on first access. Its configuration setters also set mbAudit, and GetByKeyWithChildren
''' loads the parent and all four collections from one stored procedure call. ParamString flattens
''' each object's record into an ordered argument array and passes it to CleanDataString.
''' </summary>
<Serializable()>
Public Class cRollCall
    Inherits ObjectBase

    ''' <summary>
    ''' Holds every scalar setting of the roll call. The four child collections live in the separate
    ''' fields below and are not part of this record.
    ''' </summary>
    Private msData As sRollCall
    ''' <summary>
    ''' These collection fields are Public, so code that reads them directly can find Nothing before
    ''' the matching property has been read. Reading through the properties always returns a
    ''' collection.
    ''' </summary>
    Public mRollCallReaderCollection As RollCallReaderCollection
    Public mRollCallMusterCollection As RollCallMusterCollection
    Public mRollCallCardholderEnterCollection As RollCallCardholderEnterCollection
    Public mRollCallCardholderLeaveCollection As RollCallCardholderLeaveCollection

#Region " Class Support Code "

    ''' <summary>
    ''' Starts with an empty record and no collections. Each collection is created the first time
    ''' its property is read.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msData = New sRollCall
        mClassName = "RollCall"
    End Sub

    ''' <summary>
    ''' Takes an existing record as is, without going through the setters, so neither mbDirty nor
    ''' mbAudit is set by construction.
    ''' </summary>
    Public Sub New(ByVal sData As sRollCall)
        MyBase.New()
        msData = sData
        mClassName = "RollCall"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' XmlArrayItem tells XmlSerializer to write each entry of this collection as a RollCallReader
    ''' element of type cRollCallReader, and to read such elements back into that type.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("RollCallReader", GetType(cRollCallReader))>
    Public Property RollCallReaderCollection() As RollCallReaderCollection
        Get
            ' Creating the collection on demand means this getter never returns Nothing. If a
            ' caller assigns Nothing through the setter, the next read gets a fresh empty
            ' collection.
            If mRollCallReaderCollection Is Nothing Then
                mRollCallReaderCollection = New RollCallReaderCollection()
            End If
            Return mRollCallReaderCollection
        End Get
        Set(ByVal value As RollCallReaderCollection)
            ' Replacing a collection sets neither mbDirty nor mbAudit, so swapping the children
            ' does not mark the parent as changed.
            mRollCallReaderCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand pattern as the reader collection, with entries written as RollCallMuster
    ''' elements of type cRollCallMuster.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("RollCallMuster", GetType(cRollCallMuster))>
    Public Property RollCallMusterCollection() As RollCallMusterCollection
        Get
            If mRollCallMusterCollection Is Nothing Then
                mRollCallMusterCollection = New RollCallMusterCollection()
            End If
            Return mRollCallMusterCollection
        End Get
        Set(ByVal value As RollCallMusterCollection)
            mRollCallMusterCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand pattern, with entries written as RollCallCardholderEnter elements.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("RollCallCardholderEnter", GetType(cRollCallCardholderEnter))>
    Public Property RollCallCardholderEnterCollection() As RollCallCardholderEnterCollection
        Get
            If mRollCallCardholderEnterCollection Is Nothing Then
                mRollCallCardholderEnterCollection = New RollCallCardholderEnterCollection()
            End If
            Return mRollCallCardholderEnterCollection
        End Get
        Set(ByVal value As RollCallCardholderEnterCollection)
            mRollCallCardholderEnterCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand pattern, with entries written as RollCallCardholderLeave elements.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("RollCallCardholderLeave", GetType(cRollCallCardholderLeave))>
    Public Property RollCallCardholderLeaveCollection() As RollCallCardholderLeaveCollection
        Get
            If mRollCallCardholderLeaveCollection Is Nothing Then
                mRollCallCardholderLeaveCollection = New RollCallCardholderLeaveCollection()
            End If
            Return mRollCallCardholderLeaveCollection
        End Get
        Set(ByVal value As RollCallCardholderLeaveCollection)
            mRollCallCardholderLeaveCollection = value
        End Set
    End Property

    ''' <summary>
    ''' The key setter sets only mbDirty. From Description onward, every setter also sets mbAudit
    ''' before storing the value, so a key change such as the one NewPrimaryKey makes is not flagged
    ''' for audit.
    ''' </summary>
    Public Property RollCallID() As String
        Get
            Return msData.RollCallID
        End Get

        Set(Value As String)
            If msData.RollCallID <> Value Then
                msData.RollCallID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Description() As String
        Get
            Return msData.Description
        End Get

        Set(Value As String)
            ' mbAudit is set only inside the change check, so re-assigning the current text leaves
            ' both flags as they were. Nothing and an empty string compare equal in VB, so
            ' switching between them sets neither flag.
            If msData.Description <> Value Then
                mbAudit = True
                msData.Description = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property IsMuster() As Boolean
        Get
            Return msData.IsMuster
        End Get
        Set(ByVal Value As Boolean)
            If msData.IsMuster <> Value Then
                mbAudit = True
                msData.IsMuster = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' Plain integer with no range check, so zero or negative intervals are stored as given.
    ''' </summary>
    Public Property PrintInterval() As Integer
        Get
            Return msData.PrintInterval
        End Get
        Set(ByVal Value As Integer)
            If msData.PrintInterval <> Value Then
                mbAudit = True
                msData.PrintInterval = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' The enable flag and CheckInReaderID are stored independently. Turning the flag off keeps the
    ''' reader ID in the record, and ParamString still includes it.
    ''' </summary>
    Public Property EnableCheckInReader() As Boolean
        Get
            Return msData.EnableCheckInReader
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableCheckInReader <> Value Then
                mbAudit = True
                msData.EnableCheckInReader = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property CheckInReaderID() As String
        Get
            Return msData.CheckInReaderID
        End Get

        Set(Value As String)
            If msData.CheckInReaderID <> Value Then
                mbAudit = True
                msData.CheckInReaderID = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' The check-out pair behaves like the check-in pair: switching off the flag leaves
    ''' CheckOutReaderID in place.
    ''' </summary>
    Public Property EnableCheckOutReader() As Boolean
        Get
            Return msData.EnableCheckOutReader
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableCheckOutReader <> Value Then
                mbAudit = True
                msData.EnableCheckOutReader = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property CheckOutReaderID() As String
        Get
            Return msData.CheckOutReaderID
        End Get

        Set(Value As String)
            If msData.CheckOutReaderID <> Value Then
                mbAudit = True
                msData.CheckOutReaderID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property EnableNonAdminOverride() As Boolean
        Get
            Return msData.EnableNonAdminOverride
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableNonAdminOverride <> Value Then
                mbAudit = True
                msData.EnableNonAdminOverride = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each alert flag is paired with the threshold that follows it. The setters never check that a
    ''' minimum stays at or below its maximum, so CountMinimum 10 with CountMaximum 5 is accepted.
    ''' </summary>
    Public Property AlertOnCountMin() As Boolean
        Get
            Return msData.AlertOnCountMin
        End Get
        Set(ByVal Value As Boolean)
            If msData.AlertOnCountMin <> Value Then
                mbAudit = True
                msData.AlertOnCountMin = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property CountMinimum() As Integer
        Get
            Return msData.CountMinimum
        End Get
        Set(ByVal Value As Integer)
            If msData.CountMinimum <> Value Then
                mbAudit = True
                msData.CountMinimum = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property AlertOnCountMax() As Boolean
        Get
            Return msData.AlertOnCountMax
        End Get
        Set(ByVal Value As Boolean)
            If msData.AlertOnCountMax <> Value Then
                mbAudit = True
                msData.AlertOnCountMax = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property CountMaximum() As Integer
        Get
            Return msData.CountMaximum
        End Get
        Set(ByVal Value As Integer)
            If msData.CountMaximum <> Value Then
                mbAudit = True
                msData.CountMaximum = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' Each group alert has a count and a group ID, set independently, so a count can be stored
    ''' while its group ID is still Nothing.
    ''' </summary>
    Public Property AlertOnGroupMin() As Boolean
        Get
            Return msData.AlertOnGroupMin
        End Get
        Set(ByVal Value As Boolean)
            If msData.AlertOnGroupMin <> Value Then
                mbAudit = True
                msData.AlertOnGroupMin = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property CountGroupMin() As Integer
        Get
            Return msData.CountGroupMin
        End Get
        Set(ByVal Value As Integer)
            If msData.CountGroupMin <> Value Then
                mbAudit = True
                msData.CountGroupMin = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property GroupMinID() As String
        Get
            Return msData.GroupMinID
        End Get

        Set(Value As String)
            If msData.GroupMinID <> Value Then
                mbAudit = True
                msData.GroupMinID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property AlertOnGroupMax() As Boolean
        Get
            Return msData.AlertOnGroupMax
        End Get
        Set(ByVal Value As Boolean)
            If msData.AlertOnGroupMax <> Value Then
                mbAudit = True
                msData.AlertOnGroupMax = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property CountGroupMax() As Integer
        Get
            Return msData.CountGroupMax
        End Get
        Set(ByVal Value As Integer)
            If msData.CountGroupMax <> Value Then
                mbAudit = True
                msData.CountGroupMax = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property GroupMaxID() As String
        Get
            Return msData.GroupMaxID
        End Get

        Set(Value As String)
            If msData.GroupMaxID <> Value Then
                mbAudit = True
                msData.GroupMaxID = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' The enter and leave alert flags hold no thresholds. The cardholders they concern are the
    ''' rows in the enter and leave collections.
    ''' </summary>
    Public Property AlertOnCardholderEnter() As Boolean
        Get
            Return msData.AlertOnCardholderEnter
        End Get
        Set(ByVal Value As Boolean)
            If msData.AlertOnCardholderEnter <> Value Then
                mbAudit = True
                msData.AlertOnCardholderEnter = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property AlertOnCardholderLeave() As Boolean
        Get
            Return msData.AlertOnCardholderLeave
        End Get
        Set(ByVal Value As Boolean)
            If msData.AlertOnCardholderLeave <> Value Then
                mbAudit = True
                msData.AlertOnCardholderLeave = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property AlertOnInAreaTooLong() As Boolean
        Get
            Return msData.AlertOnInAreaTooLong
        End Get
        Set(ByVal Value As Boolean)
            If msData.AlertOnInAreaTooLong <> Value Then
                mbAudit = True
                msData.AlertOnInAreaTooLong = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer with no range check, stored alongside AlertOnInAreaTooLong and independent of it.
    ''' </summary>
    Public Property InAreaTooLongInterval() As Integer
        Get
            Return msData.InAreaTooLongInterval
        End Get
        Set(ByVal Value As Integer)
            If msData.InAreaTooLongInterval <> Value Then
                mbAudit = True
                msData.InAreaTooLongInterval = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The seven Macro...ProcedureID properties each hold one ID string for one alert kind. None of
    ''' them checks that the matching alert flag is on.
    ''' </summary>
    Public Property MacroOnMinCountProcedureID() As String
        Get
            Return msData.MacroOnMinCountProcedureID
        End Get

        Set(Value As String)
            If msData.MacroOnMinCountProcedureID <> Value Then
                mbAudit = True
                msData.MacroOnMinCountProcedureID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property MacroOnMaxCountProcedureID() As String
        Get
            Return msData.MacroOnMaxCountProcedureID
        End Get

        Set(Value As String)
            If msData.MacroOnMaxCountProcedureID <> Value Then
                mbAudit = True
                msData.MacroOnMaxCountProcedureID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property MacroOnMinGroupProcedureID() As String
        Get
            Return msData.MacroOnMinGroupProcedureID
        End Get

        Set(Value As String)
            If msData.MacroOnMinGroupProcedureID <> Value Then
                mbAudit = True
                msData.MacroOnMinGroupProcedureID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property MacroOnMaxGroupProcedureID() As String
        Get
            Return msData.MacroOnMaxGroupProcedureID
        End Get

        Set(Value As String)
            If msData.MacroOnMaxGroupProcedureID <> Value Then
                mbAudit = True
                msData.MacroOnMaxGroupProcedureID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property MacroOnCardholderEnterProcedureID() As String
        Get
            Return msData.MacroOnCardholderEnterProcedureID
        End Get

        Set(Value As String)
            If msData.MacroOnCardholderEnterProcedureID <> Value Then
                mbAudit = True
                msData.MacroOnCardholderEnterProcedureID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property MacroOnCardholderLeaveProcedureID() As String
        Get
            Return msData.MacroOnCardholderLeaveProcedureID
        End Get

        Set(Value As String)
            If msData.MacroOnCardholderLeaveProcedureID <> Value Then
                mbAudit = True
                msData.MacroOnCardholderLeaveProcedureID = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' The property and the record field both use the spelling Macron, and ParamString reads the
    ''' field by that name, so a rename has to cover all three.
    ''' </summary>
    Public Property MacronOnInAreaTooLongProcedureID() As String
        Get
            Return msData.MacronOnInAreaTooLongProcedureID
        End Get

        Set(Value As String)
            If msData.MacronOnInAreaTooLongProcedureID <> Value Then
                mbAudit = True
                msData.MacronOnInAreaTooLongProcedureID = Value
                mbDirty = True
            End If
        End Set

    End Property


#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Assigns through the RollCallID property, so the new key marks the object dirty but not for
    ''' audit. Guid.ToString gives the 36-character hyphenated form of 8-4-4-4-12 hex digits.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        RollCallID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Returns an empty string when no key has been set yet. ToString on a String returns that same
    ''' string, so the Else branch yields the key unchanged.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        If RollCallID Is Nothing Then
            PrimaryKeyString = ""
        Else
            PrimaryKeyString = RollCallID.ToString
        End If
    End Function

    ''' <summary>
    ''' Packs 30 record values in the order the properties are declared, reading msData directly so
    ''' that no setter runs. The child collections are not included. A new field must also be added
    ''' to this array, or it is missing from the string.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim args() As Object = {msData.RollCallID, msData.Description, msData.IsMuster, msData.PrintInterval, msData.EnableCheckInReader,
            msData.CheckInReaderID, msData.EnableCheckOutReader, msData.CheckOutReaderID, msData.EnableNonAdminOverride, msData.AlertOnCountMin,
            msData.CountMinimum, msData.AlertOnCountMax, msData.CountMaximum, msData.AlertOnGroupMin, msData.CountGroupMin,
            msData.GroupMinID, msData.AlertOnGroupMax, msData.CountGroupMax, msData.GroupMaxID, msData.AlertOnCardholderEnter,
            msData.AlertOnCardholderLeave, msData.AlertOnInAreaTooLong, msData.InAreaTooLongInterval, msData.MacroOnMinCountProcedureID,
            msData.MacroOnMaxCountProcedureID, msData.MacroOnMinGroupProcedureID, msData.MacroOnMaxGroupProcedureID, msData.MacroOnCardholderEnterProcedureID,
            msData.MacroOnCardholderLeaveProcedureID, msData.MacronOnInAreaTooLongProcedureID}
        Return CleanDataString(args)
    End Function

    ''' <summary>
    ''' Loads this roll call and its four child collections by key. Returns True only when
    ''' execReader succeeds and every load step completes without an exception.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim PCS As New DAC
            With PCS
                ' Single quotes in sID are doubled so the key stays inside the quoted literal. For
                ' example, an ID of ab'c is sent as 'ab''c'.
                If .execReader("exec usp_RollCall_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                    ' The schema is loaded before the first Read, and Read positions the reader on
                    ' the first row before LoadObject copies values into this object.
                    .LoadSchema()
                    .mdataReader.Read()
                    .LoadObject(Me)
                    ' After the parent row, the four LoadCollection calls run on the same DAC in a
                    ' fixed sequence, each given a fresh item. Passing the properties rather than
                    ' the fields guarantees that each collection passed in is not Nothing.
                    .LoadCollection(Me.RollCallReaderCollection, New cRollCallReader, True)
                    .LoadCollection(Me.RollCallMusterCollection, New cRollCallMuster, True)
                    .LoadCollection(Me.RollCallCardholderEnterCollection, New cRollCallCardholderEnter, True)
                    .LoadCollection(Me.RollCallCardholderLeaveCollection, New cRollCallCardholderLeave, True)
                Else
                    ' When execReader fails, the method returns False at once and leaves this
                    ' object unchanged.
                    Return False
                End If
            End With
            PCS = Nothing
        Catch ex As Exception
            ' Any exception yields False, including one thrown part-way through. Values and child
            ' rows loaded before the failure stay on the object.
            Return False
        End Try
        Return True
    End Function


#End Region

End Class


#Region " cRollCallReader "
''' <summary>
''' Links one reader to a roll call through its own GUID key, the parent's RollCallID and a
''' ReaderID. Unlike the parent, its setters set only mbDirty.
''' </summary>
<Serializable()>
Public Class cRollCallReader
    Inherits ObjectBase

    Private msData As sRollCallReader

#Region " Class Support Code "

    Public Sub New()
        MyBase.New()
        msData = New sRollCallReader
        mClassName = "RollCallReader"
    End Sub

    ''' <summary>
    ''' Adopts the given record directly, so construction does not set mbDirty.
    ''' </summary>
    Public Sub New(ByVal sData As sRollCallReader)
        MyBase.New()
        msData = sData
        mClassName = "RollCallReader"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Public Properties"

    Public Property RollCallReaderID() As String
        Get
            Return msData.RollCallReaderID
        End Get

        Set(Value As String)
            If msData.RollCallReaderID <> Value Then
                msData.RollCallReaderID = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' Nothing in these classes copies the parent's key into this field, so it holds only what a
    ''' caller or loader assigns.
    ''' </summary>
    Public Property RollCallID() As String
        Get
            Return msData.RollCallID
        End Get

        Set(Value As String)
            If msData.RollCallID <> Value Then
                msData.RollCallID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property ReaderID() As String
        Get
            Return msData.ReaderID
        End Get

        Set(Value As String)
            If msData.ReaderID <> Value Then
                msData.ReaderID = Value
                mbDirty = True
            End If
        End Set

    End Property

#End Region

#Region "Public Methods"


    ''' <summary>
    ''' Goes through the property, so the new GUID marks the row dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        RollCallReaderID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Empty until a key is assigned, otherwise the stored key string.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        If RollCallReaderID Is Nothing Then
            PrimaryKeyString = ""
        Else
            PrimaryKeyString = RollCallReaderID.ToString
        End If
    End Function

    ''' <summary>
    ''' Three values, in the order: own key, parent RollCallID, ReaderID.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim args() As Object = {msData.RollCallReaderID, msData.RollCallID, msData.ReaderID}
        Return CleanDataString(args)
    End Function



#End Region

End Class

#End Region

#Region " cRollCallMuster "
''' <summary>
''' Has the same shape as the reader link and is kept in RollCallMusterCollection: its own key, the
''' parent RollCallID and a ReaderID.
''' </summary>
<Serializable()>
Public Class cRollCallMuster
    Inherits ObjectBase

    Private msData As sRollCallMuster

#Region " Class Support Code "

    Public Sub New()
        MyBase.New()
        msData = New sRollCallMuster
        mClassName = "RollCallMuster"
    End Sub

    Public Sub New(ByVal sData As sRollCallMuster)
        MyBase.New()
        msData = sData
        mClassName = "RollCallMuster"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Public Properties"

    Public Property RollCallMusterID() As String
        Get
            Return msData.RollCallMusterID
        End Get

        Set(Value As String)
            If msData.RollCallMusterID <> Value Then
                msData.RollCallMusterID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property RollCallID() As String
        Get
            Return msData.RollCallID
        End Get

        Set(Value As String)
            If msData.RollCallID <> Value Then
                msData.RollCallID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property ReaderID() As String
        Get
            Return msData.ReaderID
        End Get

        Set(Value As String)
            If msData.ReaderID <> Value Then
                msData.ReaderID = Value
                mbDirty = True
            End If
        End Set

    End Property

#End Region

#Region "Public Methods"


    ''' <summary>
    ''' Creates a new GUID key through the property setter, which marks the row dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        RollCallMusterID = System.Guid.NewGuid.ToString
    End Sub

    Public Overrides Function PrimaryKeyString() As String
        If RollCallMusterID Is Nothing Then
            PrimaryKeyString = ""
        Else
            PrimaryKeyString = RollCallMusterID.ToString
        End If
    End Function

    ''' <summary>
    ''' Three values, in the order: own key, parent RollCallID, ReaderID.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim args() As Object = {msData.RollCallMusterID, msData.RollCallID, msData.ReaderID}
        Return CleanDataString(args)
    End Function

#End Region

End Class

#End Region

#Region " cRollCallCardholderEnter "
''' <summary>
''' Links one cardholder to a roll call for the enter collection. It follows the reader link's key,
''' dirty-flag and parameter pattern, with CardHolderID in place of ReaderID.
''' </summary>
<Serializable()>
Public Class cRollCallCardholderEnter
    Inherits ObjectBase

    Private msData As sRollCallCardholderEnter

#Region " Class Support Code "

    Public Sub New()
        MyBase.New()
        msData = New sRollCallCardholderEnter
        mClassName = "RollCallCardholderEnter"
    End Sub

    Public Sub New(ByVal sData As sRollCallCardholderEnter)
        MyBase.New()
        msData = sData
        mClassName = "RollCallCardholderEnter"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Public Properties"

    Public Property RollCallCardholderEnterID() As String
        Get
            Return msData.RollCallCardholderEnterID
        End Get

        Set(Value As String)
            If msData.RollCallCardholderEnterID <> Value Then
                msData.RollCallCardholderEnterID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property RollCallID() As String
        Get
            Return msData.RollCallID
        End Get

        Set(Value As String)
            If msData.RollCallID <> Value Then
                msData.RollCallID = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' String setter, so Nothing and an empty string count as the same value and switching between
    ''' them does not mark the row dirty.
    ''' </summary>
    Public Property CardHolderID() As String
        Get
            Return msData.CardHolderID
        End Get

        Set(Value As String)
            If msData.CardHolderID <> Value Then
                msData.CardHolderID = Value
                mbDirty = True
            End If
        End Set

    End Property


#End Region

#Region "Public Methods"


    ''' <summary>
    ''' Creates a new GUID key through the property setter, which marks the row dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        RollCallCardholderEnterID = System.Guid.NewGuid.ToString
    End Sub

    Public Overrides Function PrimaryKeyString() As String
        If RollCallCardholderEnterID Is Nothing Then
            PrimaryKeyString = ""
        Else
            PrimaryKeyString = RollCallCardholderEnterID.ToString
        End If
    End Function

    ''' <summary>
    ''' Three values, in the order: own key, parent RollCallID, CardHolderID.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim args() As Object = {msData.RollCallCardholderEnterID, msData.RollCallID, msData.CardHolderID}
        Return CleanDataString(args)
    End Function

#End Region

End Class

#End Region

#Region " cRollCallCardholderLeave "
''' <summary>
''' Has the same shape as the enter link and is kept in the leave collection: its own key, the
''' parent RollCallID and a CardHolderID.
''' </summary>
<Serializable()>
Public Class cRollCallCardholderLeave
    Inherits ObjectBase

    Private msData As sRollCallCardholderLeave

#Region " Class Support Code "

    Public Sub New()
        MyBase.New()
        msData = New sRollCallCardholderLeave
        mClassName = "RollCallCardholderLeave"
    End Sub

    Public Sub New(ByVal sData As sRollCallCardholderLeave)
        MyBase.New()
        msData = sData
        mClassName = "RollCallCardholderLeave"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Public Properties"

    Public Property RollCallCardholderLeaveID() As String
        Get
            Return msData.RollCallCardholderLeaveID
        End Get

        Set(Value As String)
            If msData.RollCallCardholderLeaveID <> Value Then
                msData.RollCallCardholderLeaveID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property RollCallID() As String
        Get
            Return msData.RollCallID
        End Get

        Set(Value As String)
            If msData.RollCallID <> Value Then
                msData.RollCallID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property CardHolderID() As String
        Get
            Return msData.CardHolderID
        End Get

        Set(Value As String)
            If msData.CardHolderID <> Value Then
                msData.CardHolderID = Value
                mbDirty = True
            End If
        End Set

    End Property


#End Region

#Region "Public Methods"


    ''' <summary>
    ''' Creates a new GUID key through the property setter, which marks the row dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        RollCallCardholderLeaveID = System.Guid.NewGuid.ToString
    End Sub

    Public Overrides Function PrimaryKeyString() As String
        If RollCallCardholderLeaveID Is Nothing Then
            PrimaryKeyString = ""
        Else
            PrimaryKeyString = RollCallCardholderLeaveID.ToString
        End If
    End Function

    ''' <summary>
    ''' Three values, in the order: own key, parent RollCallID, CardHolderID.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim args() As Object = {msData.RollCallCardholderLeaveID, msData.RollCallID, msData.CardHolderID}
        Return CleanDataString(args)
    End Function

#End Region

End Class

#End Region
