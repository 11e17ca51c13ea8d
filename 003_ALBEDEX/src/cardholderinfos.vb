''' <summary>
''' Collection of CardholderInfo rows filled by stored-procedure queries. Each Search or Get method
''' runs one procedure through DAC and appends one new CardholderInfo per returned row, in result
''' order, reading the columns by position. The collection is not cleared first, so calling these
''' methods again adds to the earlier results. The indexer returns Nothing instead of throwing for a
''' bad index or an item of the wrong type.
''' </summary>
<Serializable()> Public Class CardHolderInfos
    Inherits CollectionBase
    Public CollectionName As String = "CardHolderInfos"

    Public Sub Search(sessionid As String, Optional firstname As String = "", Optional middlename As String = "", Optional lastname As String = "", Optional imprint As String = "")
        ' Doubling each single quote keeps the value inside its quoted literal in the exec text
        ' built below, e.g. O'Brien is sent as 'O''Brien'.
        If lastname <> "" Then lastname = lastname.Replace("'", "''")
        If firstname <> "" Then firstname = firstname.Replace("'", "''")
        If middlename <> "" Then middlename = middlename.Replace("'", "''")
        If sessionid <> "" Then sessionid = sessionid.Replace("'", "''")

        Dim oDAC As New DAC
        ' The arguments are positional: session, first, middle and last name. An omitted name is
        ' sent as ''.
        oDAC.execReader("usp_GetCardholder_Search '" & sessionid & "', '" & firstname & "', '" & middlename & "', '" & lastname & "'")

        ' This query returns five columns, so AccessGroupID is filled as well as the ID and names.
        While oDAC.mdataReader.Read
            Dim newcardholderinfo As New CardholderInfo
            newcardholderinfo.CardholderID = oDAC.mdataReader(0).ToString
            newcardholderinfo.FirstName = oDAC.mdataReader(1).ToString
            newcardholderinfo.MiddleName = oDAC.mdataReader(2).ToString
            newcardholderinfo.LastName = oDAC.mdataReader(3).ToString
            newcardholderinfo.AccessGroupID = oDAC.mdataReader(4).ToString
            Me.Add(newcardholderinfo)
        End While
    End Sub
    Public Sub GetByImprint(ByVal sessionid As String, ByVal imprint As String)
        ' Quotes are doubled for the same reason as in Search, before both values are placed in
        ' the exec text.
        If sessionid <> "" Then sessionid = sessionid.Replace("'", "''")
        If imprint <> "" Then imprint = imprint.Replace("'", "''")

        Dim oDAC As New DAC
        oDAC.execReader("usp_GetCardholderByImprint '" & sessionid & "', '" & imprint & "'")

        While oDAC.mdataReader.Read
            Dim newcardholderinfo As New CardholderInfo
            newcardholderinfo.CardholderID = oDAC.mdataReader(0).ToString
            newcardholderinfo.FirstName = oDAC.mdataReader(1).ToString
            newcardholderinfo.MiddleName = oDAC.mdataReader(2).ToString
            newcardholderinfo.LastName = oDAC.mdataReader(3).ToString
            Me.Add(newcardholderinfo)
        End While
    End Sub
    Public Sub GetByAccessGroup(ByVal accessgroupid As String)
        Dim oDAC As New DAC
        ' An empty ID selects usp_GetCardholder_ByNoAccessGroup with no argument, rather than
        ' passing an empty string to the by-group procedure.
        If accessgroupid = "" Then
            oDAC.execReader("usp_GetCardholder_ByNoAccessGroup")
        Else
            oDAC.execReader("usp_GetCardholder_ByAccessGroup", accessgroupid)
        End If
        While oDAC.mdataReader.Read
            Dim newcardholderinfo As New CardholderInfo
            newcardholderinfo.CardholderID = oDAC.mdataReader(0).ToString
            newcardholderinfo.FirstName = oDAC.mdataReader(1).ToString
            newcardholderinfo.MiddleName = oDAC.mdataReader(2).ToString
            newcardholderinfo.LastName = oDAC.mdataReader(3).ToString
            Me.Add(newcardholderinfo)
        End While
    End Sub
    Public Sub GetByLastModified(ByVal dtStartDate As Date)
        Dim oDAC As New DAC
        ' The date is passed as a separate argument to execReader instead of being concatenated
        ' into the text, so it needs no quoting.
        oDAC.execReader("usp_GetCardholder_ByLastModified", dtStartDate)
        While oDAC.mdataReader.Read
            Dim newcardholderinfo As New CardholderInfo
            newcardholderinfo.CardholderID = oDAC.mdataReader(0).ToString
            newcardholderinfo.FirstName = oDAC.mdataReader(1).ToString
            newcardholderinfo.MiddleName = oDAC.mdataReader(2).ToString
            newcardholderinfo.LastName = oDAC.mdataReader(3).ToString
            Me.Add(newcardholderinfo)
        End While
    End Sub
    ''' <summary>
    ''' Fills the reader and time-stamp fields as well, making this the fullest row mapping in the
    ''' collection.
    ''' </summary>
    Public Sub GetByLastReaderUsed(ByVal ReaderID As String)
        Dim oDAC As New DAC
        oDAC.execReader("usp_GetCardholder_ByLastReader", ReaderID)
        While oDAC.mdataReader.Read
            Dim newcardholderinfo As New CardholderInfo
            newcardholderinfo.CardholderID = oDAC.mdataReader(0).ToString
            newcardholderinfo.FirstName = oDAC.mdataReader(1).ToString
            newcardholderinfo.MiddleName = oDAC.mdataReader(2).ToString
            newcardholderinfo.LastName = oDAC.mdataReader(3).ToString
            newcardholderinfo.AccessGroupID = oDAC.mdataReader(4).ToString
            newcardholderinfo.ReaderID = oDAC.mdataReader(5).ToString
            ' GetDateTime throws on a NULL column, so columns 6–8 must hold dates. The ToString
            ' columns above turn a NULL into "" instead.
            newcardholderinfo.TimeStamp_GMT = oDAC.mdataReader.GetDateTime(6)
            newcardholderinfo.TimeStamp_Server = oDAC.mdataReader.GetDateTime(7)
            newcardholderinfo.TimeStamp_SPM = oDAC.mdataReader.GetDateTime(8)
            Me.Add(newcardholderinfo)
        End While
    End Sub
    ''' <summary>
    ''' Returns Nothing when the index is out of range or the stored item is not a CardholderInfo.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As CardholderInfo
        Get
            Try
                Return CType(MyBase.Item(index), CardholderInfo)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As CardholderInfo)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' These rows take no child collections, so the child is ignored.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)

    End Sub



End Class
