' Holds one message record in the msData structure behind change-tracking properties, with three
' child collections, and loads itself and those children from the database through a DAC instance.
' Most setters write into msData and raise the inherited mbDirty flag only when the new value
' differs from the stored one; the last five setters write without that check or flag.
' GetByKeyWithChildren fills the record and all three collections from one stored-procedure call,
' and GetVideoClipCollection reloads only the video clips for the current MessageID. ParamString
' and PrimaryKeyString override ObjectBase members to turn the fields and key into strings. The
' nested enums give every numeric status, message type, recording option and global option a
' display text through Description attributes.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports ALBEDEX

''' <summary>
''' Marking the class Serializable opts it into runtime (binary-style) serialization, which walks
''' fields rather than properties, so msData and all three collection fields are included. Their
''' types must also be serializable for that to succeed. XmlSerializer ignores this attribute and
''' uses the public properties and fields with the XmlArrayItem mappings below instead.
''' </summary>
<Serializable()> _
Public Class cMessage
    Inherits ObjectBase

    ''' <summary>
    ''' This is the backing store for every scalar property in the class: each getter reads one
    ''' member of it and each setter writes one. ParamString reads msData members directly rather
    ''' than going through the properties, which gives the same values because the getters add no
    ''' logic. The first two constructors assign it.
    ''' </summary>
    Private msData As sMessage

    ''' <summary>
    ''' This field is private, so callers reach the clip list only through the VideoClipCollection
    ''' property. That property creates the list on first read, and both database loaders fill it
    ''' through the property rather than through this field.
    ''' </summary>
    Private mVideoClipCollection As VideoClipCollection
    ''' <summary>
    ''' This field is public, so code that reads it directly skips the lazy creation in the
    ''' MessageStatusDetailCollection property and can get Nothing on a fresh object. The property
    ''' getter is the path that always returns an instance.
    ''' </summary>
    Public mMessageStatusDetailCollection As MessageStatusDetailCollection
    ''' <summary>
    ''' Like the status-detail field, this one is public, so a direct read can return Nothing until
    ''' the FilterMessageTypeCollection getter has run once or a collection has been assigned.
    ''' </summary>
    Public mFilterMessageTypeCollection As FilterMessageTypeCollection

    '*******************************************************
    Public Sub New()
        '*******************************************************

        msData = New sMessage
        ' mClassName is inherited from ObjectBase. Both constructors that fill msData set it to
        ' the same literal, so objects built either way carry the same class name.
        mClassName = "Message"

    End Sub
    '*******************************************************
    Public Sub New(ByVal sData As sMessage)
        '*******************************************************

        msData = sData
        ' The supplied structure replaces msData as it is, without any field-by-field comparison,
        ' so this path never touches mbDirty. The object starts with whatever dirty state
        ' ObjectBase gives it.
        mClassName = "Message"

    End Sub
    '*******************************************************
    Public Sub New(ByVal reader As IDataReader)
        '*******************************************************

    End Sub
    ''' <summary>
    ''' For XmlSerializer, this attribute names each item of the collection "VideoClip" in the XML
    ''' and maps it to the cVideoClip type. Renaming the element here changes the XML that existing
    ''' documents must match when they are read back.
    ''' </summary>
    <XmlArrayItem("VideoClip", GetType(cVideoClip))> _
    Public Property VideoClipCollection() As VideoClipCollection
        Get

            ' The getter creates the collection lazily, so it never returns Nothing.
            ' GetByKeyWithChildren and GetVideoClipCollection rely on this when they hand the
            ' property straight to LoadCollection on a brand-new object.
            If mVideoClipCollection Is Nothing Then
                mVideoClipCollection = New VideoClipCollection
            End If

            ' The same instance comes back on every read until the setter replaces it, so items
            ' added through a returned reference stay attached to this message.
            Return mVideoClipCollection

        End Get
        Set(ByVal Value As VideoClipCollection)

            ' The setter stores whatever it is given, including Nothing. After Nothing is
            ' assigned, the next read builds a new empty collection. mbDirty is not touched here,
            ' so swapping a whole collection is not recorded as a change to the message.
            mVideoClipCollection = Value

        End Set
    End Property

    ''' <summary>
    ''' For XmlSerializer, this attribute writes each item as a "MessageStatusDetail" element typed
    ''' cMessageStatusDetail. The public field behind it carries no attribute of its own.
    ''' </summary>
    <XmlArrayItem("MessageStatusDetail", GetType(cMessageStatusDetail))> _
    Public Property MessageStatusDetailCollection() As MessageStatusDetailCollection
        Get
            ' This is the lazy-creation test that keeps the property from returning Nothing. It
            ' guards the public field only when code comes through this property.
            If mMessageStatusDetailCollection Is Nothing Then
                ' The empty collection created here is the instance LoadCollection receives in
                ' GetByKeyWithChildren when the object has not been loaded before.
                mMessageStatusDetailCollection = New MessageStatusDetailCollection
            End If

            ' Repeated reads return the same reference, so a caller that caches it sees later
            ' loads into the same instance, unless the setter has swapped in another collection.
            Return mMessageStatusDetailCollection

        End Get
        Set(ByVal Value As MessageStatusDetailCollection)

            ' Assigning Nothing here stays invisible to readers of the property, because the next
            ' get replaces it with an empty collection. Readers of the public field, however, will
            ' see Nothing.
            mMessageStatusDetailCollection = Value

        End Set
    End Property

    ''' <summary>
    ''' For XmlSerializer, this attribute writes each item as a "FilterMessageType" element typed
    ''' cFilterMessageType.
    ''' </summary>
    <XmlArrayItem("FilterMessageType", GetType(cFilterMessageType))> _
    Public Property FilterMessageTypeCollection() As FilterMessageTypeCollection
        Get
            ' This lazy test matches the other two collection getters. Without it, passing the
            ' property to LoadCollection on a fresh object would pass Nothing.
            If mFilterMessageTypeCollection Is Nothing Then
                ' The collection created here is empty. GetByKeyWithChildren loads into it as the
                ' second of its three child collections.
                mFilterMessageTypeCollection = New FilterMessageTypeCollection
            End If

            ' The getter hands out the live instance, not a copy, so changes a caller makes to it
            ' are changes to this message's filter list.
            Return mFilterMessageTypeCollection

        End Get
        Set(ByVal Value As FilterMessageTypeCollection)

            ' The setter does no change test and does not raise mbDirty, unlike the scalar setters
            ' below.
            mFilterMessageTypeCollection = Value

        End Set
    End Property
    '******************************************************************************************************************
    '******************************************************************************************************************
    'PROPERTIES
    '******************************************************************************************************************
    '******************************************************************************************************************

    '******************************************************************************************************************
    Public Property MessageID() As String
        '******************************************************************************************************************
        Get

            ' MessageID is the object's key. PrimaryKeyString returns it, NewPrimaryKey replaces
            ' it with a GUID string, and GetVideoClipCollection embeds it in its query. It is also
            ' element 0 of the ParamString array.
            Return msData.MessageID

        End Get
        Set(ByVal Value As String)

            ' VB's string <> treats Nothing and "" as equal. When msData.MessageID is Nothing and
            ' Value is "", the test is False, so the field stays Nothing and mbDirty is left
            ' unchanged. Any other difference, even a single extra character, counts as a change.
            If msData.MessageID <> Value Then
                ' The field is assigned before the flag is raised, so anything reacting to mbDirty
                ' already finds the new value stored.
                msData.MessageID = Value
                ' The flag only ever moves to True here. No code in this class sets mbDirty back
                ' to False, so one real change leaves the object dirty until code outside this
                ' class resets it.
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property RouteID() As String
        '******************************************************************************************************************
        Get

            ' RouteID is element 1 of the ParamString array. Nothing else in this class reads it.
            Return msData.RouteID

        End Get
        Set(ByVal Value As String)

            ' The comparison does no trimming, so "R1 " and "R1" differ and the assignment marks
            ' the object dirty, while Nothing and "" still count as equal.
            If msData.RouteID <> Value Then
                msData.RouteID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property GatewayID() As String
        '******************************************************************************************************************
        Get

            ' GatewayID is element 2 in ParamString. GatewayDescription is a separate msData
            ' member, element 28, and setting the ID does not update it.
            Return msData.GatewayID

        End Get
        Set(ByVal Value As String)

            ' Assigning the same gateway ID twice in a row raises mbDirty at most once, because
            ' the second assignment fails this test.
            If msData.GatewayID <> Value Then
                msData.GatewayID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property SPMID() As String
        '******************************************************************************************************************
        Get

            ' SPMID is element 3 in ParamString. Its text counterpart SPMDescription is stored and
            ' set independently, at element 29.
            Return msData.SPMID

        End Get
        Set(ByVal Value As String)

            ' This uses the same string change test as the other ID setters: only a real
            ' difference in text stores the value and marks the object dirty.
            If msData.SPMID <> Value Then
                msData.SPMID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property ObjectID() As String
        '******************************************************************************************************************
        Get

            ' ObjectID is element 4 in ParamString. This class gives it no further meaning beyond
            ' storing it and tracking changes.
            Return msData.ObjectID

        End Get
        Set(ByVal Value As String)

            If msData.ObjectID <> Value Then
                msData.ObjectID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property CardHolderID() As String
        '******************************************************************************************************************
        Get

            ' CardHolderID comes sixth among the properties but is element 26 in ParamString, so
            ' positions in that array follow the array literal, not the order of the properties in
            ' this file. GlobalLinkCardHolderID is a separate field.
            Return msData.CardHolderID

        End Get
        Set(ByVal Value As String)

            ' An unchanged card holder ID leaves both msData and the dirty flag untouched.
            If msData.CardHolderID <> Value Then
                msData.CardHolderID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property AccessGroupID() As String
        '******************************************************************************************************************
        Get

            ' AccessGroupID is element 27 in ParamString, right after CardHolderID.
            Return msData.AccessGroupID

        End Get
        Set(ByVal Value As String)

            ' Only a change in text counts here. Assigning "" over an ID that is Nothing is
            ' treated as no change.
            If msData.AccessGroupID <> Value Then
                msData.AccessGroupID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property GatewayDescription() As String
        '******************************************************************************************************************
        Get

            ' GatewayDescription is element 28 in ParamString and is kept apart from GatewayID.
            ' Keeping the two consistent is up to the caller.
            Return msData.GatewayDescription

        End Get
        Set(ByVal Value As String)

            ' A description that differs only in whitespace still counts as a change and sets
            ' mbDirty.
            If msData.GatewayDescription <> Value Then
                msData.GatewayDescription = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property SPMDescription() As String
        '******************************************************************************************************************
        Get

            ' SPMDescription is element 29 in ParamString and, like GatewayDescription, is not
            ' derived from its ID.
            Return msData.SPMDescription

        End Get
        Set(ByVal Value As String)

            ' This uses the same string change test as the others; repeated identical assignments
            ' store nothing new.
            If msData.SPMDescription <> Value Then
                msData.SPMDescription = Value
                mbDirty = True
            End If

        End Set
    End Property

    '******************************************************************************************************************
    Public Property MessageStatus() As eMessageStatus
        '******************************************************************************************************************
        Get

            ' MessageStatus is element 5 in ParamString, where it is boxed as an eMessageStatus
            ' value. Named values run from 0 to 4, but the property accepts any integer converted
            ' to the enum without checking it.
            Return msData.MessageStatus

        End Get
        Set(ByVal Value As eMessageStatus)

            ' Enum <> compares the underlying integers. Setting Acknowledged (3) over Acknowledged
            ' does nothing; setting Closed (4) over it stores 4 and marks the object dirty.
            If msData.MessageStatus <> Value Then
                msData.MessageStatus = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property SerialNumber() As Integer
        '******************************************************************************************************************
        Get

            ' SerialNumber is element 6 in ParamString. As a 32-bit Integer it holds
            ' -2,147,483,648 through 2,147,483,647.
            Return msData.SerialNumber

        End Get
        Set(ByVal Value As Integer)

            ' This is a plain integer comparison with no range check, so zero and negative values
            ' are stored like any other.
            If msData.SerialNumber <> Value Then
                msData.SerialNumber = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property SourceType() As Integer
        '******************************************************************************************************************
        Get

            ' SourceType is element 7 in ParamString. It is a raw Integer here, not tied to any
            ' enum in this class.
            Return msData.SourceType

        End Get
        Set(ByVal Value As Integer)

            ' Any integer that differs from the stored one, including 0, is stored and marks the
            ' object dirty.
            If msData.SourceType <> Value Then
                msData.SourceType = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property SourceNumber() As Integer
        '******************************************************************************************************************
        Get

            ' SourceNumber is element 8 in ParamString, directly after SourceType.
            Return msData.SourceNumber

        End Get
        Set(ByVal Value As Integer)

            ' The setter marks the object dirty only when the number actually changes.
            If msData.SourceNumber <> Value Then
                msData.SourceNumber = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property TransType() As Integer
        '******************************************************************************************************************
        Get

            ' TransType is element 9 in ParamString. Transcode is a different field, element 10,
            ' despite the similar name.
            Return msData.TransType

        End Get
        Set(ByVal Value As Integer)

            ' Assigning the current TransType again is a no-op.
            If msData.TransType <> Value Then
                msData.TransType = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property Transcode() As Integer
        '******************************************************************************************************************
        Get

            ' Transcode is element 10 in ParamString and is independent of TransType.
            Return msData.Transcode

        End Get
        Set(ByVal Value As Integer)

            ' This is the same integer change test as the other numeric setters.
            If msData.Transcode <> Value Then
                msData.Transcode = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property Description() As String
        '******************************************************************************************************************
        Get

            ' This Description is a data field, element 11 in ParamString. It is unrelated to the
            ' Description attributes on the enum members below, and MessageDescription (element
            ' 12) is stored separately.
            Return msData.Description

        End Get
        Set(ByVal Value As String)

            ' Setting MessageType does not fill this field or MessageDescription, and setting this
            ' field does not touch MessageType.
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property MessageDescription() As String
        '******************************************************************************************************************
        Get

            ' MessageDescription is element 12 in ParamString. It is stored as given, so it can
            ' disagree with the Description attribute of the current MessageType.
            Return msData.MessageDescription

        End Get
        Set(ByVal Value As String)

            ' Only a real text change is stored and flagged.
            If msData.MessageDescription <> Value Then
                msData.MessageDescription = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property Detail() As String
        '******************************************************************************************************************
        Get

            ' Detail is element 13 in ParamString. The property keeps it as free text with no
            ' length or format check.
            Return msData.Detail

        End Get
        Set(ByVal Value As String)

            ' Nothing and "" compare equal here, so clearing an unset Detail does not mark the
            ' object dirty.
            If msData.Detail <> Value Then
                msData.Detail = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property CardNumber() As Long
        '******************************************************************************************************************
        Get

            ' CardNumber is element 14 in ParamString. It is a 64-bit Long, so a value such as
            ' 3,000,000,000, above Integer.MaxValue of 2,147,483,647, fits without overflow.
            Return msData.CardNumber

        End Get
        Set(ByVal Value As Long)

            ' The comparison is on the full 64-bit value.
            If msData.CardNumber <> Value Then
                msData.CardNumber = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property MessageType() As enumMessageType
        '******************************************************************************************************************
        Get

            ' MessageType is element 15 in ParamString. A number with no named member, for example
            ' 190, can still be stored; its ToString gives the digits "190" and it has no
            ' Description attribute to show.
            Return msData.MessageType

        End Get
        Set(ByVal Value As enumMessageType)

            ' Enum values are compared by their underlying integer, so re-assigning the same type
            ' code is ignored.
            If msData.MessageType <> Value Then
                msData.MessageType = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property TimeStamp_GMT() As Date
        '******************************************************************************************************************
        Get

            ' TimeStamp_GMT is element 16 in ParamString. The name says GMT, but the property
            ' itself does no time-zone conversion and stores the Date as given.
            Return msData.TimeStamp_GMT

        End Get
        Set(ByVal Value As Date)

            ' Date <> compares ticks only and ignores DateTimeKind. A value with the same ticks
            ' but a different Kind counts as unchanged, so that new Kind is not stored and mbDirty
            ' stays as it was.
            If msData.TimeStamp_GMT <> Value Then
                msData.TimeStamp_GMT = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property TimeStamp_SPM() As Date
        '******************************************************************************************************************
        Get

            ' TimeStamp_SPM is element 17 in ParamString and is kept independently of the other
            ' two timestamps.
            Return msData.TimeStamp_SPM

        End Get
        Set(ByVal Value As Date)

            ' This uses the same tick-based test as TimeStamp_GMT; a one-tick difference (100
            ' nanoseconds) is enough to count as a change.
            If msData.TimeStamp_SPM <> Value Then
                msData.TimeStamp_SPM = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property TimeStamp_Server() As Date
        '******************************************************************************************************************
        Get

            ' TimeStamp_Server is element 18 in ParamString. Nothing in this class sets it
            ' automatically, including when a record is created.
            Return msData.TimeStamp_Server

        End Get
        Set(ByVal Value As Date)

            ' Assigning the stored value again is ignored, so refreshing a timestamp with the same
            ' instant leaves the object clean.
            If msData.TimeStamp_Server <> Value Then
                msData.TimeStamp_Server = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property Status1() As Integer
        '******************************************************************************************************************
        Get

            ' Status1 is element 19 in ParamString. It is a plain Integer, separate from the
            ' eMessageStatus-typed MessageStatus.
            Return msData.Status1

        End Get
        Set(ByVal Value As Integer)

            ' Any numeric difference marks the object dirty; no value is rejected.
            If msData.Status1 <> Value Then
                msData.Status1 = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property Status2() As Integer
        '******************************************************************************************************************
        Get

            ' Status2 is element 20 in ParamString, stored independently of Status1.
            Return msData.Status2

        End Get
        Set(ByVal Value As Integer)

            ' This uses the same integer change test as Status1.
            If msData.Status2 <> Value Then
                msData.Status2 = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property Priority() As Integer
        '******************************************************************************************************************
        Get

            ' Priority is element 21 in ParamString. The property places no bounds on it, so
            ' negative priorities are stored as given.
            Return msData.Priority

        End Get
        Set(ByVal Value As Integer)

            ' Only an actual change in priority stores the value and flags the object.
            If msData.Priority <> Value Then
                msData.Priority = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property DeviceTypeID() As String
        '******************************************************************************************************************
        Get

            ' DeviceTypeID is element 22 in ParamString and is stored as text.
            Return msData.DeviceTypeID

        End Get
        Set(ByVal Value As String)

            ' A case difference in the text is a difference under binary string comparison.
            If msData.DeviceTypeID <> Value Then
                msData.DeviceTypeID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property VideoCameraID() As String
        '******************************************************************************************************************
        Get

            ' VideoCameraID is element 23 in ParamString. RecordingOption's camera choices are
            ' stored separately, and the setter does not link the two.
            Return msData.VideoCameraID

        End Get
        Set(ByVal Value As String)

            ' Only a real change in the camera ID is stored and flagged.
            If msData.VideoCameraID <> Value Then
                msData.VideoCameraID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property VideoCompositeID() As String
        '******************************************************************************************************************
        Get

            ' VideoCompositeID is element 24 in ParamString, following VideoCameraID.
            Return msData.VideoCompositeID

        End Get
        Set(ByVal Value As String)

            ' Nothing and "" compare equal here, so clearing an unset composite ID does not mark
            ' the object dirty.
            If msData.VideoCompositeID <> Value Then
                msData.VideoCompositeID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property EnableSounds() As Boolean
        '******************************************************************************************************************
        Get

            ' EnableSounds is element 25 in ParamString, where it is boxed as a Boolean.
            Return msData.EnableSounds

        End Get
        Set(ByVal Value As Boolean)

            ' Toggling from False to True or back always passes this test; re-assigning the same
            ' Boolean does not.
            If msData.EnableSounds <> Value Then
                msData.EnableSounds = Value
                mbDirty = True
            End If

        End Set
    End Property

    '******************************************************************************************************************
    Public Property GlobalLinkID() As String
        '******************************************************************************************************************
        Get

            ' GlobalLinkID is element 30 in ParamString.
            Return msData.GlobalLinkID

        End Get
        Set(ByVal Value As String)

            ' This is the standard string change test: a real change sets mbDirty, while Nothing
            ' and "" count as equal.
            If msData.GlobalLinkID <> Value Then
                msData.GlobalLinkID = Value
                mbDirty = True
            End If

        End Set
    End Property

    '******************************************************************************************************************
    Public Property GlobalLinkCardHolderID() As String
        '******************************************************************************************************************
        Get

            ' GlobalLinkCardHolderID is tracked for changes but is not one of the 39 values in the
            ' ParamString array, so it never appears in the string ParamString builds.
            Return msData.GlobalLinkCardHolderID

        End Get
        Set(ByVal Value As String)

            ' A change here still marks the object dirty, even though ParamString will not carry
            ' the new value.
            If msData.GlobalLinkCardHolderID <> Value Then
                msData.GlobalLinkCardHolderID = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property FirstName() As String
        '******************************************************************************************************************
        Get

            ' FirstName is element 31 in ParamString; MiddleName and LastName follow at 32 and 33.
            Return msData.FirstName


        End Get
        Set(ByVal Value As String)

            ' Name fields use the same text test, so a change in capitalisation alone sets
            ' mbDirty.
            If msData.FirstName <> Value Then
                msData.FirstName = Value
                mbDirty = True
            End If

        End Set
    End Property

    '******************************************************************************************************************
    Public Property MiddleName() As String
        '******************************************************************************************************************
        Get

            ' MiddleName is element 32 in ParamString. An absent middle name can be left as
            ' Nothing or set to "" without registering a change.
            Return msData.MiddleName

        End Get
        Set(ByVal Value As String)

            ' Assigning "" over Nothing fails this test, so the stored value stays Nothing.
            If msData.MiddleName <> Value Then
                msData.MiddleName = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property LastName() As String
        '******************************************************************************************************************
        Get

            ' LastName is element 33 in ParamString.
            Return msData.LastName


        End Get
        Set(ByVal Value As String)

            ' Only a real change to the surname is stored and flagged.
            If msData.LastName <> Value Then
                msData.LastName = Value
                mbDirty = True
            End If

        End Set
    End Property
    '******************************************************************************************************************
    Public Property RecordingOption() As enumRecordingOption
        '******************************************************************************************************************
        Get

            ' RecordingOption is tracked for changes but is left out of the ParamString array. Its
            ' values follow a bit pattern; for example, 13 = 8 + 4 + 1 means show composite, show
            ' camera and record camera.
            Return msData.RecordingOption


        End Get
        Set(ByVal Value As enumRecordingOption)

            ' The two enum values are compared as integers, so ShowBoth (12) replacing
            ' ShowBothRecordBoth (15) counts as a change.
            If msData.RecordingOption <> Value Then
                msData.RecordingOption = Value
                mbDirty = True
            End If

        End Set
    End Property

    '******************************************************************************************************************
    Public Property GlobalOption() As enumGlobalOptions
        '******************************************************************************************************************
        Get

            ' GlobalOption is tracked for changes but, like RecordingOption and
            ' GlobalLinkCardHolderID, is not part of ParamString.
            Return msData.GlobalOption
        End Get
        Set(ByVal Value As enumGlobalOptions)

            ' Any different option value, including one outside 0 to 2, is stored and marks the
            ' object dirty.
            If msData.GlobalOption <> Value Then
                msData.GlobalOption = Value
                mbDirty = True
            End If

        End Set
    End Property


    '******************************************************************************************************************
    Public Property CardStatusDescription() As String
        '******************************************************************************************************************
        Get

            ' CardStatusDescription is element 35 in ParamString.
            Return msData.CardStatusDescription

        End Get
        Set(ByVal Value As String)

            ' This setter writes unconditionally and never raises mbDirty, so changing the card
            ' status text alone leaves the object looking unchanged to code that checks the flag.
            msData.CardStatusDescription = Value

        End Set
    End Property

    '******************************************************************************************************************
    Public Property CardStatusID() As String
        '******************************************************************************************************************
        Get

            ' CardStatusID is element 34 in ParamString, just before its description.
            Return msData.CardStatusID

        End Get
        Set(ByVal Value As String)

            ' The value is stored without any comparison and without marking the object dirty.
            msData.CardStatusID = Value

        End Set
    End Property


    '******************************************************************************************************************
    Public Property Imprint() As String
        '******************************************************************************************************************
        Get

            ' Imprint is element 36 in ParamString.
            Return msData.Imprint


        End Get
        Set(ByVal Value As String)

            ' The setter stores the value directly with no change test, so assigning Imprint does
            ' not mark the object dirty.
            msData.Imprint = Value

        End Set
    End Property


    '******************************************************************************************************************
    Public Property FacilityCode() As Long
        '******************************************************************************************************************
        Get

            ' FacilityCode is element 37 in ParamString and is a 64-bit Long, like CardNumber.
            Return msData.FacilityCode


        End Get
        Set(ByVal Value As Long)

            ' The value is written straight into msData, and the dirty flag is not touched.
            msData.FacilityCode = Value

        End Set
    End Property

    '******************************************************************************************************************
    Public Property TransactionNumber() As Integer
        '******************************************************************************************************************
        Get

            ' TransactionNumber is the last element, 38, of the ParamString array.
            Return msData.TransactionNumber

        End Get
        Set(ByVal Value As Integer)

            ' This setter does no change detection, so assigning a transaction number never sets
            ' mbDirty.
            msData.TransactionNumber = Value

        End Set
    End Property

    '******************************************************************************************************************
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        '******************************************************************************************************************
        Try

            ' A new DAC is created for each call. The method returns True only when execReader
            ' reports success and every later load step finishes without throwing; any other
            ' outcome returns False.
            Dim dataAccess As New DAC

            ' Every data call below goes through this one DAC instance, so the schema, the row and
            ' the collections are all taken from the same reader.
            With dataAccess

                ' The ID is placed inside a single-quoted SQL literal, with each quote doubled so
                ' that it stays inside the literal. For example, sID ab'c becomes 'ab''c' in the
                ' command text.
                If .execReader("exec usp_Message_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") = True Then
                    ' LoadSchema runs before any row is read. GetVideoClipCollection does not call
                    ' it before its own LoadCollection.
                    .LoadSchema()

                    ' The reader is advanced once, to its first row, before LoadObject receives
                    ' this object. The result of Read is not examined.
                    .mdataReader.Read()

                    ' Load the object from the database;
                    .LoadObject(Me)

                    ' Load the collections;
                    .LoadCollection(Me.MessageStatusDetailCollection, New cMessageStatusDetail)

                    ' The collections are passed through their properties, so the lazy getters
                    ' supply an instance even on a fresh object. Each call also receives a new
                    ' item of the element type. The order is status details, then filter message
                    ' types, then video clips.
                    .LoadCollection(FilterMessageTypeCollection, New cFilterMessageType)
                    ' The video clip element type is named with its namespace here. The same
                    ' collection is what GetVideoClipCollection reloads on its own.
                    .LoadCollection(VideoClipCollection, New ALBEDEX.cVideoClip)

                Else
                    ' If execReader reports failure, the method returns before LoadSchema,
                    ' LoadObject or any collection load runs.
                    Return False

                End If

            End With

        Catch ex As Exception
            ' Any exception from the steps above is swallowed and turned into False, so a caller
            ' cannot tell a thrown error from execReader returning False.
            Return False

        End Try

        ' This line is reached only after all three LoadCollection calls complete.
        Return True

    End Function

    '******************************************************************************************************************
    Public Overrides Function ParamString() As String
        '******************************************************************************************************************

        With msData

            ' The array holds 39 values in fixed positions, read straight from msData and boxed as
            ' Object, including enums, dates and the Boolean. GlobalLinkCardHolderID,
            ' RecordingOption and GlobalOption are not included. Inserting or moving an entry
            ' shifts the position of every value after it.
            Dim aParams() As Object = { _
                .MessageID, _
                .RouteID, _
                .GatewayID, _
                .SPMID, _
                .ObjectID, _
                .MessageStatus, _
                .SerialNumber, _
                .SourceType, _
                .SourceNumber, _
                .TransType, _
                .Transcode, _
                .Description, _
                .MessageDescription, _
                .Detail, _
                .CardNumber, _
                .MessageType, _
                .TimeStamp_GMT, _
                .TimeStamp_SPM, _
                .TimeStamp_Server, _
                .Status1, _
                .Status2, _
                .Priority, _
                .DeviceTypeID, _
                .VideoCameraID, _
                .VideoCompositeID, _
                .EnableSounds, _
                .CardHolderID, _
                .AccessGroupID, _
                .GatewayDescription, _
                .SPMDescription, _
                .GlobalLinkID, _
                .FirstName, _
                .MiddleName, _
                .LastName, _
                .CardStatusID, _
                .CardStatusDescription, _
                .Imprint, _
                .FacilityCode, _
                .TransactionNumber _
                }

            ' The whole array goes to the inherited CleanDataString, and its result becomes the
            ' return value by assignment to the function name.
            ParamString = CleanDataString(aParams)

        End With


    End Function
    '******************************************************************************************************************
    Public Overrides Function PrimaryKeyString() As String
        '******************************************************************************************************************

        If Me.MessageID Is Nothing Then Return ""
        ' PrimaryKeyString returns "" when MessageID is Nothing and the ID text otherwise, since
        ' ToString on a String returns the same text. NewPrimaryKey sets the key through the
        ' MessageID property to a GUID in 8-4-4-4-12 form, 32 hex digits plus 4 hyphens, 36
        ' characters. Because a new GUID differs from the old key, that assignment also sets
        ' mbDirty.
        Return Me.MessageID.ToString

    End Function
    '******************************************************************************************************************
    Public Overrides Sub NewPrimaryKey()
        '******************************************************************************************************************

        Me.MessageID = System.Guid.NewGuid.ToString

    End Sub
    '******************************************************************************************************************
    Public Function GetVideoClipCollection() As Boolean
        '******************************************************************************************************************
        Try

            ' A new DAC is created for each call, as in GetByKeyWithChildren. This method returns
            ' True only if execReader succeeds and LoadCollection does not throw.
            Dim dataAccess As New DAC

            ' The single query and the collection load both go through this one DAC instance.
            With dataAccess

                ' The key comes from this object's MessageID, with single quotes doubled as in
                ' GetByKeyWithChildren. This call runs a different stored procedure from the one
                ' GetByKeyWithChildren uses.
                If .execReader("exec usp_ReportMessage_GetByKey_WithChildren '" & Replace(Me.MessageID, "'", "''") & "'") = True Then

                    ' Unlike GetByKeyWithChildren, this call has no LoadSchema or Read step before
                    ' it, passes False as a third argument, and uses a VideoClip instance rather
                    ' than cVideoClip as the item type. The target is the same lazily created
                    ' VideoClipCollection.
                    .LoadCollection(VideoClipCollection, New ALBEDEX.VideoClip, False)

                Else
                    ' If execReader reports failure, the method returns False without calling
                    ' LoadCollection.
                    Return False

                End If

            End With

        Catch ex As Exception
            ' Exceptions are swallowed here too, so a query error and a load error give the same
            ' False.
            Return False

        End Try

        ' True means the query ran and LoadCollection returned without throwing.
        Return True

    End Function

    '******************************************************************************************************************
    Enum eMessageStatus
        '******************************************************************************************************************
        <System.ComponentModel.Description("No Acknowledgment Required")> NoAcknowledgementRequired = 0
        ''' <summary>
        ''' The status values 0 through 4 each carry Description text for display. Because 0 is the
        ''' default value of any .NET enum, an eMessageStatus variable that was never set reads as
        ''' NoAcknowledgementRequired.
        ''' </summary>
        <System.ComponentModel.Description("Pending")> Pending = 1
        <System.ComponentModel.Description("Processing")> Processing = 2
        <System.ComponentModel.Description("Acknowledged")> Acknowledged = 3
        ''' <summary>
        ''' Closed, at 4, is the highest named status. An integer above 4 converted to
        ''' eMessageStatus keeps its number but has no name or Description.
        ''' </summary>
        <System.ComponentModel.Description("Closed")> Closed = 4

    End Enum

    '******************************************************************************************************************
    Enum enumMessageType
        '******************************************************************************************************************
        <System.ComponentModel.Description("Unknown Message Type")> UnknownMessageType = 0
        ''' <summary>
        ''' Every member of this enum is numbered explicitly, so deleting or reordering members
        ''' never renumbers the others. This matters because MessageType is stored and compared as
        ''' these integers. 0 is UnknownMessageType and is also the enum's default. Values 1 to 17
        ''' form the access-denied group.
        ''' </summary>
        <System.ComponentModel.Description("Access Denied - Invalid Magstripe Format")> AccessDeniedInvalidMagstripeFormat = 1
        <System.ComponentModel.Description("Access Denied - Reader Locked")> AccessDeniedReaderLocked = 2
        <System.ComponentModel.Description("Access Denied - Invalid Facility Code")> AccessDeniedInvalidFacilityCode = 3
        <System.ComponentModel.Description("Access Denied - Not In File")> AccessDeniedNotInFile = 4
        <System.ComponentModel.Description("Access Denied - Invalid Issue Code")> AccessDeniedInvalidIssueCode = 5
        <System.ComponentModel.Description("Access Denied - Never at this Schedule")> AccessDeniedNeverAtThisSchedule = 6
        <System.ComponentModel.Description("Access Denied - Deactivated Card")> AccessDeniedDeactivatedCard = 7
        <System.ComponentModel.Description("Access Denied - Before Activation Date")> AccessDeniedBeforeActivationDate = 8
        <System.ComponentModel.Description("Access Denied - After Expiration Date")> AccessDeniedAfterExpirationDate = 9
        <System.ComponentModel.Description("Access Denied - Invalid Schedule")> AccessDeniedInvalidSchedule = 10
        <System.ComponentModel.Description("Access Denied - Invalid PIN")> AccessDeniedInvalidPIN = 11
        <System.ComponentModel.Description("Access Denied - Anti-Passback Violation")> AccessDeniedAntiPassbackViolation = 12
        <System.ComponentModel.Description("Access Denied - Duress Code")> AccessDeniedDuressCode = 13
        <System.ComponentModel.Description("Access Denied - No Second Card")> AccessDeniedNoSecondCard = 14
        <System.ComponentModel.Description("Access Denied - Occupancy Limit")> AccessDeniedOccupancyLimit = 15
        <System.ComponentModel.Description("Access Denied - Area Not Enabled")> AccessDeniedAreaNotEnabled = 16
        <System.ComponentModel.Description("Access Denied - User Limit Reached")> AccessDeniedUserLimitReached = 17
        ''' <summary>
        ''' Values 18 to 26 are the access-granted variants. Descriptions that end in "No Entry" sit
        ''' beside the same outcome without that suffix, for example 25 and 26.
        ''' </summary>
        <System.ComponentModel.Description("Access Granted - Reader Unlocked")> AccessGrantedReaderUnlocked = 18
        <System.ComponentModel.Description("Access Granted - Facility Code, No Entry")> AccessGrantedFacilityCodeNoEntry = 19
        <System.ComponentModel.Description("Access Granted - Facility Code")> AccessGrantedFacilityCode = 20
        <System.ComponentModel.Description("Access Granted - Anti-Passback, No Entry")> AccessGrantedAntiPassbackNoEntry = 21
        <System.ComponentModel.Description("Access Granted - Anti-Passback")> AccessGrantedAntiPassback = 22
        <System.ComponentModel.Description("Access Granted - Duress")> AccessGrantedDuress = 23
        <System.ComponentModel.Description("Access Granted - Duress, No Entry")> AccessGrantedDuressNoEntry = 24
        <System.ComponentModel.Description("Access Granted")> AccessGranted = 25
        <System.ComponentModel.Description("Access Granted - No Entry")> AccessGrantedNoEntry = 26
        ''' <summary>
        ''' 27 and 29 are described as not used but still hold their numbers. Removing them would
        ''' leave gaps, not shift 28 or 30.
        ''' </summary>
        <System.ComponentModel.Description("Request to Exit, Not used")> RequesttoExitNotused = 27
        <System.ComponentModel.Description("Request to Exit")> RequesttoExit = 28
        <System.ComponentModel.Description("Remote Temp Unlock, Not used")> RemoteTempUnlockNotused = 29
        <System.ComponentModel.Description("Remote Temp Unlock")> RemoteTempUnlock = 30
        ''' <summary>
        ''' Values 31 to 40 are reader-contact states. A matching set of line states appears again
        ''' for monitor points (50 to 55) and exit-request contacts (94 to 100).
        ''' </summary>
        <System.ComponentModel.Description("Reader Contact - Offline")> ReaderContactOffline = 31
        <System.ComponentModel.Description("Reader Contact - Door Closed")> ReaderContactDoorClosed = 32
        <System.ComponentModel.Description("Reader Contact - Forced Open")> ReaderContactForcedOpen = 33
        <System.ComponentModel.Description("Reader Contact - Held Open")> ReaderContactHeldOpen = 34
        <System.ComponentModel.Description("Reader Contact - Forced And Held Open")> ReaderContactForcedAndHeldOpen = 35
        <System.ComponentModel.Description("Reader Contact - Open Line")> ReaderContactOpenLine = 36
        <System.ComponentModel.Description("Reader Contact - Grounded Line")> ReaderContactGroundedLine = 37
        <System.ComponentModel.Description("Reader Contact - Shorted Line")> ReaderContactShortedLine = 38
        <System.ComponentModel.Description("Reader Contact - EOL Tolerance")> ReaderContactEOLTolerance = 39
        <System.ComponentModel.Description("Reader Contact - Non-Settling Error")> ReaderContactNonSettlingError = 40
        ''' <summary>
        ''' Values 41 to 47 form the asset-tracking group.
        ''' </summary>
        <System.ComponentModel.Description("Asset Tracking - No card")> AssetTrackingNocard = 41
        <System.ComponentModel.Description("Asset Tracking - Timeout")> AssetTrackingTimeout = 42
        <System.ComponentModel.Description("Asset Tracking - Not in file")> AssetTrackingNotinfile = 43
        <System.ComponentModel.Description("Asset Tracking - Card is Owner")> AssetTrackingCardisOwner = 44
        <System.ComponentModel.Description("Asset Tracking - Card is in class")> AssetTrackingCardisinclass = 45
        <System.ComponentModel.Description("Asset Tracking - No owner Rights")> AssetTrackingNoownerRights = 46
        <System.ComponentModel.Description("Asset Tracking - Tamper")> AssetTrackingTamper = 47
        ''' <summary>
        ''' Values 48 to 55 form the monitor-point group, from offline through the line fault
        ''' states.
        ''' </summary>
        <System.ComponentModel.Description("Monitor Point - Offline")> MonitorPointOffline = 48
        <System.ComponentModel.Description("Monitor Point - Secure")> MonitorPointSecure = 49
        <System.ComponentModel.Description("Monitor Point - Alarm")> MonitorPointAlarm = 50
        <System.ComponentModel.Description("Monitor Point - Open Line")> MonitorPointOpenLine = 51
        <System.ComponentModel.Description("Monitor Point - Grounded Line")> MonitorPointGroundedLine = 52
        <System.ComponentModel.Description("Monitor Point - Shorted Line")> MonitorPointShortedLine = 53
        <System.ComponentModel.Description("Monitor Point - EOL Tolerance")> MonitorPointEOLTolerance = 54
        <System.ComponentModel.Description("Monitor Point - Non-Settling Error")> MonitorPointNonSettlingError = 55
        ''' <summary>
        ''' Values 56 to 64 describe panel states. The "Offline" values 56 to 58 differ only in the
        ''' reason given in their description.
        ''' </summary>
        <System.ComponentModel.Description("Panel - Offline/Timeout")> PanelOfflineTimeout = 56
        <System.ComponentModel.Description("Panel - Offline/Invalid ID")> PanelOfflineInvalidID = 57
        <System.ComponentModel.Description("Panel - Offline/Invalid Command")> PanelOfflineInvalidCommand = 58
        <System.ComponentModel.Description("Panel - Online")> PanelOnline = 59
        <System.ComponentModel.Description("Panel - Tamper Alarm")> PanelTamperAlarm = 60
        <System.ComponentModel.Description("Panel - Tamper Clear")> PanelTamperClear = 61
        <System.ComponentModel.Description("Panel - Tamper Offline")> PanelTamperOffline = 62
        <System.ComponentModel.Description("Panel - Power Trouble")> PanelPowerTrouble = 63
        <System.ComponentModel.Description("Panel - Power Normal")> PanelPowerNormal = 64
        ''' <summary>
        ''' Values 65 to 67 are the mask events, matching the monitor point and the two
        ''' reader-contact open states.
        ''' </summary>
        <System.ComponentModel.Description("Mask - Monitor Point")> MaskMonitorPoint = 65
        <System.ComponentModel.Description("Mask - Reader Forced Open")> MaskReaderForcedOpen = 66
        <System.ComponentModel.Description("Mask - Reader Held Open")> MaskReaderHeldOpen = 67
        ''' <summary>
        ''' From here the member names use the SPM prefix while the descriptions say "Controller",
        ''' so a search on the display text will not find the SPM names.
        ''' </summary>
        <System.ComponentModel.Description("Controller - Offline = Timeout")> SPMOffline = 68
        <System.ComponentModel.Description("Controller - Online")> SPMOnline = 69
        <System.ComponentModel.Description("Controller - Tamper Alarm")> SPMTamperAlarm = 70
        <System.ComponentModel.Description("Controller - Tamper Clear")> SPMTamperClear = 71
        <System.ComponentModel.Description("Controller - Power Trouble")> SPMPowerTrouble = 72
        <System.ComponentModel.Description("Controller - Power Normal")> SPMPowerNormal = 73
        <System.ComponentModel.Description("Controller ID Report")> SPMIDReport = 74
        <System.ComponentModel.Description("Transaction Log report")> Transactionlogreport = 75
        <System.ComponentModel.Description("User PIN Command")> UserPINCommand = 76
        <System.ComponentModel.Description("Schedule Activate")> ScheduleActivate = 77
        <System.ComponentModel.Description("Schedule DeActivate")> ScheduleDeactivate = 78
        <System.ComponentModel.Description("Trigger Variable Set")> TriggerVariableSet = 79
        <System.ComponentModel.Description("Trigger Variable Not Set")> TriggerVariableNotSet = 80
        <System.ComponentModel.Description("Stored Action List")> StoredActionList = 81
        <System.ComponentModel.Description("Control Point Offline")> ControlPointOffline = 82
        <System.ComponentModel.Description("Control Point Deactivated")> ControlPointDeactivated = 83
        <System.ComponentModel.Description("Control Point Activated")> ControlPointActivated = 84
        <System.ComponentModel.Description("Monitor Point Not Configured")> MonitorPointNotConfigured = 85
        <System.ComponentModel.Description("Control Point Not Configured")> ControlPointNotConfigured = 86
        <System.ComponentModel.Description("Reader Contact Not Configured")> ReaderContactNotConfigured = 87
        <System.ComponentModel.Description("Reader Tamper Not Configured")> ReaderTamperNotConfigured = 88
        <System.ComponentModel.Description("Reader Tamper Offline")> ReaderTamperOffline = 89
        <System.ComponentModel.Description("Reader Tamper Secure")> ReaderTamperSecure = 90
        <System.ComponentModel.Description("Reader Tamper Alarm")> ReaderTamperAlarm = 91
        <System.ComponentModel.Description("Reader Tamper Fault")> ReaderTamperFault = 92
        <System.ComponentModel.Description("REX Not Configured")> REXNotConfigured = 93
        <System.ComponentModel.Description("REX Contact - Offline")> REXContactOffline = 94
        <System.ComponentModel.Description("REX Contact - Normal")> REXContactNormal = 95
        <System.ComponentModel.Description("REX Contact - Open Line")> REXContactOpenLine = 96
        <System.ComponentModel.Description("REX Contact - Grounded Line")> REXContactGroundedLine = 97
        <System.ComponentModel.Description("REX Contact - Shorted Line")> REXContactShortedLine = 98
        <System.ComponentModel.Description("REX Contact - EOL Tolerance")> REXContactEOLTolerance = 99
        <System.ComponentModel.Description("REX Contact - Non-Settling Error")> REXContactNonSettlingError = 100
        ''' <summary>
        ''' The name TempUnlockDooruseNotVerified and its "Request to Exit" description do not
        ''' match. Code matches on the number and name, while users see the description.
        ''' </summary>
        <System.ComponentModel.Description("Request to Exit - Door use Not Verified")> TempUnlockDooruseNotVerified = 101
        <System.ComponentModel.Description("Remote Temp Unlock - Door use Not Verified")> RemoteTempUnlockDooruseNotVerified = 102
        <System.ComponentModel.Description("Reader Contact - Door Secured (Forced Open is Masked)")> ReaderContactDoorSecuredForcedOpenisMasked = 103
        <System.ComponentModel.Description("Reader Contact - Door Secured (Held Open is Masked)")> ReaderContactDoorSecuredHeldOpenisMasked = 104
        <System.ComponentModel.Description("Reader Contact - Forced Open (Held Open is Masked)")> ReaderContactForcedOpenHeldOpenisMasked = 105
        <System.ComponentModel.Description("Reader Contact - Held Open (Forced Open is Masked)")> ReaderContactHeldOpenForcedOpenisMasked = 106
        <System.ComponentModel.Description("Reader Contact - Mode Unlocked")> ReaderContactModeUnlocked = 107
        ''' <summary>
        ''' The member ending in Disabled is shown as "Lockdown", and the one ending in Locked at
        ''' 110 is shown as "Lockout". The names and the display text use different words for these
        ''' modes.
        ''' </summary>
        <System.ComponentModel.Description("Reader Mode Change - Lockdown")> ReaderModeChangeDisabled = 108
        <System.ComponentModel.Description("Reader Mode Change - Unlocked")> ReaderModeChangeUnlocked = 109
        <System.ComponentModel.Description("Reader Mode Change - Lockout")> ReaderModeChangeLocked = 110
        <System.ComponentModel.Description("Reader Mode Change - Facility Code")> ReaderModeChangeFacilityCode = 111
        <System.ComponentModel.Description("Reader Mode Change - Card Only")> ReaderModeChangeCardOnly = 112
        <System.ComponentModel.Description("Reader Mode Change - PIN Only")> ReaderModeChangePINOnly = 113
        <System.ComponentModel.Description("Reader Mode Change - Card and PIN")> ReaderModeChangeCardandPIN = 114
        <System.ComponentModel.Description("Reader Mode Change - Card or PIN")> ReaderModeChangeCardorPIN = 115
        <System.ComponentModel.Description("Reader Status")> ReaderStatus = 116
        <System.ComponentModel.Description("Control Point Status")> ControlPointStatus = 117
        <System.ComponentModel.Description("Monitor Point Status")> MonitorPointStatus = 118
        <System.ComponentModel.Description("Controller Port Driver Status")> SPMPortDriverStatus = 119
        <System.ComponentModel.Description("Panel Status")> PanelStatus = 120
        <System.ComponentModel.Description("Trigger Variable Status")> TriggerVariableStatus = 121
        <System.ComponentModel.Description("Schedule Status")> ScheduleStatus = 122
        <System.ComponentModel.Description("Reader Pre-Alarm")> ReaderPreAlarm = 123
        <System.ComponentModel.Description("Reader Unlocked, Door is Closed")> ReaderIsUnlockedDoorIsClosed = 124
        <System.ComponentModel.Description("Reader Unlocked, Door is Open")> ReaderIsUnlockedDoorIsOpen = 125
        <System.ComponentModel.Description("Exit Delay In Progress")> MonitorPointExitDelayInProgress = 126
        <System.ComponentModel.Description("Entry Delay In Progress")> MonitorPointEntryDelayInProgress = 127
        <System.ComponentModel.Description("Panel Offline, Disabled From Host")> PanelOfflineDisabledFromHost = 128
        <System.ComponentModel.Description("Controller Power Up Diagnostics")> SPMPowerUpDiagnostics = 129
        <System.ComponentModel.Description("Controller Transaction Count Exceeds Limit")> SPMTransactionCountExceedsLimit = 130
        <System.ComponentModel.Description("Monitor Point Mask Inactive")> MonitorPointMaskInactive = 131
        <System.ComponentModel.Description("Monitor Point Mask Active")> MonitorPointMaskActive = 132
        <System.ComponentModel.Description("Reader Access Cycle Starting")> ReaderAccessCycleStarting = 133
        <System.ComponentModel.Description("Reader Access Cycle Ending")> ReaderAccessCycleEnding = 134
        <System.ComponentModel.Description("Trigger Condition Is Met")> TriggerConditionIsMet = 135
        <System.ComponentModel.Description("Local Flag Is False")> LocalFlagIsFalse = 136
        <System.ComponentModel.Description("Local Flag Is True")> LocalFlagIsTrue = 137
        <System.ComponentModel.Description("Reader Contact -Masked Both Forced Open AND Held Open")> ReaderContactForcedOpenANDHeldOpenisMasked = 138
        <System.ComponentModel.Description("Reader Contact Door Open - Forced Open Is Masked")> ReaderContactDoorOpenForcedIsMasked = 139
        <System.ComponentModel.Description("Panel - Power Offline")> PanelPowerOffline = 140
        ''' <summary>
        ''' SPMNAK is shown simply as "NAK". NAKGeneric later, at 259, is a separate value with its
        ''' own text.
        ''' </summary>
        <System.ComponentModel.Description("NAK")> SPMNAK = 141
        <System.ComponentModel.Description("Controller Command")> SPMCommand = 142
        <System.ComponentModel.Description("Controller Card Download")> SPMCardDownload = 143
        <System.ComponentModel.Description("Controller Command Status")> SPMCommandStatus = 144
        <System.ComponentModel.Description("Controller Command Discarded")> SPMCommandDiscarded = 145
        <System.ComponentModel.Description("Controller Command Queued")> SPMCommandQueued = 146
        <System.ComponentModel.Description("Login")> UserLogin = 147
        <System.ComponentModel.Description("Logout")> UserLogout = 148
        <System.ComponentModel.Description("Access Denied Biometric Error")> AccessDeniedBioVerificationError = 149
        <System.ComponentModel.Description("Access Denied Biometric Template Not Present")> AccessDeniedBioVerifyNoRecord = 150
        <System.ComponentModel.Description("Access Denied Biometric Device Not Present")> AccessDeniedBioVerifyNoDevice = 151
        <System.ComponentModel.Description("Access Denied - Invalid Wiegand Format")> AccessDeniedInvalidWiegandFormat = 152
        <System.ComponentModel.Description("Biometric Template Add Result")> BiometricTemplateAddResult = 153
        <System.ComponentModel.Description("Access Area Disabled")> AccessAreaDisabled = 154
        <System.ComponentModel.Description("Access Area Enabled")> AccessAreaEnabled = 155
        <System.ComponentModel.Description("Occupancy count reached zero")> AccessAreaOccupancyReachedZero = 156
        <System.ComponentModel.Description("Occupancy count reached the downward-limit")> AccessAreaOccupancyReachedDownLimit = 157
        <System.ComponentModel.Description("Occupancy count reached the upward-limit")> AccessAreaOccupancyReachedUpLimit = 158
        <System.ComponentModel.Description("Occupancy count reached the max-occupancy-limit")> AccessAreaOccupancyReachedMaxLimit = 159
        <System.ComponentModel.Description("Access Denied - Asked for Host approval, then timed out")> AccessDeniedAskedHostApprovalTimeout = 160
        <System.ComponentModel.Description("Access Granting - Waiting for Host Response")> AccessGrantingWaitForHost = 161
        <System.ComponentModel.Description("Access Denied Count Exceeded")> AccessDeniedCountExceeded = 162
        <System.ComponentModel.Description("Access Denied - Asked for Host Approval, then Denied")> AccessDeniedAskedHostApprovalDenied = 163
        <System.ComponentModel.Description("Access Denied - Unauthorized Assets")> AccessDeniedUnauthorizedAssets = 164
        <System.ComponentModel.Description("Access Granting - Second Transaction Will Follow")> AccessGrantingSecondTransactionWillFollow = 165
        <System.ComponentModel.Description("Access Denied - No Escort Card Presented")> AccessDeniedNoEscortCardPresented = 166
        <System.ComponentModel.Description("Client Login")> ClientLogin = 167
        <System.ComponentModel.Description("Client Logout")> ClientLogout = 168
        <System.ComponentModel.Description("Gateway Login")> GatewayLogin = 169
        <System.ComponentModel.Description("Gateway Logout")> GatewayLogout = 170
        <System.ComponentModel.Description("Reader Mode Change - CHUID Only")> ReaderModeChangeCHUIDOnly = 171
        <System.ComponentModel.Description("Reader Mode Change - Active Card Authentication")> ReaderModeChangeACA = 172
        <System.ComponentModel.Description("Reader Mode Change - CHUID, Biometric")> ReaderModeChangeCHUIDBiometric = 173
        <System.ComponentModel.Description("Reader Mode Change - CHUID, ACA,Biometric")> ReaderModeChangeCHUIDACABiometric = 174
        <System.ComponentModel.Description("Access Area - Multi-Occupancy Mode Change")> AccessAreaMultiOccupancyModeChange = 175
        <System.ComponentModel.Description("Access Area - Multi-Occupancy Mode Change Failed")> AccessAreaMultiOccupancyModeChangeFailed = 176
        <System.ComponentModel.Description("Reader Contact - Door Secured (Previously Forced Open)")> ReaderContactDoorSecuredPreviouslyForcedOpen = 177
        <System.ComponentModel.Description("Reader Contact - Door Secured (Previously Held Open)")> ReaderContactDoorSecuredPreviouslyHeldOpen = 178
        <System.ComponentModel.Description("Reader Contact - Door Secured (Previously Both Forced and Held Open)")> ReaderContactDoorSecuredPreviouslyBothForcedOpenHeldOpen = 179
        <System.ComponentModel.Description("Reader Online")> ReaderOnline = 180
        <System.ComponentModel.Description("Reader Offline")> ReaderOffline = 181
        <System.ComponentModel.Description("Access Denied - Airlock is Busy")> AccessDeniedAirlockIsBusy = 182
        <System.ComponentModel.Description("Exit Request Denied - Airlock is Busy")> REXDeniedAirlockIsBusy = 183
        <System.ComponentModel.Description("Remote Temp Unlock Denied - Airlock is Busy")> RemoteTempUnlockDeniedAirlockIsBusy = 184
        <System.ComponentModel.Description("Access Denied - No Asset Present")> AccessDeniedNoAssetPresent = 185
        <System.ComponentModel.Description("Global Linkage Macro Executed")> GlobalMacroExecuted = 186
        <System.ComponentModel.Description("Access Granted By Secondary Credential")> AccessGrantBySecondaryCredential = 187
        <System.ComponentModel.Description("Access Event - Granted Double Presentation")> AccessGrantDoublePresentation = 188
        ''' <summary>
        ''' 189 is the last value of this run. No member has 190, so a stored 190 shows as plain
        ''' digits with no description.
        ''' </summary>
        <System.ComponentModel.Description("Access Event - Double Presentation")> AccessEventDoublePresentation = 189

        ' added for alarm panels
        <System.ComponentModel.Description("Threat Level Low")> ThreatLevelLow = 191
        ''' <summary>
        ''' Values 191 to 195 form the threat-level scale, ordered from Low upward, so a higher
        ''' number means a higher level within this range.
        ''' </summary>
        <System.ComponentModel.Description("Threat Level Guarded")> ThreatLevelGuarded = 192
        <System.ComponentModel.Description("Threat Level Elevated")> ThreatLevelElevated = 193
        <System.ComponentModel.Description("Threat Level High")> ThreatLevelHigh = 194
        <System.ComponentModel.Description("Threat Level Severe")> ThreatLevelSevere = 195

        ' Added for V3.11.102 for TSA Hotlist
        <System.ComponentModel.Description("Access Denied - TSA Hotlist Violation")> AccessDeniedTSAHotlistViolation = 196

        ' Added for V3.11.105 for failed command
        <System.ComponentModel.Description("Controller Command Failed")> SPMCommandFailed = 197

        ' Added for V3.11.139 to represent the start and completion of an update network command.
        <System.ComponentModel.Description("Update Network Completed")> UpdateNetworkCompleted = 198
        ''' <summary>
        ''' UpdateNetworkCompleted has the lower number (198) and Started the higher (199), so
        ''' sorting by value does not follow the order in which these events occur.
        ''' </summary>
        <System.ComponentModel.Description("Update Network Started")> UpdateNetworkStarted = 199


        ' Avigilon Event Types
        <System.ComponentModel.Description("Video - Camera Tamper")> VideoCameraTamper = 200
        <System.ComponentModel.Description("Video - Camera Video Loss")> VideoCameraVideoLoss = 201
        <System.ComponentModel.Description("Video - Crowd Dispersal")> VideoCrowdDispersal = 202
        <System.ComponentModel.Description("Video - Crowd Forming")> VideoCrowdForming = 203
        <System.ComponentModel.Description("Video - Explosion")> VideoExplosion = 204
        <System.ComponentModel.Description("Video - Fire Detected")> VideoFireDetected = 205
        <System.ComponentModel.Description("Video - Hazardous Spill")> VideoHazardousSpill = 206
        <System.ComponentModel.Description("Video - Motion Detected")> VideoMotionDetected = 207
        <System.ComponentModel.Description("Video - Object Left Behind")> VideoObjectLeftBehind = 208
        <System.ComponentModel.Description("Video - Object Removed")> VideoObjectRemoved = 209
        <System.ComponentModel.Description("Video - Object Thrown")> VideoObjectThrown = 210
        <System.ComponentModel.Description("Video - Occupancy Reached Limit")> VideoOccupancyReachedLimit = 211
        <System.ComponentModel.Description("Video - Occupancy Reached Zero")> VideoOccupancyReachedZero = 212
        <System.ComponentModel.Description("Video - Out of Focus")> VideoOutofFocus = 213
        <System.ComponentModel.Description("Video - Person Crawling")> VideoPersonCrawling = 214
        <System.ComponentModel.Description("Video - Person Fallen")> VideoPersonFallen = 215
        <System.ComponentModel.Description("Video - Person Intrusion")> VideoPersonIntrusion = 216
        <System.ComponentModel.Description("Video - Person Loitering")> VideoPersonLoitering = 217
        <System.ComponentModel.Description("Video - Person on Watchlist")> VideoPersononWatchlist = 218
        <System.ComponentModel.Description("Video - Person Running")> VideoPersonRunning = 219
        <System.ComponentModel.Description("Video - Person Stopped")> VideoPersonStopped = 220
        <System.ComponentModel.Description("Video - Person Wrong Direction")> VideoPersonWrongDirection = 221
        <System.ComponentModel.Description("Video - Smoke Detected")> VideoSmokeDetected = 222
        <System.ComponentModel.Description("Video - Spraypaint")> VideoSpraypaint = 223
        <System.ComponentModel.Description("Video - Tailgating Detected")> VideoTailgatingDetected = 224
        <System.ComponentModel.Description("Video - Vehicle Illegal Parking")> VideoVehicleIllegalParking = 225
        <System.ComponentModel.Description("Video - Vehicle Intrusion")> VideoVehicleIntrusion = 226
        <System.ComponentModel.Description("Video - Vehicle Moving too fast")> VideoVehicleMovingTooFast = 227
        <System.ComponentModel.Description("Video - Vehicle Moving too slow")> VideoVehicleMovingTooSlow = 228
        <System.ComponentModel.Description("Video - Vehicle Parking")> VideoVehicleParking = 229
        <System.ComponentModel.Description("Video - Vehicle Stopped")> VideoVehicleStopped = 230
        <System.ComponentModel.Description("Video - Vehicle Wrong Direction")> VideoVehicleWrongDirection = 231
        <System.ComponentModel.Description("Video - View Changed")> VideoViewChanged = 232
        <System.ComponentModel.Description("Video - View Not Changing")> VideoViewNotChanging = 233

        ''' <summary>
        ''' The snapshot (234) and manual clip (235) values sit directly after the analytics block
        ''' and share its "Video -" prefix in their descriptions.
        ''' </summary>
        <System.ComponentModel.Description("Video - Operator has initiated and saved a snapshot image.")> VideoOperatorSnapshot = 234
        <System.ComponentModel.Description("Video - Operator has manually recorded and saved a video clip.")> VideoOperatorVideoClip = 235


        ' Added new event messages for transaction reporting
        <System.ComponentModel.Description("Controller Transaction Reporting Enabled")> ControllerTransactionReportingEnabled = 240
        ''' <summary>
        ''' Transaction reporting on and off use 240 and 241. Values 242 to 249 have no member.
        ''' </summary>
        <System.ComponentModel.Description("Controller Transaction Reporting Disabled")> ControllerTransactionReportingDisabled = 241

        ' Added to record client and gateway access denied messages:  requested by IWC team 
        <System.ComponentModel.Description("Client Login Failed")> ClientLoginFailed = 250
        ''' <summary>
        ''' Failed client and gateway logins take 250 and 251. The successful logins are 167 to 170.
        ''' </summary>
        <System.ComponentModel.Description("Gateway Login Failed")> GatewayLoginFailed = 251

        ' Added to record situation manager state changes to the database.
        <System.ComponentModel.Description("Situation Manager Changed to Normal")> ThreatLevelNormal = 252
        ''' <summary>
        ''' These names reuse the ThreatLevel prefix of 191 to 195, but their descriptions refer to
        ''' the situation manager instead.
        ''' </summary>
        <System.ComponentModel.Description("Situation Manager Changed to Global Lock")> ThreatLevelGlobalLock = 253
        <System.ComponentModel.Description("Situation Manager Changed to Global Unlock")> ThreatLevelGlobalUnlock = 254

        ' Added to capture unknown panels trying to connect to the gateway.
        <System.ComponentModel.Description("Unknown Controller is trying to connect.")> UnknownControllerIsTryingToConnect = 255

        ' Trident 20622
        <System.ComponentModel.Description("Firmware Upgrade has started.")> FirmwareUpgradeStarted = 256
        ''' <summary>
        ''' The firmware upgrade events take 256 to 258, apart from the controller firmware results
        ''' at 404 and 405.
        ''' </summary>
        <System.ComponentModel.Description("Firmware Upgrade has completed.")> FirmwareUpgradeCompleted = 257
        <System.ComponentModel.Description("Firmware Upgrade has failed.")> FirmwareUpgradeFailed = 258

        '*****************
        ' nak with reason code, Meanings described in OSDP spec section D.2
        <System.ComponentModel.Description("NAK - Generic")> NAKGeneric = 259 'used to represent all other reason codes

        '**********************************************************
        ' XML Configuration Download ' Trident 17874
        <System.ComponentModel.Description("Controller Configuration Saved to Flash Memory")> ControllerConfigurationSavedToFlash = 260

        ' Card database saved to flash memory:
        <System.ComponentModel.Description("Controller Credential Database Saved to Flash Memory")> ControllerCredentialSavedToFlash = 261
        ' Card database cleared due to new download data
        <System.ComponentModel.Description("Controller Credential Database Cleared Due to SRAM Buffer Overflow")> ControllerCredentialClearSRAMOverflow = 262

        ' EmergencyOverride TFS 26606
        <System.ComponentModel.Description("Emergency Override Active")> EmergencyOverrideActive = 263
        ''' <summary>
        ''' The emergency-override pair uses 263 for active and 264 for normal.
        ''' </summary>
        <System.ComponentModel.Description("Emergency Override Normal")> EmergencyOverrideNormal = 264

        ' Added for 3.12.406
        <System.ComponentModel.Description("Web Activity: Save Home Notes")> Web_SaveHomeNotes = 265
        ''' <summary>
        ''' Every Web_ member from 265 to 292 carries a "Web Activity:" description prefix. The next
        ''' member after 292 is 300.
        ''' </summary>
        <System.ComponentModel.Description("Web Activity: Save Network Settings")> Web_SaveNetworkSettings = 266
        <System.ComponentModel.Description("Web Activity: Save Host Comm")> Web_SaveHostComm = 267
        <System.ComponentModel.Description("Web Activity: Add Login")> Web_AddLogin = 268
        <System.ComponentModel.Description("Web Activity: Delete Login")> Web_DeleteLogin = 269
        <System.ComponentModel.Description("Web Activity: Modify Login")> Web_ModifyLogin = 270
        <System.ComponentModel.Description("Web Activity: Save Password Strength")> Web_SavePasswordStrength = 271
        <System.ComponentModel.Description("Web Activity: Save Web Server Options")> Web_SaveWebServerOptions = 272
        <System.ComponentModel.Description("Web Activity: Save Time Server Settings")> Web_SaveTimeServerSettings = 273
        <System.ComponentModel.Description("Web Activity: Auto Save Timer Settings")> Web_AutoSaveTimerSettings = 274
        <System.ComponentModel.Description("Web Activity: Load Certificate")> Web_LoadCertificate = 275
        <System.ComponentModel.Description("Web Activity: Logged Out By Link")> Web_LoggedOutByLink = 276
        <System.ComponentModel.Description("Web Activity: Logged Out By Timeout")> Web_LoggedOutByTimeout = 277
        <System.ComponentModel.Description("Web Activity: Logged Out By User")> Web_LoggedOutByUser = 278
        <System.ComponentModel.Description("Web Activity: Logged Out By Apply")> Web_LoggedOutByApply = 279
        <System.ComponentModel.Description("Web Activity: Invalid Login")> Web_InvalidLogin = 280
        <System.ComponentModel.Description("Web Activity: Successful Login")> Web_SuccessfulLogin = 281
        <System.ComponentModel.Description("Web Activity: Web Activity: Network Diagnostic Saved")> Web_NetworkDiagnosticSaved = 282
        <System.ComponentModel.Description("Web Activity: Card DB Size Saved")> Web_CardDBSizeSaved = 283
        <System.ComponentModel.Description("Web Activity: Central Station Settings Saved")> Web_CentralStationSettingsSaved = 284
        <System.ComponentModel.Description("Web Activity: Diagnostic Page Saved")> Web_DiagnosticPageSaved = 285
        <System.ComponentModel.Description("Web Activity: Security Options Saved")> Web_SecurityOptionsSaved = 286
        <System.ComponentModel.Description("Web Activity: Add-On Package Saved")> Web_AddOnPackageSaved = 287
        <System.ComponentModel.Description("Web Activity: Load file (OSDP File Transfer)")> Web_OSDPFileLoad = 288
        <System.ComponentModel.Description("Web Activity: Delete file (OSDP File Transfer)")> Web_OSDPFileDelete = 289
        <System.ComponentModel.Description("Web Activity: Transfer file (OSDP File Transfer)")> Web_OSDPFileTransfer = 290
        <System.ComponentModel.Description("Web Activity: Invalid login limit reached")> Web_InvalidLoginLimitReached = 291
        <System.ComponentModel.Description("Web Activity: Firmware download initiated")> Web_FirmwareDownloadInitiated = 292

        ' Added for V3.14
        <System.ComponentModel.Description("TSA Hotlist Match at Enrollment Station")> TSAHotlistMatchatEnrollmentStation = 300

        ' Added for V4.0
        '301-4000 are for controller events for V4.0
        '3001-9999 are reserved for peripheral events sent by controllers V4.0
        '10000 is reserved for client to send (IWC)

        ' Added for 3.15
        <System.ComponentModel.Description("Access Denied - Biometric, Fake Finger Detected")> AccessDeniedBiometricFakeFinger = 301

        'Cold start detect Trident 37667
        <System.ComponentModel.Description("Controller Firmware Needs Upgrade")> ControllerFirmwareNeedsUpgrade = 302

        'Added for 4.0.5 HWTetsting application
        <System.ComponentModel.Description("Controller Cold Reset")> ControllerColdReset = 303
        ''' <summary>
        ''' In 303 to 307, the name ControllerMemoryCorrupt is shown as "Controller System Reset".
        ''' Its description and its name differ.
        ''' </summary>
        <System.ComponentModel.Description("Controller Warm Reset")> ControllerWarmReset = 304
        <System.ComponentModel.Description("Controller Self Test Failure")> ControllerSelfTestFailure = 305
        <System.ComponentModel.Description("Controller System Reset")> ControllerMemoryCorrupt = 306   ''''3.15.197
        <System.ComponentModel.Description("Controller Reset, Memory Cleared")> ControllerResetMemoryCleared = 307  ''''3.15.197

        '*****************
        <System.ComponentModel.Description("AutoUnlock Suspended")> AutoUnlockSuspend = 308
        ''' <summary>
        ''' AutoUnlockSuspend at 308 and AutoUnlockRestore at 309 are a pair. The global secure,
        ''' unlock and restore values follow at 310 to 312.
        ''' </summary>
        <System.ComponentModel.Description("AutoUnlock Restored")> AutoUnlockRestore = 309   'changed from Restored to Restore, 3.18.11
        <System.ComponentModel.Description("Doors Locked at Global Secure Time")> GlobalSecureLock = 310
        <System.ComponentModel.Description("Doors Unlocked by Global Unlock")> GlobalUnlock = 311
        <System.ComponentModel.Description("Doors Restored by Global Unlock Restore")> GlobalUnlockRestore = 312
        '*******************************************
        ' Aded for 3.16.064
        ' #339
        <System.ComponentModel.Description("Anti-Passback Amnesty Granted to Specific Cardholder")> APBAmnestySpecificCardholder = 313
        ' #338
        <System.ComponentModel.Description("Anti-Passback Amnesty Granted all Cardholders")> APBAmnestyAllCardholders = 314
        ' #337
        <System.ComponentModel.Description("Anti-Passback Amnesty Granted by Time Interval")> APBAmnestyTimed = 315
        '*********************************
        ' Added for 3.16.077 - Global Lock - Unlock in situation manager.
        <System.ComponentModel.Description("Doors Locked by Global Lock")> GlobalLock = 316
        ''' <summary>
        ''' The global lock and lock-restore values, 316 and 317, mirror the global unlock pair at
        ''' 311 and 312 but are numbered after the amnesty values 313 to 315.
        ''' </summary>
        <System.ComponentModel.Description("Doors Restored by Global Lock Restore")> GlobalLockRestore = 317
        'Added for 317 trident 56906
        <System.ComponentModel.Description("Override Command Ignored.  Disabled due to current Situation Manager setting.")> OverrideCommandIgnored = 318

        '*********************************************************************************************************************************

        '************************************************************************************
        'Alarm Panel Events 3.17.018

        '***** Param1 = 0;   Param2 = Partion Address;  Param3 = Partition Arm status = "Armed";   Param4 = "0"  
        <System.ComponentModel.Description("Alarm Panel Armed.")> PXL_AlarmPanelArmed = 319
        '***** Param1 = 0;   Param2 = Partion Address;  Param3 = Partition Arm status = "DisArmed";   Param4 = "0"   
        <System.ComponentModel.Description("Alarm Panel Disarmed.")> PXL_AlarmPanelDisArmed = 320
        '***** Param1 = 0;   Param2 = Requested Arm state;  Param3 = Partion Arm status = "Armed" or "DisArmed";   Param4 = "0"        
        <System.ComponentModel.Description("Alarm Panel Request to Arm Success.")> PXL_AlarmPanelRequestArm = 321
        ''' <summary>
        ''' The PXL_ values 319 to 326 describe alarm-panel events. The parameter layouts noted in
        ''' the source comments live only in those comments, not in the enum. 327 is unused.
        ''' </summary>
        <System.ComponentModel.Description("Alarm Panel Request to Disarm Success.")> PXL_AlarmPanelRequestDisarm = 322
        '***** Param1 = 0;   Param2 = Requested Arm state;  Param3 = Partion Arm status ="Armed" or "DisArmed"    Param4 = FailReasonStr() - Fail Reason  
        <System.ComponentModel.Description("Alarm Panel Request to Arm/Disarm Failed.")> PXL_AlarmPanelArmDisArmFailed = 323
        '***** Param1 = 0/1;   Param2 = Command Mode - (0=Master With LocalAlarmPanel 1=Slave)  Param3 = Login Req Status (0=No Login 1=Login Required);   Param4 = "0"  
        <System.ComponentModel.Description("Alarm Panel Status Changed.")> PXL_AlarmPanelStatusChanged = 324
        '***** Param1 = 1;   Param2 = Command Mode - (0=Master With LocalAlarmPanel 1=Slave)    Param3 =  Result String, Fail Descriptor;   Param4 = "0"  
        <System.ComponentModel.Description("Alarm Panel Secondary Status Failed.")> PXL_AlarmPanelSlaveStatusFail = 325
        '***** Param1 = CommandMode - (0=Master With LocalAlarmPanel 1=Slave)    Param2 = 0;   Param3 =  "0";   Param4 = "0"  
        <System.ComponentModel.Description("Alarm Panel Secondary Communication Failed.")> PXL_AlarmPanelSlaveCommFail = 326

        '******************************************************************************************************************************************************
        '******************************************************************************************************************************************************

        'EntraGuardEvenMessages
        <System.ComponentModel.Description("EntraGuard - Access by Interphone Granted.")> EG_Interphone_Granted = 328
        ''' <summary>
        ''' Values 328 to 349 form the EG_ block. 329 and 330 differ between a temporary unlock and
        ''' a plain unlock by remote telephone.
        ''' </summary>
        <System.ComponentModel.Description("EntraGuard - Door Unlocked Temporary By Remote Telephone")> EG_RTC_TimedUnlock = 329
        <System.ComponentModel.Description("EntraGuard - Door Unlocked By Remote Telephone")> EG_RTC_Unlock = 330
        <System.ComponentModel.Description("EntraGuard - Door Locked By Remote Telephone")> EG_RTC_Lock = 331
        <System.ComponentModel.Description("EntraGuard - Door Unlocked By Local Telephone")> EG_LTC_Unlock = 332
        <System.ComponentModel.Description("EntraGuard - Door Locked By Local Telephone")> EG_LTC_Lock = 333
        <System.ComponentModel.Description("EntraGuard - Door Unlocked By Key Override")> EG_KEY_Unlock = 334
        <System.ComponentModel.Description("EntraGuard - Unknown PIN")> EG_PIN_Unknown = 335
        <System.ComponentModel.Description("EntraGuard - Access Granted by PIN")> EG_PIN_Granted = 336
        <System.ComponentModel.Description("EntraGuard - Access Denied by PIN")> EG_PIN_Denied = 337
        <System.ComponentModel.Description("EntraGuard - PIN Entry Violation")> EG_PIN_Violaton = 338
        <System.ComponentModel.Description("EntraGuard - TDD Output Activated")> EG_TDD_On = 339
        <System.ComponentModel.Description("EntraGuard - TDD Output Deactivated")> EG_TDD_Off = 340
        <System.ComponentModel.Description("EntraGuard - Auxillary Output 1 Pulsed by Remote Telephone")> EG_RTC_AUX1_Timed = 341
        <System.ComponentModel.Description("EntraGuard - Auxillary Output 1 Activated by Remote Telephone")> EG_RTC_AUX1_On = 342
        <System.ComponentModel.Description("EntraGuard - Auxillary Output 1 Deactivated by Remote Telephone")> EG_RTC_AUX1_Off = 343
        <System.ComponentModel.Description("EntraGuard - Auxillary Output 1 Pulsed by Local Telephone")> EG_LTC_AUX1_Timed = 344
        <System.ComponentModel.Description("EntraGuard - Auxillary Output 2 Pulsed by Remote Telephone")> EG_RTC_AUX2_Timed = 345
        <System.ComponentModel.Description("EntraGuard - Auxillary Output 2 Activated by Remote Telephone")> EG_RTC_AUX2_On = 346
        <System.ComponentModel.Description("EntraGuard - Auxillary Output 2 Deactivated by Remote Telephone")> EG_RTC_AUX2_Off = 347
        <System.ComponentModel.Description("EntraGuard - Auxillary Output 2 Pulsed by Local Telephone")> EG_LTC_AUX2_Timed = 348
        <System.ComponentModel.Description("EntraGuard - Local Telephone Connection Attempt")> EG_LTC_ConnectionAttempt = 349

        ' Added for database archiving: trident 46723
        <System.ComponentModel.Description("Database Archive Started")> DatabaseArchiveStarted = 350
        ''' <summary>
        ''' Archive events use 350 to 352 in started, completed, failed order; backup at 353 to 355
        ''' follows the same order.
        ''' </summary>
        <System.ComponentModel.Description("Database Archive Completed")> DatabaseArchiveCompleted = 351
        <System.ComponentModel.Description("Database Archive Failed")> DatabaseArchiveFailed = 352

        ' Added for database backup: trident 26957
        <System.ComponentModel.Description("Database Backup Started")> DatabaseBackupStarted = 353
        ''' <summary>
        ''' The backup trio repeats the archive numbering pattern three values higher.
        ''' </summary>
        <System.ComponentModel.Description("Database Backup Completed")> DatabaseBackupCompleted = 354
        <System.ComponentModel.Description("Database Backup Failed")> DatabaseBackupFailed = 355
        ' Added for disk space checks
        <System.ComponentModel.Description("Disk Space Warning")> DiskSpaceWarning = 356
        ''' <summary>
        ''' The disk-space levels 356 to 358 rise in severity, from warning to critical to full.
        ''' </summary>
        <System.ComponentModel.Description("Disk Space Critical")> DiskSpaceCritical = 357
        <System.ComponentModel.Description("Disk Space Full")> DiskSpaceFull = 358

        ' Added for licensing controlled Credentials
        <System.ComponentModel.Description("Controller Credential Limit Exceeded")> ControllerCredentialLimitExceeded = 359
        ''' <summary>
        ''' Values 359 to 362 cover credential limits and cardholder downloads. In numeric order,
        ''' Complete and Failed come before Sent.
        ''' </summary>
        <System.ComponentModel.Description("Cardholder Download Complete")> CardholderDownloadComplete = 360
        <System.ComponentModel.Description("Cardholder Download Failed")> CardholderDownloadFailed = 361
        <System.ComponentModel.Description("Cardholder Download Sent")> CardholderDownloadSent = 362

        ' Added for cold start warning
        <System.ComponentModel.Description("Controller Offline - Not Licensed")> ControllerOfflineNotLicensed = 363

        ' Added for Update Network In Progress Message
        <System.ComponentModel.Description("Update Network In Progress")> UpdateNetworkInProgress = 364

        ' Added for Tenant Command DTMF message
        <System.ComponentModel.Description("EntraGuard - Telephone disconnected by tenant command.")> EG_TENANT_HANGUPBYDTMF = 365
        ''' <summary>
        ''' The EG_ call-denial values 366 to 368 sit after 365. Nothing is defined from 369 to 400.
        ''' </summary>
        <System.ComponentModel.Description("EntraGuard - Call to tenant denied; directory entry not found.")> EG_INVALID_DIRENTRYNUM = 366
        <System.ComponentModel.Description("EntraGuard - Call to tenant denied; calls not allowed at this time.")> EG_INVALID_CALLTIMEZONE = 367
        <System.ComponentModel.Description("EntraGuard - Call to tenant denied; telephone number not valid.")> EG_INVALID_TENANTPHONE = 368

        '*************************************************************************************************************************************************
        ' Added for Sendai to display debug info for controllers:

        ' Controller internal debug message
        <System.ComponentModel.Description("Controller Internal System Event")> EVT_Internal = 401
        ' Controller Operating System debug message
        <System.ComponentModel.Description("Controller OS Kernel Event")> EVT_Kernel = 402
        ' Controller task terminated debug message'
        <System.ComponentModel.Description("Controller Task Reset, Firmware Diagnostic Event")> EVT_Task_Reset = 403
        '********************************************************************************************************************************************************
        '********************************************************************************************************************************************************
        '********************************************************************************************************************************************************
        '********************************************************************************************************************************************************
        'Added for 5.0 for Vesta Reflashing
        ' TSR 66643 Software upgrade capability for all panel types

        <System.ComponentModel.Description("Controller Firmware Upgrade Successful")> EVT_Controller_Firmware_Upgrade_Successful = 404
        ''' <summary>
        ''' The controller firmware results are 404 and 405, and the bootloader results are 406 and
        ''' 407, each in success, fail order.
        ''' </summary>
        <System.ComponentModel.Description("Controller Firmware Upgrade Fail")> EVT_Controller_Firmware_Upgrade_Fail = 405

        <System.ComponentModel.Description("Bootloader Upgrade Successful")> EVT_Bootloader_Upgrade_Successful = 406
        <System.ComponentModel.Description("Bootloader Upgrade Fail")> EVT_Bootloader_Upgrade_Fail = 407

        '********************************************************************************************************************************************************
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Primary Credential Valid (in Controller DB)")> EVT_PrimCrd = 417
        ''' <summary>
        ''' 417 to 419 follow a gap from 408 to 416. 423 below is another isolated value.
        ''' </summary>
        <System.ComponentModel.Description("Secondary Credential Valid (in Controller DB)")> EVT_SecCrd = 418
        <System.ComponentModel.Description("Access Denied - Reader Disabled")> EVT_AccessDeniedReaderDisabled = 419
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Action Required")> EVT_ActionRequired = 423
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Access Granted IN")> EVT_AccessGrantedIn = 430
        ''' <summary>
        ''' The directional grants 430 (IN) and 431 (OUT) are separate from the general
        ''' AccessGranted value, 25.
        ''' </summary>
        <System.ComponentModel.Description("Access Granted OUT")> EVT_AccessGrantedOut = 431
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Access Denied - PIN Timeout")> EVT_AccessDeniedPINTimeout = 435
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Door Unlocked")> EVT_Door_Unlock = 450
        ''' <summary>
        ''' The door events run from 450 to 459 with 454 skipped, so 455 and 456 are not contiguous
        ''' with 453.
        ''' </summary>
        <System.ComponentModel.Description("Door Locked")> EVT_Door_Locked = 451
        <System.ComponentModel.Description("Door Opened")> EVT_Door_Open = 452
        <System.ComponentModel.Description("Door Not Opened")> EVT_Door_NOpen = 453
        <System.ComponentModel.Description("Door Unlocked By Timezone")> EVT_AutoUnlock = 455
        <System.ComponentModel.Description("Door Locked By Timezone")> EVT_AutoLocked = 456
        <System.ComponentModel.Description("Primary Request to Exit")> EVT_PrimaryRex = 457
        <System.ComponentModel.Description("Secondary Request to Exit")> EVT_SecondaryRex = 458
        <System.ComponentModel.Description("Muster")> EVT_Muster = 459
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Real Time Clock Reset")> EVT_ResetClock = 464
        ''' <summary>
        ''' Values 464 to 473 are hardware and power events; the voltage pairs alternate over and
        ''' under.
        ''' </summary>
        <System.ComponentModel.Description("Low Battery")> EVT_BATT_Fail = 465
        <System.ComponentModel.Description("Bus USART Failed")> EVT_USART_Fail = 466
        <System.ComponentModel.Description("Device Failed")> EVT_Device_Fail = 467
        <System.ComponentModel.Description("Device Found")> EVT_Device_Found = 468
        <System.ComponentModel.Description("Unknown Controller Type")> EVT_UKKN_Ctlr = 469
        <System.ComponentModel.Description("12 Volt Power Supply Over Voltage")> EVT_12Volt_OverVoltage = 470
        <System.ComponentModel.Description("12 Volt Power Supply Under Voltage")> EVT_12Volt_UnderVoltage = 471
        <System.ComponentModel.Description("3.3 Volt Power Supply Over Voltage")> EVT_3Volt_OverVoltage = 472
        <System.ComponentModel.Description("3.3 Volt Power Supply Under Voltage")> EVT_3Volt_UnderVoltage = 473
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Daylight Savings Started")> EVT_DLS_Start = 480
        ''' <summary>
        ''' The daylight-savings start and stop values are 480 and 481.
        ''' </summary>
        <System.ComponentModel.Description("Daylight Savings Stopped")> EVT_DLS_Stop = 481
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Device Reflashing Failed")> EVT_DEV_FLASH_FAILED = 485
        ''' <summary>
        ''' Device reflashing results use 485 for failure and 486 for success, the reverse of the
        ''' success-first order at 404 and 405.
        ''' </summary>
        <System.ComponentModel.Description("Device Reflashing Succeeded")> EVT_DEV_FLASH_OK = 486
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Input Normal")> EVT_SC_Normal = 515
        ''' <summary>
        ''' The input states 515 and 516 stand apart from the monitor-point values 48 to 55.
        ''' </summary>
        <System.ComponentModel.Description("Input Active")> EVT_SC_Active = 516
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Ethernet Link Connected")> EVT_ETHERNET_LINK_CONNECTED = 530
        ''' <summary>
        ''' The Ethernet link events take 530 and 531.
        ''' </summary>
        <System.ComponentModel.Description("Ethernet Link Disconnected")> EVT_ETHERNET_LINK_DISCONNECTED = 531
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Host Receive Fail")> EVT_HOSTRECEIVE_FAIL = 544
        ''' <summary>
        ''' Values 544 to 548 cover host communication and receipt of configuration data; 549
        ''' follows on its own.
        ''' </summary>
        <System.ComponentModel.Description("Controller Module Comm Error")> EVT_HOSTPRO_Err = 545
        <System.ComponentModel.Description("Received Action Sequence List")> EVT_RCVAS = 546
        <System.ComponentModel.Description("Received Timezones")> EVT_RCVTS = 547
        <System.ComponentModel.Description("Received Holidays")> EVT_RCVHLST = 548
        '********************************************************************************************************************************************************
        <System.ComponentModel.Description("Network Data Restored")> EVT_NETWORKDATARESTORED = 549
        '********************************************************************************************************************************************************
        '*************************************************************************************************************************************************
        ' Added for V5.0 OVER  Auto-Config events:
        <System.ComponentModel.Description("AutoConfig add controller error: license limit for maximum readers exceeded")> EVT_AutoConfig_ControllerAddErrorTooManyReaders = 576
        ''' <summary>
        ''' The auto-configuration and related errors occupy 576 to 600 without gaps. 578
        ''' (EVT_PEERSEND_FAIL) sits inside this range despite lacking the AutoConfig name.
        ''' </summary>
        <System.ComponentModel.Description("Unable to connect to NXT Proxy Server")> EVT_AutoConfig_ErrorProxyServerOffline = 577
        <System.ComponentModel.Description("Controller to Controller send Message Failed")> EVT_PEERSEND_FAIL = 578
        <System.ComponentModel.Description("AutoConfig error adding controller to NXT Gateway")> EVT_AutoConfig_ControllerAddError = 579
        <System.ComponentModel.Description("AutoConfig error adding NXT4x4 panel to controller")> EVT_AutoConfig_NXT4x4AddError = 580
        <System.ComponentModel.Description("ARP response: IP address already in use")> EVT_AutoConfig_ARP_IPAddressInUse = 581
        <System.ComponentModel.Description("AutoConfig error assigning IP address to controller")> EVT_AutoConfig_ARP_AssignIPAddressFailed = 582
        <System.ComponentModel.Description("Controller firmware cannot be updated; incompatible controller firmware version")> EVT_AutoConfig_FirmwareIsIncompatible = 583
        <System.ComponentModel.Description("AutoConfig error preparing update network configuration for controller")> EVT_AutoConfig_UpdateNetworkError = 584
        <System.ComponentModel.Description("Update network did not succeed for controller")> EVT_AutoConfig_UpdateNetworkFailed = 585
        <System.ComponentModel.Description("Error occurred while finding controllers")> EVT_AutoConfig_ErrorFindingControllers = 586
        <System.ComponentModel.Description("Error occurred while assigning IP addresses")> EVT_AutoConfig_ErrorAssigningIPAddresses = 587
        <System.ComponentModel.Description("Error occurred while checking NXT controller firmware version")> EVT_AutoConfig_ErrorCheckingFirmwareVersion = 588
        <System.ComponentModel.Description("Error occurred while updating configuration of NXT controller")> EVT_AutoConfig_ErrorUpdatingConfiguration = 589
        <System.ComponentModel.Description("Invalid NXT controller type")> EVT_AutoConfigInvalidNXTControllerType = 590
        <System.ComponentModel.Description("Invalid NXT controller MAC address")> EVT_AutoConfigInvalidMACAddress = 591
        <System.ComponentModel.Description("Invalid NXT controller IP address")> EVT_AutoConfigInvalidIPAddress = 592
        <System.ComponentModel.Description("Invalid NXT controller number")> EVT_AutoConfigInvalidControllerNumber = 593
        <System.ComponentModel.Description("Not enough IP addresses specified")> EVT_AutoConfigNotEnoughIPAddresses = 594
        <System.ComponentModel.Description("Invalid IP address range specified")> EVT_AutoConfigInvalidIPAddressRange = 595
        <System.ComponentModel.Description("DHCP timeout occurred during IP address assignment")> EVT_AutoConfigDHCPTimeout = 596
        <System.ComponentModel.Description("Unable to retrieve NXT controller firmware version")> EVT_AutoConfigUnableToRetrieveFirmwareVersion = 597
        <System.ComponentModel.Description("NXT controller has incorrect firmware")> EVT_AutoConfigControllerHasIncorrectFirmware = 598
        <System.ComponentModel.Description("NXT controller has correct firmware")> EVT_AutoConfigControllerHasCorrectFirmware = 599
        <System.ComponentModel.Description("Invalid configuration data supplied for NXT controller")> EVT_AutoConfigInvalidConfigurationData = 600

        '****************************************************************************************************************************
        'Eureka 

        '>>The entered PIN was invalid
        <System.ComponentModel.Description("The entered PIN was invalid")> Assa_DeniedInvalidPin = 601
        '>>A regular user has been granted access
        <System.ComponentModel.Description("A regular user has been granted access")> Assa_AccessGranted = 602
        '>>A one-time user has been granted access
        <System.ComponentModel.Description("A one-time user has been granted access")> Assa_AccessGrantedOneTimeUser = 603
        '>>A lock has unlocked because of auto-unlock mode
        <System.ComponentModel.Description("A lock has unlocked because of auto-unlock mode")> Assa_PassageAutoUnlockBegin = 604
        '>>A lock has relocked because of auto-unlock mode
        <System.ComponentModel.Description("A lock has relocked because of auto-unlock mode")> Assa_PassageAutoUnlockEnd = 605
        '>>A REX event has occurred through the push button
        <System.ComponentModel.Description("Pushbutton access")> Assa_Rex = 606
        '>>Access is attempted outside of allowed time
        <System.ComponentModel.Description("Access is attempted outside of allowed time")> Assa_InvalidTime = 607
        '>>Access is attempted during panic or lockout
        <System.ComponentModel.Description("Access is attempted during panic or lockout")> Assa_AccessDeniedLockedOut = 608
        '>>The battery is low
        <System.ComponentModel.Description("The battery is low")> Assa_LowBattery = 609
        '>>The battery is dead
        <System.ComponentModel.Description("The battery is dead")> Assa_DeadBattery = 610
        '>>The battery has been replaced
        <System.ComponentModel.Description("The battery has been replaced")> Assa_BatteryReplaced = 611
        '>>A user was added or changed
        <System.ComponentModel.Description("A user was added or changed")> Assa_UserAdded = 612
        '>>A user was deleted
        <System.ComponentModel.Description("A user was deleted")> Assa_UserDeleted = 613
        '>>The emergency code is entered
        <System.ComponentModel.Description("The emergency code is entered")> Assa_Emergency = 614
        '>>The panic button is pushed
        <System.ComponentModel.Description("The panic button is pushed")> Assa_Panic = 615
        '>>The relock code is entered
        <System.ComponentModel.Description("The relock code is entered")> Assa_Relock = 616
        '>>The lockout code is entered
        <System.ComponentModel.Description("The lockout code is entered")> Assa_LockOutBegin = 617
        '>>The lockout code was entered again
        <System.ComponentModel.Description("The lockout code was entered again")> Assa_LockOutEnd = 618
        '>>The Lock is reset (restarted)
        <System.ComponentModel.Description("The Lock is reset (restarted)")> Assa_ResetLockRestart = 619
        '>>The system date and time is set
        <System.ComponentModel.Description("The system date and time is set")> Assa_DateTimeSet = 620
        '>>The event log is cleared
        <System.ComponentModel.Description("The event log is cleared")> Assa_LogCleared = 621
        '>>The user database is reset
        <System.ComponentModel.Description("The user database is reset")> Assa_DBReset = 622
        '>>A communication session is started
        <System.ComponentModel.Description("A communication session is started")> Assa_CommStarted = 623
        '>>A communication session is ended
        <System.ComponentModel.Description("A communication session is ended")> Assa_CommEnded = 624
        '>>A firmware update is aborted
        <System.ComponentModel.Description("A firmware update is aborted")> Assa_FirmwareAbort = 625
        '>>A firmware update encounters an error
        <System.ComponentModel.Description("A firmware update encounters an error")> Assa_FirmwareError = 626
        '>>There is a timeout while expecting a firmware download data record
        <System.ComponentModel.Description("There is a timeout while expecting a firmware download data record")> Assa_FirmwareTimeOut = 627
        '>>The clock is set back (Fall)
        <System.ComponentModel.Description("The clock is set back")> Assa_DSTFallback = 628
        '>>The clock is set forward (Spring)
        <System.ComponentModel.Description("The clock is set forward")> Assa_DSTSpringForward = 629
        '>>The door is detected stuck open
        <System.ComponentModel.Description("The door is detected stuck open")> Assa_DoorStuckOpen = 630
        '>>The previously stuck open door is now closed
        <System.ComponentModel.Description("The previously stuck open door is now closed")> Assa_DoorStuckClosed = 631
        '>>The latch is detected stuck open
        <System.ComponentModel.Description("The latch is detected stuck open")> Assa_LatchStuckOpen = 632
        '>>The previously stuck open latch is closed
        <System.ComponentModel.Description("The previously stuck open latch is closed")> Assa_LatchStuckClosed = 633
        '>>The bolt is thrown
        <System.ComponentModel.Description("The bolt is thrown")> Assa_DeadBoltThrown = 634
        '>>The MasterCode is entered (clears panic relock and lockout)
        <System.ComponentModel.Description("The master code is entered (clears panic relock and lockout)")> Assa_MasterCode = 635
        '>>A comm user is activated
        <System.ComponentModel.Description("A comm user is activated")> Assa_CommUser = 636
        '>>A IWT fob is disabled
        <System.ComponentModel.Description("A IWT fob is disabled")> Assa_IWTDisabled = 637
        '>>The DPAC is disabled
        <System.ComponentModel.Description("The DPAC is disabled")> Assa_RadioDisabled = 638
        '>>A user has been granted access
        <System.ComponentModel.Description("A user has been granted access")> Assa_NotifyGrantAccess = 639
        '>>An expired user attempts access
        <System.ComponentModel.Description("An expired user attempts access")> Assa_DeniedExpired = 640
        '>>The supervisor code is entered
        <System.ComponentModel.Description("The the supervisor code is entered")> Assa_Supervisor = 641
        '>>The MCC programming mode is Entered
        <System.ComponentModel.Description("The MCC programming mode is Entered")> Assa_MCCEnter = 642
        '>>The MCC programming mode is exited
        <System.ComponentModel.Description("The MCC programming mode is exited")> Assa_MCCExit = 643
        '>>The serial receiver is overrun
        <System.ComponentModel.Description("The serial receiver is overrun")> Assa_SerialRXOverrun = 644
        '>>The DPAC receiver is overrun 
        <System.ComponentModel.Description("The DPAC receiver is overrun")> Assa_RadioOverRun = 645
        '>>Full synchronization
        <System.ComponentModel.Description("Full synchronization")> Assa_FullSync = 646
        '>>User event 1
        <System.ComponentModel.Description("User event 1")> Assa_UserEvent1 = 647
        '>>User event 2
        <System.ComponentModel.Description("User event 2")> Assa_UserEvent2 = 648
        '>>User event 3
        <System.ComponentModel.Description("User event 3")> Assa_UserEvent3 = 649
        '>>User event 4
        <System.ComponentModel.Description("User event 4")> Assa_UserEvent4 = 650
        '>>User event 5 
        <System.ComponentModel.Description("User event 5")> Assa_UserEvent5 = 651
        '>>User event 6
        <System.ComponentModel.Description("User event 6")> Assa_UserEvent6 = 652
        '>>User event 7
        <System.ComponentModel.Description("User event 7")> Assa_UserEvent7 = 653
        '>>User event 8
        <System.ComponentModel.Description("User event 8")> Assa_UserEvent8 = 654
        '>>User event 9
        <System.ComponentModel.Description("User event 9")> Assa_UserEvent9 = 655
        '>>The NVRAM is cleared by push button
        <System.ComponentModel.Description("The NVRAM is cleared by push button")> Assa_ResetPBMemory = 656
        '>>The NVRAM is cleared by revision
        <System.ComponentModel.Description("The NVRAM is cleared by revision")> Assa_NVRamLayoutChange = 657
        '>>The NVRAM wasn't changed
        <System.ComponentModel.Description("The NVRAM wasn't changed")> Assa_FirmwareOK = 658
        '>>The user is replaced
        <System.ComponentModel.Description("The user is replaced")> Assa_UserReplaced = 659
        '>>This event occurs on the debugging widget
        <System.ComponentModel.Description("This event occurs on the debugging widget")> Assa_Debug1 = 660
        '>>The radio timed out waiting for a remote login
        <System.ComponentModel.Description("The radio timed out waiting for a remote login")> Assa_RadioTimeOut = 661
        '>>A suspended user attempted access
        <System.ComponentModel.Description("A suspended user attempted access")> Assa_DeniedSuspendedUser = 662
        '>>A user is updated
        <System.ComponentModel.Description("A user is updated")> Assa_UserUpdated = 663
        '>>Access is denied because the door is bolted
        <System.ComponentModel.Description("Access is denied because the door is bolted")> Assa_DeniedDoorBolted = 664
        '>>Access is denied because lock is in panic mode
        <System.ComponentModel.Description("Access is denied because lock is in panic mode")> Assa_DeniedPanicActive = 665
        '>>Access is denied because lock is in passage mode
        <System.ComponentModel.Description("Access is denied because lock is in passage mode")> Assa_DeniedPassageActive = 666
        '>>Access is denied because lock is not in passage mode
        <System.ComponentModel.Description("Access is denied because lock is not in passage mode")> Assa_DeniedPassageInactive = 667
        '>>Access is denied because access mode is bad
        <System.ComponentModel.Description("Access is denied because access mode is bad")> Assa_DeniedBadAccessMode = 668
        '>>RX event -- handle is depressed latch is retracted
        <System.ComponentModel.Description("RX event -- handle is depressed latch is retracted")> Assa_RxUnlatched = 669
        '>>RX event -- handle has returned to normal position latch is closed
        <System.ComponentModel.Description("RX event -- handle has returned to normal position latch is closed")> Assa_RxLatched = 670
        '>>Error reading RTC
        <System.ComponentModel.Description("Error reading RTC")> Assa_ClockErr = 671
        '>>The session times out
        <System.ComponentModel.Description("The session times out")> Assa_CommTimeOut = 672
        '>>A remote unlock
        <System.ComponentModel.Description("A remote unlock")> Assa_RemoteUnlock = 673
        '>>Time zone exceptions and auto-unlock functionality is disabled
        <System.ComponentModel.Description("Time zone exceptions and auto-unlock functionality is disabled")> Assa_TZAUDisabled = 674
        '>>The event log is wrapped
        <System.ComponentModel.Description("The event log is wrapped")> Assa_EventLogWrapped = 675
        '>>The declined log wrapped
        <System.ComponentModel.Description("The declined log wrapped")> Assa_DeclinedLogWrapped = 676
        '>>The alarm log wrapped
        <System.ComponentModel.Description("The alarm log wrapped")> Assa_AlarmLogWrapped = 677
        '>>Emergency is access denied because the radio is busy
        <System.ComponentModel.Description("Emergency is access denied because the radio is busy")> Assa_DeniedRadioBusyEmergency = 678
        '>>Supervisor access is denied because radio is busy
        <System.ComponentModel.Description("Supervisor access is denied because radio is busy")> Assa_DeniedRadioBusySupervisor = 679
        '>>One time access is denied because the radio is busy
        <System.ComponentModel.Description("One time access is denied because the radio is busy")> Assa_DeniedRadioBusyOneTime = 680
        '>>Access is denied because the radio is busy
        <System.ComponentModel.Description("Access is denied because the radio is busy")> Assa_DeniedRadioBusy = 681
        '>>Panic access is denied because the radio is busy
        <System.ComponentModel.Description("Panic access is denied because the radio is busy")> Assa_DeniedRadioBusyPanic = 682
        '>>REX access is denied because the radio is busy
        <System.ComponentModel.Description("REX access is denied because the radio is busy")> Assa_DeniedRadioBusyREX = 683
        '>>Lockout access is denied because the radio is busy
        <System.ComponentModel.Description("Lockout access is denied because the radio is busy")> Assa_DeniedRadioBusyLockOut = 684
        '>>Relock access is denied because the radio is busy
        <System.ComponentModel.Description("Relock access is denied because the radio is busy")> Assa_DeniedRadioBusyReLock = 685
        '>>There is an unexpected long key press in pinget.c (DEBUG!)
        <System.ComponentModel.Description("There is an unexpected long key press in pinget.c (DEBUG!)")> Assa_KeyConfusion1 = 686
        '>>There is an unexpected short key press in pinget.c (DEBUG!)
        <System.ComponentModel.Description("There is an unexpected short key press in pinget.c (DEBUG!)")> Assa_KeyConfusion2 = 687
        '>>There is an unexpected long key press in program.c (DEBUG!)
        <System.ComponentModel.Description("There is an unexpected long key press in program.c (DEBUG!)")> Assa_KeyConfusion3 = 688
        '>>There is an unexpected short key press in program.c (DEBUG!)
        <System.ComponentModel.Description("There is an unexpected short key press in program.c (DEBUG!)")> Assa_KeyConfusion4 = 689
        '>>Keypad In Pointer (DEBUG!)
        <System.ComponentModel.Description("Keypad In Pointer (DEBUG!)")> Assa_KeyPadI = 690
        '>>Keypad Out Pointer (DEBUG!)
        <System.ComponentModel.Description("Keypad Out Pointer (DEBUG!)")> Assa_KeyPadO = 691
        '>>Keypad Data (DEBUG!)
        <System.ComponentModel.Description("Keypad Data (DEBUG!)")> Assa_KeyPad = 692
        '>>Wrote long keypress into buffer (DEBUG!)
        <System.ComponentModel.Description("Wrote long keypress into buffer (DEBUG!)")> Assa_KeyDebug1 = 693
        '>>Decoded key value from keypad (DEBUG!)
        <System.ComponentModel.Description("Decoded key value from keypad (DEBUG!)")> Assa_KeyDebug2 = 694
        '>>Wrote short keypress into buffer (DEBUG!)
        <System.ComponentModel.Description("Wrote short keypress into buffer (DEBUG!)")> Assa_KeyDebug3 = 695
        '>>Value written inside keypadPutKey (DEBUG!)
        <System.ComponentModel.Description("Value written inside keypadPutKey (DEBUG!)")> Assa_KeyDebug4 = 696
        '>>Performing checksum on configuration NVRAM
        <System.ComponentModel.Description("Performing checksum on configuration NVRAM")> Assa_ChecksumConfig = 697
        '>>Performing checksum on timezone data NVRAM
        <System.ComponentModel.Description("Performing checksum on timezone data NVRAM")> Assa_ChecksumTZ = 699
        '>>ACCESS  events
        '>>Declined: access is denied

        '----------At the moment we don't know this is comming from RF or serial port----------------
        '----------Assa_Declined------------------------------------------------------------------------
        '----------RxDeclined 700-----------------------------------------------------------------------

        <System.ComponentModel.Description("Declined: access is denied")> Assa_Declined = 700

        '>>Alarm: a valid entry
        <System.ComponentModel.Description("Alarm: a valid entry")> Assa_AccessGrantedAlarm = 701
        '>>Alarm: access is denied (bad credential)
        <System.ComponentModel.Description("Alarm: access is denied (bad credential)")> Assa_Denied = 702

        '----------At the moment we don't know this is comming from RF or serial port----------------
        '----------Assa_TamperOpen----------------------------------------------------------------------
        '----------RxAlarm 703--------------------------------------------------------------------------
        '>>Alarm: the door state changes
        <System.ComponentModel.Description("Alarm: the door state changes")> Assa_DoorOpen = 703

        '----------At the moment we don't know this is comming from RF or serial port----------------
        '----------Assa_TamperClose---------------------------------------------------------------------
        '----------RxAlarm 704--------------------------------------------------------------------------
        '>>Alarm: the door state changes
        <System.ComponentModel.Description("Alarm: the door state changes")> Assa_DoorClosed = 704


        '----------At the moment we don't know this is comming from RF or serial port----------------
        '----------Assa_DeadBoltOpen--------------------------------------------------------------------
        '----------RxAlarm 705--------------------------------------------------------------------------
        '>>Alarm: the bolt state changes
        <System.ComponentModel.Description("Alarm: the bolt state changes")> Assa_DeadBoltOpen = 705


        '----------At the moment we don't know this is comming from RF or serial port----------------
        '----------Assa_DeadBoltClosed-------------------------------------------------------------------
        '----------RxAlarm 706---------------------------------------------------------------------------
        '>>Alarm: the bolt state changes
        <System.ComponentModel.Description("Alarm: the bolt state changes")> Assa_DeadBoltClosed = 706

        '----------At the moment we don't know this is comming from RF or serial port----------------
        '----------Assa_LatchOpen------------------------------------------------------------------------
        '----------RxAlarm 707---------------------------------------------------------------------------
        '>>Alarm: the Latch state changes
        <System.ComponentModel.Description("Alarm: the Latch state changes")> Assa_LatchOpen = 707
        '----------At the moment we don't know this is comming from RF or serial port----------------
        '----------Assa_LatchClosed------------------------------------------------------------------------
        '----------RxAlarm 708---------------------------------------------------------------------------
        '>>Alarm: the Latch state changes
        <System.ComponentModel.Description("Alarm: the Latch state changes")> Assa_LatchClosed = 708

        '----------At the moment we don't know this is comming from RF or serial port----------------
        '----------Assa_REXOpen----------------------------------------------------------------------------
        '----------RxAlarm 709-----------------------------------------------------------------------------
        '>>Alarm: the RX state changes
        <System.ComponentModel.Description("Alarm: the RX state changes")> Assa_REXOpen = 709
        '----------At the moment we don't know this is comming from RF or serial port----------------
        '----------Assa_REXClosed----------------------------------------------------------------------------
        '----------RxAlarm 710-----------------------------------------------------------------------------
        '>>Alarm: the RX state changes
        <System.ComponentModel.Description("Alarm: the RX state changes")> Assa_REXClosed = 710

        '>>V3.17
        '>>Re-inserted
        '>>The host attempts to connect to the lockset
        <System.ComponentModel.Description("The host attempts to connect to the lockset")> Assa_ConnectionAttempt = 711
        '>>The host establishes a connecion to the lockset
        <System.ComponentModel.Description("The host establishes a connecion to the lockset")> Assa_ConnectionAttemptSucceeded = 712
        '>>The host fails to establish a connection to the lockset
        <System.ComponentModel.Description("The host fails to establish a connection to the lockset")> Assa_ConnectionAttemptFailed = 713
        '>>Lockset became on-line
        <System.ComponentModel.Description("Lockset became on-line")> Assa_Online = 714
        '>>Lockset became off-line
        <System.ComponentModel.Description("Lockset became off-line")> Assa_Offline = 715

        '>>V3.18
        '>>A communication exception is generated 
        <System.ComponentModel.Description("The host fails to establish a connection to the lockset")> Assa_CommunicationException = 716
        '>>The host fails to decrypt a message from the lockset
        <System.ComponentModel.Description("The host fails to decrypt a message from the lockset")> Assa_DecryptionFailure = 717

        '>>The host starts uploading firmware to the lockset
        <System.ComponentModel.Description("The host starts uploading firmware to the lockset")> Assa_FirmwareUpgradeStarted = 718
        '>>The host completes uploading firmware to the lockset
        <System.ComponentModel.Description("The host completes uploading firmware to the lockset")> Assa_FirmwareUpgradeCompleted = 719
        '>>The host the firmware upload to the lockset fails
        <System.ComponentModel.Description("The host the firmware upload to the lockset fails")> Assa_FirmwareUpgradeFailed = 720

        '>>The lockset reports a door forced
        <System.ComponentModel.Description("The lockset reports a door forced")> Assa_DoorForced = 721
        '>>The lockset reports a door ajar
        <System.ComponentModel.Description("The lockset reports a door ajar")> Assa_DoorAjar = 722
        '>>The lockset reports bolt retracted
        <System.ComponentModel.Description("The lockset reports bolt retracted")> Assa_DeadBoltRetracted = 723
        '>>The lockset reports that a battery check was not performed
        <System.ComponentModel.Description("The lockset reports that a battery check was not performed")> Assa_BatteryCheckNotPerformed = 724
        '>>The lockset reports that a remote authorization request made
        <System.ComponentModel.Description("The lockset reports that a remote authorization request made")> Assa_RemoteAuthorizationRequest = 725
        '>>The lockset reports Key override
        <System.ComponentModel.Description("The lockset reports Key override")> Assa_KeyOverride = 726
        '>>The lockset reports Invalid entry
        <System.ComponentModel.Description("The lockset reports Invalid entry")> Assa_InvalidEntry = 727
        '>>The lockset reports Door secured
        <System.ComponentModel.Description("The lockset reports Door secured")> Assa_DoorSecured = 728
        '>>The lockset reports Mortise state machine failure
        <System.ComponentModel.Description("The lockset reports Mortise state machine failure")> Assa_LockBodyError = 729
        '>>The lockset reports RX Held
        <System.ComponentModel.Description("The lockset reports RX Held")> Assa_RXHeld = 730

        '>>Maximum number of users exceeed
        <System.ComponentModel.Description("Maximum number of users exceeded.")> Assa_MaximumNumberOfUsersExceeded = 731
        '>>The lockset reports a Clock Reset.
        <System.ComponentModel.Description("The lockset reports a Clock Reset.")> Assa_ClockReset = 732
        '>>The lockset reports  Power Failure.
        <System.ComponentModel.Description("The lockset reports power failure.")> Assa_PowerFailure = 733
        '>>The lockset reports DPAC501 Failed.  ?
        <System.ComponentModel.Description("The lockset reports DPAC501 failed.")> Assa_DPAC501Failed = 734

        '>>The lockset reports Panic End.
        <System.ComponentModel.Description("The lockset reports Panic End.")> Assa_PanicEnd = 735
        '>>The lockset reports Time Updated.
        <System.ComponentModel.Description("The lockset reports Time Updated.")> Assa_LocksetTimeUpdated = 736
        '>>The lockset requested a Time Set.
        <System.ComponentModel.Description("The lockset requested a Time Set.")> Assa_LocksetRequestedTimeSet = 737

        '**************************************************************************************************************************************
        'Infinias
        <System.ComponentModel.Description("The wireless reader has a low battery.")> IR_AD400LowBattery = 800
        ''' <summary>
        ''' The IR_ block runs from 800 to 832. Several of its descriptions are word for word the
        ''' same as those in the 900 block, so the number, not the text, tells them apart.
        ''' </summary>
        <System.ComponentModel.Description("The wireless reader has RF communication loss.")> IR_AD400RFLoss = 801
        <System.ComponentModel.Description("The wireless reader has a stalled motor.")> IR_AD400StalledMotor = 802
        <System.ComponentModel.Description("Mechanical override used on the wireless reader (AD-400).")> IR_AD400MechanicalOverride = 803
        <System.ComponentModel.Description("Interior Push Button active on the reader.")> IR_AD400InteriorPushButtonActive = 804
        <System.ComponentModel.Description("Interior Push Button inactive on the reader.")> IR_AD400InteriorPushButtonInActive = 805
        <System.ComponentModel.Description("Dead Bolt Thrown.")> IR_AD400DeadboltExtended = 806
        <System.ComponentModel.Description("Deadbolt Retracted.")> IR_AD400DeadboltRetracted = 807
        <System.ComponentModel.Description("Request To Enter active on the reader.")> IR_AD400RequestToEnterActive = 808
        <System.ComponentModel.Description("Request To Enter inactive on the reader.")> IR_AD400RequestToEnterInactive = 809
        <System.ComponentModel.Description("The Lock Clutch on the reader is active.")> IR_AD400LockClutchActive = 810
        <System.ComponentModel.Description("The Lock Clutch on the reader is inactive.")> IR_AD400LockClutchInactive = 811
        <System.ComponentModel.Description("The wireless reader has a critical battery normal.")> IR_AD400CriticalBatteryNormal = 812
        <System.ComponentModel.Description("The wireless reader has a critical battery trouble.")> IR_AD400CriticalBatteryTrouble = 813
        <System.ComponentModel.Description("Bezel Tamper Alarm")> IR_AD400BezelTamperAlarm = 814
        <System.ComponentModel.Description("Bezel Tamper Secure")> IR_AD400BezelTamperSecure = 815
        <System.ComponentModel.Description("Keyswitch active on the reader.")> IR_AD400KeyswitchActive = 816
        <System.ComponentModel.Description("Keyswitch inactive on the reader.")> IR_AD400KeyswitchInactive = 817
        <System.ComponentModel.Description("The wireless reader has RF communication restored.")> IR_AD400RFLossRestored = 818
        <System.ComponentModel.Description("The wireless reader has a normal motor.")> IR_AD400StalledMotorRestored = 819
        <System.ComponentModel.Description("The wireless reader has a low battery normal.")> IR_AD400LowBatteryNormal = 820
        <System.ComponentModel.Description("Magnetic Tamper Detected")> IR_NDEMagenticTamper = 821
        <System.ComponentModel.Description("Magnetic Tamper Cleared")> IR_NDEMagenticTamperCleared = 822
        <System.ComponentModel.Description("Bluetooth Connection Active")> IR_NDE_BLEIsActive = 823
        <System.ComponentModel.Description("Bluetooth Connection Inactive")> IR_NDE_BLEIsInactive = 824

        ''' <summary>
        ''' The RMRU values 825 to 832 come in pairs, each fault followed by its cleared state.
        ''' </summary>
        <System.ComponentModel.Description("Latch Bolt Secure")> IR_RMRU_LatchBoltSecure = 825
        <System.ComponentModel.Description("Latch Bolt Open")> IR_RMRU_LatchBoltOpen = 826
        <System.ComponentModel.Description("Latch Fault")> IR_RMRU_LatchFault = 827
        <System.ComponentModel.Description("Latch Fault - Cleared")> IR_RMRU_LatchFaultCleared = 828
        <System.ComponentModel.Description("Failure to Dog")> IR_RMRU_FailureToDog = 829
        <System.ComponentModel.Description("Failure to Dog - Cleared")> IR_RMRU_FailureToDogCleared = 830
        <System.ComponentModel.Description("Dogging Slipped")> IR_RMRU_DoggingSlipped = 831
        <System.ComponentModel.Description("Dogging Slipped - Cleared")> IR_RMRU_DoggingSlippedCleared = 832


        '****************************************************************************************************
        'Schlage

        <System.ComponentModel.Description("Low Battery Status - Normal")> SV_BatteryNormal = 850
        ''' <summary>
        ''' SV_ values 850 to 867 come in normal and trouble pairs. The same SV_ prefix appears
        ''' again at 980 to 989 under a different heading.
        ''' </summary>
        <System.ComponentModel.Description("Low Battery - Change Soon")> SV_BatteryTrouble = 851
        <System.ComponentModel.Description("Critical Battery Status - Normal")> SV_CriticalBatteryNormal = 852
        <System.ComponentModel.Description("Critical Low Battery - Change Now")> SV_CriticalBatteryTrouble = 853
        <System.ComponentModel.Description("Escape and Return - Active")> SV_EscapeAndReturnActive = 854
        <System.ComponentModel.Description("Escape and Return - Time Expired")> SV_EscapeAndReturnTimeExpired = 855
        <System.ComponentModel.Description("Read Head - Connected")> SV_ReadHeadConnected = 856
        <System.ComponentModel.Description("Read Head - Disconnected")> SV_ReadHeadDisconnected = 857
        <System.ComponentModel.Description("Lock Sensor - Normal")> SV_LockSensorNormal = 858
        <System.ComponentModel.Description("Lock Sensor - Error")> SV_LockSensorError = 859
        <System.ComponentModel.Description("Hardware Configuration - Normal")> SV_HardwareConfigurationNormal = 860
        <System.ComponentModel.Description("Hardware Configuration - Error")> SV_HardwareConfigurationError = 861
        <System.ComponentModel.Description("Handle Manipulation - Inactive")> SV_HandleManipulationInactive = 862
        <System.ComponentModel.Description("Handle Manipulation - Active")> SV_HandleManipulationActive = 863
        <System.ComponentModel.Description("Magnetic Manipulation - Inactive")> SV_MagneticManipulationInactive = 864
        <System.ComponentModel.Description("Magnetic Manipulation - Active")> SV_MagneticManipulationActive = 865
        <System.ComponentModel.Description("Short Circuit - Normal")> SV_ShortCircuitNormal = 866
        <System.ComponentModel.Description("Short Circuit - Error")> SV_ShortCircuitError = 867
        '****************************************************************************************************
        'Dormakaba

        <System.ComponentModel.Description("Connect Attempt")> DK_ConnectAttempt = 875
        ''' <summary>
        ''' The DK_ block runs from 875 to 889 without gaps.
        ''' </summary>
        <System.ComponentModel.Description("Connect Pass")> DK_ConnectPass = 876
        <System.ComponentModel.Description("Set Clock")> DK_SetClock = 877
        <System.ComponentModel.Description("Issue Code Update Needed")> DK_IssueCodeUpdateNeeded = 878
        <System.ComponentModel.Description("Remote Entry, Secretary")> DK_RemoteEntrySecretary = 879
        <System.ComponentModel.Description("Updated User Parameters")> DK_UpdatedUserParameters = 880
        <System.ComponentModel.Description("Updated Schedules")> DK_UpdatedSchedules = 881
        <System.ComponentModel.Description("Updated Card Formats")> DK_UpdatedCardFormats = 882
        <System.ComponentModel.Description("Updated Configuration")> DK_UpdatedConfiguration = 883
        <System.ComponentModel.Description("Switched to Battery Power")> DK_SwitchedToBatteryPower = 884
        <System.ComponentModel.Description("Switched to External Power")> DK_SwitchedToExternalPower = 885
        <System.ComponentModel.Description("Controller near user capacity")> DK_ControllerNearCapacity = 886
        <System.ComponentModel.Description("Controller reached user capacity")> DK_ControllerReachedCapacity = 887
        <System.ComponentModel.Description("Wi-Q Portal Firmware Update")> DK_PortalFirmwareUpdate = 888
        <System.ComponentModel.Description("Wi-Q Portal Radio Start Failed")> DK_PortalRadioStartFailed = 889
        '****************************************************************************************************
        'Aperio

        <System.ComponentModel.Description("The wireless reader (Aperio) has a low battery.")> AperioLowBattery = 900
        ''' <summary>
        ''' Values 900 to 934 mirror much of the 800 block and add cache and pairing events from 925
        ''' to 934.
        ''' </summary>
        <System.ComponentModel.Description("The wireless reader (Aperio) has RF communication loss.")> AperioRFLoss = 901
        <System.ComponentModel.Description("The wireless reader (Aperio) has a stalled motor.")> AperioStalledMotor = 902
        <System.ComponentModel.Description("Mechanical override used on the wireless reader (Aperio).")> AperioMechanicalOverride = 903
        <System.ComponentModel.Description("The wireless reader (Aperio) has Radio Disturbance.")> AperioRadioDisturbance = 904
        <System.ComponentModel.Description("The wireless reader (Aperio) has an Unknown Fault. Lockset not paired with Hub.")> AperioUnknownFault = 905
        <System.ComponentModel.Description("Interior Push Button active on the reader.")> AperioInteriorPushButtonActive = 906
        <System.ComponentModel.Description("Interior Push Button inactive on the reader.")> AperioInteriorPushButtonInActive = 907
        <System.ComponentModel.Description("Dead Bolt Thrown.")> AperioDeadboltExtended = 908
        <System.ComponentModel.Description("Deadbolt Retracted.")> AperioDeadboltRetracted = 909
        <System.ComponentModel.Description("Request To Enter active on the reader.")> AperioRequestToEnterActive = 910
        <System.ComponentModel.Description("Request To Enter inactive on the reader.")> AperioRequestToEnterInactive = 911
        <System.ComponentModel.Description("The Lock Clutch on the reader is active.")> AperioLockClutchActive = 912
        <System.ComponentModel.Description("The Lock Clutch on the reader is inactive.")> AperioLockClutchInactive = 913
        <System.ComponentModel.Description("The wireless reader (Aperio) has a critical battery normal.")> AperioCriticalBatteryNormal = 914
        <System.ComponentModel.Description("The wireless reader (Aperio) has a critical battery trouble.")> AperioCriticalBatteryTrouble = 915
        <System.ComponentModel.Description("Bezel Tamper Alarm")> AperioBezelTamperAlarm = 916
        <System.ComponentModel.Description("Bezel Tamper Secure")> AperioBezelTamperSecure = 917
        <System.ComponentModel.Description("Keyswitch active on the reader.")> AperioKeyswitchActive = 918
        <System.ComponentModel.Description("Keyswitch inactive on the reader.")> AperioKeyswitchInactive = 919
        <System.ComponentModel.Description("The wireless reader (Aperio) has RF communication restored.")> AperioRFLossRestored = 920
        <System.ComponentModel.Description("The wireless reader (Aperio) has a normal motor.")> AperioStalledMotorRestored = 921
        <System.ComponentModel.Description("The wireless reader (Aperio) has a low battery normal.")> AperioLowBatteryNormal = 922
        <System.ComponentModel.Description("Escape and Return - Active")> AperioEscapeAndReturnActive = 923
        <System.ComponentModel.Description("Escape and Return - Time Expired")> AperioEscapeAndReturnTimeExpired = 924
        <System.ComponentModel.Description("Dynamic Cache cleared (Aperio)")> AperioDynamicCacheCleared = 925
        <System.ComponentModel.Description("Static Cache cleared (Aperio)")> AperioStaticCacheCleared = 926
        <System.ComponentModel.Description("Credential Add or Delete Failure (Aperio)")> AperioCredentialFailure = 927
        <System.ComponentModel.Description("Credential Management Failure (Aperio)")> AperioCredentialManagementFailure = 928
        <System.ComponentModel.Description("Cache Parameters Updated (Aperio)")> AperioCacheParametersUpdated = 929
        <System.ComponentModel.Description("Dynamic and Static Cache cleared (Aperio)")> AperioDynamicAndStaticCacheCleared = 930
        <System.ComponentModel.Description("Dynamic and Static Cache disabled (Aperio)")> AperioDynamicAndStaticCacheDisabled = 931
        <System.ComponentModel.Description("Static Cache - Credential Updated (Aperio)")> AperioStaticCacheCredentialUpdated = 932
        <System.ComponentModel.Description("Static Cache - Credential Removed (Aperio)")> AperioStaticCacheCredentialRemoved = 933
        <System.ComponentModel.Description("Lock paired with Hub (Aperio)")> AperioLockPairedWithHub = 934
        '****************************************************************************************************
        'Elevator Destination Dispatch
        <System.ComponentModel.Description("Elevator Destination Dispatch - DEC ONLINE")> DestinationDispatchDECOnline = 940
        ''' <summary>
        ''' The destination-dispatch online and offline values are 940 and 941.
        ''' </summary>
        <System.ComponentModel.Description("Elevator Destination Dispatch - DEC OFFLINE")> DestinationDispatchDECOffline = 941
        '***************************************************************************************************
        'Elevator Access Request
        <System.ComponentModel.Description("Access Denied - Elevator Floor not served")> AccessDeniedElevatorFloorNotServed = 950
        ''' <summary>
        ''' The elevator denial reasons are 950 to 953.
        ''' </summary>
        <System.ComponentModel.Description("Access Denied - Elevator Floor Request Not Authorized")> AccessDeniedElevatorFloorNotAuthorized = 951
        <System.ComponentModel.Description("Access Denied - Elevator Timeout")> AccessDeniedElevatorTimeout = 952
        <System.ComponentModel.Description("Access Denied - Elevator Unknown Error")> AccessDeniedElevatorUnknownError = 953
        '****************************************************************************************************
        'Local Verification and Offline Access List
        <System.ComponentModel.Description("Access Granted, No Entry - Local Verification")> AccessGrantedNoEntryLocalVerification = 954
        ''' <summary>
        ''' Values 954 to 958 add local-verification, escort and occupancy outcomes, next to the
        ''' older grant and deny values in the 1 to 26 range.
        ''' </summary>
        <System.ComponentModel.Description("Access Granted - Local Verification")> AccessGrantedLocalVerification = 955
        <System.ComponentModel.Description("Access Granting - Pending Escort Card")> AccessGrantingPendingEscort = 956
        <System.ComponentModel.Description("Access Denied - Occupancy Count Violation")> AccessDeniedOccupancyCountViolation = 957
        <System.ComponentModel.Description("Access Denied - Credential Pending Elsewhere")> AccessDeniedCredentialPendingElsewhere = 958
        '****************************************************************************************************
        'PKI error codes
        <System.ComponentModel.Description("Offline Access List Invalid Card Data Format")> SV_OfflineAccessListInvalidCardFormat = 980
        ''' <summary>
        ''' 980 to 989 reuse the SV_ prefix of the 850 block. 990 to 996 then cover the offline
        ''' access list itself.
        ''' </summary>
        <System.ComponentModel.Description("Command Mismatch - Delayed Response From Lock Node")> SV_CommandMismatchDelayedResponse = 981
        <System.ComponentModel.Description("Offline Access List Invalid Card Data Setup Number")> SV_OfflineAccessListInvalidCardSetupNumber = 982
        <System.ComponentModel.Description("Hardware Mismatch - Contact Support Technician")> SV_HardwareMismatch = 983
        <System.ComponentModel.Description("Delayed Lock Node Response - Command Not Executed")> SV_DelayedNodeResponse = 984
        <System.ComponentModel.Description("Invalid Message - AES Encryption Configuration Invalid")> SV_AESConfigInvalid = 985
        <System.ComponentModel.Description("Lock Node Did Not Respond to Command")> SV_NoNodeResponseCommandNotExecuted = 986
        <System.ComponentModel.Description("Message Type Not Supported - Check Lock Node Firmware")> SV_MessageTypeNotSupported = 987
        <System.ComponentModel.Description("Command Mismatch - Check Real Time Status of Lock Node")> SV_CommandMisMatch = 988
        <System.ComponentModel.Description("Command Not Executed - Check Status of Lock Node")> SV_CommandNotExecuted = 989
        <System.ComponentModel.Description("Offline Access List Enabled")> OfflineAccessListEnabled = 990
        <System.ComponentModel.Description("Offline Access List Disabled")> OfflineAccessListDisabled = 991
        <System.ComponentModel.Description("Offline Access List Credential Added")> OfflineAccessListCredentialAdded = 992
        <System.ComponentModel.Description("Offline Access List Credential Deleted")> OfflineAccessListCredentialDeleted = 993
        <System.ComponentModel.Description("Offline Access List Credential Clear")> OfflineAccessListCredentialClear = 994
        <System.ComponentModel.Description("Offline Access List Count (Local Verification)")> OfflineAccessListCountLocalVerification = 995
        <System.ComponentModel.Description("Offline Access List Count (Whitelist)")> OfflineAccessListCountWhitelist = 996

        '****************************************************************************************************
        'DESFire Cached Lock Events
        <System.ComponentModel.Description("Access Granted - Known Card from Cache")> AccessGrantedKnownCardFromCache = 997
        ''' <summary>
        ''' The cached-card grant and deny values are 997 and 998. 999 is unused.
        ''' </summary>
        <System.ComponentModel.Description("Access Denied - Known Card from Cache")> AccessDeniedKnownCardFromCache = 998

        ''' <summary>
        ''' The badge-printing value stands alone at 1000.
        ''' </summary>
        <System.ComponentModel.Description("An operator has printed a badge.")> Operator_PrintedBadge = 1000

        '****************************************************************************************************
        ' SCP Access Manager User Logins
        <System.ComponentModel.Description("Over-Watch Login Online")> SCPOverWatchLoginOnline = 1010
        ''' <summary>
        ''' These login values, 1010 and 1011, are separate from ClientLogin and ClientLogout at 167
        ''' and 168.
        ''' </summary>
        <System.ComponentModel.Description("Over-Watch Login Offline")> SCPOverWatchLoginOffline = 1011


        '****************************************************************************************************
        ' Cloud Database Backups
        <System.ComponentModel.Description("Cloud Database Backup Started")> CloudDatabaseBackupStarted = 1020
        ''' <summary>
        ''' Cloud backup events run 1020 to 1023. Progress (1021) falls between Started and Failed,
        ''' so the last value is Completed rather than Failed.
        ''' </summary>
        <System.ComponentModel.Description("Cloud Database Backup Progress")> CloudDatabaseBackupProgress = 1021
        <System.ComponentModel.Description("Cloud Database Backup Failed")> CloudDatabaseBackupFailed = 1022
        <System.ComponentModel.Description("Cloud Database Backup Completed")> CloudDatabaseBackupCompleted = 1023

    End Enum

    '******************************************************************************************************************
    Enum enumRecordingOption
        '******************************************************************************************************************
        <System.ComponentModel.Description("Do Nothing")> DoNothing = 0
        ''' <summary>
        ''' The recording options follow a bit pattern: 1 records the camera, 2 records the
        ''' composite, 4 shows the camera and 8 shows the composite. For example, 7 = 4 + 2 + 1,
        ''' which is ShowCameraRecordBoth. Every combination from 0 to 15 has a named member.
        ''' </summary>
        <System.ComponentModel.Description("Record Camera")> RecordCamera = 1
        <System.ComponentModel.Description("Record Composite")> RecordComposite = 2
        <System.ComponentModel.Description("Record Camera and Composite")> RecordBoth = 3

        ''' <summary>
        ''' Adding 4, the show-camera bit, to each of the values 0 to 3 gives 4 to 7.
        ''' </summary>
        <System.ComponentModel.Description("Show Camera")> ShowCamera = 4
        <System.ComponentModel.Description("Show Camera, Record Camera")> ShowCameraRecordCamera = 5
        <System.ComponentModel.Description("Show Camera, Record Composite")> ShowCameraRecordComposite = 6
        <System.ComponentModel.Description("Show Camera, Record Both")> ShowCameraRecordBoth = 7

        ''' <summary>
        ''' Adding 8, the show-composite bit, to each of the values 0 to 3 gives 8 to 11.
        ''' </summary>
        <System.ComponentModel.Description("Show Composite")> ShowComposite = 8
        <System.ComponentModel.Description("Show Composite, Record Camera")> ShowCompositeRecordCamera = 9
        <System.ComponentModel.Description("Show Composite, Record Composite")> ShowCompositeRecordComposite = 10
        <System.ComponentModel.Description("Show Composite, Record Both")> ShowCompositeRecordBoth = 11

        ''' <summary>
        ''' Setting both show bits (4 + 8 = 12) and adding each record value 0 to 3 gives 12 to 15.
        ''' </summary>
        <System.ComponentModel.Description("Show Both")> ShowBoth = 12
        <System.ComponentModel.Description("Show Both, Record Camera")> ShowBothRecordCamera = 13
        <System.ComponentModel.Description("Show Both, Record Composite")> ShowBothRecordComposite = 14
        <System.ComponentModel.Description("Show Both, Record Both")> ShowBothRecordBoth = 15

    End Enum

    '******************************************************************************************************************
    Enum enumGlobalOptions
        '******************************************************************************************************************
        <System.ComponentModel.Description("Normal Input")> NormalInput = 0
        ''' <summary>
        ''' GlobalOption holds one of these three values. They are plain alternatives numbered 0 to
        ''' 2, not bit flags, so they are not combined.
        ''' </summary>
        <System.ComponentModel.Description("Global Lock Input")> GlobalLockInput = 1
        <System.ComponentModel.Description("Global Unlock Input")> GlobalUnlockInput = 2

    End Enum
End Class
