Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>This class provides an implementation of the REMOTE command "230" or "325". It 
''' allows the LED of the specified reader to overwrite a mode of its operation and places the reader 
''' in the local status control mode. 
''' input parms: Reader number (9-bit range: 0-511), ON state LED value (range 0-255), OFF state LED value (range 0-255), 
''' number of ticks ON (range 0-255), number of ticks OFF (range 0-255), number of repeats (range 0-255), number of beeps 
''' (range 0-15), LED selection (range 0-2), RGB color On (range 0- ?), RGB color Off (range 0- ?), Flags (8-bit range 0-255).
'''output parms: 0000 if successful, >0 if unsuccessful.</summary>
<Serializable()>
Public Class Command_RDR_TempLed
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' Setters that range-check keep the previous value when given something out of range. A
    ''' rejected assignment leaves the field at its last accepted value, or at zero if none was ever
    ''' accepted.
    ''' </summary>
    Private _rdrnumber As Int16
    Private _color_on As enRdrLedColors
    Private _color_off As enRdrLedColors
    Private _ticks_on As Int16
    Private _ticks_off As Int16
    Private _repeat As Int16
    Private _beeps As Int16
    Private _led_number As enRdrLedNumber
    Private _rgb_color_on As Integer
    Private _rgb_color_off As Integer
    Private _flags As Int16
    Private _isschlage As Boolean
#End Region


    ''' <summary>
    ''' reader number (9-bit range: 0-511)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property ReaderNumber() As Int16
        Get
            Return _rdrnumber
        End Get
        Set(ByVal Value As Int16)
            ' Only readers 0-63 are stored here, a narrower range than the summary's 0-511. Any
            ' other value is dropped without an error.
            If Value > -1 And Value < 64 Then
                _rdrnumber = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ON state LED color value (range 0-255)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property LedColorOn() As enRdrLedColors
        Get
            Return _color_on
        End Get
        Set(ByVal Value As enRdrLedColors)
            _color_on = Value
        End Set
    End Property

    ''' <summary>
    ''' LED selection (range 0-2?)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property LedNumber() As enRdrLedNumber
        Get
            Return _led_number
        End Get
        Set(ByVal value As enRdrLedNumber)
            _led_number = value
        End Set
    End Property

    ''' <summary>
    ''' OFF state LED color value (range 0-255)
    ''' </summary>
    Public Property LedColorOff() As enRdrLedColors
        Get
            Return _color_off
        End Get
        Set(ByVal Value As enRdrLedColors)
            _color_off = Value
        End Set
    End Property


    ''' <summary>
    ''' OFF state LED color value RGB (range 0-16777215)
    ''' </summary>
    Public Property RGB_ColorOff() As Integer
        Get
            Return _rgb_color_off
        End Get
        Set(ByVal Value As Integer)
            ' Negative RGB values are ignored and the previous value is kept. No upper bound is
            ' checked here.
            If Value > -1 Then
                _rgb_color_off = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' ON state LED color value RGB (range 0-16777215)
    ''' </summary>
    Public Property RGB_ColorOn() As Integer
        Get
            Return _rgb_color_on
        End Get
        Set(ByVal Value As Integer)
            If Value > -1 Then
                _rgb_color_on = Value
            End If
        End Set
    End Property


    ''' <summary> number of ticks ON is specified in 1/10 of second increments (range 0-255).</summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property LedTicksOn() As Integer
        Get
            Return _ticks_on
        End Get
        Set(ByVal Value As Integer)
            ' The property is Integer but the field is Int16. This check holds the value to 0-255,
            ' so the narrowing cannot overflow; LedTicksOff and LedRepeat use the same check.
            If Value > -1 And Value < 256 Then
                _ticks_on = Value
            End If
        End Set
    End Property

    ''' <summary> number of ticks OFF is specified in 1/10 of second increments (range 0-255).</summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property LedTicksOff() As Integer
        Get
            Return _ticks_off
        End Get
        Set(ByVal Value As Integer)
            If Value > -1 And Value < 256 Then
                _ticks_off = Value
            End If
        End Set
    End Property

    ''' <summary>number of repeats (range 0-255).</summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property LedRepeat() As Integer
        Get
            Return _repeat
        End Get
        Set(ByVal Value As Integer)
            If Value > -1 And Value < 256 Then
                _repeat = Value
            End If
        End Set
    End Property

    ''' <summary>number of beeps (range 0-15).</summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property LedBeeps() As Integer
        Get
            Return _beeps
        End Get
        Set(ByVal Value As Integer)
            ' Beeps fit in four bits, so only 0-15 is kept.
            If Value > -1 And Value < 16 Then
                _beeps = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Flags value.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property Flags() As Int16
        Get
            Return _flags
        End Get
        Set(ByVal Value As Int16)
            ' Only non-negative Int16 values are kept, so Flags stays within 0-32767.
            If Value > -1 Then
                _flags = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Chooses between the two layouts in ToString. Both send the same fields in the same order;
    ''' only the color and repeat values differ.
    ''' </summary>
    Public Property IsSchlage() As Boolean
        Get
            Return _isschlage
        End Get
        Set(ByVal Value As Boolean)
            _isschlage = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String

        'Format is: 
        '325 SPM_number Reader_num [LEDcolor * 4] LEDColor_Off * 4] Ticks_On Ticks_Off Repeats Beeps LED_Selection RGB_ColorOn RGB_ColorOff Flags
        'Only the Flag values are used to display the color, RGB_ColorOn and RGB_ColorOff are completely ignored.

        If IsSchlage = True Then
            'NOTE: flags are: 0=Enable_LedControl / 1=Disable_PreAlarmBeep / 2=Disable_HeldOpenBeep / 3=Disable_TimedBeep1 / 4=Disable_TimedBeep2 / 5=Disable_TimedBeep3 / 6=Disable_TimedBeep4
            Return "325 " & SPMNumber & " " & ReaderNumber & " " & (LedColorOn * 4) & " " & (LedColorOff * 4) & " " & LedTicksOn & " " & LedTicksOff & " " & (LedRepeat + 128) & " " & LedBeeps & " " & LedNumber & " " & RGB_ColorOn & " " & RGB_ColorOff & " " & Flags
        Else
            ' This layout sends colors and repeats unchanged. The Schlage layout multiplies colors
            ' by 4, so eLedGreen 2 becomes 8. It adds 128 to repeats, so 3 becomes 131 and the
            ' largest value, 255, becomes 383.
            Return "325 " & SPMNumber & " " & ReaderNumber & " " & LedColorOn & " " & LedColorOff & " " & LedTicksOn & " " & LedTicksOff & " " & LedRepeat & " " & LedBeeps & " " & LedNumber & " " & RGB_ColorOn & " " & RGB_ColorOff & " " & Flags
        End If

    End Function

    ''' <summary>
    ''' Enumerates the possible reader LEDs control values.
    ''' </summary>
    Public Enum enRdrLedColors
        ''' <summary>
        ''' Enum values are written into the command as their numbers, so renumbering a member
        ''' changes what the reader receives. The values 0-7 fit in three bits; in the Schlage
        ''' layout eLedWhite 7 goes out as 28.
        ''' </summary>
        eLedOff = 0
        eLedRed = 1
        eLedGreen = 2
        eLedAmber = 3
        eLedBlue = 4
        eLedMagenta = 5
        eLedCyan = 6
        eLedWhite = 7
    End Enum

    ''' <summary>
    ''' Enumerates the possible reader LED number values.
    ''' </summary>
    Public Enum enRdrLedNumber
        ''' <summary>
        ''' eStandardLED is 0, so it is the value of an unset LedNumber.
        ''' </summary>
        eStandardLED = 0  'B0=primary
        eLightFrameLED = 1 'B1 = secondary
    End Enum


End Class
