Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>Sets non-volatile arguments in specified module. Id (id) is declared in the ALBEDEX_Defines.vb file. 
''' Id scope must be global). 
''' Format is: 330 [SPM#] [NVArgument#] [SioNumber] [NVArgValue] [NVAuthorizationCode]
''' The default value set in firmware for [NVAuthorizationCode] is 771231215L as long value.
''' Input parms: NVArgument, NVSioNumber, NVArgValue, NVAuthorizationCode, SerialNumber 
''' WARNING: This command has been noted to potentially brick SPM/SIO/APC/IRC/8AP/8RP/ boards. Use of this
''' command is etirely at the command sender's risk!
''' SerialNumber:
''' -Added to push the serial number into the flash. Continuing on from the previous work I did using the Serial
''' Number tool.
''' -Added to push the serial number into the EEPROM: 50 [SPM#] [addr de EEPROM read/write] [buffer] [nbre byte a transferer]
''' OEM code in hex
''' Setting EEPROM is now used only to set the 
''' Serial number. It will no longer be used to set OEM code or ip address or netmask
''' -Added for MAC address programming: 330 [SPM#] [Argument 15] [0] [0] [771231215L]</summary>
<Serializable()> _
Public Class Command_SPM_NonVolatileArgument
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' None of these values is range-checked. Only the MAC address case in ToString changes any of
    ''' them.
    ''' </summary>
    Private _NVArgumnent As Integer
    Private _NVSioNumber As Integer
    Private _NVArgValue As Long
    Private _NVAuthorizationCode As Long
    Private _SerialNumber As Integer
#End Region

    ''' <summary>
    ''' NVArgument
    ''' This sets the required argument type and is stored in cosole.cfg file
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property NVArgument() As NVType
        Get
            ' The Integer field converts to NVType on read.
            NVArgument = _NVArgumnent
        End Get
        Set(ByVal Value As NVType)
            _NVArgumnent = Value
        End Set
    End Property

    ''' <summary>
    ''' NVSioNumber
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property NVSioNumber() As Integer
        Get
            Return _NVSioNumber
        End Get
        Set(ByVal Value As Integer)
            _NVSioNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' NVArgValue
    ''' </summary>
    ''' <value>Long</value>
    ''' <returns>Long</returns>
    Public Property NVArgValue() As Long
        Get
            Return _NVArgValue
        End Get
        Set(ByVal Value As Long)
            _NVArgValue = Value
        End Set
    End Property

    ''' <summary>
    ''' NVAuthorizationCode
    ''' </summary>
    ''' <value>Long</value>
    ''' <returns>Long</returns>
    Public Property NVAuthorizationCode() As Long
        Get
            Return _NVAuthorizationCode
        End Get
        Set(ByVal Value As Long)
            _NVAuthorizationCode = Value
        End Set
    End Property

    ''' <summary>
    ''' SerialNumber
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property SerialNumber() As Integer
        Get
            Return _SerialNumber
        End Get
        Set(ByVal Value As Integer)
            _SerialNumber = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "330 [SPM#] [NVArgument#] [SioNumber] [NVArgValue] [NVAuthorizationCode]"
        Select Case Me.NVArgument
            Case NVType.NXT_MSC_SetMACAddress
                ' ToString overwrites the caller's authorization code and SIO number and leaves
                ' them on the object. A later use of the same instance with another argument type
                ' still carries them.
                NVAuthorizationCode = 771231215L
                NVSioNumber = 0   'not needed for the MAC address write
        End Select


        ' NVArgument goes out as its number, so NXT_MSC_SetMACAddress is sent as 15.
        Return "330 " & SPMNumber & " " & NVArgument & " " & NVSioNumber & " " & NVArgValue & " " & NVAuthorizationCode

    End Function

    ''' <summary>
    ''' Enumerates the possible NV argument values
    ''' </summary>
    Public Enum NVType
        APC_hardwarerev = 11
        ''' <summary>
        ''' Members without a value continue from the one before, so this is 12 and APC_OEMcode is
        ''' 13. Inserting a member here shifts every code after it.
        ''' </summary>
        APC_serialnumber
        APC_OEMcode
        APC_Unlock                  '0x0E, 14
        NXT_MSC_SetMACAddress       '0x0F, 15 
        SIO_hardwarerev = 31        '0x1F,
        ''' <summary>
        ''' Continues from 31, so this is 32 and SIO_OEMcode is 33.
        ''' </summary>
        SIO_serialnumber            ' ) 0x20,
        SIO_OEMcode                 ' ) 0x21,
        SetIPAddress = 100          '0x64, // added December 11, 2008 so we can connect to the SPM to receive commands. 
        ''' <summary>
        ''' Continues from 100, so this is 101 and NXT_MSC_EraseConvert is 102.
        ''' </summary>
        SetNetMask                  '0x65, // added December 11, 2008 so we can connect to the SPM to receive commands. 
        NXT_MSC_EraseConvert        '0x66, 102
    End Enum

End Class
