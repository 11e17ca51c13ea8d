' Holds a controller's web session timeout and minimum password strength, plus its read-only
' controller type, as properties for PropertiesDeluxeTypeConverter. Only DynamicDisabler reads the
' controller type, and it uses it to hide the password strength row for four ARCC controller
' types. ToString turns the two settings into a 905 status line made of their numeric enum values.
Imports System.ComponentModel
Imports ZenreRix
Imports ALBEDEX

<Serializable()>
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))>
Public Class StatusMessage_WebConfigSessionTimer
    Inherits StatusMessage


#Region "Properties"
    ''' <summary>
    ''' Both fields start at 0, which is no member of their enums until a value is assigned, so
    ''' ToString emits 0 for an untouched setting.
    ''' </summary>
    Dim _minutes As WebSessionMinutes
    Dim _passwordstrength As WebSessionPasswordStrength


    ''' <summary>
    ''' The number is the timeout in minutes and is what ToString sends, for example 60 for 1 Hour,
    ''' and the Description text is for display only.
    ''' </summary>
    Enum WebSessionMinutes
            <Description("5 Minutes")> WEB_SESSION_TIMER_MINUTES_5 = 5
            <Description("10 Minutes")> WEB_SESSION_TIMER_MINUTES_10 = 10
            <Description("15 Minutes")> WEB_SESSION_TIMER_MINUTES_15 = 15
            <Description("20 Minutes")> WEB_SESSION_TIMER_MINUTES_20 = 20
            <Description("25 Minutes")> WEB_SESSION_TIMER_MINUTES_25 = 25
            <Description("30 Minutes")> WEB_SESSION_TIMER_MINUTES_30 = 30
            <Description("35 Minutes")> WEB_SESSION_TIMER_MINUTES_35 = 35
            <Description("40 Minutes")> WEB_SESSION_TIMER_MINUTES_40 = 40
            <Description("45 Minutes")> WEB_SESSION_TIMER_MINUTES_45 = 45
            <Description("50 Minutes")> WEB_SESSION_TIMER_MINUTES_50 = 50
            <Description("55 Minutes")> WEB_SESSION_TIMER_MINUTES_55 = 55
            <Description("1 Hour")> WEB_SESSION_TIMER_MINUTES_60 = 60
    End Enum

    ''' <summary>
    ''' ToString sends the levels as the digits 1 to 3.
    ''' </summary>
    Enum WebSessionPasswordStrength
        <Description("Low")> WEB_PASSWORD_STRENGTH_LOW = 1
        <Description("Medium")> WEB_PASSWORD_STRENGTH_MEDIUM = 2
        <Description("High")> WEB_PASSWORD_STRENGTH_HIGH = 3
    End Enum

    <Category("General"), DisplayName("Session Timeout"), Description("Configures the web session timeout for this controller.")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property SessionTimeout() As WebSessionMinutes
        Get
            Return _minutes
        End Get
        Set(value As WebSessionMinutes)
            _minutes = value
        End Set
    End Property

    ''' <summary>
    ''' PropertyAttributesProvider names DynamicDisabler, so whether this row shows depends on
    ''' ControllerType.
    ''' </summary>
    <Category("General"), DisplayName("Password Strength"), PropertyAttributesProvider("DynamicDisabler"), Description("Configures the minimum password strength for this controller.")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property PasswordStrength() As WebSessionPasswordStrength
        Get
            Return _passwordstrength
        End Get
        Set(value As WebSessionPasswordStrength)
            _passwordstrength = value
        End Set
    End Property

    ''' <summary>
    ''' The grid shows this as read-only, so the value must be set from code, and DynamicDisabler
    ''' reads it each time it is asked about PasswordStrength.
    ''' </summary>
    Dim _controllertype As cSPM.enumControllerType
    <PropertyOrder(7), [ReadOnly](True), DisplayName("Controller Type"), PropertyAttributesProvider("DynamicDisabler"), Description("The type of controller as assigned when this controller was added to the system.")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property ControllerType() As cSPM.enumControllerType
        Get
            Return _controllertype
        End Get
        Set(value As cSPM.enumControllerType)
            _controllertype = value
        End Set
    End Property
    ''' <summary>
    ''' Receives the attributes of one provider-tagged property at a time and matches on its Name
    ''' string, so renaming PasswordStrength without changing the case label would stop the hiding.
    ''' Any other name, ControllerType included, goes through unchanged.
    ''' </summary>
    Sub DynamicDisabler(attbr As PropertyAttributes)
        Select Case attbr.Name
            Case "PasswordStrength"
                Select Case Me.ControllerType
                    Case cSPM.enumControllerType.SPM_TYPE_ARCC_422, cSPM.enumControllerType.SPM_TYPE_ARCC_232, cSPM.enumControllerType.SPM_TYPE_ARCC_COM_MODULE, cSPM.enumControllerType.SPM_TYPE_ARCC_USB
                        ' This only hides the row, and the stored value stays, so ToString still
                        ' includes it.
                        attbr.IsBrowsable = False
                End Select
        End Select
    End Sub

#End Region
    ''' <summary>
    ''' VB's &amp; operator writes enum values as their numbers, so SPMNumber 3 with 15 Minutes and
    ''' Medium gives "905 3 15 2".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "905 " & SPMNumber & " " & SessionTimeout & " " & PasswordStrength
    End Function


End Class
