' Turns a time zone name string into an integer index through one private lookup on the partial
' cSPM class, and exists only in builds where CFG_USERGROUP_MODELS is not defined. The accepted
' names are Windows-style time zone names, and a few are listed with alternate spellings that
' share one index. Most results are integer literals, but several come from sort-prefixed members
' reachable through the class or its imports, so those results follow whatever values those
' members hold. Any name not listed yields -1.
#Region " Imports "

Imports System.Xml.Serialization
Imports ZenreRix
Imports TracerX
Imports ALBEDEX.SfpeTypes
Imports ALBEDEX.SfpeAdapter

#End Region

Partial Public Class cSPM
    Inherits ObjectBase

#Region " Methods "

#Region " EnumToString "

#If Not (CFG_USERGROUP_MODELS) Then
    ''' <summary>
    ''' Takes the name exactly as given and returns its index, with no trimming, offset lookup or
    ''' fallback. Extra spaces, abbreviations or unlisted display names therefore all fall through
    ''' to -1. Because the method is Private and conditionally compiled, a caller must sit in cSPM
    ''' under the same #If condition.
    ''' </summary>
    Private Function GetTimezoneIndexFromName(ByVal strName As String) As Integer

        ' -1 is the default kept when no Case matches, and that includes an empty string or
        ' Nothing. VB compares a Nothing string as equal to an empty one, and no Case is empty.
        Dim intReturnValue As Integer = -1

        ' Each Case compares the whole string, so a name that is a prefix of another never matches
        ' it: "Pacific Standard Time" gives 4 while "Pacific Standard Time (Mexico)" gives 717.
        ' Every listed name appears in just one Case, so the order of the Cases does not change
        ' any result.
        Select Case strName
            Case "Alaskan Standard Time"
                intReturnValue = 3

            Case "Hawaiian Standard Time"
                intReturnValue = 2

            Case "Pacific Standard Time"
                intReturnValue = 4

            Case "Pacific Standard Time (Mexico)"
                intReturnValue = 717

            Case "Mountain Standard Time"
                intReturnValue = 10

            Case "US Mountain Standard Time"
                intReturnValue = 15

            Case "Mountain Standard Time (Mexico)"
                intReturnValue = 716

            Case "Central Standard Time"
                ' This Case, like the others that assign a sort-prefixed member, returns that
                ' member's current value instead of a literal. Changing such a member's value also
                ' changes the index returned for its name.
                intReturnValue = sortAltIPPort

            Case "Central Standard Time (Mexico)"
                intReturnValue = 715

            Case "Canada Central Standard Time"
                intReturnValue = sortGMTOffset

            Case "US Eastern Standard Time"
                intReturnValue = 40

            Case "Eastern Standard Time"
                intReturnValue = sortEnableSounds

            Case "Eastern Standard Time (Mexico)"
                intReturnValue = 812

            Case "Atlantic Standard Time"
                intReturnValue = 50


            ' Both the long name and the short "UTC" map to 728. "UTC+12" and the other offset
            ' names further down are separate Cases and do not match here.
            Case "Coordinated Universal Time", "UTC"
                intReturnValue = 728


            ' Dateline Standard Time returns 0, which differs from the -1 not-found value, so a
            ' zero result still means a successful match.
            Case "Dateline Standard Time"
                intReturnValue = 0


            Case "E. Africa Standard Time"
                intReturnValue = 155

            Case "Egypt Standard Time"
                intReturnValue = 120

            Case "W. Europe Standard Time"
                intReturnValue = 110

            Case "Greenwich Standard Time"
                intReturnValue = sortNumControlPoints

            ' Two names for one zone share 135 here. The same pattern pairs names at 814, 207,
            ' 823, 824, 825 and 843.
            Case "Israel Standard Time", "Jerusalem Standard Time"
                intReturnValue = 135

            Case "Pacific SA Standard Time"
                intReturnValue = sortStore_ActDateTime

            Case "Venezuela Standard Time"
                intReturnValue = 723

            Case "SA Western Standard Time"
                intReturnValue = sortStore_ActDate

            Case "SE Asia Standard Time"
                intReturnValue = 205

            Case "Afghanistan Standard Time"
                intReturnValue = 175

            Case "Aleutian Standard Time"
                intReturnValue = 801

            Case "Altai Standard Time"
                intReturnValue = 802

            Case "Arab Standard Time"
                intReturnValue = 150

            Case "Arabian Standard Time"
                intReturnValue = 165

            Case "Arabic Standard Time"
                intReturnValue = 158

            Case "Argentina Standard Time"
                intReturnValue = 724

            Case "Astrakhan Standard Time"
                intReturnValue = 803

            Case "AUS Central Standard Time"
                intReturnValue = 245

            Case "Aus Central W. Standard Time"
                intReturnValue = 804

            Case "AUS Eastern Standard Time"
                intReturnValue = 255

            Case "Azerbaijan Standard Time"
                intReturnValue = 712

            Case "Azores Standard Time"
                intReturnValue = sortGatewayID

            Case "Bahia Standard Time"
                intReturnValue = 805

            Case "Bangladesh Standard Time"
                intReturnValue = 806

            Case "Belarus Standard Time"
                intReturnValue = 807

            Case "Bougainville Standard Time"
                intReturnValue = 808

            Case "Cape Verde Standard Time"
                intReturnValue = sortNumAccessLevels

            Case "Caucasus Standard Time"
                intReturnValue = 170

            Case "Cen. Australia Standard Time"
                intReturnValue = 250

            Case "Central America Standard Time"
                intReturnValue = sortFilterID

            Case "Central Asia Standard Time"
                intReturnValue = 195

            Case "Central Brazilian Standard Time"
                intReturnValue = 720

            Case "Central Europe Standard Time"
                intReturnValue = 95

            Case "Central European Standard Time"
                intReturnValue = 100

            Case "Central Pacific Standard Time"
                intReturnValue = 280

            Case "Chatham Islands Standard Time"
                intReturnValue = 809

            Case "China Standard Time"
                intReturnValue = 210

            Case "Cuba Standard Time"
                intReturnValue = 810

            Case "E. Australia Standard Time"
                intReturnValue = 260

            Case "E. Europe Standard Time"
                intReturnValue = 115

            Case "E. South America Standard Time"
                intReturnValue = sortStore_UserGroups

            Case "Easter Island Standard Time"
                intReturnValue = 811

            Case "Ekaterinburg Standard Time"
                intReturnValue = 180

            Case "Fiji Standard Time"
                intReturnValue = 285

            Case "FLE Standard Time"
                intReturnValue = 125

            Case "Georgian Standard Time"
                intReturnValue = 719

            Case "GMT Standard Time"
                intReturnValue = sortNumHolidays

            Case "Greenland Standard Time"
                intReturnValue = sortEnableBioscrypt

            Case "GTB Standard Time"
                intReturnValue = 130

            Case "Haiti Standard Time"
                intReturnValue = 813

            Case "India Standard Time"
                intReturnValue = 190

            Case "Iran Standard Time"
                intReturnValue = 160

            Case "Jordan Standard Time"
                intReturnValue = 714

            Case "Russia TZ 1 Standard Time", "Kaliningrad Standard Time"
                intReturnValue = 814

            Case "Kamchatka Standard Time"
                intReturnValue = 730

            Case "Korea Standard Time"
                intReturnValue = 230

            Case "Libya Standard Time"
                intReturnValue = 815

            Case "Line Islands Standard Time"
                intReturnValue = 816

            Case "Lord Howe Standard Time"
                intReturnValue = 817

            Case "Magadan Standard Time"
                intReturnValue = 118

            Case "Magallanes Standard Time"
                intReturnValue = 818

            Case "Marquesas Standard Time"
                intReturnValue = 819

            Case "Mauritius Standard Time"
                intReturnValue = 727

            Case "Mexico Standard Time"
                intReturnValue = sortPrioritySecondary

            ' This entry gives 13 and is separate from "Mexico Standard Time", because
            ' whole-string comparison never lets one name match the other.
            Case "Mexico Standard Time 2"
                intReturnValue = 13

            Case "Mid-Atlantic Standard Time"
                intReturnValue = sortEnableIdentix

            Case "Middle East Standard Time"
                intReturnValue = 713

            Case "Montevideo Standard Time"
                intReturnValue = 721

            Case "Morocco Standard Time"
                intReturnValue = 800

            Case "Myanmar Standard Time"
                intReturnValue = 203

            Case "N. Central Asia Standard Time"
                intReturnValue = 201

            Case "Namibia Standard Time"
                intReturnValue = 718

            Case "Nepal Standard Time"
                intReturnValue = 193

            Case "New Zealand Standard Time"
                intReturnValue = 290

            Case "Newfoundland Standard Time"
                intReturnValue = sortStore_APBTimed

            Case "Norfolk Standard Time"
                intReturnValue = 820

            Case "North Asia East Standard Time"
                intReturnValue = 227

            Case "North Asia Standard Time", "Russia TZ 6 Standard Time"
                intReturnValue = 207

            Case "North Korea Standard Time"
                intReturnValue = 821

            Case "Omsk Standard Time"
                intReturnValue = 822

            Case "Pakistan Standard Time"
                intReturnValue = 726

            Case "Paraguay Standard Time"
                intReturnValue = 729

            Case "Romance Standard Time"
                intReturnValue = 105

            ' Each of these three Russia lists accepts a "TZ n Standard Time" form and a "Time
            ' Zone n" form, while "Russia TZ 1" pairs with Kaliningrad and "Russia TZ 6" with
            ' North Asia. Another spelling of an existing zone belongs in that zone's existing
            ' list so it returns the same index.
            Case "Russia TZ 10 Standard Time", "Russia Time Zone 10"
                intReturnValue = 823

            Case "Russia TZ 11 Standard Time", "Russia Time Zone 11"
                intReturnValue = 824

            Case "Russia TZ 3 Standard Time", "Russia Time Zone 3"
                intReturnValue = 825

            Case "Russian Standard Time"
                intReturnValue = 145

            Case "SA Eastern Standard Time"
                intReturnValue = sortNumAssetsDB

            Case "SA Pacific Standard Time"
                intReturnValue = sortMasterKey1

            Case "Saint Pierre Standard Time"
                intReturnValue = 826

            Case "Sakhalin Standard Time"
                intReturnValue = 827

            Case "Samoa Standard Time"
                intReturnValue = 1

            Case "Saratov Standard Time"
                intReturnValue = 828

            Case "Singapore Standard Time"
                intReturnValue = 215

            Case "South Africa Standard Time"
                intReturnValue = 140

            Case "Sri Lanka Standard Time"
                intReturnValue = 200

            Case "Syria Standard Time"
                intReturnValue = 829

            Case "Taipei Standard Time"
                intReturnValue = 220

            Case "Tasmania Standard Time"
                intReturnValue = 265

            Case "Tocantins Standard Time"
                intReturnValue = 830

            Case "Tokyo Standard Time"
                intReturnValue = 235

            Case "Tomsk Standard Time"
                intReturnValue = 831

            Case "Tonga Standard Time"
                intReturnValue = 300

            Case "Transbaikal Standard Time"
                intReturnValue = 832

            Case "Turkey Standard Time"
                intReturnValue = 833

            ' Both capitalizations are listed because a Select Case on strings follows Option
            ' Compare, which is Binary unless set otherwise, and a binary comparison tells "and"
            ' from "And". Both spellings return 834.
            Case "Turks and Caicos Standard Time", "Turks And Caicos Standard Time"
                intReturnValue = 834

            Case "Ulaanbaatar Standard Time"
                intReturnValue = 835

            ' The fixed-offset names from UTC+12 to UTC-11 each get their own index, 836 to 841.
            ' They need the exact sign and two-digit form, so "UTC-8" or "UTC+12:00" returns -1.
            Case "UTC+12"
                intReturnValue = 836

            Case "UTC+13"
                intReturnValue = 837

            Case "UTC-02"
                intReturnValue = 838

            Case "UTC-08"
                intReturnValue = 839

            Case "UTC-09"
                intReturnValue = 840

            Case "UTC-11"
                intReturnValue = 841

            Case "Vladivostok Standard Time"
                intReturnValue = 270

            Case "W. Australia Standard Time"
                intReturnValue = 225

            Case "W. Central Africa Standard Time"
                intReturnValue = 113

            Case "W. Mongolia Standard Time"
                intReturnValue = 842

            Case "West Asia Standard Time"
                intReturnValue = 185

            Case "West Bank Gaza Standard Time", "West Bank Standard Time"
                intReturnValue = 843

            Case "West Pacific Standard Time"
                intReturnValue = 275

            Case "Yakutsk Standard Time"
                ' Yakutsk is the last Case, and there is no Case Else, so an unmatched name keeps
                ' the -1 set at the start.
                intReturnValue = 240
        End Select

        ' This single return point hands back either the matched index or -1, and no exception is
        ' raised for unknown input.
        Return intReturnValue

    End Function
#End If

#End Region


#End Region


End Class
