' Holds the Aperio option set for a property grid: a hidden fixed ID and a Region choice. It
' carries the same display helpers as the advanced options. DynamicDisabler hides properties
' marked advanced unless mbAdvanced is True and passes the visible text through
' TranslateDisplayName. That function returns the resource string for the text, or the text itself
' when no entry exists.
Imports System.ComponentModel
Imports ZenreRix

<Serializable()> _
<ApplicationDeveloper("Jane Q. Sample", "Northwind Labs, Ltd.")> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
Public Class AperioOption

    ''' <summary>
    ''' No member uses 1; AllRegions, 0, is the value a new instance starts with.
    ''' </summary>
    Public Enum enumRegion
        <Description("All Regions")> AllRegions = 0
        <Description("Asia")> Asia = 2
        <Description("Europe")> Europe = 3
        <Description("North America")> NorthAmerica = 4
        <Description("Middle East")> MiddleEast = 5
        <Description("South America")> SouthAmerica = 6
        <Description("South Pacific")> SouthPacific = 7
    End Enum

#Region "IDs"
    Public mbAdvanced As Boolean = False

  
#End Region

#Region "Properties"

    <[ReadOnly](True), Browsable(False)> Public Property AperioOptionID() As String
        Get
            Return mAperioOptionID
        End Get
        Set(ByVal value As String)
            mAperioOptionID = value
        End Set
    End Property

    <Category("Options"), _
      DisplayName("Region"), _
      Description("Controls which Aperio models are shown based on Region."), _
  TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property Region() As enumRegion
        Get
            Return mRegion
        End Get
        Set(ByVal value As enumRegion)
            mRegion = value
        End Set
    End Property

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' Fixed identifier string returned by AperioOptionID until something assigns another.
    ''' </summary>
    Private mAperioOptionID As String = "d54ece45-1297-45f9-9a3f-c3b8ef34e54a"
    Private mRegion As AperioOption.enumRegion

#End Region

#Region "Tranlate Display Names"

    Private Shared resources As System.Resources.ResourceManager = New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    Private Function TranslateDisplayName(ByVal stroriginal As String) As String

        Dim strNew As String = stroriginal
        Dim strTemp As String = resources.GetString(stroriginal)

        If Not strTemp Is Nothing Then
            strNew = strTemp
        End If


        Return strNew


    End Function

#End Region

#Region "Dynamic Disabler"

    ' Advance settings controlled by this function make sure to set mbAdvanced once

    Public Sub DynamicDisabler(attbr As PropertyAttributes)

        If attbr.IsAdvanced Then
            attbr.IsBrowsable = mbAdvanced
        End If

        ' Translation runs only for properties still browsable after the advanced check.
        If attbr.IsBrowsable = True Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If


    End Sub

#End Region


End Class
