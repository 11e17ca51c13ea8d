' Holds one device-type record in a private data field and exposes each column as a property whose
' setter raises the inherited dirty flag only when the new value differs from the stored one.
' GetByKeyWithChildren reads a record by running a stored procedure through DAC and lets
' DAC.LoadObject fill this instance. ParamString, PrimaryKeyString and NewPrimaryKey override
' ObjectBase members and give the inherited code the field values, the key text and a fresh key.
' The class name text set in the constructors is kept in the inherited mClassName field.
Imports System.ComponentModel

<Serializable()> _
Public Class cDeviceType
    Inherits ObjectBase
    ''' <summary>
    ''' Backing store for every property below: getters read from it and setters write to it, while
    ''' ParamString reads it directly rather than through the properties.
    ''' </summary>
    Private msData As sDeviceType

    ''' <summary>
    ''' Sets the inherited class name to DeviceType, the same text the data-based overload sets.
    ''' </summary>
    Sub New()
        MyBase.New()
        mClassName = "DeviceType"
    End Sub

    ''' <summary>
    ''' Takes all field values at once from sData without going through the setters, so MBDirty is
    ''' not raised here.
    ''' </summary>
    Sub New(ByVal sData As sDeviceType)
        MyBase.New()
        Me.msData = sData
        mClassName = "DeviceType"
    End Sub


    Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub


    ''' <summary>
    ''' ReadOnly(True) from System.ComponentModel only affects designers and property grids, which
    ''' show the key as non-editable; code, including NewPrimaryKey, can still assign it.
    ''' </summary>
    <[ReadOnly](True)> _
    Public Property DeviceTypeID() As String
        Get
            DeviceTypeID = msData.DeviceTypeID
        End Get
        Set(ByVal Value As String)
            ' Under VB string equality Nothing and an empty string compare equal, so assigning ""
            ' to a key that is Nothing counts as no change: the field stays Nothing and MBDirty is
            ' not set.
            If Not msData.DeviceTypeID = Value Then
                msData.DeviceTypeID = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = msData.Description
        End Get
        Set(ByVal Value As String)
            If Not msData.Description = Value Then
                msData.Description = Value
                ' Setters only ever set MBDirty to True and nothing in this class clears it, so
                ' changing Description from A to B and back to A still leaves the record marked
                ' dirty.
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Priority() As Integer
        Get
            Priority = msData.Priority
        End Get
        Set(ByVal Value As Integer)
            ' Integer comparison is exact, so re-assigning the current priority (for example 3 to
            ' 3) leaves MBDirty untouched.
            If Not msData.Priority = Value Then
                msData.Priority = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The four SndFileName properties and the four SndRepeat properties pair up by prefix (Alarm,
    ''' Trouble, Masked, Clear); each is stored and marked dirty on its own.
    ''' </summary>
    Public Property AlarmSndFileName() As String
        Get
            AlarmSndFileName = msData.AlarmSndFileName
        End Get
        Set(ByVal Value As String)
            If Not msData.AlarmSndFileName = Value Then
                msData.AlarmSndFileName = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property TroubleSndFileName() As String
        Get
            TroubleSndFileName = msData.TroubleSndFileName
        End Get
        Set(ByVal Value As String)
            If Not msData.TroubleSndFileName = Value Then
                msData.TroubleSndFileName = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property MaskedSndFileName() As String
        Get
            MaskedSndFileName = msData.MaskedSndFileName
        End Get
        Set(ByVal Value As String)
            If Not msData.MaskedSndFileName = Value Then
                msData.MaskedSndFileName = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property ClearSndFileName() As String
        Get
            ClearSndFileName = msData.ClearSndFileName
        End Get
        Set(ByVal Value As String)
            If Not msData.ClearSndFileName = Value Then
                msData.ClearSndFileName = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' No range check is applied, so zero or negative counts are stored as given.
    ''' </summary>
    Public Property AlarmSndRepeat() As Integer
        Get
            AlarmSndRepeat = msData.AlarmSndRepeat
        End Get
        Set(ByVal Value As Integer)
            If Not msData.AlarmSndRepeat = Value Then
                msData.AlarmSndRepeat = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property TroubleSndRepeat() As Integer
        Get
            TroubleSndRepeat = msData.TroubleSndRepeat
        End Get
        Set(ByVal Value As Integer)
            If Not msData.TroubleSndRepeat = Value Then
                msData.TroubleSndRepeat = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property MaskedSndRepeat() As Integer
        Get
            MaskedSndRepeat = msData.MaskedSndRepeat
        End Get
        Set(ByVal Value As Integer)
            If Not msData.MaskedSndRepeat = Value Then
                msData.MaskedSndRepeat = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property ClearSndRepeat() As Integer
        Get
            ClearSndRepeat = msData.ClearSndRepeat
        End Get
        Set(ByVal Value As Integer)
            If Not msData.ClearSndRepeat = Value Then
                msData.ClearSndRepeat = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; nothing here ties it to DeviceTypeID or checks it for uniqueness.
    ''' </summary>
    Public Property DeviceNumber() As Integer
        Get
            DeviceNumber = msData.DeviceNumber
        End Get
        Set(ByVal Value As Integer)
            If Not msData.DeviceNumber = Value Then
                msData.DeviceNumber = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each Options_ flag is an independent Boolean; ParamString lists them in declaration order,
    ''' so adding a flag here also means adding it to the Args array at the matching position.
    ''' </summary>
    Public Property Options_Display() As Boolean
        Get
            Options_Display = msData.Options_Display
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_Display = Value Then
                msData.Options_Display = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Options_Print() As Boolean
        Get
            Options_Print = msData.Options_Print
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_Print = Value Then
                msData.Options_Print = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Options_TopMost() As Boolean
        Get
            Options_TopMost = msData.Options_TopMost
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_TopMost = Value Then
                msData.Options_TopMost = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Options_ShowMap() As Boolean
        Get
            Options_ShowMap = msData.Options_ShowMap
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_ShowMap = Value Then
                msData.Options_ShowMap = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Options_ShowVideo() As Boolean
        Get
            Options_ShowVideo = msData.Options_ShowVideo
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_ShowVideo = Value Then
                msData.Options_ShowVideo = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Options_ShowCard() As Boolean
        Get
            Options_ShowCard = msData.Options_ShowCard
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_ShowCard = Value Then
                msData.Options_ShowCard = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Options_MustMarkProgress() As Boolean
        Get
            Options_MustMarkProgress = msData.Options_MustMarkProgress
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_MustMarkProgress = Value Then
                msData.Options_MustMarkProgress = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Options_MustConfirm() As Boolean
        Get
            Options_MustConfirm = msData.Options_MustConfirm
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_MustConfirm = Value Then
                msData.Options_MustConfirm = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property Options_RequireNotes() As Boolean
        Get
            Options_RequireNotes = msData.Options_RequireNotes
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_RequireNotes = Value Then
                msData.Options_RequireNotes = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' No code in this class reads this flag; it is only stored, marked dirty and included in
    ''' ParamString.
    ''' </summary>
    Public Property Options_DoNotDelete() As Boolean
        Get
            Options_DoNotDelete = msData.Options_DoNotDelete
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_DoNotDelete = Value Then
                msData.Options_DoNotDelete = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property TextInstructionsID() As String
        Get
            TextInstructionsID = msData.TextInstructionsID
        End Get
        Set(ByVal Value As String)
            If Not msData.TextInstructionsID = Value Then
                msData.TextInstructionsID = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property AudioInstructionsSndFileName() As String
        Get
            AudioInstructionsSndFileName = msData.AudioInstructionsSndFileName
        End Get
        Set(ByVal Value As String)
            If Not msData.AudioInstructionsSndFileName = Value Then
                msData.AudioInstructionsSndFileName = Value
                MBDirty = True
            End If
        End Set
    End Property

    Public Property CCTVInstructionsID() As String
        Get
            CCTVInstructionsID = msData.CCTVInstructionsID
        End Get
        Set(ByVal Value As String)
            If Not msData.CCTVInstructionsID = Value Then
                msData.CCTVInstructionsID = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held as an ordinary string property and included in ParamString like the other fields.
    ''' </summary>
    Public Property Password_Confirm() As String
        Get
            Password_Confirm = msData.Password_Confirm
        End Get
        Set(ByVal Value As String)
            If Not msData.Password_Confirm = Value Then
                msData.Password_Confirm = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared last and likewise the last element of the Args array in ParamString.
    ''' </summary>
    Public Property Options_RequirePassword() As Boolean
        Get
            Options_RequirePassword = msData.Options_RequirePassword
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.Options_RequirePassword = Value Then
                msData.Options_RequirePassword = Value
                MBDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads this instance from the row returned for sID. Returns True once DAC.LoadObject has run,
    ''' and False when execReader reports failure or any exception is thrown. Unlike
    ''' cExpirationReason and cFilter, no child collection is filled afterwards.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim DAC As New DAC
            ' Single quotes in sID are doubled before it is placed inside the quoted SQL literal,
            ' so an ID such as ab'c is sent as 'ab''c' and stays one string argument.
            If DAC.execReader("exec usp_DeviceType_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                ' Order matters: the schema is loaded first, then the reader is advanced to the
                ' first row, and only then does LoadObject copy that row into Me.
                DAC.LoadSchema()
                DAC.mdataReader.Read()
                DAC.LoadObject(Me)

            Else
                ' An unsuccessful execReader returns before the object is touched, leaving all
                ' properties as they were.
                Return False
            End If
            DAC = Nothing
        Catch ex As System.Exception
            ' Any exception, from the query, the read or LoadObject, is reported only as False,
            ' and the object may then be partly filled.
            Return False
        End Try
        Return True
    End Function


    Public Overrides Function ParamString() As String
        ' Collects all 27 stored values in a fixed column order and passes them to the inherited
        ' CleanDataString. Reordering, adding or removing an element changes the resulting string,
        ' so this list must stay in step with the fields.
        Dim Args() As Object = {Me.msData.DeviceTypeID, Me.msData.Description, Me.msData.Priority, Me.msData.AlarmSndFileName, Me.msData.TroubleSndFileName, Me.msData.MaskedSndFileName, Me.msData.ClearSndFileName, Me.msData.AlarmSndRepeat, Me.msData.TroubleSndRepeat, Me.msData.MaskedSndRepeat, Me.msData.ClearSndRepeat, Me.msData.DeviceNumber, Me.msData.Options_Display, Me.msData.Options_Print, Me.msData.Options_TopMost, Me.msData.Options_ShowMap, Me.msData.Options_ShowVideo, Me.msData.Options_ShowCard, Me.msData.Options_MustMarkProgress, Me.msData.Options_MustConfirm, Me.msData.Options_RequireNotes, Me.msData.Options_DoNotDelete, Me.msData.TextInstructionsID, Me.msData.AudioInstructionsSndFileName, Me.msData.CCTVInstructionsID, Me.msData.Password_Confirm, Me.msData.Options_RequirePassword}
        Return CleanDataString(Args)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Gives the inherited code the key as text, substituting an empty string when no key is
        ' set so callers always get a String back.
        If DeviceTypeID Is Nothing Then
            Return ""
        Else
            Return DeviceTypeID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' Assigns a fresh Guid in its default 36-character hyphenated text form through the
        ' property setter, so the new key also raises MBDirty and replaces any previous key.
        DeviceTypeID = System.Guid.NewGuid.ToString()
    End Sub

End Class
