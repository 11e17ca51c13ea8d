' Loads a gateway and its tree of SPM and panel children through DAC, and checks a gateway ID by
' loading its record. Both tree loaders load the gateway first, then each SPM in SPMCollection
' with its children, then each panel of that SPM. SPMs must therefore be loaded before their
' panels are walked. The collection class routes SPMCollection children itself and hands other
' names to its base.
Imports System.Data.SqlClient
<Serializable()> Public Class Gateway
    Inherits cGateway

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Loads this gateway by key through DAC using the GetByKeyForGateway variant, then walks its
    ''' SPMs and their panels; no session is involved.
    ''' </summary>
    Public Sub GetTreeByKeyForGateway(ByVal id As String)
        Dim objDac As New DAC
        Dim objSPM As cSPM
        Dim objPanel As cPanel
        objDac.LoadByKeyWithChildren(Me, id, "", "GetByKeyForGateway")
        ' Each SPM is reloaded before its PanelCollection is walked, so the panel loop sees the
        ' reloaded list. A failed SPM or panel load is swallowed, and the walk continues.
        For Each objSPM In SPMCollection
            Try
                objSPM.LoadByKeyWithChildren(objSPM.SPMID, "")
            Catch ex As Exception

            End Try
            For Each objPanel In objSPM.PanelCollection
                Try
                    objPanel.LoadByKeyWithChildren(objPanel.PanelID, "")
                Catch ex As Exception

                End Try
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same walk as GetTreeByKeyForGateway, except that the gateway loads itself with the given
    ''' session. The session reaches only this top-level load, not the SPM or panel loads.
    ''' </summary>
    Public Sub GetTreeByKey(ByVal id As String, ByVal session As String)
        Me.LoadByKeyWithChildren(id, session)
        Dim objSPM As cSPM
        Dim objPanel As cPanel
        For Each objSPM In SPMCollection
            Try
                objSPM.LoadByKeyWithChildren(objSPM.SPMID, "")
            Catch ex As Exception

            End Try
            For Each objPanel In objSPM.PanelCollection
                Try
                    objPanel.LoadByKeyWithChildren(objPanel.PanelID, "")
                Catch ex As Exception

                End Try
            Next
        Next
    End Sub

    Public Function Authenticate(ByVal strGatewayID As String, ByRef ErrorMessage As String) As Boolean
        Try
            Dim mDac As New DAC

            With mDac
                'we want to do a get by key since we are only getting one gateway
                If .execReader("exec usp_Gateway_GetByKey", strGatewayID, "", "", "", "") Then
                    'note: since this proc returns multiple result sets (parent with all children)
                    ' we have to use a datareader to load the object with children
                    Call .LoadSchema()
                    Call .mdataReader.Read()

                    .LoadObject(Me)

                    If Me.ValidUser Then
                        Authenticate = True
                    End If
                Else
                    Authenticate = False
                End If
            End With
            mDac = Nothing

        Catch ex As Exception
            ' ErrorMessage is written only on failure, taken from the inner exception. If there is
            ' no inner exception, the resulting error is swallowed and ErrorMessage keeps the
            ' caller's value.
            Try
                ErrorMessage = ex.InnerException.Message
            Catch
            End Try

            Authenticate = False
        End Try
    End Function

    Private ReadOnly Property ValidUser() As Boolean
        Get
            If PrimaryKeyString() = "" Then
                Return False
            End If
            Return True
        End Get
    End Property

End Class

<Serializable()> Public Class Gateways
    Inherits GatewayCollection

    Public CollectionName As String = "Gateways"

    ''' <summary>
    ''' Runs the BySession procedure through DAC, with this collection as the target and sessionid
    ''' as the argument.
    ''' </summary>
    Public Sub SelectBySession(ByVal sessionid As String)
        Dim mDac As New DAC
        With mDac
            Call .RunSproc(Me, "BySession", sessionid, "", True)
        End With
    End Sub

    Default Public Property Item(ByVal index As Integer) As Gateway
        Get
            Try
                Return CType(MyBase.Item(index), Gateway)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Gateway)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As Gateway
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "SPMCollection"
                Current.SPMCollection.Add(objChild)
                objChild = New SPM
            ' Only SPMCollection is handled here; any other child name is passed to the base
            ' AddChild and its result is returned.
            Case Else
                Return MyBase.AddChild(childCollectionName, objChild)
        End Select

        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Gateway
    End Sub

End Class
