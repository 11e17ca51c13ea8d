Imports System.Xml.Serialization

''' <summary>
''' Builds command 338 for a wireless lock on one reader. The header is space-separated
''' decimals; the body is a byte count followed by hex text, laid out by Protocol and
''' CommandType. A Protocol or CommandType value with no case in ToString yields only the
''' header.
''' </summary>
<Serializable()> _
Public Class Command_SV_OfflineAccess
    Inherits baseCommand

    Private _cardnumber As Int64
    Private _rdrnumber As Short
    Private _commandtype As enCommandType
    Private _localverification As enLocalVerification
    Private _OAL As enOAL
    Private _removetype As enRemoveType
    Private _setupnumber As Short
    Private _protocol As enProtocol
    Private _OALAperio As enOALAperio
    Private _removetypeAperio As enRemoveTypeAperio
    Private _aperiocachesize As Integer
    Private _aperioexpiretype As enAperioExpireType
    Private _aperioexpiretimeorcount As UInt32
    Private _aperiocredentialblockdata As enAperioCredentialBlockData
    Private _aperiocredentialblocktype As enAperioCredentialBlockType
    Private _aperiocredentiallength As Integer


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Always sent as hex, never as decimal text; the layout of the hex differs between the two
    ''' protocols.
    ''' </summary>
    Public Property Cardnumber() As Int64
        Get
            Return _cardnumber
        End Get
        Set(ByVal value As Int64)
            _cardnumber = value
        End Set
    End Property
    Public Property ReaderNumber() As Short
        Get
            Return _rdrnumber
        End Get
        Set(ByVal value As Short)
            ' Values outside 0-63 are ignored and the previous reader number stays.
            If value > -1 And value < 64 Then
                _rdrnumber = value
            End If
        End Set
    End Property
    Public Property CommandType() As enCommandType
        Get
            Return _commandtype
        End Get
        Set(ByVal value As enCommandType)
            _commandtype = value
        End Set
    End Property
    ''' <summary>
    ''' ToString reads this only for SimonsVoss removals.
    ''' </summary>
    Public Property RemoveType() As enRemoveType
        Get
            Return _removetype
        End Get
        Set(ByVal value As enRemoveType)
            _removetype = value
        End Set
    End Property
    ''' <summary>
    ''' ToString reads this only for Aperio removals.
    ''' </summary>
    Public Property RemoveTypeAperio() As enRemoveTypeAperio
        Get
            Return _removetypeAperio
        End Get
        Set(ByVal value As enRemoveTypeAperio)
            _removetypeAperio = value
        End Set
    End Property
    ''' <summary>
    ''' ToString reads this only for SimonsVoss credentials.
    ''' </summary>
    Public Property LocalVerification() As enLocalVerification
        Get
            Return _localverification
        End Get
        Set(ByVal value As enLocalVerification)
            _localverification = value
        End Set

    End Property
    ''' <summary>
    ''' ToString reads this only for the SimonsVoss offline access switch.
    ''' </summary>
    Public Property OALEnableDisable() As enOAL
        Get
            Return _OAL
        End Get
        Set(ByVal value As enOAL)
            _OAL = value
        End Set
    End Property
    ''' <summary>
    ''' ToString reads this only for the Aperio offline access switch.
    ''' </summary>
    Public Property OALAperio() As enOALAperio
        Get
            Return _OALAperio
        End Get
        Set(ByVal value As enOALAperio)
            _OALAperio = value
        End Set
    End Property
    Public Property SetupNumber() As Short
        Get
            Return _setupnumber
        End Get
        Set(ByVal value As Short)
            ' Limited to 0-4 so it stays one digit and the "0" prefix in ToString makes
            ' exactly one hex byte.
            If value > -1 And value < 5 Then
                _setupnumber = value
            End If
        End Set
    End Property
    Public Property Protocol() As enProtocol
        Get
            Return _protocol
        End Get
        Set(ByVal value As enProtocol)
            _protocol = value
        End Set
    End Property
    ''' <summary>
    ''' Sent as four bytes lowest first, e.g. 300, which is 12C hex, becomes "2C010000".
    ''' </summary>
    Public Property AperioCacheSize() As Integer
        Get
            Return _aperiocachesize
        End Get
        Set(ByVal value As Integer)
            _aperiocachesize = value
        End Set
    End Property
    ''' <summary>
    ''' Serves as the cache expiry for the Aperio offline access switch and as the credential
    ''' expiry for Aperio adds, read as a time or a count by AperioExpireType.
    ''' </summary>
    Public Property AperioExpireTimeOrCount() As UInt32
        Get
            Return _aperioexpiretimeorcount
        End Get
        Set(ByVal value As UInt32)
            _aperioexpiretimeorcount = value
        End Set
    End Property
    ''' <summary>
    ''' The default 0 matches no member, so an unset value writes no expire section when adding.
    ''' </summary>
    Public Property AperioExpireType() As enAperioExpireType
        Get
            Return _aperioexpiretype
        End Get
        Set(ByVal value As enAperioExpireType)
            _aperioexpiretype = value
        End Set
    End Property
    ''' <summary>
    ''' The default is eUnknown, which writes "020000".
    ''' </summary>
    Public Property AperioCredentialBlockType() As enAperioCredentialBlockType
        Get
            Return _aperiocredentialblocktype
        End Get
        Set(ByVal value As enAperioCredentialBlockType)
            _aperiocredentialblocktype = value
        End Set
    End Property
    Public Property AperioCredentialBlockData() As enAperioCredentialBlockData
        Get
            Return _aperiocredentialblockdata
        End Get
        Set(ByVal value As enAperioCredentialBlockData)
            _aperiocredentialblockdata = value
        End Set
    End Property
    ''' <summary>
    ''' Written in hex as the length field. It also picks the padded card width when the decimal
    ''' and hex texts of the card number are equally long; only 26-64 select a width.
    ''' </summary>
    Public Property AperioCredentialLength() As Integer
        Get
            Return _aperiocredentiallength
        End Get
        Set(ByVal value As Integer)
            _aperiocredentiallength = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        ' Enums concatenate as their numeric values, so an Aperio add starts like "338 1 5 16
        ' 2 ". Renumbering an enum member changes the text sent.
        Dim returnstring As String = "338 " & SPMNumber & " " & ReaderNumber & " " & Protocol & " " & CommandType & " "
        Select Case Protocol
            Case enProtocol.eSimonsVoss
                Select Case CommandType
                    Case enCommandType.eActivateDeactivateOAL
                        ' Byte count 1, then one byte holding the flag: "1 00" or "1 01".
                        returnstring += "1 0" & OALEnableDisable
                    Case enCommandType.eAddCredential
                        ' SetupNumber is 0-4 and LocalVerification is 0-1, so each "0" prefix
                        ' yields one hex byte.
                        Dim setup As String = "0" & SetupNumber
                        ' The 13 counts these three bytes plus ten card bytes, which are the
                        ' 20 characters padded below. If either changes, the other must
                        ' follow.
                        returnstring += "13 " & setup & "0" & LocalVerification & "0A"

                        Dim cardnumberstring As String = ""
                        ' Reverses the hex digits pair by pair, putting the card's lowest byte
                        ' first. For example 1193046 is 123456 hex, which becomes "563412" and
                        ' then "00000000000000563412" after padding.
                        Dim string16 As String = String.Format("{0:X}", Cardnumber)
                        Try
                            If string16.Length > 1 Then
                                ' Walks back from the last digit two at a time; with an odd
                                ' digit count the last pass takes the single leading digit
                                ' alone.
                                For x = string16.Length To 1 Step -2
                                    Try
                                        If x = 1 Then
                                            cardnumberstring &= "0" & Mid(string16, x, 1)
                                        Else
                                            cardnumberstring &= Mid(string16, x - 1, 2)
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next
                            Else
                                cardnumberstring = string16
                            End If
                        Catch ex As Exception
                            cardnumberstring = string16
                        End Try
                        ' Pads to the 20 characters that the byte count above expects. An
                        ' Int64 has at most 16 hex digits, so the text never exceeds 20.
                        cardnumberstring = cardnumberstring.PadLeft(20, "0")
                        returnstring += cardnumberstring
                    Case enCommandType.eRemoveCredential
                        Dim setup As String = "0" & SetupNumber
                        Select Case RemoveType
                            Case enRemoveType.eDeleteSingle
                                ' Byte count 14 covers remove type, setup, verification and
                                ' 0A, then the same ten-byte card field as for adding.
                                ' RemoveType values 1-3 keep the "0" prefix to one byte.
                                returnstring += "14 0" & RemoveType & setup & "0" & LocalVerification & "0A"

                                Dim cardnumberstring As String = ""
                                ' Same pairwise byte reversal and 20-character padding as in
                                ' the add case.
                                Dim string16 As String = String.Format("{0:X}", Cardnumber)
                                Try
                                    If string16.Length > 1 Then
                                        For x = string16.Length To 1 Step -2
                                            Try
                                                If x = 1 Then
                                                    cardnumberstring &= "0" & Mid(string16, x, 1)
                                                Else
                                                    cardnumberstring &= Mid(string16, x - 1, 2)
                                                End If
                                            Catch ex As Exception

                                            End Try
                                        Next
                                    Else
                                        cardnumberstring = string16
                                    End If
                                Catch ex As Exception
                                    cardnumberstring = string16
                                End Try
                                cardnumberstring = cardnumberstring.PadLeft(20, "0")
                                returnstring += cardnumberstring
                            Case Else
                                ' Bulk removals send one byte with the remove type and no
                                ' card, e.g. "1 02 " for eDeleteAllAccessList.
                                returnstring += "1 0" & RemoveType & " "

                        End Select


                End Select
            Case enProtocol.eAperio
                Select Case CommandType
                    Case enCommandType.eActivateDeactivateOAL
                        Dim cachesizedm As String = ""
                        Dim cacheexpiredm As String = ""
                        ' Cache size and expiry are each sent as four bytes lowest first. With
                        ' an odd digit count the leading digit gets a "0" so that every piece
                        ' is a whole byte.
                        Dim string16 As String = String.Format("{0:X}", AperioCacheSize)
                        Try
                            If string16.Length > 1 Then
                                For x = string16.Length To 1 Step -2
                                    Try
                                        If x = 1 Then
                                            cachesizedm += "0" & Mid(string16, x, 1)
                                        Else
                                            cachesizedm &= Mid(string16, x - 1, 2)
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next
                            Else
                                cachesizedm = "0" & string16
                            End If
                        Catch ex As Exception
                            cachesizedm = string16
                        End Try

                        ' The expiry goes through the same steps, e.g. 3600, which is E10 hex,
                        ' gives "100E" and then "100E0000".
                        string16 = String.Format("{0:X}", AperioExpireTimeOrCount)
                        Try
                            If string16.Length > 1 Then
                                For x = string16.Length To 1 Step -2
                                    Try
                                        If x = 1 Then
                                            cacheexpiredm += "0" & Mid(string16, x, 1)
                                        Else
                                            cacheexpiredm &= Mid(string16, x - 1, 2)
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next
                            Else
                                cacheexpiredm = "0" & string16
                            End If
                        Catch ex As Exception
                            cacheexpiredm = string16
                        End Try

                        ' Right padding adds the zero high-order bytes so that each field is
                        ' eight characters, or four bytes.
                        cachesizedm = cachesizedm.PadRight(8, "0")
                        cacheexpiredm = cacheexpiredm.PadRight(8, "0")
                        ' Byte count 09 covers the OALAperio byte and the two four-byte
                        ' fields. OALAperio is 0-3, so one "0" makes it a byte.
                        returnstring += "09 0" & OALAperio & cachesizedm & cacheexpiredm
                    Case enCommandType.eAddCredential
                        'Define field values for 338 command

                        'This value should be 08 for: Add/Edit Card
                        Dim commandcode As String = "08"

                        'This value should contain the entire command to be sent (256 bytes maximum)
                        Dim command_ As String = ""

                        'This should contain values if the BEGIN will contain credential expire
                        Dim credentialexpire As String = ""

                        command_ += commandcode 'Set Add Card

                        ' Cleared only by the PIN block type. That drops the 00011000 marker
                        ' and the block data code after the card number.
                        Dim calculatedvariablelength As Boolean = True

                        'Check if the credential is to expire
                        Select Case AperioExpireType
                            Case enAperioExpireType.eTimed
                                'TIMED: Expire upon <EXPIRE#> execution 
                                Dim string16 As String = String.Format("{0:X}", AperioExpireTimeOrCount)
                                ' Same lowest-byte-first four-byte encoding as the cache
                                ' fields of the offline access switch.
                                Try
                                    If string16.Length > 1 Then
                                        For x = string16.Length To 1 Step -2
                                            Try
                                                If x = 1 Then
                                                    credentialexpire += "0" & Mid(string16, x, 1)
                                                Else
                                                    credentialexpire &= Mid(string16, x - 1, 2)
                                                End If
                                            Catch ex As Exception

                                            End Try
                                        Next
                                    Else
                                        credentialexpire = "0" & string16
                                    End If
                                Catch ex As Exception
                                    credentialexpire = string16
                                End Try
                                credentialexpire = credentialexpire.PadRight(8, "0")
                                ' 0001 marks a timed expiry; the count case below writes 0002
                                ' ahead of the same eight-character value.
                                command_ &= "0001" & credentialexpire

                            Case enAperioExpireType.eCount
                                'COUNT: Expire after <EXPIRE#> compares
                                Dim string16 As String = String.Format("{0:X}", AperioExpireTimeOrCount)
                                Try
                                    If string16.Length > 1 Then
                                        For x = string16.Length To 1 Step -2
                                            Try
                                                If x = 1 Then
                                                    credentialexpire += "0" & Mid(string16, x, 1)
                                                Else
                                                    credentialexpire &= Mid(string16, x - 1, 2)
                                                End If
                                            Catch ex As Exception

                                            End Try
                                        Next
                                    Else
                                        credentialexpire = "0" & string16
                                    End If
                                Catch ex As Exception
                                    credentialexpire = string16
                                End Try
                                credentialexpire = credentialexpire.PadRight(8, "0")
                                command_ &= "0002" & credentialexpire
                        End Select

                        'Check if there is a credential block
                        Select Case AperioCredentialBlockType
                            Case enAperioCredentialBlockType.eUnknown
                                'UNKNOWN
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "02"

                                'This is the command sent as the credential block to indicate the card is unknown. The card will be rejected.
                                command_ &= "0000"
                            Case enAperioCredentialBlockType.eCustom
                                'CUSTOM
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "02"

                                'This is the command sent as the credential block to let the source decide the command response
                                command_ &= "1000"
                            ' Appends nothing, so the length field follows the expire section
                            ' directly; the marker and data code are still added after the
                            ' card.
                            Case enAperioCredentialBlockType.eSourceDetails
                                'SOURCE DETAILS 
                                'This is a description of the source of the credential, eg. Online, offline (expired), offline (denied)

                            Case enAperioCredentialBlockType.eMIFAREUID
                                'MIFARE UID
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "02"
                                command_ &= "0002"

                            Case enAperioCredentialBlockType.eDyanmicData
                                'Dynamic data
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "02"
                                command_ &= "0102"

                            Case enAperioCredentialBlockType.eiClass
                                'IClass
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "02"
                                command_ &= "0003"
                            Case enAperioCredentialBlockType.eISO14443BUID
                                'ISO14443B UID
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "02"
                                command_ &= "0004"

                            Case enAperioCredentialBlockType.eISO15693UID
                                'ISO15693 UID
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "02"
                                command_ &= "0005"

                            Case enAperioCredentialBlockType.eLegicUID
                                'LegicUID UID
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "02"
                                command_ &= "0006"

                            Case enAperioCredentialBlockType.eSIO
                                'SIO
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "02"
                                command_ &= "0007"

                            ' The PIN case writes "01" where the other types write "02", then
                            ' type 0008.
                            Case enAperioCredentialBlockType.ePIN
                                'BEGIN CREDENTIAL BLOCK DATA
                                'Data BEGIN of length 1 will contain the length of the PIN credential data in the CREDENTIAL block data field
                                command_ &= "01"

                                'PIN Credential type
                                'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                command_ &= "0008"

                                calculatedvariablelength = False
                        End Select

                        'This is a BLOCK that will contain the cardnumber to be added in the HEAP portion of the string
                        'Length of PIN or CARD length
                        Dim length As String = String.Format("{0:X2}", AperioCredentialLength)
                        ' Hex padded to two digits, e.g. 26 becomes "1A" and 64 becomes "40".
                        command_ &= length

                        Dim cardhex As String = String.Format("{0:X}", Cardnumber)
                        ' Decimal digit count minus hex digit count. For example 123456789 has
                        ' nine digits and its hex 75BCD15 has seven, so prepend is 2 and the
                        ' card is padded to "0075BCD15", as wide as its decimal text.
                        Dim prepend As Integer = Cardnumber.ToString.Length - cardhex.Length
                        If prepend > 0 Then
                            cardhex = cardhex.PadLeft(prepend + cardhex.Length, "0")
                        Else
                            'Prepend with 0's to max widths
                            Select Case AperioCredentialLength
                                Case 26 To 32
                                    prepend = 10
                                Case 33 To 40
                                    prepend = 12
                                Case 41 To 48
                                    prepend = 14
                                Case 49 To 56
                                    prepend = 16
                                Case 57 To 64
                                    prepend = 18
                            End Select
                            ' PadLeft takes a total width here, not a count of zeros to add;
                            ' 26-32 bits give ten hex characters.
                            cardhex = cardhex.PadLeft(prepend, "0")
                        End If
                        If cardhex.Length Mod 2 = 1 Then cardhex = "0" & cardhex
                        command_ &= cardhex

                        'Begin BEGIN
                        If calculatedvariablelength Then
                            ' Written only for block types other than PIN, followed by one
                            ' two-byte data type code; an unset AperioCredentialBlockData
                            ' sends "0100".
                            command_ &= "00011000"

                            Select Case AperioCredentialBlockData
                                Case enAperioCredentialBlockData.eMIFAREDefault
                                    'MIFARE DEFAULT
                                    command_ &= "0100"
                                Case enAperioCredentialBlockData.eMIFAREClassic1K
                                    'MIFARE CLASSIC 1K
                                    command_ &= "0101"
                                Case enAperioCredentialBlockData.eMIFAREClassic4K
                                    'MIFARE CLASSIC 4K
                                    command_ &= "0102"
                                Case enAperioCredentialBlockData.eMIFAREUltralight
                                    'MIFARE ULTRALIGHT
                                    command_ &= "0103"
                                Case enAperioCredentialBlockData.eMIFAREDesfire
                                    'MIFARE DESFIRE
                                    command_ &= "0104"
                                Case enAperioCredentialBlockData.eMIFAREPlus
                                    'MIFARE PLUS
                                    command_ &= "0105"
                                Case enAperioCredentialBlockData.eiClass
                                    'ICLASS
                                    command_ &= "0200"
                                Case enAperioCredentialBlockData.eLowFrequency
                                    'LOW FREQUENCY
                                    command_ &= "0300"
                                Case enAperioCredentialBlockData.ePicoPass
                                    'PICOPASS
                                    command_ &= "0500"
                                Case enAperioCredentialBlockData.eLegicDefault
                                    'LEGIC DEFAULT
                                    command_ &= "0600"
                                Case enAperioCredentialBlockData.eLegicPrime
                                    'LEGIC PRIME
                                    command_ &= "0601"
                                Case enAperioCredentialBlockData.eLegicISO15693
                                    'LEGIC ISO15693
                                    command_ &= "0602"
                                Case enAperioCredentialBlockData.eLegicISO14443A
                                    'LEGIC ISO14443A
                                    command_ &= "0603"
                                Case enAperioCredentialBlockData.eLegicISO14443B
                                    'LEGIC ISO14443B
                                    command_ &= "0604"
                                Case enAperioCredentialBlockData.eLegicINSIDESecure
                                    'LEGIC INSIDE-SECURE
                                    command_ &= "0605"
                                Case enAperioCredentialBlockData.eLegicFeliCasubset
                                    'LEGIC FELICA-SUBSET
                                    command_ &= "0606"
                                Case enAperioCredentialBlockData.eSIODefault
                                    'SIO DEFAULT
                                    command_ &= "0700"
                                Case enAperioCredentialBlockData.eSIOISO1443A_SEOS
                                    'SIO ISO14443A
                                    command_ &= "0701"
                                Case enAperioCredentialBlockData.eSIOISO1443B_SEOS
                                    'SIO ISO14443B
                                    command_ &= "0702"
                                Case enAperioCredentialBlockData.eSIOMIFAREClassic_SE
                                    'SIO MIFARE Classic SE
                                    command_ &= "0703"
                                Case enAperioCredentialBlockData.eSIOMIFAREDesfire_SE
                                    'SIO MIFARE Desfire SE
                                    command_ &= "0704"
                            End Select

                        End If

                        'Calculate the value of the length and append it before the beginning of command
                        Dim length_ As Integer = command_.Length / 2
                        ' Two hex characters make one byte, so "080001" is sent as "3 080001".
                        ' The payload should hold whole hex pairs, because an odd character
                        ' count is rounded when assigned to Integer.
                        returnstring += length_ & " " & command_

                    Case enCommandType.eRemoveCredential
                        Dim command_ As String = ""

                        Dim commandcode As String = "08"
                        command_ += commandcode
                        ' RemoveTypeAperio is 1-4, so "000" plus one digit makes two bytes,
                        ' e.g. "080004" for eDeleteSingle.
                        command_ += "000" & RemoveTypeAperio
                        Select Case RemoveTypeAperio
                            ' Bulk removals send only those three bytes and no card or block
                            ' data.
                            Case enRemoveTypeAperio.eDeleteAllDynamicSCC
                                Dim length_ As Integer = command_.Length / 2
                                returnstring += length_ & " " & command_
                                Exit Select
                            Case enRemoveTypeAperio.eDeleteAllStaticSCC
                                Dim length_ As Integer = command_.Length / 2
                                returnstring += length_ & " " & command_
                                Exit Select
                            Case enRemoveTypeAperio.eDeleteAllDynamicAndStaticSCC
                                Dim length_ As Integer = command_.Length / 2
                                returnstring += length_ & " " & command_
                                Exit Select
                            Case enRemoveTypeAperio.eDeleteSingle
                                ' Removing one credential appends the same block type, length,
                                ' card and block data fields as adding, but never an expire
                                ' section.
                                Dim calculatedvariablelength As Boolean = True

                                'Check if there is a credential block
                                Select Case AperioCredentialBlockType
                                    ' The block type codes and the "02"/"01" markers match the
                                    ' add case above, so change them in both places.
                                    Case enAperioCredentialBlockType.eUnknown
                                        'UNKNOWN
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "02"

                                        'This is the command sent as the credential block to indicate the card is unknown. The card will be rejected.
                                        command_ &= "0000"
                                    Case enAperioCredentialBlockType.eCustom
                                        'CUSTOM
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "02"

                                        'This is the command sent as the credential block to let the source decide the command response
                                        command_ &= "1000"
                                    Case enAperioCredentialBlockType.eSourceDetails
                                        'SOURCE DETAILS 
                                        'This is a description of the source of the credential, eg. Online, offline (expired), offline (denied)

                                    Case enAperioCredentialBlockType.eMIFAREUID
                                        'MIFARE UID
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "02"
                                        command_ &= "0002"

                                    Case enAperioCredentialBlockType.eDyanmicData
                                        'Dynamic data
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "02"
                                        command_ &= "0102"

                                    Case enAperioCredentialBlockType.eiClass
                                        'IClass
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "02"
                                        command_ &= "0003"
                                    Case enAperioCredentialBlockType.eISO14443BUID
                                        'ISO14443B UID
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "02"
                                        command_ &= "0004"

                                    Case enAperioCredentialBlockType.eISO15693UID
                                        'ISO15693 UID
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "02"
                                        command_ &= "0005"

                                    Case enAperioCredentialBlockType.eLegicUID
                                        'LegicUID UID
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "02"
                                        command_ &= "0006"

                                    Case enAperioCredentialBlockType.eSIO
                                        'SIO
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "02"
                                        command_ &= "0007"

                                    Case enAperioCredentialBlockType.ePIN
                                        'BEGIN CREDENTIAL BLOCK DATA
                                        'Data BEGIN of length 1 will contain the length of the PIN credential data in the CREDENTIAL block data field
                                        command_ &= "01"

                                        'PIN Credential type
                                        'This is a BLOCK of length 2 containing a value to let this command know if a credentialblock is sent.
                                        command_ &= "0008"

                                        calculatedvariablelength = False
                                End Select

                                'This is a BLOCK that will contain the cardnumber to be added in the HEAP portion of the string
                                'Length of PIN or CARD length
                                Dim length As String = String.Format("{0:X2}", AperioCredentialLength)
                                command_ &= length

                                ' Same decimal-width and bit-length padding of the card hex as
                                ' in the add case.
                                Dim string16 As String = String.Format("{0:X}", Cardnumber)
                                Dim prepend As Integer = Cardnumber.ToString.Length - string16.Length
                                If prepend > 0 Then
                                    string16 = string16.PadLeft(prepend + string16.Length, "0")
                                Else
                                    'Prepend with 0's to max widths
                                    Select Case AperioCredentialLength
                                        Case 26 To 32
                                            prepend = 10
                                        Case 33 To 40
                                            prepend = 12
                                        Case 41 To 48
                                            prepend = 14
                                        Case 49 To 56
                                            prepend = 16
                                        Case 57 To 64
                                            prepend = 18
                                    End Select
                                    string16 = string16.PadLeft(prepend, "0")
                                End If
                                If string16.Length Mod 2 = 1 Then string16 = "0" & string16
                                command_ &= string16

                                'Begin BEGIN
                                If calculatedvariablelength Then
                                    command_ &= "00011000"

                                    ' The data type codes match the add case above, so change
                                    ' them in both places.
                                    Select Case AperioCredentialBlockData
                                        Case enAperioCredentialBlockData.eMIFAREDefault
                                            'MIFARE DEFAULT
                                            command_ &= "0100"
                                        Case enAperioCredentialBlockData.eMIFAREClassic1K
                                            'MIFARE CLASSIC 1K
                                            command_ &= "0101"
                                        Case enAperioCredentialBlockData.eMIFAREClassic4K
                                            'MIFARE CLASSIC 4K
                                            command_ &= "0102"
                                        Case enAperioCredentialBlockData.eMIFAREUltralight
                                            'MIFARE ULTRALIGHT
                                            command_ &= "0103"
                                        Case enAperioCredentialBlockData.eMIFAREDesfire
                                            'MIFARE DESFIRE
                                            command_ &= "0104"
                                        Case enAperioCredentialBlockData.eMIFAREPlus
                                            'MIFARE PLUS
                                            command_ &= "0105"
                                        Case enAperioCredentialBlockData.eiClass
                                            'ICLASS
                                            command_ &= "0200"
                                        Case enAperioCredentialBlockData.eLowFrequency
                                            'LOW FREQUENCY
                                            command_ &= "0300"
                                        Case enAperioCredentialBlockData.ePicoPass
                                            'PICOPASS
                                            command_ &= "0500"
                                        Case enAperioCredentialBlockData.eLegicDefault
                                            'LEGIC DEFAULT
                                            command_ &= "0600"
                                        Case enAperioCredentialBlockData.eLegicPrime
                                            'LEGIC PRIME
                                            command_ &= "0601"
                                        Case enAperioCredentialBlockData.eLegicISO15693
                                            'LEGIC ISO15693
                                            command_ &= "0602"
                                        Case enAperioCredentialBlockData.eLegicISO14443A
                                            'LEGIC ISO14443A
                                            command_ &= "0603"
                                        Case enAperioCredentialBlockData.eLegicISO14443B
                                            'LEGIC ISO14443B
                                            command_ &= "0604"
                                        Case enAperioCredentialBlockData.eLegicINSIDESecure
                                            'LEGIC INSIDE-SECURE
                                            command_ &= "0605"
                                        Case enAperioCredentialBlockData.eLegicFeliCasubset
                                            'LEGIC FELICA-SUBSET
                                            command_ &= "0606"
                                        Case enAperioCredentialBlockData.eSIODefault
                                            'SIO DEFAULT
                                            command_ &= "0700"
                                        Case enAperioCredentialBlockData.eSIOISO1443A_SEOS
                                            'SIO ISO14443A
                                            command_ &= "0701"
                                        Case enAperioCredentialBlockData.eSIOISO1443B_SEOS
                                            'SIO ISO14443B
                                            command_ &= "0702"
                                        Case enAperioCredentialBlockData.eSIOMIFAREClassic_SE
                                            'SIO MIFARE Classic SE
                                            command_ &= "0703"
                                        Case enAperioCredentialBlockData.eSIOMIFAREDesfire_SE
                                            'SIO MIFARE Desfire SE
                                            command_ &= "0704"
                                    End Select

                                End If

                                'Calculate the value of the length and append it before the beginning of command
                                Dim length_ As Integer = command_.Length / 2
                                returnstring += length_ & " " & command_
                        End Select
                End Select
        End Select
        Return returnstring
    End Function

    Private Function countBits(num As Double) As Integer
        Return CInt(Math.Log(num, 2)) + 1
    End Function

    ''' <summary>
    ''' These numbers are written into the header, so member values must not change.
    ''' </summary>
    Public Enum enCommandType
        eActivateDeactivateOAL = 1
        eAddCredential = 2
        eRemoveCredential = 3
    End Enum
    ''' <summary>
    ''' Must stay a single digit, since ToString adds one "0" to form a byte.
    ''' </summary>
    Public Enum enLocalVerification
        eOff = 0
        eOn = 1
    End Enum
    Public Enum enOAL
        eDisable = 0
        eEnable = 1
    End Enum
    ''' <summary>
    ''' Must stay a single digit; ToString prefixes one "0" to make the OALAperio byte.
    ''' </summary>
    Public Enum enOALAperio
        eDisableDynamicAndStaticSCC = 0
        eEnableDynamicSCCOnly = 1
        eEnableStaticSCCOnly = 2
        eEnableDynamicAndStaticSCC = 3
    End Enum
    ''' <summary>
    ''' Values 1-3 are written after a "0" as one byte; eDeleteSingle is the only one that sends
    ''' a card.
    ''' </summary>
    Public Enum enRemoveType
        eDeleteSingle = 1
        eDeleteAllAccessList = 2
        eDeletePriorityAccessList = 3
    End Enum
    ''' <summary>
    ''' Written as "000" plus the value, so values must stay single digits; only eDeleteSingle
    ''' sends a card.
    ''' </summary>
    Public Enum enRemoveTypeAperio
        eDeleteAllDynamicSCC = 1
        eDeleteAllStaticSCC = 2
        eDeleteAllDynamicAndStaticSCC = 3
        eDeleteSingle = 4
    End Enum
    ''' <summary>
    ''' Written into the header; only 9 and 16 get a body from ToString.
    ''' </summary>
    Public Enum enProtocol
        eSimonsVoss = 9
        eAperio = 16
    End Enum

    Public Enum enAperioExpireType
        eTimed = 1
        eCount = 2
    End Enum

    ''' <summary>
    ''' Members take 0, 1, 2 and so on by position. ToString maps each member by name to its own
    ''' code, so reordering changes the stored number but not the text sent.
    ''' </summary>
    Public Enum enAperioCredentialBlockData
        eMIFAREDefault
        eMIFAREClassic1K
        eMIFAREClassic4K
        eMIFAREUltralight
        eMIFAREDesfire
        eMIFAREPlus
        eiClass
        eLowFrequency
        ePicoPass
        eLegicDefault
        eLegicPrime
        eLegicISO15693
        eLegicISO14443A
        eLegicISO14443B
        eLegicINSIDESecure
        eLegicFeliCasubset
        eSIODefault
        eSIOISO1443A_SEOS
        eSIOISO1443B_SEOS
        eSIOMIFAREClassic_SE
        eSIOMIFAREDesfire_SE
    End Enum

    ''' <summary>
    ''' Members are numbered by position; the default eUnknown is what an unset block type
    ''' sends.
    ''' </summary>
    Public Enum enAperioCredentialBlockType
        eUnknown
        eCustom
        eSourceDetails
        eMIFAREUID
        eDyanmicData
        eiClass
        eISO14443BUID
        eISO15693UID
        eLegicUID
        eSIO
        ePIN
    End Enum

End Class
