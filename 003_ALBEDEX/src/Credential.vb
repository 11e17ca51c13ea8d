''' <summary>
''' Credential extends cCredential with a method that fills Cardnumber from a stored procedure.
''' Credentials is its typed collection, with the same indexer, Current and NewBaseType pattern as
''' the other collections.
''' </summary>
<Serializable()> _
Public Class Credential
    Inherits cCredential

    Public Sub GetNextSequentialCardnumber()

        Dim DAC As New DAC


        ' The procedure is called by name with every other argument empty, and the first column of
        ' the first row is taken as the card number.
        DAC.execReader("usp_GetNextSequentialCardnumber", "", "", "", "", "")
        Try
            DAC.mdataReader.Read()
            ' The value passes through ToString before CLng, so a non-numeric or empty result
            ' raises an exception; the Finally still closes the reader.
            Me.Cardnumber = CLng(DAC.mdataReader(0).ToString)
        Finally
            DAC.mdataReader.Close()
        End Try
    End Sub
End Class
<Serializable()> _
Public Class Credentials
    Inherits CredentialCollection
    Public CollectionName As String = "Credentials"
    Default Public Shadows Property Item(ByVal index As Integer) As Credential
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As Credential)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As Credential
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Credential
    End Sub
End Class
