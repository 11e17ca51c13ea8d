' Holds one trigger condition row in a private sTriggerCondition value: its own ID, the owning
' procedure and SPM IDs, numbering, source, transaction type, a 64-bit code map, schedule, four
' trigger variables, four arguments and a description. Every property setter writes through to
' that value and sets the inherited mbDirty flag only when the new value differs, so the flag
' shows that some field changed. GetByKeyWithChildren loads the fields from a stored procedure
' through DAC, and the three overrides give ObjectBase the parameter string, the key string and a
' fresh GUID key.
Imports System.Data.SqlClient
Imports ALBEDEX.ExceptionHandler
Imports ALBEDEX.CompanyLogic
Imports System.Xml.Serialization
Imports System.ComponentModel

<Serializable()> Public Class cTriggerCondition
    Inherits ObjectBase
    ' Constructors

    Public Sub New()
        MyBase.New()
        Me.mClassName = "TriggerCondition"
    End Sub

    Public Sub New(ByVal sData As sTriggerCondition)
        MyBase.New()
        ' Field initializers run after MyBase.New and before the constructor body, so this
        ' assignment replaces the empty default. This constructor does not set mbDirty.
        Me.msData = sData
        Me.mClassName = "TriggerCondition"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
    End Sub
    Private msData As New sTriggerCondition

    Public Property TriggerConditionID As String
        Get
            Return msData.TriggerConditionID
        End Get
        Set(value As String)
            ' For strings, VB's <> treats Nothing and "" as equal, so clearing an unset ID to ""
            ' leaves mbDirty unchanged.
            If (msData.TriggerConditionID <> value) Then
                msData.TriggerConditionID = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ProcedureID As String
        Get
            Return msData.ProcedureID
        End Get
        Set(value As String)
            If (msData.ProcedureID <> value) Then
                msData.ProcedureID = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property SPMID As String
        Get
            Return msData.SPMID
        End Get
        Set(value As String)
            If (msData.SPMID <> value) Then
                msData.SPMID = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property TriggerConditionNumber As Int32
        Get
            Return msData.TriggerConditionNumber
        End Get
        Set(value As Int32)
            ' Example: with TriggerConditionNumber at 3, assigning 3 again changes nothing, while
            ' assigning 4 stores it and sets mbDirty to True. Nothing in this class sets the flag
            ' back to False.
            If (msData.TriggerConditionNumber <> value) Then
                msData.TriggerConditionNumber = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ProcedureCommand As Int32
        Get
            Return msData.ProcedureCommand
        End Get
        Set(value As Int32)
            If (msData.ProcedureCommand <> value) Then
                msData.ProcedureCommand = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ProcedureNumber As Int32
        Get
            Return msData.ProcedureNumber
        End Get
        Set(value As Int32)
            If (msData.ProcedureNumber <> value) Then
                msData.ProcedureNumber = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property SourceType As Int32
        Get
            Return msData.SourceType
        End Get
        Set(value As Int32)
            If (msData.SourceType <> value) Then
                msData.SourceType = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ObjectID As String
        Get
            Return msData.ObjectID
        End Get
        Set(value As String)
            If (msData.ObjectID <> value) Then
                msData.ObjectID = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property SourceNumber As Int32
        Get
            Return msData.SourceNumber
        End Get
        Set(value As Int32)
            If (msData.SourceNumber <> value) Then
                msData.SourceNumber = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property TranType As Int32
        Get
            Return msData.TranType
        End Get
        Set(value As Int32)
            If (msData.TranType <> value) Then
                msData.TranType = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property CodeMap As Int64
        Get
            Return msData.CodeMap
        End Get
        Set(value As Int64)
            ' CodeMap is Int64, unlike the Int32 numeric fields, so the comparison and the stored
            ' value keep all 64 bits.
            If (msData.CodeMap <> value) Then
                msData.CodeMap = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ScheduleID As String
        Get
            Return msData.ScheduleID
        End Get
        Set(value As String)
            If (msData.ScheduleID <> value) Then
                msData.ScheduleID = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ScheduleNumber As Int32
        Get
            Return msData.ScheduleNumber
        End Get
        Set(value As Int32)
            If (msData.ScheduleNumber <> value) Then
                msData.ScheduleNumber = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property TriggerVar1 As Int32
        Get
            Return msData.TriggerVar1
        End Get
        Set(value As Int32)
            If (msData.TriggerVar1 <> value) Then
                msData.TriggerVar1 = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property TriggerVar2 As Int32
        Get
            Return msData.TriggerVar2
        End Get
        Set(value As Int32)
            If (msData.TriggerVar2 <> value) Then
                msData.TriggerVar2 = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property TriggerVar3 As Int32
        Get
            Return msData.TriggerVar3
        End Get
        Set(value As Int32)
            If (msData.TriggerVar3 <> value) Then
                msData.TriggerVar3 = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property TriggerVar4 As Int32
        Get
            Return msData.TriggerVar4
        End Get
        Set(value As Int32)
            If (msData.TriggerVar4 <> value) Then
                msData.TriggerVar4 = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property Arg1 As Int32
        Get
            Return msData.Arg1
        End Get
        Set(value As Int32)
            If (msData.Arg1 <> value) Then
                msData.Arg1 = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property Arg2 As Int32
        Get
            Return msData.Arg2
        End Get
        Set(value As Int32)
            If (msData.Arg2 <> value) Then
                msData.Arg2 = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property Arg3 As Int32
        Get
            Return msData.Arg3
        End Get
        Set(value As Int32)
            If (msData.Arg3 <> value) Then
                msData.Arg3 = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property Arg4 As Int32
        Get
            Return msData.Arg4
        End Get
        Set(value As Int32)
            If (msData.Arg4 <> value) Then
                msData.Arg4 = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property Description As String
        Get
            Return msData.Description
        End Get
        Set(value As String)
            If (msData.Description <> value) Then
                msData.Description = value
                Me.mbDirty = True
            End If
        End Set
    End Property


    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    '' Data Access Methods
    ''
    '' GetByKeyWithChildren
    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=

    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim obj As New DAC
            With obj
                ' The ID is wrapped in single quotes with any embedded quote doubled, so ab'c
                ' becomes 'ab''c' and the procedure receives it as one literal. A Nothing ID is
                ' sent as ''. The five trailing empty strings are passed to execReader as they
                ' stand.
                If .execReader("exec usp_TriggerCondition_GetByKey_WithChildren '" & If(sID, "").Replace("'", "''") & "'", "", "", "", "", "") Then

                    ' LoadSchema runs first. Read then moves the reader onto the first returned
                    ' row before this object is handed to LoadObject.
                    .LoadSchema()
                    .mdataReader.Read()
                    .LoadObject(Me)

                Else
                    ' When execReader reports False, nothing is loaded and this object keeps its
                    ' previous values.
                    Return False
                End If
            End With

        Catch ex As Exception
            ' Any exception, whether from the query or from loading, is swallowed here without
            ' logging and the method returns False. Fields set before the failure keep their new
            ' values.
            Return False
        End Try
        ' True is returned whenever execReader succeeded and no exception was raised.
        Return True
    End Function


    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    '' Utility Methods
    ''
    '' ParamString()
    '' PrimaryKeyString()
    '' NewPrimaryKey()
    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=


    Public Overrides Function ParamString() As String
        ' Passes all 22 fields to the inherited CleanDataString, numbers included, in the same
        ' order as the properties are declared.
        Return Me.CleanDataString(Me.TriggerConditionID, Me.ProcedureID, Me.SPMID, Me.TriggerConditionNumber, Me.ProcedureCommand, Me.ProcedureNumber, Me.SourceType, Me.ObjectID, Me.SourceNumber, Me.TranType, Me.CodeMap, Me.ScheduleID, Me.ScheduleNumber, Me.TriggerVar1, Me.TriggerVar2, Me.TriggerVar3, Me.TriggerVar4, Me.Arg1, Me.Arg2, Me.Arg3, Me.Arg4, Me.Description)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' An unset key yields "" instead of a NullReferenceException from ToString.
        Return If(Me.TriggerConditionID Is Nothing, "", Me.TriggerConditionID.ToString)
    End Function


    Public Overrides Sub NewPrimaryKey()
        ' Goes through the property setter, so the new key, which is 36-character hyphenated GUID
        ' text, also sets mbDirty.
        Me.TriggerConditionID = Guid.NewGuid().ToString
    End Sub


End Class
