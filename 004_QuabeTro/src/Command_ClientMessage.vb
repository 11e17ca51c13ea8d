' Describes a message addressed to one or more kinds of client, chosen through a flags enum. It
' also carries two general-purpose slots each for integers, strings and dates, whose meaning this
' class does not fix. The Description attributes from System.ComponentModel attach display text to
' each client kind.
Imports System.ComponentModel

<Serializable>
Public Class Command_ClientMessage
    Inherits QuabeTro.baseCommand
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each value is a separate bit, so kinds combine with Or: MainUI Or MapsUI is 5, and
    ''' (ClientType And EVRUI) &lt;&gt; 0 tests for one kind. All is 255, which sets every bit up to
    ''' 128 and so covers each listed kind.
    ''' </summary>
    <Flags>
    Public Enum enumClientType
        <Description("None")>
        None = 0

        <Description("Main UI")>
        MainUI = 1

        <Description("EVR UI")>
        EVRUI = 2

        <Description("Maps UI")>
        MapsUI = 4

        <Description("GLS Service")>
        GLSService = 8

        <Description("EVMS Service")>
        EVMSService = 16

        <Description("All")>
        All = 255
    End Enum

    Private mClientType As enumClientType
    Private mVariableAsInt1 As Integer
    Private mVariableAsInt2 As Integer
    Private mVariableAsString1 As String
    Private mVariableAsString2 As String
    ''' <summary>
    ''' The date slots hold DateTime.MinValue until they are set.
    ''' </summary>
    Private mVariableAsDate1 As DateTime
    Private mVariableAsDate2 As DateTime

    Public Property ClientType As enumClientType
        Get
            Return mClientType
        End Get
        Set(ByVal value As enumClientType)
            mClientType = value
        End Set
    End Property

    Public Property VariableAsInt1 As Integer
        Get
            Return mVariableAsInt1
        End Get
        Set(ByVal value As Integer)
            mVariableAsInt1 = value
        End Set
    End Property

    Public Property VariableAsInt2 As Integer
        Get
            Return mVariableAsInt2
        End Get
        Set(ByVal value As Integer)
            mVariableAsInt2 = value
        End Set
    End Property

    Public Property VariableAsString1 As String
        Get
            Return mVariableAsString1
        End Get
        Set(ByVal value As String)
            mVariableAsString1 = value
        End Set
    End Property

    Public Property VariableAsString2 As String
        Get
            Return mVariableAsString2
        End Get
        Set(ByVal value As String)
            mVariableAsString2 = value
        End Set
    End Property

    Public Property VariableAsDate1 As DateTime
        Get
            Return mVariableAsDate1
        End Get
        Set(ByVal value As DateTime)
            mVariableAsDate1 = value
        End Set
    End Property

    Public Property VariableAsDate2 As DateTime
        Get
            Return mVariableAsDate2
        End Get
        Set(ByVal value As DateTime)
            mVariableAsDate2 = value
        End Set
    End Property

End Class
