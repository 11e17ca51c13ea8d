' Holds EntraGuard settings for display in a property grid. Two digit counts are edited through
' trackbars validated to 1 through 6, and three identifier strings are kept out of view. The digit
' properties name DynamicDisabler as their attribute provider. That method hides advanced entries
' unless mbAdvanced is True and replaces names, descriptions and categories with localized text
' from the Res_Strings resources.
Imports System.Reflection
Imports System.Resources
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports ZenreRix
<ApplicationDeveloper("Sample Developer", "Example Vendor Ltd.")> _
<Serializable()> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
Public Class EntraGuardOption
    ''' <summary>
    ''' Starts with a fixed value rather than a generated one, so new instances share this ID until
    ''' it is set.
    ''' </summary>
    Private mEntraGuardOptionID As String = "9ed5399a-52bc-4add-1260-d10d2a86638e"
    Private mEntraGuardUserDigits As Integer
    Private mEntraGuardDirectoryCodeDigits As Integer

    Dim mAppserverUserCodeID As String
    Dim mAppserverDirectoryCodeID As String

    ''' <summary>
    ''' Public switch read by DynamicDisabler; it is False by default, so properties flagged
    ''' advanced are hidden.
    ''' </summary>
    Public mbAdvanced As Boolean = False
    ''' <summary>
    ''' Shared by all instances, it looks up strings by key in the executing assembly's
    ''' ALBEDEX.Res_Strings resources.
    ''' </summary>
    Shared resources As ResourceManager = New ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' ReadOnly and Browsable(False) keep the identifier out of the property grid while leaving it
    ''' readable and writable from code.
    ''' </summary>
    <ComponentModel.ReadOnly(True)> _
    <ComponentModel.Browsable(False)> _
    Public Property EntraGuardOptionID() As String
        Get
            Return mEntraGuardOptionID
        End Get
        Set(ByVal Value As String)
            mEntraGuardOptionID = Value
        End Set
    End Property

    <ComponentModel.ReadOnly(True)> _
    <ComponentModel.Browsable(False)> _
    Public Property AppserverDirectoryCodeID() As String
        Get
            Return mAppserverDirectoryCodeID
        End Get
        Set(ByVal Value As String)
            mAppserverDirectoryCodeID = Value
        End Set
    End Property

    <ComponentModel.ReadOnly(True)> _
      <ComponentModel.Browsable(False)> _
      Public Property AppserverUserCodeID() As String
        Get
            Return mAppserverUserCodeID
        End Get
        Set(ByVal Value As String)
            mAppserverUserCodeID = Value
        End Set
    End Property
    <ComponentModel.Category("EntraGuard Options")> _
    <ComponentModel.Description("The number of User Code Digits for all EntraGuard units.")> _
    <RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 1, 6)> _
    <RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("User Code Digits")> _
    Public Property EntraGuardUserDigits() As Integer
        Get
            Return mEntraGuardUserDigits
        End Get
        Set(ByVal Value As Integer)
            mEntraGuardUserDigits = Value
        End Set
    End Property

    <ComponentModel.Category("EntraGuard Options")> _
    <ComponentModel.Description("The number of Directory Code Digits for all EntraGuard units.")> _
    <RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 1, 6)> _
    <RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("Directory Code Digits")> _
    Public Property EntraGuardDirectoryCodeDigits() As Integer
        Get
            Return mEntraGuardDirectoryCodeDigits
        End Get
        Set(ByVal Value As Integer)
            mEntraGuardDirectoryCodeDigits = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks up stroriginal as a resource key. ResourceManager.GetString returns Nothing for a
    ''' missing key, and then the input comes back unchanged: "User Code Digits" with no entry
    ''' returns "User Code Digits".
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim returndisplayname As String
        Dim lookupdisplayname As String
        returndisplayname = stroriginal

        lookupdisplayname = resources.GetString(stroriginal)
        If Not lookupdisplayname Is Nothing Then
            Return lookupdisplayname
        End If
        Return returndisplayname


    End Function

    ''' <summary>
    ''' Browsability is decided before translation, so an advanced property with mbAdvanced False
    ''' ends up hidden and is not translated. A non-advanced property keeps its existing
    ''' browsability.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        If attbr.IsAdvanced = True Then
            attbr.IsBrowsable = Me.mbAdvanced
        End If
        If attbr.IsBrowsable = True Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub


End Class
