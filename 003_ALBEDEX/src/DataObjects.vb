Option Strict Off

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.XPath

Imports Utility

Imports ALBEDEX_Objects

#Region "GlobalMacro"

''' <summary>
''' Represents a single <c>[GlobalMacro]</c>.
''' </summary>
<Serializable()>
Public Class cGlobalMacro
    Inherits ObjectBase

    ''' <summary>
    ''' This holds the macro's own data. Its ordered items live in the collection below.
    ''' </summary>
    Private msData As sGlobalMacro
    ''' <summary>
    ''' This public field backs GlobalMacroItemCollection. Reading the field directly can give
    ''' Nothing, which the property never returns.
    ''' </summary>
    Public mGlobalMacroItemCollection As GlobalMacroItemCollection

#Region "Constructors"
    ''' <summary>
    ''' Instantiates a new instance of this class.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Initialize some variables
        msData = New sGlobalMacro
        ' This runs after MyBase.New has finished, so the base constructor cannot rely on
        ' mClassName being set.
        mClassName = "GlobalMacro"
    End Sub

    ''' <summary>
    ''' Instantiates a new instance of this class, using the supplied data.
    ''' </summary>
    ''' <param name="sData"><c>sGlobalMacro</c> structure.</param>
    Public Sub New(ByVal sData As sGlobalMacro)
        MyBase.New()

        ' The data is assigned directly without going through the setters, so this constructor
        ' does not set mbDirty or mbAudit.
        msData = sData
        mClassName = "GlobalMacro"
    End Sub

    ''' <summary>
    '''     Instantiates a new instance of this class, populating properties with columns from the supplied <c>IDataReader</c>.
    ''' </summary>
    ''' <param name="reader"><c>IDataReader</c> containing data to populate this object.</param>
    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Presentation Properties"
    ''' <summary>
    ''' Collection of linked <c>GlobalMacroItem</c> objects.
    ''' </summary>
    <XmlArrayItem("GlobalMacroItem", GetType(cGlobalMacroItem))>
    Public Property GlobalMacroItemCollection() As GlobalMacroItemCollection
        Get
            ' Create child collection as needed
            If mGlobalMacroItemCollection Is Nothing Then
                ' The list is created on the first read, so the getter never returns Nothing.
                ' If the setter assigns Nothing, the next read starts a fresh empty collection
                ' and drops the earlier items.
                mGlobalMacroItemCollection = New GlobalMacroItemCollection
            End If

            Return mGlobalMacroItemCollection
        End Get
        Set(Value As GlobalMacroItemCollection)
            mGlobalMacroItemCollection = Value
        End Set
    End Property
#End Region

#Region "Object Properties"
    ''' <summary>
    '''     Primary key (<c>uniqueidentifier</c>) which uniquely identifies a <c>GlobalMacro</c>.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)>
    Public Property GlobalMacroID() As String ' uniqueidentifier
        Get
            Return msData.GlobalMacroID
        End Get
        Set(ByVal Value As String)
            ' Visual Basic string comparison treats Nothing and "" as equal, so changing one
            ' to the other counts as no change. The field keeps its old value and neither flag
            ' is set. Every String setter in this file behaves the same way.
            If msData.GlobalMacroID <> Value Then
                msData.GlobalMacroID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalMacro].[Description]</c> (<c>varchar(256)</c>).
    ''' </summary>
    <DisplayName("Description"),
     Category("General")>
    Public Property Description() As String ' varchar(256)
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            ' Length is not enforced here. A value longer than the column allows stays in
            ' memory until it is saved.
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalMacro].[Enabled]</c> (<c>bit</c>).
    ''' </summary>
    <DisplayName("Enabled"),
     Category("General")>
    Public Property Enabled() As Boolean ' bit
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


#End Region

#Region "Methods"
    ''' <summary>
    ''' The key is assigned through the property setter, so a new key also sets mbDirty and
    ''' mbAudit. The value is a 36-character GUID string in 8-4-4-4-12 hex form. Items already
    ''' in GlobalMacroItemCollection keep their old GlobalMacroID, because nothing here relinks
    ''' them.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ' Gotta do our part
        Me.GlobalMacroID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    '''     Returns a string containing the parameters used in a stored procedure call.
    ''' </summary>
    ''' <returns>
    '''     String containing 'clean' data values.
    ''' </returns>
    Public Overrides Function ParamString() As String
        ' Values are passed in this order, so the order must stay in step with the parameter
        ' list of the stored procedure that receives them. A property added to the class but
        ' not to this list is left out of that call.
        Return CleanDataString(
            msData.GlobalMacroID,
            msData.Description,
            msData.Enabled)
    End Function

    ''' <summary>
    '''     This override returns the actual value of the object's primary key.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        ' Callers always get a String, never Nothing. An object that has not yet received a
        ' key yields an empty string.
        Return If(GlobalMacroID Is Nothing, "", GlobalMacroID.ToString())
    End Function

    ''' <summary>
    ''' The macro row is loaded first and its items after it. Both go into this object, and
    ''' nothing is cleared beforehand.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim d As New DAC
            ' Each single quote in the key is doubled so the key stays one T-SQL string
            ' literal. For example, ab'c is sent as 'ab''c'. The child list is reached through
            ' the property rather than the field, so it exists before LoadCollection fills it.
            If (d.execReader("exec usp_GlobalMacro_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                ' load schema first, otherwise it's gonna be a BAD day when we try to read
                d.LoadSchema()

                ' Read the one record
                d.mdataReader.Read()

                ' Load our main object
                d.LoadObject(Me)

                ' Now grab the collection for the child 
                d.LoadCollection(Me.GlobalMacroItemCollection, New cGlobalMacroItem, True)
            Else
                ' Here False means execReader reported failure. Nothing has been loaded, and
                ' the object keeps whatever values it had before the call.
                Return (False)
            End If
            d = Nothing
        Catch ex As Exception
            ' Any exception while loading is caught and reported only as False. Fields that
            ' LoadObject had already set before the failure stay set, so a False result can
            ' leave this object partly filled.
            Return (False)
        End Try

        ' This is reached only when execReader succeeded and no later step threw.
        Return (True)
    End Function

#End Region

#Region "Sub-Structures"
#End Region

End Class

#End Region

#Region "GlobalMacroItem"

''' <summary>
''' Represents a single <c>[GlobalMacroItem]</c>.
''' </summary>
<Serializable()>
Public Class cGlobalMacroItem
    Inherits ObjectBase

    ''' <summary>
    ''' This holds one action row. The action's meaning comes from ActionType together with the
    ''' ID and Param values.
    ''' </summary>
    Private msData As sGlobalMacroItem

    ''' <summary>Enumeration of all valid Action Types</summary>
    Public Enum enumActionType
        ''' <summary>
        ''' These numbers are what the int column holds. Renumbering an entry changes the
        ''' meaning of every stored item that uses it, so new action types need new numbers. The
        ''' ActionType setter checks no range, so a number outside this list is kept and passed
        ''' on as given.
        ''' </summary>
        None = 0
        ReaderMode = 1
        ReaderTemp = 2
        ReaderMaskFO = 3
        ReaderMaskHO = 4
        MonitorPoint = 5
        ControlPoint = 6
        SPMProcedure = 7
        Email = 8
        SMS = 9
        XML = 10
        ASCIIOut = 11
        IM_Yahoo = 12
        IM_MSN = 13
        IM_Gmail = 14
        IM_AOL = 15
        CardholderAPB = 16
        Schedule = 17
        ReaderLEDMode = 18
        ReaderLEDControl = 19
        HostSchedule = 20
        DVRControl = 21
        SQLScript = 22
        SetThreatLevel = 23
        RunReport = 24
        ModifyCardholder = 25
        ModifyHardware = 26
        DelayMacro = 27
    End Enum


#Region "Constructors"
    ''' <summary>
    ''' Instantiates a new instance of this class.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Initialize some variables
        msData = New sGlobalMacroItem
        mClassName = "GlobalMacroItem"
    End Sub

    ''' <summary>
    ''' Instantiates a new instance of this class, using the supplied data.
    ''' </summary>
    ''' <param name="sData"><c>sGlobalMacroItem</c> structure.</param>
    Public Sub New(ByVal sData As sGlobalMacroItem)
        MyBase.New()

        msData = sData
        mClassName = "GlobalMacroItem"
    End Sub

    ''' <summary>
    '''     Instantiates a new instance of this class, populating properties with columns from the supplied <c>IDataReader</c>.
    ''' </summary>
    ''' <param name="reader"><c>IDataReader</c> containing data to populate this object.</param>
    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Object Properties"
    ''' <summary>
    '''     Primary key (<c>uniqueidentifier</c>) which uniquely identifies a <c>GlobalMacroItem</c>.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)>
    Public Property GlobalMacroItemID() As String ' uniqueidentifier
        Get
            Return msData.GlobalMacroItemID
        End Get
        Set(ByVal Value As String)
            If msData.GlobalMacroItemID <> Value Then
                msData.GlobalMacroItemID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    '''     Primary key (<c>uniqueidentifier</c>) which uniquely identifies a <c>GlobalMacro</c>.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)>
    Public Property GlobalMacroID() As String ' uniqueidentifier
        Get
            Return msData.GlobalMacroID
        End Get
        Set(ByVal Value As String)
            ' Nothing in this class copies this value from the parent macro, so the caller
            ' that adds the item must set it.
            If msData.GlobalMacroID <> Value Then
                msData.GlobalMacroID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalMacroItem].[Description]</c> (<c>varchar(256)</c>).
    ''' </summary>
    <DisplayName("Description"),
     Category("General")>
    Public Property Description() As String ' varchar(256)
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalMacroItem].[Enabled]</c> (<c>bit</c>).
    ''' </summary>
    <DisplayName("Enabled"),
     Category("General")>
    Public Property Enabled() As Boolean ' bit
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalMacroItem].[ActionType]</c> (<c>int</c>).
    ''' </summary>
    <DisplayName("Action Type"),
     Category("General")>
    Public Property ActionType() As enumActionType ' int
        Get
            Return msData.ActionType
        End Get
        Set(ByVal Value As enumActionType)
            ' The comparison works on the underlying numbers, so assigning an equal number
            ' leaves the flags untouched.
            If msData.ActionType <> Value Then
                msData.ActionType = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[GatewayID]</c> (<c>varchar(256)</c>).
    ''' </summary>
    Public Property GatewayID() As String ' varchar(256)
        Get
            Return msData.GatewayID
        End Get
        Set(ByVal Value As String)
            If msData.GatewayID <> Value Then
                msData.GatewayID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[SPMID]</c> (<c>varchar(256)</c>).
    ''' </summary>
    Public Property SPMID() As String ' varchar(256)
        Get
            Return msData.SPMID
        End Get
        Set(ByVal Value As String)
            If msData.SPMID <> Value Then
                msData.SPMID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[ObjectID]</c> (<c>varchar(256)</c>).
    ''' </summary>
    Public Property ObjectID() As String ' varchar(256)
        Get
            Return msData.ObjectID
        End Get
        Set(ByVal Value As String)
            If msData.ObjectID <> Value Then
                msData.ObjectID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[Param1]</c> (<c>varchar(256)</c>).
    ''' </summary>
    Public Property Param1() As String ' varchar(256)
        Get
            Return msData.Param1
        End Get
        Set(ByVal Value As String)
            If msData.Param1 <> Value Then
                msData.Param1 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[Param2]</c> (<c>varchar(256)</c>).
    ''' </summary>
    Public Property Param2() As String ' varchar(256)
        Get
            Return msData.Param2
        End Get
        Set(ByVal Value As String)
            If msData.Param2 <> Value Then
                msData.Param2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[Param3]</c> (<c>varchar(256)</c>).
    ''' </summary>
    Public Property Param3() As String ' varchar(256)
        Get
            Return msData.Param3
        End Get
        Set(ByVal Value As String)
            If msData.Param3 <> Value Then
                msData.Param3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[Param4]</c> (<c>varchar(256)</c>).
    ''' </summary>
    Public Property Param4() As String ' varchar(256)
        Get
            Return msData.Param4
        End Get
        Set(ByVal Value As String)
            If msData.Param4 <> Value Then
                msData.Param4 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[Param5]</c> (<c>varchar(256)</c>).
    ''' </summary>
    Public Property Param5() As String ' varchar(256)
        Get
            Return msData.Param5
        End Get
        Set(ByVal Value As String)
            If msData.Param5 <> Value Then
                msData.Param5 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[Param6]</c> (<c>varchar(256)</c>).
    ''' </summary>
    Public Property Param6() As String ' varchar(256)
        Get
            Return msData.Param6
        End Get
        Set(ByVal Value As String)
            If msData.Param6 <> Value Then
                msData.Param6 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalMacroItem].[ItemSequence]</c> (<c>int</c>).
    ''' </summary>
    Public Property ItemSequence() As Integer ' int
        Get
            Return msData.ItemSequence
        End Get
        Set(ByVal Value As Integer)
            ' Neither uniqueness nor range is checked, so duplicate, zero or negative numbers
            ' are stored as given.
            If msData.ItemSequence <> Value Then
                msData.ItemSequence = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


#End Region

#Region "Methods"
    ''' <summary>
    ''' The key is assigned through the setter, so mbDirty and mbAudit are set. GlobalMacroID is
    ''' left untouched, so the item stays linked to the same macro.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ' Gotta do our part
        Me.GlobalMacroItemID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    '''     Returns a string containing the parameters used in a stored procedure call.
    ''' </summary>
    ''' <returns>
    '''     String containing 'clean' data values.
    ''' </returns>
    Public Overrides Function ParamString() As String
        ' Fifteen values in this fixed order. ActionType goes in as its enum number, and
        ' ItemSequence goes last. Any reordering must match the receiving procedure.
        Return CleanDataString(
            msData.GlobalMacroItemID,
            msData.GlobalMacroID,
            msData.Description,
            msData.Enabled,
            msData.ActionType,
            msData.GatewayID,
            msData.SPMID,
            msData.ObjectID,
            msData.Param1,
            msData.Param2,
            msData.Param3,
            msData.Param4,
            msData.Param5,
            msData.Param6,
            msData.ItemSequence)
    End Function

    ''' <summary>
    '''     This override returns the actual value of the object's primary key.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        ' Callers always get a String, never Nothing. This holds even before NewPrimaryKey has
        ' run.
        Return If(GlobalMacroItemID Is Nothing, "", GlobalMacroItemID.ToString())
    End Function

    ''' <summary>
    ''' Only the item's own row is loaded. This class holds no child list to fill.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim d As New DAC
            If (d.execReader("exec usp_GlobalMacroItem_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                ' load schema first, otherwise it's gonna be a BAD day when we try to read
                d.LoadSchema()

                ' Read the one record
                d.mdataReader.Read()

                ' Load our main object
                d.LoadObject(Me)

            Else
                Return (False)
            End If
            d = Nothing
        Catch ex As Exception
            Return (False)
        End Try

        Return (True)
    End Function

#End Region

#Region "Sub-Structures"
#End Region

End Class

#End Region

#Region "GlobalTrigger"

''' <summary>
''' Represents a single <c>[GlobalTrigger]</c>.
''' </summary>
<Serializable()>
Public Class cGlobalTrigger
    Inherits ObjectBase

    ''' <summary>
    ''' This holds the trigger's own data plus a list of conditions that is created on first
    ''' use.
    ''' </summary>
    Private msData As sGlobalTrigger
    ''' <summary>
    ''' This public field backs GlobalTriggerConditionCollection. Direct reads can see Nothing
    ''' before the property has been read once.
    ''' </summary>
    Public mGlobalTriggerConditionCollection As GlobalTriggerConditionCollection

    ''' <summary>
    ''' As with the action types, the numbers are what gets stored. Existing entries must keep
    ''' their values, and the ConditionType setter accepts numbers that are not listed here.
    ''' </summary>
    Public Enum enumConditionTypes
        None = 0
        Reader = 1
        MonitorPoint = 2
        ControlPoint = 3
        Panel = 4
        SPM = 5
        Cardholder = 6
        VideoDevice = 7
        ThreatLevel = 8
        DatabaseChange = 9
    End Enum

#Region "Constructors"
    ''' <summary>
    ''' Instantiates a new instance of this class.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Initialize some variables
        msData = New sGlobalTrigger
        mClassName = "GlobalTrigger"
    End Sub

    ''' <summary>
    ''' Instantiates a new instance of this class, using the supplied data.
    ''' </summary>
    ''' <param name="sData"><c>sGlobalTrigger</c> structure.</param>
    Public Sub New(ByVal sData As sGlobalTrigger)
        MyBase.New()

        ' The data is stored without going through the setters, so no dirty or audit flag is
        ' raised.
        msData = sData
        mClassName = "GlobalTrigger"
    End Sub

    ''' <summary>
    '''     Instantiates a new instance of this class, populating properties with columns from the supplied <c>IDataReader</c>.
    ''' </summary>
    ''' <param name="reader"><c>IDataReader</c> containing data to populate this object.</param>
    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Presentation Properties"

    ''' <summary>
    ''' XmlSerializer writes each condition as a GlobalTriggerCondition element. Renaming the
    ''' element here means XML written earlier no longer reads its conditions back.
    ''' </summary>
    <XmlArrayItem("GlobalTriggerCondition", GetType(cGlobalTriggerCondition))>
    Public Property GlobalTriggerConditionCollection() As GlobalTriggerConditionCollection
        Get
            ' Create child collection as needed
            If mGlobalTriggerConditionCollection Is Nothing Then
                ' The list is created on the first read, so the getter never returns Nothing.
                ' Assigning Nothing through the setter just means an empty list on the next
                ' read.
                mGlobalTriggerConditionCollection = New GlobalTriggerConditionCollection
            End If

            Return mGlobalTriggerConditionCollection
        End Get
        Set(Value As GlobalTriggerConditionCollection)
            mGlobalTriggerConditionCollection = Value
        End Set
    End Property

#End Region

#Region "Object Properties"
    ''' <summary>
    '''     Primary key (<c>uniqueidentifier</c>) which uniquely identifies a <c>GlobalTrigger</c>.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)>
    Public Property GlobalTriggerID() As String ' uniqueidentifier
        Get
            Return msData.GlobalTriggerID
        End Get
        Set(ByVal Value As String)
            If msData.GlobalTriggerID <> Value Then
                msData.GlobalTriggerID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTrigger].[Description]</c> (<c>varchar(256)</c>).
    ''' </summary>
    <DisplayName("Description"),
     Category("General")>
    Public Property Description() As String ' varchar(256)
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTrigger].[Enabled]</c> (<c>bit</c>).
    ''' </summary>
    <DisplayName("Enabled"),
     Category("General")>
    Public Property Enabled() As Boolean ' bit
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTrigger].[AnySource]</c> (<c>bit</c>).
    ''' </summary>
    <DisplayName("Any Source"),
     Category("General")>
    Public Property AnySource() As Boolean ' bit
        Get
            Return msData.AnySource
        End Get
        Set(ByVal Value As Boolean)
            If msData.AnySource <> Value Then
                msData.AnySource = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTrigger].[IgnoreOldMessages]</c> (<c>bit</c>).
    ''' </summary>
    <DisplayName("Ignore Old Messages"),
     Category("General")>
    Public Property IgnoreOldMessages() As Boolean ' bit
        Get
            Return msData.IgnoreOldMessages
        End Get
        Set(ByVal Value As Boolean)
            If msData.IgnoreOldMessages <> Value Then
                msData.IgnoreOldMessages = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTrigger].[ConditionType]</c> (<c>int</c>).
    ''' </summary>
    <DisplayName("Condition Type"),
     Category("General")>
    Public Property ConditionType() As enumConditionTypes ' int
        Get
            Return msData.ConditionType
        End Get
        Set(ByVal Value As enumConditionTypes)
            If msData.ConditionType <> Value Then
                msData.ConditionType = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' The key is assigned through the setter, so mbDirty and mbAudit are set. Conditions
    ''' already in the collection keep the previous GlobalTriggerID, because this method does
    ''' not update them.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ' Gotta do our part
        Me.GlobalTriggerID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    '''     Returns a string containing the parameters used in a stored procedure call.
    ''' </summary>
    ''' <returns>
    '''     String containing 'clean' data values.
    ''' </returns>
    Public Overrides Function ParamString() As String
        ' Six values in this fixed order. Booleans and the enum go in as their underlying
        ' values.
        Return CleanDataString(
            msData.GlobalTriggerID,
            msData.Description,
            msData.Enabled,
            msData.AnySource,
            msData.IgnoreOldMessages,
            msData.ConditionType)
    End Function

    ''' <summary>
    '''     This override returns the actual value of the object's primary key.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        Return If(GlobalTriggerID Is Nothing, "", GlobalTriggerID.ToString())
    End Function

    ''' <summary>
    ''' The trigger row is loaded first and its conditions after it. Both go into this object,
    ''' and nothing is cleared beforehand.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim d As New DAC
            If (d.execReader("exec usp_GlobalTrigger_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                ' load schema first, otherwise it's gonna be a BAD day when we try to read
                d.LoadSchema()

                ' Read the one record
                d.mdataReader.Read()

                ' Load our main object
                d.LoadObject(Me)

                ' Now grab the collection for the child 
                d.LoadCollection(Me.GlobalTriggerConditionCollection, New cGlobalTriggerCondition, True)
            Else
                Return (False)
            End If
            d = Nothing
        Catch ex As Exception
            Return (False)
        End Try

        Return (True)
    End Function

#End Region

#Region "Sub-Structures"
#End Region

End Class

#End Region

#Region "GlobalTriggerCondition"

''' <summary>
''' Represents a single <c>[GlobalTriggerCondition]</c>.
''' </summary>
<Serializable()>
Public Class cGlobalTriggerCondition
    Inherits ObjectBase

    Private msData As sGlobalTriggerCondition

#Region "Constructors"
    ''' <summary>
    ''' Instantiates a new instance of this class.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Initialize some variables
        msData = New sGlobalTriggerCondition
        mClassName = "GlobalTriggerCondition"
    End Sub

    ''' <summary>
    ''' Instantiates a new instance of this class, using the supplied data.
    ''' </summary>
    ''' <param name="sData"><c>sGlobalTriggerCondition</c> structure.</param>
    Public Sub New(ByVal sData As sGlobalTriggerCondition)
        MyBase.New()

        msData = sData
        mClassName = "GlobalTriggerCondition"
    End Sub

    ''' <summary>
    '''     Instantiates a new instance of this class, populating properties with columns from the supplied <c>IDataReader</c>.
    ''' </summary>
    ''' <param name="reader"><c>IDataReader</c> containing data to populate this object.</param>
    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Object Properties"
    ''' <summary>
    '''     Primary key (<c>uniqueidentifier</c>) which uniquely identifies a <c>GlobalTriggerCondition</c>.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)>
    Public Property GlobalTriggerConditionID() As String ' uniqueidentifier
        Get
            Return msData.GlobalTriggerConditionID
        End Get
        Set(ByVal Value As String)
            If msData.GlobalTriggerConditionID <> Value Then
                msData.GlobalTriggerConditionID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    '''     Primary key (<c>uniqueidentifier</c>) which uniquely identifies a <c>GlobalTrigger</c>.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)>
    Public Property GlobalTriggerID() As String ' uniqueidentifier
        Get
            Return msData.GlobalTriggerID
        End Get
        Set(ByVal Value As String)
            ' Nothing in this class copies this value from the parent trigger, so the caller
            ' that adds the condition must set it.
            If msData.GlobalTriggerID <> Value Then
                msData.GlobalTriggerID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTriggerCondition].[Description]</c> (<c>varchar(256)</c>).
    ''' </summary>
    <DisplayName("Description"),
     Category("General")>
    Public Property Description() As String ' varchar(256)
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTriggerCondition].[Enabled]</c> (<c>bit</c>).
    ''' </summary>
    <DisplayName("Enabled"),
     Category("General")>
    Public Property Enabled() As Boolean ' bit
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTriggerCondition].[EnableTimeConstraint]</c> (<c>bit</c>).
    ''' </summary>
    <DisplayName("Enable Time Constraint"),
     Category("General")>
    Public Property EnableTimeConstraint() As Boolean ' bit
        Get
            Return msData.EnableTimeConstraint
        End Get
        Set(ByVal Value As Boolean)
            ' This flag and HostScheduleID are set independently, and neither setter looks at
            ' the other. A schedule can be stored while the constraint is off, and the
            ' constraint can be on with no schedule.
            If msData.EnableTimeConstraint <> Value Then
                msData.EnableTimeConstraint = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTriggerCondition].[HostScheduleID]</c> (<c>varchar(256)</c>).
    ''' </summary>
    <DisplayName("Host Schedule"),
     Category("General")>
    Public Property HostScheduleID() As String ' varchar(256)
        Get
            Return msData.HostScheduleID
        End Get
        Set(ByVal Value As String)
            If msData.HostScheduleID <> Value Then
                msData.HostScheduleID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTriggerCondition].[CheckAccessGroup]</c> (<c>bit</c>).
    ''' </summary>
    <DisplayName("Check Access Group"),
     Category("General")>
    Public Property CheckAccessGroup() As Boolean ' bit
        Get
            Return msData.CheckAccessGroup
        End Get
        Set(ByVal Value As Boolean)
            ' This flag and AccessGroupID are set independently. Turning the check on does not
            ' require a group, and turning it off does not clear one.
            If msData.CheckAccessGroup <> Value Then
                msData.CheckAccessGroup = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTriggerCondition].[AccessGroupID]</c> (<c>varchar(256)</c>).
    ''' </summary>
    <DisplayName("Access Group"),
     Category("General")>
    Public Property AccessGroupID() As String ' varchar(256)
        Get
            Return msData.AccessGroupID
        End Get
        Set(ByVal Value As String)
            If msData.AccessGroupID <> Value Then
                msData.AccessGroupID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' <c>[GlobalTriggerCondition].[MessageTypeList]</c> (<c>varchar(256)</c>).
    ''' </summary>
    <DisplayName("Message Type List"),
     Category("General")>
    Public Property MessageTypeList() As String ' varchar(256)
        Get
            Return msData.MessageTypeList
        End Get
        Set(ByVal Value As String)
            ' The text is kept exactly as given, with no parsing or length check here.
            If msData.MessageTypeList <> Value Then
                msData.MessageTypeList = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' <c>[GlobalTriggerCondition].[GlobalMacroID]</c> (<c>varchar(256)</c>).
    ''' </summary>
    <DisplayName("Global Macro"),
     Category("General")>
    Public Property GlobalMacroID() As String ' varchar(256)
        Get
            Return msData.GlobalMacroID
        End Get
        Set(ByVal Value As String)
            If msData.GlobalMacroID <> Value Then
                ' This holds a GlobalMacro key as text. Nothing here checks that the macro
                ' exists or that the text is a GUID.
                msData.GlobalMacroID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' The key is assigned through the setter, so mbDirty and mbAudit are set. GlobalTriggerID
    ''' and GlobalMacroID keep their current values.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ' Gotta do our part
        Me.GlobalTriggerConditionID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    '''     Returns a string containing the parameters used in a stored procedure call.
    ''' </summary>
    ''' <returns>
    '''     String containing 'clean' data values.
    ''' </returns>
    Public Overrides Function ParamString() As String
        ' Ten values in this fixed order. The key comes first, then the owning trigger's key,
        ' with GlobalMacroID last.
        Return CleanDataString(
            msData.GlobalTriggerConditionID,
            msData.GlobalTriggerID,
            msData.Description,
            msData.Enabled,
            msData.EnableTimeConstraint,
            msData.HostScheduleID,
            msData.CheckAccessGroup,
            msData.AccessGroupID,
            msData.MessageTypeList,
            msData.GlobalMacroID)
    End Function

    ''' <summary>
    '''     This override returns the actual value of the object's primary key.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        Return If(GlobalTriggerConditionID Is Nothing, "", GlobalTriggerConditionID.ToString())
    End Function

    ''' <summary>
    ''' Only the condition's own row is loaded. This class holds no child list to fill.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim d As New DAC
            If (d.execReader("exec usp_GlobalTriggerCondition_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                ' load schema first, otherwise it's gonna be a BAD day when we try to read
                d.LoadSchema()

                ' Read the one record
                d.mdataReader.Read()

                ' Load our main object
                d.LoadObject(Me)

            Else
                Return (False)
            End If
            d = Nothing
        Catch ex As Exception
            Return (False)
        End Try

        Return (True)
    End Function

#End Region

#Region "Sub-Structures"
#End Region

End Class

#End Region
