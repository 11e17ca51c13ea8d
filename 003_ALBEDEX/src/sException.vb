#Region " ExceptionBase Structure Definition "
#Region " Imports "

Imports System
#End Region

''' <summary>
''' Dim inside a Structure declares a Public field. This record has no &lt;Serializable()&gt;
''' attribute, so BinaryFormatter throws SerializationException for it.
''' </summary>
Public Structure sException
    Dim ExceptionID As String 'The GUID used for the primary key (string for backwards compatiblity)
    Dim Message As String 'The exception message
    Dim Source As String 'The source of the exception, usually the reporting function (Module.Function)
    Dim CreatedByUser As String 'The spgUserCSN of the user generating the exception report
    Dim CreateDate As Date 'The date/time of the exception, always UTC.
    Dim ModifiedDate As Date 'The date/time the record was updated, always UTC
    Dim ModifiedByUser As String 'The spgUserCSN of the user updating the record
    Dim rowguid As String 'Used by merge replication
End Structure
#End Region
