#Region " AppServerOptionBase Class Definition "

Imports System

''' <summary>
''' Key and value are both Strings, so the caller must parse any typed value.
''' </summary>
<Serializable()> _
Public Structure sAppServerOption         'From API ClassDef

#Region " sAppServerOption Class Defauult Values "

    Public AppServerOptionID As String     'Primary Key

    Public OptionKey As String
    Public OptionValue As String

#End Region

End Structure

#End Region ' AppServerOptionBase Class Definition
