' Represents one message-type entry belonging to a filter, holding its own ID, the owning
' FilterID, a message type number, an acknowledgement flag and a recording option. Changes to
' MessageType, RequireAck and RecordingOption raise both the inherited dirty and audit flags,
' while the two key fields raise only the dirty flag. UIAction and UINewItem are kept alongside
' the data but never mark the object changed and are left out of ParamString.
Imports System.ComponentModel

<Serializable()> _
Public Class cFilterMessageType
    Inherits ObjectBase
    Private msData As sFilterMessageType

    ''' <summary>
    ''' Values are built from two 2-bit parts. The low bits give the recording choice (1 camera, 2
    ''' composite, 3 both) and the next bits give the display choice (4 camera, 8 composite, 12
    ''' both), so 6 = 4 + 2 is Show Camera, Record Composite. The Description attributes hold the
    ''' display text for each value.
    ''' </summary>
    Public Enum enumRecordingOption
        <Description("Do Nothing")> _
        DoNothing = 0

        <Description("Record Camera")> _
        RecordCamera = 1

        <Description("Record Composite")> _
        RecordComposite = 2

        <Description("Record Camera and Composite")> _
        RecordBoth = 3

        <Description("Show Camera")> _
        ShowCamera = 4

        <Description("Show Camera, Record Camera")> _
        ShowCameraRecordCamera = 5

        <Description("Show Camera, Record Composite")> _
        ShowCameraRecordComposite = 6

        <Description("Show Camera, Record Both")> _
        ShowCameraRecordBoth = 7

        <Description("Show Composite")> _
        ShowComposite = 8

        <Description("Show Composite, Record Camera")> _
        ShowCompositeRecordCamera = 9

        <Description("Show Composite, Record Composite")> _
        ShowCompositeRecordComposite = 10

        <Description("Show Composite, Record Both")> _
        ShowCompositeRecordBoth = 11

        <Description("Show Both")> _
        ShowBoth = 12

        <Description("Show Both, Record Camera")> _
        ShowBothRecordCamera = 13

        <Description("Show Both, Record Composite")> _
        ShowBothRecordComposite = 14

        <Description("Show Both, Record Both")> _
        ShowBothRecordBoth = 15

    End Enum

    ''' <summary>
    ''' Members take the implicit values 0 to 3 in declaration order, with None as 0.
    ''' </summary>
    Public Enum enumUIAction
        None
        Add
        Remove
        Change
    End Enum

    Sub New()
        MyBase.New()
        mClassName = "FilterMessageType"
    End Sub

    Sub New(ByVal sData As sFilterMessageType)
        MyBase.New()
        Me.msData = sData
        mClassName = "FilterMessageType"
    End Sub


    Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub

    <[ReadOnly](True)> _
    Public Property FilterMessageTypeID() As String
        Get
            FilterMessageTypeID = msData.FilterMessageTypeID
        End Get
        Set(ByVal Value As String)
            If Not msData.FilterMessageTypeID = Value Then
                msData.FilterMessageTypeID = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' FilterID links this entry to its cFilter parent. It is marked read-only for designers but is
    ''' still set in code like any other property.
    ''' </summary>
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

    <[ReadOnly](True)> _
    Public Property MessageType() As Integer
        Get
            MessageType = msData.MessageType
        End Get
        Set(ByVal Value As Integer)
            If Not msData.MessageType = Value Then
                msData.MessageType = Value
                MBDirty = True
                ' Like MBDirty, MBAudit is only ever set to True here and never cleared.
                MBAudit = True
            End If
        End Set
    End Property

    Public Property RequireAck() As Boolean
        Get
            RequireAck = msData.RequireAck
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.RequireAck = Value Then
                msData.RequireAck = Value
                MBDirty = True
                MBAudit = True
            End If
        End Set
    End Property

    Public Property RecordingOption() As enumRecordingOption
        Get
            RecordingOption = CType(msData.RecordingOption, enumRecordingOption)
        End Get
        Set(ByVal Value As enumRecordingOption)
            If Not msData.RecordingOption = Value Then
                msData.RecordingOption = Value
                MBDirty = True
                MBAudit = True
            End If
        End Set
    End Property

    Public Property UIAction() As enumUIAction
        Get
            UIAction = CType(msData.UIAction, enumUIAction)
        End Get
        Set(ByVal Value As enumUIAction)
            ' Written without a change check and without touching MBDirty or MBAudit, so setting
            ' it alone never makes the record count as modified.
            msData.UIAction = Value
        End Set
    End Property

    Public Property UINewItem() As Boolean
        Get
            UINewItem = msData.UINewItem
        End Get
        Set(ByVal Value As Boolean)
            msData.UINewItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads only this entry's own row, with no child collection, and returns True or False on the
    ''' same terms as the other GetByKeyWithChildren methods.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim DAC As New DAC
            If DAC.execReader("exec usp_FilterMessageType_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                DAC.LoadSchema()
                DAC.mdataReader.Read()
                DAC.LoadObject(Me)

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
        ' Five values in column order; UIAction and UINewItem are absent, so they affect neither
        ' this string nor the dirty state.
        Dim Args() As Object = {Me.msData.FilterMessageTypeID, Me.msData.FilterID, Me.msData.MessageType, Me.msData.RequireAck, Me.msData.RecordingOption}
        Return CleanDataString(Args)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        If FilterMessageTypeID Is Nothing Then
            Return ""
        Else
            Return FilterMessageTypeID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        FilterMessageTypeID = System.Guid.NewGuid.ToString()
    End Sub

End Class
