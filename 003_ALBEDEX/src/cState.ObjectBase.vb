' Wraps one state record, an ID string and a description, held in a private sState value, and
' exposes each field through a property that sets the inherited mbDirty flag only when the value
' actually changes. GetByKeyWithChildren fills the object from a stored procedure through DAC,
' while ParamString, PrimaryKeyString and NewPrimaryKey supply the overrides that ObjectBase
' expects.
Imports System.Data.SqlClient
Imports ALBEDEX.ExceptionHandler
Imports ALBEDEX.CompanyLogic
Imports System.Xml.Serialization
Imports System.ComponentModel

<Serializable()> Public Class cState
    Inherits ObjectBase
    ' Constructors

    Public Sub New()
        MyBase.New()
        Me.mClassName = "State"
    End Sub

    Public Sub New(ByVal sData As sState)
        MyBase.New()
        ' Field initializers run after MyBase.New and before this line, so the passed sData
        ' replaces the default value created for msData.
        Me.msData = sData
        Me.mClassName = "State"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
    End Sub
    Private msData As New sState

    Public Property StateID As String
        Get
            Return msData.StateID
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing as "", so changing a Nothing ID to "" does not
            ' mark the object dirty.
            If (msData.StateID <> value) Then
                msData.StateID = value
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
                ' Single quotes in the ID are doubled so that it stays one SQL string literal, and
                ' a Nothing ID is sent as ''.
                If .execReader("exec usp_State_GetByKey_WithChildren '" & If(sID, "").Replace("'", "''") & "'", "", "", "", "", "") Then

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


    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    '' Utility Methods
    ''
    '' ParamString()
    '' PrimaryKeyString()
    '' NewPrimaryKey()
    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=


    Public Overrides Function ParamString() As String
        Return Me.CleanDataString(Me.StateID, Me.Description)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Returns "" rather than failing when no ID has been assigned yet.
        Return If(Me.StateID Is Nothing, "", Me.StateID.ToString)
    End Function


    Public Overrides Sub NewPrimaryKey()
        Me.StateID = Guid.NewGuid().ToString
    End Sub


End Class
