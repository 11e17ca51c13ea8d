Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>Allows the APC (smart card) ID to be overridden. Id (id) is declared in the ALBEDEX_Defines.vb file. 
''' Item scope must be global). 
''' Input parms: APC (card database) Id. 
''' i.e.: Me.sendCommand(316 & esc & Me.SPMNumber() & esc & Me.ItemNumber() & esc & myIni.CardID)
'''- Verifies the current user has the correct TransactionCmd privilege. 
'''- Sets the current users APC Id to the Id specified. 
''' Note: For 316, all four parts of the command must be present (the ID command, SPM number, Item number, and 
'''APC ID )
'''- Must do APC verification before sending ID to SPM. 
''' </summary>
<Serializable()> _
Public Class Command_SPM_SetID
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' The command code written is 318, and only the SPM number and this ID follow it.
    ''' </summary>
    Private _sAPCID As Int16
#End Region

    ''' <summary>
    ''' APC ID
    ''' </summary>
    ''' <value>Short</value>
    ''' <returns>Short</returns>
    Public Property APCId() As Int16
        Get
            Return _sAPCID
        End Get
        Set(ByVal Value As Int16)
            ' Negative IDs are ignored and the previous one is kept, so the value sent is always
            ' 0-32767.
            If Value > -1 Then
                _sAPCID = Value
            End If
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "318 [SPM#] [APC Id]"
        Return "318 " & SPMNumber & " " & APCId
    End Function

End Class
