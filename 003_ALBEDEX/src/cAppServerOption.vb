Imports System.Data
Imports System.Data.SqlClient
''' <summary>
''' A key/value server option. It has no USN, so mbAudit is never raised here. Only mbDirty tracks
''' changes.
''' </summary>
<Serializable()> _
Public Class cAppServerOption
    Inherits ObjectBase
#Region "Declarations"
    ''' <summary>
    ''' Holds all three string fields, and every property reads and writes this one structure
    ''' directly.
    ''' </summary>
    Private msData As sAppServerOption
#End Region

#Region "Constructors"
    Public Sub New()
        msData = New sAppServerOption
        mClassName = "AppServerOption"
    End Sub
    ''' <summary>
    ''' The given structure is used as it is and mbDirty is not set, so a wrapped record counts as
    ''' unchanged until a setter changes a value.
    ''' </summary>
    Public Sub New(ByVal sData As sAppServerOption)
        msData = sData
        mClassName = "AppServerOption"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
    End Sub
#End Region

#Region "Properties"
    Public Property AppServerOptionID() As String
        Get
            Return msData.AppServerOptionID
        End Get
        Set(ByVal Value As String)
            ' Only a real change sets mbDirty. Because Visual Basic string comparison treats
            ' Nothing and "" as equal, replacing Nothing with "" leaves the flag as it was.
            If msData.AppServerOptionID <> Value Then
                msData.AppServerOptionID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property OptionKey() As String
        Get
            Return msData.OptionKey
        End Get
        Set(ByVal Value As String)
            If msData.OptionKey <> Value Then
                msData.OptionKey = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property OptionValue() As String
        Get
            Return msData.OptionValue
        End Get
        Set(ByVal Value As String)
            If msData.OptionValue <> Value Then
                msData.OptionValue = Value
                mbDirty = True
            End If
        End Set
    End Property
#End Region

#Region "Methods - Public"
    ''' <summary>
    ''' Returns True only when execReader succeeds and reading a row and loading it into this object
    ''' throw no exception. For example, an sID of O'Neil is sent as 'O''Neil' inside the SQL text.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            With New DAC
                ' Quotes are doubled as in the other loaders. Any failure or exception gives
                ' False.
                If .execReader("exec usp_AppServerOption_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                    .LoadSchema()
                    .mdataReader.Read()
                    .LoadObject(Me)
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Overrides Function ParamString() As String
        ' Three values, always in ID, key, value order.
        Return MyBase.CleanDataString(msData.AppServerOptionID, _
            msData.OptionKey, _
            msData.OptionValue)
    End Function
    Public Overrides Function PrimaryKeyString() As String
        ' A Nothing ID gives "" rather than an exception.
        If Me.AppServerOptionID Is Nothing Then Return "" Else Return Me.AppServerOptionID.ToString
    End Function
    ''' <summary>
    ''' Each call replaces any existing ID with a fresh GUID in its default 36-character hyphenated
    ''' form.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ' Assigning through the property also marks the new object dirty.
        AppServerOptionID = Guid.NewGuid.ToString
    End Sub
#End Region


End Class
