Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression
Imports System.Text

''' <summary>
''' Input parameters are: SPM number, AES command and SessionKey Assigns a new session key associated with an
''' authenticated SuperUser account with the AES key issued with this command. 
''' </summary>
<Serializable()> _
Public Class Command_SPM_Encryption
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' Stored as Integer; the AESCommand property converts to and from AESCmd.
    ''' </summary>
    Private _AESCommand As Integer
    Private _AESKey As String
#End Region


    ''' <summary>
    ''' AES command
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property AESCommand() As AESCmd
        Get
            AESCommand = _AESCommand
        End Get
        Set(ByVal Value As AESCmd)
            _AESCommand = Value
        End Set
    End Property


    ''' <summary>
    ''' AES Key
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Public Property AESKey() As String
        Get
            Return _AESKey
        End Get
        Set(ByVal Value As String)
            _AESKey = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Command is sent in format: "212 SPM# [AesCmd] [SessionKey]"
        'Since SessionKey is 0 and Authentication will not check this, we can fill it with just 0

        Dim _temp As String = "212 " & SPMNumber & " " & AESCommand & " " & AESKey

        ' _temp already holds a line with the raw key. If anything below throws, that form is
        ' returned instead of the hex-encoded one.
        Try

            Dim sb As New StringBuilder
            'The SetNewSessionKey command in SPM needs to be sent in Hex, and a String.
            If AESKey Is Nothing Then
                ' ToString writes this default back into AESKey, so the object keeps it after the
                ' call.
                AESKey = "YOUR_DEFAULT_KEY"
            End If
            ' PadRight only lengthens, so a key longer than 16 characters stays whole and is cut
            ' after encoding.
            Dim str As String = AESKey.PadRight(16, "F"c)
            For Each c As Char In str.ToArray
                ' Hex does not zero-pad, so a character encodes to two digits only when its code
                ' is 16 or more. "AB" pads to "ABFFFFFFFFFFFFFF" and encodes as "4142" followed by
                ' fourteen "46", 32 digits in all.
                Dim s = Hex(Asc(c))
                sb.Append(s)
            Next
            Dim sSession = sb.ToString
            ' Keeps the first 32 hex digits, which is the first 16 characters of a longer key when
            ' each character encodes to two digits.
            If sSession.Length > 32 Then
                sSession = sSession.Substring(0, 32)  ' leave only first 32 characters
            End If


            ' Only the set-master-key commands and the Case Else ones (AES_Off 0 and
            ' AES_Enable_Test 5) carry the encoded key. All the others send just the command
            ' number.
            Select Case AESCommand
                Case AESCmd.AES_New_SK
                    _temp = "212 " & SPMNumber & " " & AESCommand

                Case AESCmd.AES_Enable_MK1, AESCmd.AES_Enable_MK2
                    _temp = "212 " & SPMNumber & " " & AESCommand


                Case AESCmd.AES_CombineKeysFor256bit
                    _temp = "212 " & SPMNumber & " " & AESCommand


                Case AESCmd.AES_Set_MK1, AESCmd.AES_Set_MK2
                    _temp = "212 " & SPMNumber & " " & AESCommand & " " & sSession

                Case AESCmd.AES_Transfer_MK1, AESCmd.AES_Transfer_MK2
                    _temp = "212 " & SPMNumber & " " & AESCommand

                Case Else
                    _temp = "212 " & SPMNumber & " " & AESCommand & " " & sSession


            End Select

        Catch ex As Exception

        End Try

        Return _temp

    End Function

    ''' <summary>
    ''' Enumerates the possible the AES Command Key values.
    ''' </summary>
    Public Enum AESCmd

        ' #Define AES_Off			0		// disable the encryption algorithm
        AES_Off

        '#Define AES_Set_MK1		1		// set master key 1 Not used in code
        AES_Set_MK1

        '#Define AES_Set_MK2		2		// set master key 2 Not used in code
        AES_Set_MK2

        '#Define AES_Enable_MK1		3		// enable master key 1
        AES_Enable_MK1

        '#Define AES_Enable_MK2		4		// enable master key 2
        AES_Enable_MK2

        '#Define AES_Enable_Test	5		// enable test master key
        AES_Enable_Test

        '#Define AES_New_SK		6		// create a new session key
        AES_New_SK

        '#Define AES_Transfer_MK1	7		// upload MK1 from the apc Not used in code
        AES_Transfer_MK1

        '#Define AES_Transfer_MK2	8		// upload MK2 from the apc	Not used in code
        AES_Transfer_MK2

        '9		// combine two 128 bit keys MK1 and MK2 into one 256 bit key	
        AES_CombineKeysFor256bit

    End Enum

End Class
