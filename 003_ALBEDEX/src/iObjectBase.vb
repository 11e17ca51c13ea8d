' Declares the contract for a record object: Boolean operations to insert, update, delete, save
' and load by a string key, String-returning counterparts for each write plus parameter and key
' strings, a key generator, and three read-only status flags.
#Region " Imports "

Imports System
Imports System.Data.SqlClient

#End Region

#Region " iObjectBase Definition "
Public Interface IObjectBase

#Region "Methods"

    Function Insert() As Boolean

    Function Update() As Boolean

    Function Delete() As Boolean

    Function GetByKey(ByVal sID As String) As Boolean

    Function Save() As Boolean

    Function InsertText() As String

    Function UpdateText() As String

    Function DeleteText() As String

    Function SaveText() As String

    Function ParamString() As String

    Function PrimaryKeyString() As String

    Sub NewPrimaryKey()

#End Region

#Region "Properties"

    ReadOnly Property IsDirty() As Boolean

    ReadOnly Property IsDownload() As Boolean

    ReadOnly Property IsAudit() As Boolean

#End Region

End Interface
#End Region
