Partial Public Class cReader

    ''' <summary>
    ''' Grid callback of most reader properties. Advanced properties show only in advanced mode.
    ''' A property that comes in variants shows only in the variant of the reader's family: the
    ''' PXL or Sagem threat levels, the NXT, Neutron or SCP circuit type, the NXT strike mode, the
    ''' PXL LED driver and exit-request setting. The OTIS destination-dispatch settings show only
    ''' for that elevator function, and the status values are read-only.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
        Dim family As String = ModelFamily()
        Dim sName As String = attbr.Name

        If sName.StartsWith("ThreatLevel") Then
            Dim wanted As String = If(family = "PXL", "PXL", If(ManufacturerModel >= enumManufacturerModel.SAGEM_MA100 AndAlso ManufacturerModel <= enumManufacturerModel.SAGEM_MA500, "Sagem", ""))
            Dim shownIn As String = If(sName.EndsWith("PXL"), "PXL", If(sName.EndsWith("Sagem"), "Sagem", ""))
            If shownIn <> wanted Then attbr.IsBrowsable = False
        ElseIf sName.StartsWith("OTISDEC") Then
            If Reader_FunctionElevator <> enumReaderFunctionElevator.IsDestinationDispatchElevatorOTIS Then attbr.IsBrowsable = False
        End If

        Select Case sName
            Case "REX1_CircuitType", "REX1_CircuitTypeSCP", "REX1_CircuitTypeNXT", "REX1_CircuitTypeNeutron"
                Dim suffix As String = If(family = "PXL" OrElse family = "Other", "", family)
                If sName <> "REX1_CircuitType" & suffix Then attbr.IsBrowsable = False
            Case "Stike_Mode"
                If family = "NXT" OrElse family = "Neutron" Then attbr.IsBrowsable = False
            Case "Stike_ModeNXT"
                If family <> "NXT" AndAlso family <> "Neutron" Then attbr.IsBrowsable = False
            Case "LEDDriver", "REX1_Continuous"
                If family = "PXL" Then attbr.IsBrowsable = False
            Case "LEDDriverPXL", "PXLREX1_Continuous"
                If family <> "PXL" Then attbr.IsBrowsable = False
        End Select

        If attbr.Category = "Status" Then attbr.IsReadOnly = True

        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>The family of the reader's model: PXL, NXT, Neutron, SCP (the Mercury-based boards) or Other.</summary>
    Private Function ModelFamily() As String
        Select Case Model
            Case enumModel.GALRIBEX_PXL_FAMILY
                Return "PXL"
            Case enumModel.GALRIBEX_NXT_NEUTRON
                Return "Neutron"
            Case enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4,
                 enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_RDR_SLAVE, enumModel.GALRIBEX_MIFARE, enumModel.GALRIBEX_MIFARE_EXIT
                Return "NXT"
            Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_RDR,
                 enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.GALRIBEX_MSC_RDR_SLAVE, enumModel.GALRIBEX_MSC_MIFARE,
                 enumModel.GALRIBEX_MSC_MIFARE_EXIT, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR16OUT, enumModel.SCP_MR52,
                 enumModel.SCP_MR51E, enumModel.SCP_MR62E, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.EP_EP1501SDM,
                 enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM, enumModel.AP_AP3108, enumModel.AP_AP3208, enumModel.AP_AP3402
                Return "SCP"
            Case Else
                Return "Other"
        End Select
    End Function

End Class
