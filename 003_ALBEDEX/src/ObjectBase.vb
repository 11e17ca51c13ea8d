Imports System.Globalization

''' <summary>
''' Base of every data object. A class sets mClassName (for example "Company"), which names its
''' stored procedures usp_Company_Insert, usp_Company_Update, usp_Company_Delete,
''' usp_Company_Save and usp_Company_GetByKey; ParamString gives their argument list and
''' PrimaryKeyString the key. Property setters raise the dirty, download and audit flags.
''' </summary>
<Serializable()> Public Class ObjectBase
    Implements IObjectBase

    Protected mClassName As String = ""
    Protected mbDirty As Boolean
    Protected mbAudit As Boolean
    Protected mbDownload As Boolean

    ''' <summary>The name in the object's procedure names.</summary>
    Public ReadOnly Property ClassName() As String
        Get
            Return mClassName
        End Get
    End Property

    ''' <summary>
    ''' Builds an SQL argument list: text, dates and GUIDs quoted with their quotes doubled,
    ''' Booleans as 1 or 0, numbers and enumerations as invariant numbers, Nothing as NULL.
    ''' </summary>
    Public Shared Function CleanDataString(ByVal ParamArray values() As Object) As String
        Dim parts As New List(Of String)
        For Each value As Object In values
            parts.Add(SqlLiteral(value))
        Next
        Return String.Join(", ", parts.ToArray())
    End Function

    Private Shared Function SqlLiteral(ByVal value As Object) As String
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return "NULL"
        If TypeOf value Is Boolean Then Return If(CBool(value), "1", "0")
        If TypeOf value Is [Enum] Then Return Convert.ToInt64(value, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
        If TypeOf value Is Date Then Return "'" & CDate(value).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture) & "'"
        If TypeOf value Is Byte() Then Return "0x" & BitConverter.ToString(CType(value, Byte())).Replace("-", "")
        If TypeOf value Is IConvertible AndAlso Not TypeOf value Is String AndAlso Not TypeOf value Is Char Then
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End If
        Return "'" & value.ToString().Replace("'", "''") & "'"
    End Function

    Public Overridable Function ParamString() As String Implements IObjectBase.ParamString
        Return ""
    End Function

    Public Overridable Function PrimaryKeyString() As String Implements IObjectBase.PrimaryKeyString
        Return ""
    End Function

    Public Overridable Sub NewPrimaryKey() Implements IObjectBase.NewPrimaryKey
    End Sub

    Public ReadOnly Property IsDirty() As Boolean Implements IObjectBase.IsDirty
        Get
            Return mbDirty
        End Get
    End Property

    Public ReadOnly Property IsDownload() As Boolean Implements IObjectBase.IsDownload
        Get
            Return mbDownload
        End Get
    End Property

    Public ReadOnly Property IsAudit() As Boolean Implements IObjectBase.IsAudit
        Get
            Return mbAudit
        End Get
    End Property

    ''' <summary>Clears the flags once the object matches the database.</summary>
    Public Sub MarkClean()
        mbDirty = False
        mbDownload = False
        mbAudit = False
    End Sub

    Public Function InsertText() As String Implements IObjectBase.InsertText
        Return "exec usp_" & mClassName & "_Insert " & ParamString()
    End Function

    Public Function UpdateText() As String Implements IObjectBase.UpdateText
        Return "exec usp_" & mClassName & "_Update " & ParamString()
    End Function

    Public Function DeleteText() As String Implements IObjectBase.DeleteText
        Return "exec usp_" & mClassName & "_Delete " & CleanDataString(PrimaryKeyString())
    End Function

    Public Function SaveText() As String Implements IObjectBase.SaveText
        Return "exec usp_" & mClassName & "_Save " & ParamString()
    End Function

    Public Function Insert() As Boolean Implements IObjectBase.Insert
        Return Execute(InsertText())
    End Function

    Public Function Update() As Boolean Implements IObjectBase.Update
        Return Execute(UpdateText())
    End Function

    Public Function Delete() As Boolean Implements IObjectBase.Delete
        Return Execute(DeleteText())
    End Function

    ''' <summary>Inserts or updates the row; a new object gets its key first.</summary>
    Public Function Save() As Boolean Implements IObjectBase.Save
        If String.IsNullOrEmpty(PrimaryKeyString()) Then NewPrimaryKey()
        Return Execute(SaveText())
    End Function

    Private Function Execute(ByVal sql As String) As Boolean
        Using oDAC As New DAC
            If Not oDAC.execCommand(sql) Then Return False
        End Using
        MarkClean()
        Return True
    End Function

    ''' <summary>Loads the object's own row (usp_Class_GetByKey); False when there is none.</summary>
    Public Function GetByKey(ByVal sID As String) As Boolean Implements IObjectBase.GetByKey
        Using oDAC As New DAC
            If Not oDAC.execReader("exec usp_" & mClassName & "_GetByKey", sID) Then Return False
            If Not oDAC.mdataReader.Read() Then Return False
            oDAC.LoadSchema()
            oDAC.LoadObject(Me)
        End Using
        Return True
    End Function

    ''' <summary>Loads the object's row and its child collections (usp_Class_GetByKey_WithChildren).</summary>
    Public Function LoadByKeyWithChildren(ByVal sID As String, ByVal session As String) As Boolean
        Using oDAC As New DAC
            Return oDAC.LoadByKeyWithChildren(Me, sID, session, "GetByKey_WithChildren")
        End Using
    End Function

End Class
