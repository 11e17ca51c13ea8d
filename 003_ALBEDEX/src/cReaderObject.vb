' Three handlers adjust one reader property's PropertyAttributes per call, picked out by
' attbr.Name, to set whether it is shown, whether it is read-only and what text it displays. Each
' handler first applies general rules from mbAdvanced and the current values of enable flags. It
' then applies a Select on Me.Model, whose cases override the earlier visibility for the listed
' models. Each ends by translating the display name, description and category, but only while the
' property is still browsable.
Imports System.ComponentModel
Imports ZenreRix
Imports System.Xml.Serialization
Imports ALBEDEX.SfpePageSpecs
Imports ALBEDEX.ReaderPageSpecs

Partial Public Class cReader
  Inherits ObjectBase

#Region "Advanced Options"
  Public Sub AltReaderHandler(ByVal attbr As PropertyAttributes)

    ' Advanced properties are shown only when mbAdvanced is set; other properties keep the
    ' IsBrowsable they arrived with.
    If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced 'PropertyAttribute IsAdvanced

    'Alternate Reader
    If attbr.Name <> "AltReader_Enable" Then
      'Must check current value of AltReader_Enable, in order to support new Readers
      '...don't disable stuff, or it won't ever get enabled!
      attbr.IsReadOnly = Not AltReader_Enable
      ' This has a side effect as well as setting attributes: with the feature off, spec, reader
      ' ID and panel ID are reset to None, 255 and 255. This happens on every attribute pass for
      ' any non-enable property, so values typed while disabled do not survive.
      If AltReader_Enable = False Then
        AltReader_Spec = enumAltRdrType.None
        AltReader_ReaderID = 255
        AltReader_PanelID = 255
      End If
    End If

    ' Model cases run after the general rules, so a listed model hides all alternate reader
    ' properties whatever mbAdvanced or AltReader_Enable say.
    Select Case Me.Model
      Case enumModel.FPWIRELESS
        attbr.IsBrowsable = False
      Case enumModel.GALRIBEX_NXT_RDR_SLAVE, enumModel.GALRIBEX_MIFARE_EXIT, enumModel.GALRIBEX_NXT_NEUTRON
        attbr.IsBrowsable = False
      Case enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_MIFARE
        attbr.IsBrowsable = False
      Case enumModel.GALRIBEX_PXL_FAMILY
        attbr.IsBrowsable = False
      Case enumModel.ASSAABLOY_AGH420
        attbr.IsBrowsable = False
      Case enumModel.DORMAKABA_WAC, enumModel.DORMAKABA_WDC, enumModel.DORMAKABA_WDCK
        attbr.IsBrowsable = False
      Case enumModel.APERIO_AS100
        attbr.IsBrowsable = False
      Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_RDR, enumModel.GALRIBEX_MSC_RDR_SLAVE
        ' Without OSDP LED format, only the two latching relay elevator functions show these
        ' properties, and then only as read-only; the slave model stays hidden even then. With
        ' OSDP, visibility is left as set above.
        If Not LEDFormat_OSDP Then
          Select Case Reader_FunctionElevator
            Case enumReaderFunctionElevator.ReleaseCardPlusLatchingRelay_ButtonPowers, enumReaderFunctionElevator.ReleaseLatchingRelay_ButtonPowers
              attbr.IsBrowsable = True
              attbr.IsReadOnly = True
              If Me.Model = enumModel.GALRIBEX_MSC_RDR_SLAVE Then
                attbr.IsBrowsable = False
              End If
            Case Else
              attbr.IsBrowsable = False
          End Select
        End If
        ' Only port 0 can use an alternate reader; any other port hides the properties. On port 0,
        ' read-only follows AltReader_Enable again, and the latching relay functions force
        ' read-only on top of that.
        If Reader_Port = 0 Then
          'Must check current value of AltReader_Enable, in order to support new Readers
          If attbr.Name <> "AltReader_Enable" Then
            attbr.IsReadOnly = Not AltReader_Enable
            Select Case Reader_FunctionElevator
              Case enumReaderFunctionElevator.ReleaseCardPlusLatchingRelay_ButtonPowers, enumReaderFunctionElevator.ReleaseLatchingRelay_ButtonPowers
                attbr.IsReadOnly = True
            End Select
          End If
        Else
          attbr.IsBrowsable = False
        End If

      Case enumModel.APERIO_AH30, enumModel.APERIO_AH40, enumModel.APERIO_C100, enumModel.APERIO_E100, enumModel.APERIO_L100,
           enumModel.APERIO_Medeco, enumModel.APERIO_AdamsEForce, enumModel.APERIO_CabinetLock, enumModel.APERIO_SargentN2,
           enumModel.APERIO_SargentN2Keypad, enumModel.APERIO_SargentCommercial, enumModel.APERIO_SecuritronR100,
           enumModel.APERIO_HESKS100, enumModel.APERIO_IN100, enumModel.APERIO_ES100, enumModel.APERIO_H100, enumModel.APERIO_P100, enumModel.APERIO_G100, enumModel.APERIO_AU100
        attbr.IsBrowsable = False
      Case enumModel.ALLEGION_NDE, enumModel.ALLEGION_LEStatus, enumModel.ALLEGION_LEIPB, enumModel.ALLEGION_LEDeadBolt, enumModel.ALLEGION_Exit_RM, enumModel.ALLEGION_Exit_RU, enumModel.PIM400, enumModel.AD300, enumModel.ADWPR400, enumModel.AD400, enumModel.ADWRI400
        attbr.IsBrowsable = False
      Case enumModel.SIMONSVOSS_SmartKeypad, enumModel.SIMONSVOSS_SmartPadlock
        attbr.IsBrowsable = False
      ' Only AltReader_ReaderID is changed for these models, and it appears as "Paired Keypad"
      ' only when the spec is SimonsVossKeypad and advanced mode is on. Other names keep their
      ' earlier state.
      Case enumModel.SIMONSVOSS_SmartHandle, enumModel.SIMONSVOSS_SmartCylinder, enumModel.SIMONSVOSS_SmartHandleDM, enumModel.SIMONSVOSS_SmartCylinder_Secondary, enumModel.SIMONSVOSS_SmartHandleAX
        Select Case attbr.Name
          Case "AltReader_ReaderID"
            Select Case AltReader_Spec
              Case enumAltRdrType.SimonsVossKeypad
                attbr.IsBrowsable = mbAdvanced 'PropertyAttribute IsAdvanced
                attbr.DisplayName = "Paired Keypad"
                attbr.Order = sortAltReaderPanelID
              Case Else
                attbr.IsBrowsable = False
            End Select
        End Select

      Case enumModel.LP_4502DDMOTISDDS, enumModel.LP_4502_DD_ACR
        attbr.IsBrowsable = False
    End Select

    ' Translation runs last, so the Select cases above compare and assign untranslated text.
    If attbr.IsBrowsable Then
      attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
      attbr.Description = TranslateDisplayName(attbr.Description)
      attbr.Category = TranslateDisplayName(attbr.Category)
    End If

  End Sub

#End Region

#Region "Statistics Logging"
  Public Sub StatisticsDisabler(ByVal attbr As PropertyAttributes)

    Select Case Me.Model
      ' The range covers the enum's numeric values 463 to 465 inclusive. Those models show the
      ' property read-only in advanced mode, and all other models hide it.
      Case CType(463, enumModel) To CType(465, enumModel)
        attbr.IsBrowsable = mbAdvanced 'PropertyAttribute IsAdvanced
        attbr.IsReadOnly = True
      Case Else
        attbr.IsBrowsable = False
    End Select

    If attbr.IsBrowsable Then
      attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
      attbr.Description = TranslateDisplayName(attbr.Description)
      attbr.Category = TranslateDisplayName(attbr.Category)
    End If

  End Sub

#End Region

#Region "Denied Access"
  Public Sub DenyOptionsDisabler(ByVal attbr As PropertyAttributes)

    If attbr.IsAdvanced Then
      attbr.IsBrowsable = mbAdvanced 'PropertyAttribute IsAdvanced
    End If

    ' The enable flag itself always stays editable, so the group can be switched back on. Every
    ' other deny property becomes read-only while it is off.
    If attbr.Name <> NameOf(DenyCount_Enable) Then
      attbr.IsReadOnly = Not (DenyCount_Enable)
    End If

    Select Case attbr.Name
      Case "DenyCount_CardAndPin", "DenyCount_LDFPin", "DenyCount_Deactivate"
        ' Keypad-related counts appear only when a keypad is present, and the cipher count only in
        ' cipher mode. The model Select below can still hide them.
        attbr.IsBrowsable = CheckIfReaderHasKeypad()
      Case "DenyCount_Cipher"
        attbr.IsBrowsable = Options_CipherMode
    End Select

    Select Case Me.Model
      Case enumModel.FPWIRELESS
        attbr.IsBrowsable = False
      Case enumModel.GALRIBEX_NXT_RDR_SLAVE, enumModel.GALRIBEX_MIFARE_EXIT, enumModel.GALRIBEX_NXT_NEUTRON
        attbr.IsBrowsable = False
      Case enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_MIFARE
        attbr.IsBrowsable = False
      Case enumModel.GALRIBEX_PXL_FAMILY
        attbr.IsBrowsable = False
      Case enumModel.ASSAABLOY_AGH420
        attbr.IsBrowsable = False
      Case enumModel.ALLEGION_Exit_RM, enumModel.ALLEGION_Exit_RU, enumModel.SIMONSVOSS_SmartKeypad
        attbr.IsBrowsable = False
      Case enumModel.DORMAKABA_WAC, enumModel.DORMAKABA_WDC, enumModel.DORMAKABA_WDCK
        attbr.IsBrowsable = False
      Case enumModel.APERIO_AS100
        attbr.IsBrowsable = False
    End Select

    ' The comparison uses the untranslated category, which is why it must come before the
    ' translation step below.
    If Me.Model = enumModel.LP_4502_DD_ACR AndAlso attbr.Category = "Deny Count" Then
      'Temporary disable of category
      attbr.IsBrowsable = False
    End If

    If attbr.IsBrowsable Then
      attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
      attbr.Description = TranslateDisplayName(attbr.Description)
      attbr.Category = TranslateDisplayName(attbr.Category)
    End If


  End Sub
#End Region

End Class
