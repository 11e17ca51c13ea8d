Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>Reboots and/or Resets specified SIO/ACRs or DRSIs
''' Data Out: 341 [int spmnum] [int sionumber] [int targettype] [int resettype] [int * 16]
''' sionumber = 0-63 The SIO to reboot. This number is ignored, and can be arbitrary(but should be a valid value), if TargetType is set to eACRList
''' targettype = eSIO = 0, eACRList = 1, eReadersOnSIO = 2 Specifies how the command should reboot or reset I/O boards 
''' (SIOs/ACRs/DRSIs/and TIBS).
''' resettype = eSoftReboot = 0, eHardReboot = 1 Specifies whether the SPM performs a software reboot or resets the hardware of the I/O boards.
''' int[16] = bitmask Specifies which ACRs on the SIO should be rebooted. This parameter is ignored unless TargetType is set to eACRList
''' </summary>
<Serializable()> _
Public Class Command_SIO_ACR_Reboot
    Inherits baseCommand

#Region ":: Class variables"
    Private _resettype As enResetType
    Private _targettype As enTargetType
    ''' <summary>
    ''' SIONumber has no range check. For target type 0, only 0-63 sets a bit, so any other number
    ''' sends sixteen zeros.
    ''' </summary>
    Private _sionumber As Integer
    Private _ctl_list As String
#End Region

    Public Property SIONumber() As Integer
        Get
            Return _sionumber
        End Get
        Set(ByVal Value As Integer)
            _sionumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Reset type (soft reboot or hard reboot).
    ''' </summary>
    Public Property ResetType() As enResetType
        Get
            Return _resettype
        End Get
        Set(ByVal Value As enResetType)
            _resettype = Value
        End Set
    End Property

    ''' <summary>
    ''' Target type (SIO, ACR list or readers on SIO).
    ''' </summary>
    Public Property TargetType() As enTargetType
        Get
            Return _targettype
        End Get
        Set(ByVal Value As enTargetType)
            _targettype = Value
        End Set
    End Property

    ''' <summary>Sets or gets the CTL List</summary>
    Public Property CTL_List As String
        Get
            Return _ctl_list
        End Get
        Set(value As String)
            _ctl_list = value
        End Set
    End Property


    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        ' The list stays empty for a target type other than 0, 1 or 2, and when CTL_List is
        ' Nothing. Entries that are not whole numbers are skipped. The line then ends after
        ' ResetType and a space.
        Dim strACRList As String = ""
        Select Case Me.TargetType
            Case 1, 2
                Try
                    ' A string array of "0" and "1" flags, one per ACR 0-63. The integers assigned
                    ' below are stored as the strings "0" and "1".
                    Dim strCommandList(63) As String
                    '2. Find out all the SIO selected.
                    If Not Me.CTL_List Is Nothing Then
                        'initialize the array
                        For i As Integer = 0 To 63
                            strCommandList(i) = 0
                        Next

                        'loop thru to find the selected. 
                        Dim strVariable() As String = Me.CTL_List.Split(";")

                        For Each selected In strVariable

                            'assign the active selected to the array
                            Dim selectedNum As Integer
                            If Not Integer.TryParse(selected, selectedNum) Then Continue For
                            ' Numbers outside 0-63 match no position and are dropped.
                            For pos As Integer = 0 To 63
                                If selectedNum = pos Then
                                    strCommandList(pos) = 1
                                End If
                            Next
                        Next

                        ' Packs the 64 flags into 16 four-bit values, with the lowest index in bit
                        ' 0. For "0;5", the first value is 1 (ACR 0) and the second is 2 (ACR 5 is
                        ' bit 1 of group 1); the other 14 are 0.
                        For i As Integer = 0 To 15 '3 reader 16 x 4 = 64

                            Dim tempRdrByte As String = ""

                            Dim tRdrByte As Integer = 0
                            For enableBit As Integer = 0 To 3
                                If (strCommandList(enableBit + i * 4)) = "1" Then
                                    ' Math.Pow returns a Double that is converted back to Integer.
                                    ' Each group sums to 0-15.
                                    tRdrByte += System.Math.Pow(2, enableBit)
                                End If
                            Next enableBit

                            strACRList = strACRList & tRdrByte & " "
                        Next
                    End If
                Catch ex As Exception
                End Try

            Case 0
                '1. fill both to be 0
                Dim strCommandList(63) As String
                'initialize the array
                For i As Integer = 0 To 63
                    strCommandList(i) = 0
                Next
                '2. Find out all the SIO selected.
                For i As Integer = 0 To 63
                    If SIONumber = i Then
                        strCommandList(i) = 1
                    End If
                Next

                ' Same packing for the single SIONumber. SIO 6 gives 4 in the second value and 0
                ' everywhere else.
                For i As Integer = 0 To 15 '3 reader 16 x 4 = 64

                    Dim tempRdrByte As String = ""

                    Dim tRdrByte As Integer = 0
                    For enableBit As Integer = 0 To 3
                        If (strCommandList(enableBit + i * 4)) = "1" Then
                            tRdrByte += System.Math.Pow(2, enableBit)
                        End If
                    Next enableBit

                    strACRList = strACRList & tRdrByte & " "
                Next

        End Select

        ' Target and reset types are written as their numbers. Each packed value is followed by a
        ' space, so a built list ends with a trailing space.
        Return "341 " & SPMNumber & " " & SIONumber & " " & TargetType & " " & ResetType & " " & strACRList
    End Function


    ''' <summary>
    ''' Enumerates the possible reset type values.
    ''' </summary>
    Public Enum enResetType
        eSoftReboot = 0
        eHardReboot = 1
    End Enum

    ''' <summary>
    ''' Enumerates the possible target type  values.
    ''' </summary>
    Public Enum enTargetType
        eSIO = 0
        eACRList = 1
        eReadersOnSIO = 2
    End Enum
End Class
