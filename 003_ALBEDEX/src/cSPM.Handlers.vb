' Adjusts how each cSPM property appears in a property grid: whether it is shown, whether it can
' be edited, and the language of its display text. Each handler receives the attributes of one
' property and first checks ControllerType, hiding the property on controller models that lack the
' feature. On the remaining models, it ties dependent properties to a master Enable flag, and
' properties marked advanced are shown only while mbAdvanced is set. Most handlers then pass the
' visible text through TranslateDisplayName. GetTimezoneInfoFromStandardName looks up a time zone
' by its Id and falls back to the local zone.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports ZenreRix
Imports Microsoft.Win32

Partial Public Class cSPM
    Inherits ObjectBase

#Region " Property Status Handlers"


    ''' <summary>
    ''' Hides advanced properties unless mbAdvanced is set, then filters by model. Unlike the other
    ''' handlers, this one never translates text.
    ''' </summary>
    Public Sub StatusHandler(ByVal attbr As ZenreRix.PropertyAttributes)
        If attbr.IsAdvanced Then attbr.IsBrowsable = Me.mbAdvanced
        Select Case ControllerType
            ' These models make no further change, so each property keeps the visibility set
            ' above, advanced check included.
            Case cSPM.enumControllerType.MSC_EP_4502, cSPM.enumControllerType.MSC_EP_1501, cSPM.enumControllerType.GALRIBEX_PXL_FAMILY_4D, cSPM.enumControllerType.GALRIBEX_EG_TITANIUM, cSPM.enumControllerType.GALRIBEX_EG_SILVER, cSPM.enumControllerType.GALRIBEX_EG_PLATNIUM
            ' On the GALRIBEX_MSC models only SerialNumber is hidden; the rest stay as declared.
            Case cSPM.enumControllerType.GALRIBEX_MSC_1D, cSPM.enumControllerType.GALRIBEX_MSC_2D, cSPM.enumControllerType.GALRIBEX_MSC_4D
                Select Case attbr.Name
                    Case "SerialNumber"
                        attbr.IsBrowsable = False
                End Select
            Case cSPM.enumControllerType.MSC_LP_10000, cSPM.enumControllerType.MSC_LP_6000
            ' Any model not listed hides the property, even one that passed the advanced check.
            Case Else
                attbr.IsBrowsable = False
        End Select
    End Sub


    ''' <summary>
    ''' On the MSC_LP_2500, 4000 and 6000 models, the redundant-communication properties can be
    ''' edited only while EnableRedundatnComm is True. Any other model except GALRIBEX_NXT_NEUTRON
    ''' hides them.
    ''' </summary>
    Public Sub RedundantHandler(ByVal attbr As ZenreRix.PropertyAttributes)
        Select Case ControllerType
            Case enumControllerType.MSC_LP_2500, enumControllerType.MSC_LP_4000, enumControllerType.MSC_LP_6000
                If attbr.IsAdvanced Then attbr.IsBrowsable = Me.mbAdvanced
                ' The master flag is excluded so it stays editable. Otherwise, setting it to False
                ' would lock the only property able to turn it back on.
                If attbr.Name <> "EnableRedundatnComm" Then
                    attbr.IsReadOnly = Not Me.EnableRedundatnComm

                End If
                Select Case attbr.Name
                    Case "NeutronAddress"
                        attbr.IsBrowsable = False
                End Select
            ' On GALRIBEX_NXT_NEUTRON only NeutronAddress is shown, and it is read-only.
            Case enumControllerType.GALRIBEX_NXT_NEUTRON
                Select Case attbr.Name
                    Case "NeutronAddress"
                        attbr.IsReadOnly = True
                    Case Else
                        attbr.IsBrowsable = False
                End Select
            Case Else
                attbr.IsBrowsable = False
        End Select
        ' Only visible properties are translated. Hidden ones keep their resource keys, which no
        ' one sees.
        If attbr.IsBrowsable Then
            ' translate current resx to global resx
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' Hides encryption settings on the listed Neutron-family and similar models. On other models,
    ''' the other encryption properties are locked until EnableEncryption is True.
    ''' </summary>
    Public Sub EncryptionHandler(ByVal attbr As ZenreRix.PropertyAttributes)
        Select Case ControllerType
            Case enumControllerType.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
            Case enumControllerType.GALRIBEX_NXT_1D, enumControllerType.GALRIBEX_NXT_2D, enumControllerType.GALRIBEX_NXT_4D, enumControllerType.GALRIBEX_NXT_8D, _
        enumControllerType.GALRIBEX_NXT_1DBIO, enumControllerType.GALRIBEX_PXL_FAMILY, enumControllerType.GALRIBEX_EG_TITANIUM, enumControllerType.GALRIBEX_EG_SILVER, _
            enumControllerType.GALRIBEX_EG_PLATNIUM, enumControllerType.ASSAABLOY_AGH420
                attbr.IsBrowsable = False
            Case Else
                If attbr.IsAdvanced Then attbr.IsBrowsable = Me.mbAdvanced
                If attbr.Name = "EnableEncryption" Then
                    ' EnableEncryption itself becomes read-only while PasswordRequired is False.
                    ' Nothing here sets it back to editable, so otherwise it keeps its declared
                    ' read-only state.
                    If PasswordRequired = False Then
                        attbr.IsReadOnly = True
                    End If
                Else
                    ' Example: with EnableEncryption False, every other encryption property on a
                    ' supported model turns read-only.
                    attbr.IsReadOnly = Not Me.EnableEncryption
                End If
        End Select

        If attbr.IsBrowsable Then
            ' translate current resx to global resx
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as encryption, but keyed on PasswordRequired. No advanced check is made here,
    ''' so advanced password properties stay visible.
    ''' </summary>
    Public Sub PasswordHandler(ByVal attbr As ZenreRix.PropertyAttributes)
        Select Case Me.ControllerType 'Remove attributeset that can't be applied to Neutron's   KLUDGE
            Case enumControllerType.GALRIBEX_NXT_1D, enumControllerType.GALRIBEX_NXT_2D, enumControllerType.GALRIBEX_NXT_4D, enumControllerType.GALRIBEX_NXT_8D, _
            enumControllerType.GALRIBEX_NXT_1DBIO, enumControllerType.GALRIBEX_PXL_FAMILY, enumControllerType.GALRIBEX_EG_TITANIUM, enumControllerType.GALRIBEX_EG_SILVER, _
            enumControllerType.GALRIBEX_EG_PLATNIUM, enumControllerType.ASSAABLOY_AGH420
                attbr.IsBrowsable = False
            Case enumControllerType.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
            Case Else
                If attbr.Name <> "PasswordRequired" Then
                    attbr.IsReadOnly = Not Me.PasswordRequired
                End If
        End Select

        If attbr.IsBrowsable Then
            ' translate current resx to global resx
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' Biometric properties use two levels of locking: EnableBiometricStorage gates them all, and
    ''' each template store is also gated by its own reader flag. The MSC models are hidden here as
    ''' well.
    ''' </summary>
    Public Sub BioemtricHandler(ByVal attbr As ZenreRix.PropertyAttributes)
        Select Case Me.ControllerType 'Remove attributeset that can't be applied to Neutron's   KLUDGE
            Case enumControllerType.GALRIBEX_NXT_1D, enumControllerType.GALRIBEX_NXT_2D, enumControllerType.GALRIBEX_NXT_4D, enumControllerType.GALRIBEX_NXT_8D, _
            enumControllerType.GALRIBEX_NXT_1DBIO, enumControllerType.GALRIBEX_PXL_FAMILY, enumControllerType.GALRIBEX_MSC_2D, enumControllerType.GALRIBEX_MSC_4D, enumControllerType.GALRIBEX_MSC_1D, _
            enumControllerType.GALRIBEX_EG_TITANIUM, enumControllerType.GALRIBEX_EG_SILVER, enumControllerType.GALRIBEX_EG_PLATNIUM, enumControllerType.ASSAABLOY_AGH420
                attbr.IsBrowsable = False
            Case enumControllerType.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
            Case Else
                If attbr.IsAdvanced Then attbr.IsBrowsable = Me.mbAdvanced
                If attbr.Name <> "EnableBiometricStorage" Then
                    attbr.IsReadOnly = Not Me.EnableBiometricStorage
                    ' Example: with storage True and EnableBioscrypt False, TemplatesBioscrypt
                    ' turns read-only. With storage False, it stays read-only whatever
                    ' EnableBioscrypt is, because of the line above.
                    If attbr.Name = "TemplatesBioscrypt" Then
                        If Me.EnableBiometricStorage = True Then attbr.IsReadOnly = Not Me.EnableBioscrypt
                    End If
                    If attbr.Name = "TemplatesIdentix" Then
                        If Me.EnableBiometricStorage = True Then attbr.IsReadOnly = Not Me.EnableIdentix
                    End If
                    If attbr.Name = "TemplatesRSI" Then
                        If Me.EnableBiometricStorage = True Then attbr.IsReadOnly = Not Me.EnableRSI
                    End If
                End If
        End Select

        If attbr.IsBrowsable Then
            ' translate current resx to global resx
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' Asset-tracking properties are hidden on the listed models. Elsewhere, they can be edited
    ''' only while EnableAssetTracking is True, and the flag itself stays editable.
    ''' </summary>
    Public Sub AssetHandler(ByVal attbr As ZenreRix.PropertyAttributes)
        Select Case Me.ControllerType 'Remove attributeset that can't be applied to Neutron's   KLUDGE
            Case enumControllerType.GALRIBEX_NXT_1D, enumControllerType.GALRIBEX_NXT_2D, enumControllerType.GALRIBEX_NXT_4D, enumControllerType.GALRIBEX_NXT_8D, _
                enumControllerType.GALRIBEX_NXT_1DBIO, enumControllerType.GALRIBEX_PXL_FAMILY, enumControllerType.GALRIBEX_EG_TITANIUM, enumControllerType.GALRIBEX_EG_SILVER, _
            enumControllerType.GALRIBEX_EG_PLATNIUM, enumControllerType.ASSAABLOY_AGH420
                attbr.IsBrowsable = False
            Case enumControllerType.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
            Case Else
                If attbr.Name <> "EnableAssetTracking" Then
                    attbr.IsReadOnly = Not Me.EnableAssetTracking
                End If
        End Select

        If attbr.IsBrowsable Then
            ' translate current resx to global resx
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' Treats the given text as a key in resources. When the lookup yields Nothing, the original
    ''' text comes back unchanged, so an untranslated key shows as is.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim strTranslate As String = resources.GetString(stroriginal)
        Return If(strTranslate IsNot Nothing, strTranslate, stroriginal)
    End Function

    ''' <summary>
    ''' Matches strName against each system time zone's Id, not its standard name. The first match
    ''' wins, and if nothing matches, including on an empty name, the local zone is returned.
    ''' </summary>
    Private Function GetTimezoneInfoFromStandardName(ByVal strName As String) As TimeZoneInfo
        Dim TimeZoneInfo As TimeZoneInfo = TimeZoneInfo.Local
        For Each Timezone In TimeZoneInfo.GetSystemTimeZones()
            If Timezone.Id = strName Then
                TimeZoneInfo = Timezone
                Exit For
            End If
        Next
        ' When no name was stored, the local zone's Id is written back to msData, so later lookups
        ' find it. A non-empty name that matches nothing is left as stored, although the local
        ' zone is returned.
        If strName = "" Then msData.ControllerTimezoneStandardName = TimeZoneInfo.Id
        Return TimeZoneInfo
    End Function

#End Region

End Class
