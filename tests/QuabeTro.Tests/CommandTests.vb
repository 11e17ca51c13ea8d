Imports ALBEDEX
Imports QuabeTro
Imports Xunit

''' <summary>Each command family builds its line "NNN SPM# args" from the object its caller fills.</summary>
Public Class CommandTests

    <Fact>
    Public Sub SessionStatusDoorAndPointCommands()
        ' Each line is the command number, the SPM number, then the arguments, separated by
        ' spaces; True goes out as 1.
        Assert.Equal("207 3 1 1", New Command_SPM_Connect With {.SPMNumber = 3, .ChannelNumber = 1, .ConnectToAlternatePort = True}.ToString())
        Assert.Equal("405 3 8 16", New Command_Status_MP With {.SPMNumber = 3, .StartMonitorPoint = 8, .Count = 16}.ToString())
        Assert.Equal("306 3 5 1", New Command_MP_Mask With {.SPMNumber = 3, .MonitorPointNumber = 5, .MaskMode = Command_MP_Mask.enMPMask.eMaskMPOn}.ToString())

        Dim unlock As New Command_RDR_TempUnlock With {.SPMNumber = 3, .ReaderNumber = 2, .StrikeTime = 5, .HeldOpenTime = 30, .PreAlarmTime = 20}
        ' A 0 that no property here sets sits between reader 2 and strike time 5.
        Assert.Equal("311 3 2 0 5 30 20", unlock.ToString())
        unlock.ReaderNumber = 64
        unlock.ExtendedStrikeTime = 90
        ' With ExtendedStrikeTime set, 90 replaces 5 in the strike field, and the reader field
        ' still shows 2 after 64 was assigned.
        Assert.Equal("311 3 2 0 90 30 20", unlock.ToString())
    End Sub

    <Fact>
    Public Sub CardCommandSendsTheCardOrTheKeypadEntry()
        Dim card As New Command_CARD_SimulateCredential With {.SPMNumber = 3, .ACR = 1, .FormatNumber = 148, .FacilityCode = 87, .Cardnumber = 13366}
        ' Command 331 carries ACR 1, then fields 1 and 0 that no property here sets, then format
        ' 148, facility 87, card 13366 and a trailing 0.
        Assert.Equal("331 3 1 1 0 148 87 13366 0", card.ToString())
        card.CredentialType = Command_CARD_SimulateCredential.enCredentialType.KeypadData
        card.KeypadData = "1234"
        ' KeypadData switches the command to 339 and sends the quoted keypad text in place of the
        ' card fields.
        Assert.Equal("339 3 1 0 ""1234""", card.ToString())
    End Sub

    <Fact>
    Public Sub FileAndWebConfigCommands()
        Dim delete As New Command_FileDelete With {.SPMNumber = 3, .FileType = Command_FileDelete.enFileType.eUserDefined, .FileName = "notes.txt"}
        ' eUserDefined goes out as 1, and the file name is quoted.
        Assert.Equal("218 3 1 ""notes.txt""", delete.ToString())

        Assert.Equal("900 3 9", New Command_WebConfigRead With {.SPMNumber = 3, .ReadType = Command_WebConfigRead.enReadType.eTimeServer}.ToString())
        Dim timeServer As New StatusMessage_WebConfigTimeServer With {.SPMNumber = 3, .DisableTimeServer = True,
            .TimeServer = StatusMessage_WebConfigTimeServer.WebConfigTimeServer.TIME_SERVER_USER_SPECIFIED_NAME, .TimeServerName = "ntp.local",
            .Interval = StatusMessage_WebConfigTimeServer.WebConfigTimeInterval.TIME_SERVER_INTERVAL_180}
        Dim save As New Command_WebConfigSave With {.SPMNumber = 3, .TransferObject = timeServer}
        ' Command 909 carries the transfer object's fields: the quoted name, 123 which nothing
        ' here sets, and the interval enum as 180.
        Assert.Equal("909 3 0 0 ""ntp.local"" 123 180", save.ToString())
        save.ApplyAndReboot = True
        ' ApplyAndReboot cuts the line down to 913 and the SPM number alone.
        Assert.Equal("913 3", save.ToString())
    End Sub

    <Fact>
    Public Sub BytesBelowSixteenGoOutAsTwoHexDigits()
        ' The tab character, byte 9, comes out as 09 between 41 and 42, so it keeps two hex
        ' digits.
        Assert.EndsWith(" 410942", New Command_HexOut With {.SPMNumber = 3, .DataString = "A" & vbTab & "B"}.ToString())
        Dim cache As New Command_SV_OfflineAccess With {.SPMNumber = 3, .Protocol = Command_SV_OfflineAccess.enProtocol.eAperio,
            .CommandType = Command_SV_OfflineAccess.enCommandType.eActivateDeactivateOAL, .AperioCacheSize = 5, .AperioExpireTimeOrCount = 3600}
        ' Cache size 5 and the value 3600 each end the line as four little-endian bytes: 3600 is
        ' 0x0E10, so it gives 100E0000.
        Assert.EndsWith("05000000100E0000", cache.ToString())
    End Sub

End Class
