Imports System.Data.Common
Imports System.Reflection

''' <summary>
''' Data access for the data objects, over any ADO.NET provider. The provider and the
''' connection string come from the settings' database section ("Provider", SQL Server's by
''' default, and "ConnectionString"). A command is SQL text or a procedure ("exec usp_X");
''' values given after it are sent as parameters of the procedure, in order.
'''
''' Result sets read into objects by column name: each column sets the object's property, or
''' else the field, of that name. A child result set of LoadByKeyWithChildren or RunSproc starts
''' with the columns CollectionName (the child collection's property on its parent) and
''' ParentKey (the parent's primary key).
''' </summary>
Public Class DAC
    Implements IDisposable

    Public Const SettingsSection As String = "Eclipse Database"

    Public mdataReader As DbDataReader
    Private mConnection As DbConnection
    Private mColumns As New List(Of String)

    Public Sub New()
    End Sub

    ''' <summary>The database the connection opens.</summary>
    Public ReadOnly Property InitialCatalog() As String
        Get
            Return Connection().Database
        End Get
    End Property

    Private Shared Function Factory() As DbProviderFactory
        Dim settings As New Utility.AppSettings(Utility.AppSettings.Config.Database, SettingsSection)
        Dim provider As String = settings.GetSetting("Provider")
        If String.IsNullOrEmpty(provider) Then provider = "System.Data.SqlClient"
        Dim providerType As Type = System.Type.GetType(provider)
        If providerType IsNot Nothing Then
            Return CType(providerType.GetField("Instance", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing), DbProviderFactory)
        End If
        Return DbProviderFactories.GetFactory(provider)
    End Function

    Private Function Connection() As DbConnection
        If mConnection Is Nothing Then
            mConnection = Factory().CreateConnection()
            mConnection.ConnectionString = New Utility.AppSettings(Utility.AppSettings.Config.Database, SettingsSection).GetSetting("ConnectionString")
        End If
        If mConnection.State <> ConnectionState.Open Then mConnection.Open()
        Return mConnection
    End Function

    ''' <summary>
    ''' A command for the text. Trailing empty values are dropped; the others become parameters
    ''' @p1, @p2... appended to an "exec" or a bare procedure name.
    ''' </summary>
    Private Function CreateCommand(ByVal sql As String, ByVal args() As Object) As DbCommand
        Dim values As New List(Of Object)(If(args, New Object() {}))
        While values.Count > 0 AndAlso (values(values.Count - 1) Is Nothing OrElse values(values.Count - 1).Equals(""))
            values.RemoveAt(values.Count - 1)
        End While
        Dim cmd As DbCommand = Connection().CreateCommand()
        Dim text As String = sql.Trim()
        If values.Count > 0 Then
            If Not text.StartsWith("exec ", StringComparison.OrdinalIgnoreCase) Then text = "exec " & text
            Dim names As New List(Of String)
            For i As Integer = 0 To values.Count - 1
                Dim p As DbParameter = cmd.CreateParameter()
                p.ParameterName = "@p" & (i + 1)
                p.Value = If(values(i), DBNull.Value)
                cmd.Parameters.Add(p)
                names.Add(p.ParameterName)
            Next
            text &= " " & String.Join(", ", names.ToArray())
        End If
        cmd.CommandText = text
        Return cmd
    End Function

    ''' <summary>
    ''' Runs a query; its rows are then read through mdataReader, and closing it closes the
    ''' connection. False when it fails.
    ''' </summary>
    Public Function execReader(ByVal sql As String, ByVal ParamArray args() As Object) As Boolean
        Try
            If mdataReader IsNot Nothing Then mdataReader.Close()
            mdataReader = CreateCommand(sql, args).ExecuteReader(CommandBehavior.CloseConnection)
            LoadSchema()
            Return True
        Catch ex As Exception
            GalribexLog.Error("DAC.execReader(" & sql & "): " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Runs a command that returns no rows. False when it fails.</summary>
    Public Function execCommand(ByVal sql As String, ByVal ParamArray args() As Object) As Boolean
        Try
            CreateCommand(sql, args).ExecuteNonQuery()
            Return True
        Catch ex As Exception
            GalribexLog.Error("DAC.execCommand(" & sql & "): " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Notes the columns of the current result set.</summary>
    Public Sub LoadSchema()
        mColumns.Clear()
        If mdataReader Is Nothing Then Return
        For i As Integer = 0 To mdataReader.FieldCount - 1
            mColumns.Add(mdataReader.GetName(i))
        Next
    End Sub

    ''' <summary>Sets the object's members from the current row, then marks it clean.</summary>
    Public Sub LoadObject(ByVal obj As Object)
        LoadSchema()
        For i As Integer = 0 To mColumns.Count - 1
            SetMember(obj, mColumns(i), mdataReader.GetValue(i))
        Next
        If TypeOf obj Is ObjectBase Then CType(obj, ObjectBase).MarkClean()
    End Sub

    Private Shared Sub SetMember(ByVal obj As Object, ByVal name As String, ByVal value As Object)
        If TypeOf value Is DBNull Then value = Nothing
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase
        Dim prop As PropertyInfo = Nothing
        Try
            prop = obj.GetType().GetProperty(name, flags)
        Catch ex As AmbiguousMatchException
            prop = obj.GetType().GetProperty(name, flags Or BindingFlags.DeclaredOnly)
        End Try
        Try
            If prop IsNot Nothing AndAlso prop.CanWrite AndAlso prop.GetIndexParameters().Length = 0 Then
                prop.SetValue(obj, ToType(value, prop.PropertyType), Nothing)
                Return
            End If
            Dim field As FieldInfo = obj.GetType().GetField(name, flags)
            If field IsNot Nothing Then field.SetValue(obj, ToType(value, field.FieldType))
        Catch ex As Exception
            GalribexLog.Warn("DAC.LoadObject: column " & name & " of " & obj.GetType().Name & ": " & ex.Message)
        End Try
    End Sub

    Private Shared Function ToType(ByVal value As Object, ByVal targetType As Type) As Object
        If value Is Nothing Then Return If(targetType.IsValueType, Activator.CreateInstance(targetType), Nothing)
        Dim target As Type = If(Nullable.GetUnderlyingType(targetType), targetType)
        If target.IsInstanceOfType(value) Then Return value
        If target.IsEnum Then
            If TypeOf value Is String Then Return [Enum].Parse(target, CStr(value), True)
            Return [Enum].ToObject(target, value)
        End If
        If target Is GetType(Guid) Then Return New Guid(value.ToString())
        If target Is GetType(Boolean) AndAlso TypeOf value Is String Then
            Dim number As Double
            If Double.TryParse(CStr(value), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, number) Then Return number <> 0
        End If
        Return Convert.ChangeType(value, target, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads a result set into the collection: each row becomes a new object of the template's
    ''' type. With bNextResult the reader first moves to the next result set.
    ''' </summary>
    Public Function LoadCollection(ByVal coll As CollectionBase, ByVal template As Object, Optional ByVal bNextResult As Boolean = True) As Boolean
        If bNextResult AndAlso Not mdataReader.NextResult() Then Return False
        LoadSchema()
        While mdataReader.Read()
            Dim obj As Object = Activator.CreateInstance(template.GetType())
            LoadObject(obj)
            coll.Add(obj)
        End While
        Return True
    End Function

    ''' <summary>
    ''' Fills the collection from usp_[Class]_[suffix] (the item's ClassName, or its type's name
    ''' where it sets none) with the two values; with bWithChildren
    ''' the result sets after the first are child rows, filed under their parent through the
    ''' collection's AddChild.
    ''' </summary>
    Public Function RunSproc(ByVal coll As CollectionBase, ByVal suffix As String, ByVal param1 As String, ByVal param2 As String, ByVal bWithChildren As Boolean) As Boolean
        Dim item As Object = Nothing
        coll.NewBaseType(item)
        Dim className As String = CType(item, ObjectBase).ClassName
        If className = "" Then className = item.GetType().Name
        If Not execReader("exec usp_" & className & "_" & suffix, param1, param2) Then Return False
        While mdataReader.Read()
            coll.NewBaseType(item)
            LoadObject(item)
            coll.Add(item)
        End While
        If bWithChildren Then
            While mdataReader.NextResult()
                LoadSchema()
                While mdataReader.Read()
                    If Not coll.FindByKey(Convert.ToString(mdataReader("ParentKey")), False) Then Continue While
                    Dim childName As String = Convert.ToString(mdataReader("CollectionName"))
                    Dim child As Object = Nothing
                    CType(CallByName(coll.Current(), childName, CallType.Get), CollectionBase).NewBaseType(child)
                    LoadObject(child)
                    coll.AddChild(childName, child)
                End While
            End While
        End If
        Return True
    End Function

    ''' <summary>Fills the collection from usp_[Class]_SelectAll, with its children when bWithChildren.</summary>
    Public Function SelectAll(ByVal coll As CollectionBase, Optional ByVal bWithChildren As Boolean = False) As Boolean
        Return RunSproc(coll, "SelectAll", "", "", bWithChildren)
    End Function

    ''' <summary>
    ''' Loads the object from usp_[Class]_[suffix] with the key and session: its row, then one
    ''' result set per child collection, whose rows replace the children loaded before. False when
    ''' the key is not there.
    ''' </summary>
    Public Function LoadByKeyWithChildren(ByVal obj As ObjectBase, ByVal id As String, ByVal session As String, ByVal suffix As String) As Boolean
        If Not execReader("exec usp_" & obj.ClassName & "_" & suffix, id, session) Then Return False
        If Not mdataReader.Read() Then Return False
        LoadObject(obj)
        Dim loaded As New List(Of CollectionBase)
        While mdataReader.NextResult()
            LoadSchema()
            While mdataReader.Read()
                Dim children As CollectionBase = CType(CallByName(obj, Convert.ToString(mdataReader("CollectionName")), CallType.Get), CollectionBase)
                If Not loaded.Contains(children) Then
                    children.Clear()
                    loaded.Add(children)
                End If
                Dim child As Object = Nothing
                children.NewBaseType(child)
                LoadObject(child)
                children.Add(child)
            End While
        End While
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mdataReader IsNot Nothing Then mdataReader.Close()
        If mConnection IsNot Nothing Then mConnection.Close()
        mdataReader = Nothing
        mConnection = Nothing
    End Sub

End Class
