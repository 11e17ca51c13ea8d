''' <summary>
''' Holds one report definition's settings in a private data record and exposes each field as a
''' property. Each setter raises the inherited dirty flag only when the new value differs from the
''' stored one. The object is filled in one of two ways: by passing a ready record to the
''' constructor, or by GetByKeyWithChildren, which runs a stored procedure and hands this instance
''' to the data adapter once the reader is on its first row. ParamString flattens every field in a
''' fixed order. PrimaryKeyString and NewPrimaryKey read and assign the string ID that identifies
''' the definition.
''' </summary>
<Serializable()> _
Public Class cReportDefinition
    Inherits ObjectBase

#Region "Class Member Declarations"
    ''' <summary>
    ''' Backing record for every property. Getters read from it and setters write into it, so
    ''' ParamString sees exactly the values the properties expose.
    ''' </summary>
    Private msData As New sReportDefinition
#End Region

    ''' <summary>
    ''' mClassName is an inherited field, and every constructor sets it to the same fixed name.
    ''' </summary>
    Public Sub New()
        mClassName = "ReportDefinition"
    End Sub
    ''' <summary>
    ''' Takes its field values from an existing record instead of the empty default. The dirty flag
    ''' is not set here.
    ''' </summary>
    Public Sub New(ByVal sData As sReportDefinition)
        msData = sData
        mClassName = "ReportDefinition"
    End Sub
    Public Sub New(ByVal reader As IDataReader)

    End Sub

#Region "Public Properties"
    ''' <summary>
    ''' Every setter here follows one rule: compare, then store and set mbDirty only on a real
    ''' change. Visual Basic string comparison treats Nothing and an empty string as equal, so
    ''' changing the ID from Nothing to "" stores nothing and leaves the flag unchanged.
    ''' </summary>
    Public Property ReportDefinitionID() As String
        Get
            Return (msData.ReportDefinitionID)
        End Get
        Set(ByVal Value As String)
            If msData.ReportDefinitionID <> Value Then
                msData.ReportDefinitionID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return (msData.Description)
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property ReportType() As Integer
        Get
            Return (msData.ReportType)
        End Get
        Set(ByVal Value As Integer)
            If msData.ReportType <> Value Then
                msData.ReportType = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property ReportSortOrder() As Integer
        Get
            Return (msData.ReportSortOrder)
        End Get
        Set(ByVal Value As Integer)
            If msData.ReportSortOrder <> Value Then
                msData.ReportSortOrder = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property ReportSortField() As String
        Get
            Return (msData.ReportSortField)
        End Get
        Set(ByVal Value As String)
            If msData.ReportSortField <> Value Then
                msData.ReportSortField = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserAccountGroupID() As String
        Get
            Return (msData.UserAccountGroupID)
        End Get
        Set(ByVal Value As String)
            If msData.UserAccountGroupID <> Value Then
                msData.UserAccountGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TopX() As Integer
        Get
            Return (msData.TopX)
        End Get
        Set(ByVal Value As Integer)
            If msData.TopX <> Value Then
                msData.TopX = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Assigning the value already held, for example True over True, changes nothing and does not
    ''' mark the object dirty.
    ''' </summary>
    Public Property CalculateStartDate() As Boolean
        Get
            Return (msData.CalculateStartDate)
        End Get
        Set(ByVal Value As Boolean)
            If msData.CalculateStartDate <> Value Then
                msData.CalculateStartDate = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property NumberOfDays() As Integer
        Get
            Return (msData.NumberOfDays)
        End Get
        Set(ByVal Value As Integer)
            If msData.NumberOfDays <> Value Then
                msData.NumberOfDays = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property IncludePhoto() As Boolean
        Get
            Return (msData.IncludePhoto)
        End Get
        Set(ByVal Value As Boolean)
            If msData.IncludePhoto <> Value Then
                msData.IncludePhoto = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dates compare by exact value including time of day, so 08:00:00 replaced by 08:00:01 counts
    ''' as a change and sets mbDirty.
    ''' </summary>
    Public Property StartTime() As Date
        Get
            Return (msData.StartTime)
        End Get
        Set(ByVal Value As Date)
            If msData.StartTime <> Value Then
                msData.StartTime = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EndTime() As Date
        Get
            Return (msData.EndTime)
        End Get
        Set(ByVal Value As Date)
            If msData.EndTime <> Value Then
                msData.EndTime = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The seven ParamN fields are plain strings under the same change rule. ParamString passes
    ''' them last, Param1 through Param7 in order.
    ''' </summary>
    Public Property Param1() As String
        Get
            Return (msData.Param1)
        End Get
        Set(ByVal Value As String)
            If msData.Param1 <> Value Then
                msData.Param1 = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param2() As String
        Get
            Return (msData.Param2)
        End Get
        Set(ByVal Value As String)
            If msData.Param2 <> Value Then
                msData.Param2 = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param3() As String
        Get
            Return (msData.Param3)
        End Get
        Set(ByVal Value As String)
            If msData.Param3 <> Value Then
                msData.Param3 = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param4() As String
        Get
            Return (msData.Param4)
        End Get
        Set(ByVal Value As String)
            If msData.Param4 <> Value Then
                msData.Param4 = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param5() As String
        Get
            Return (msData.Param5)
        End Get
        Set(ByVal Value As String)
            If msData.Param5 <> Value Then
                msData.Param5 = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param6() As String
        Get
            Return (msData.Param6)
        End Get
        Set(ByVal Value As String)
            If msData.Param6 <> Value Then
                msData.Param6 = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Param7() As String
        Get
            Return (msData.Param7)
        End Get
        Set(ByVal Value As String)
            If msData.Param7 <> Value Then
                msData.Param7 = Value
                mbDirty = True
            End If
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Loads this instance from the database by ID. The ID is embedded in an exec statement with
    ''' each single quote doubled, so A'B becomes 'A''B' and stays one string literal. When
    ''' execReader reports success, the schema is loaded, the reader is advanced to its first row,
    ''' and this object is passed to LoadObject. A False from execReader or any exception yields
    ''' False; otherwise the result is True.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean

        Dim oAdapter As DAC
        Try
            oAdapter = New DAC
            If oAdapter.execReader("exec usp_ReportDefinition_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                oAdapter.LoadSchema()
                oAdapter.mdataReader.Read()
                oAdapter.LoadObject(Me)
            Else
                Return False
            End If
            oAdapter = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function
    ''' <summary>
    ''' Passes all nineteen fields to CleanDataString in declaration order and returns its result. A
    ''' newly added property is absent from this string unless it is also added to this argument
    ''' list, at the matching position.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim sAns As String

        sAns = CleanDataString(msData.ReportDefinitionID, _
                            msData.Description, _
                            msData.ReportType, _
                            msData.ReportSortOrder, _
                            msData.ReportSortField, _
                            msData.UserAccountGroupID, _
                            msData.TopX, _
                            msData.CalculateStartDate, _
                            msData.NumberOfDays, _
                            msData.IncludePhoto, _
                            msData.StartTime, _
                            msData.EndTime, _
                            msData.Param1, _
                            msData.Param2, _
                            msData.Param3, _
                            msData.Param4, _
                            msData.Param5, _
                            msData.Param6, _
                            msData.Param7 _
                            )
        Return sAns
    End Function
    ''' <summary>
    ''' Returns an empty string instead of Nothing when no ID has been assigned, so callers can
    ''' compare or concatenate the key without a null check.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        If ReportDefinitionID Is Nothing Then Return ""
        Return ReportDefinitionID.ToString
    End Function
    ''' <summary>
    ''' Assigns a fresh GUID in its standard 36-character hyphenated text form through the property.
    ''' Because the setter sees a changed value, the object is marked dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        Me.ReportDefinitionID = Guid.NewGuid.ToString
    End Sub
#End Region

End Class
