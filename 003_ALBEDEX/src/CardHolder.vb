Imports System

''' <summary>
''' Fills inherited card holder fields from stored procedures read through a DAC reader, taking the
''' first row's columns as text; the EntraGuard call then sets CardHolderID to a fixed text.
''' </summary>
<Serializable()> Public Class CardHolder
	Inherits cCardHolder
	Public PinLenth As Integer

	''' <summary>
	''' PinLenth goes into the procedure call text and is 0 when never set.
	''' </summary>
	Public Sub GetUniquePin()
		Dim dac As New ALBEDEX.DAC
		dac.execReader("usp_GetPin " & Me.PinLenth.ToString)
		Try
			dac.mdataReader.Read()
			Me.PIN = dac.mdataReader(0).ToString
		Finally
			dac.mdataReader.Close()
		End Try
	End Sub

	Public Sub GetMaxEntraGuardCodes()
		Dim dac As New ALBEDEX.DAC
		dac.execReader("usp_GetMaxEntraGuardCodes")
		Try
			dac.mdataReader.Read()
			Me.EntraGuardID = dac.mdataReader(0).ToString
			Me.EntraGuardDirectoryCode = dac.mdataReader(1).ToString
		Finally
			' Closing in Finally frees the reader even when a read throws.
			dac.mdataReader.Close()
		End Try
		Me.CardHolderID = "GetMaxEntraGuardCodes"
	End Sub

End Class
