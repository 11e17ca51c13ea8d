' Gathers one cardholder, its credentials and its access levels into a single serializable object.
' GetByCardholderID runs one stored procedure whose result sets are read in a fixed order: the
' cardholder row, then credential rows, then two sets of access-level rows. These fill the scalar
' fields and the lazily created lists. If biometrics are enabled, a template loaded through
' BiometricBioscrypt is attached afterwards. Scalar values are kept in msData, and each setter
' raises the inherited mbDirty flag, in most cases only when the value actually changes.
Imports System
Imports Microsoft.VisualBasic
Imports ALBEDEX.cDBUtils
Imports System.Web

<Serializable()> Public Class CardHolderDownload
    Inherits ObjectBase
    ''' <summary>
    ''' Backing store for every scalar property below; the properties read and write its members
    ''' directly.
    ''' </summary>
    Private msData As sCardHolderDownload

    Private mCredentialCollection As ArrayList
    <System.Xml.Serialization.XmlArrayItemAttribute("Credential", GetType(System.Collections.ArrayList))> _
     Public Property CredentialCollection() As ArrayList
        Get
            ' Created on first read, so the getter never returns Nothing. Assigning Nothing
            ' through the setter just makes the next read start a fresh empty list.
            If mCredentialCollection Is Nothing Then
                mCredentialCollection = New ArrayList
            End If
            Return mCredentialCollection
        End Get
        Set(ByVal Value As ArrayList)
            mCredentialCollection = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled from both access-level result sets in GetByCardholderID, so it can hold entries from
    ''' two sources.
    ''' </summary>
    Private _AccessLevelCollection As ArrayList
    <System.Xml.Serialization.XmlArrayItemAttribute("AccessLevel", GetType(System.Collections.ArrayList))> _
    Public Property AccessLevelCollection() As ArrayList
        Get
            ' Same lazy creation as CredentialCollection: a read always returns a list.
            If _AccessLevelCollection Is Nothing Then
                _AccessLevelCollection = New ArrayList
            End If
            Return _AccessLevelCollection
        End Get
        Set(ByVal Value As ArrayList)
            _AccessLevelCollection = Value
        End Set
    End Property
    Private mCardholderAccessGroupCollection As ArrayList
    <System.Xml.Serialization.XmlArrayItemAttribute("CardholderAccessGroup", GetType(System.Collections.ArrayList))> _
     Public Property CardholderAccessGroupCollection() As ArrayList
        Get
            ' Lazily created like the other lists. GetByCardholderID never adds to it, so it holds
            ' only what callers put there.
            If mCardholderAccessGroupCollection Is Nothing Then
                mCardholderAccessGroupCollection = New ArrayList
            End If
            Return mCardholderAccessGroupCollection
        End Get
        Set(ByVal Value As ArrayList)
            mCardholderAccessGroupCollection = Value
        End Set
    End Property

    Public Property CardHolderID() As String
        Get
            Return Me.msData.CardHolderID
        End Get
        Set(ByVal Value As String)
            ' VB string <> treats Nothing and "" as equal, so replacing one with the other does
            ' not mark the object dirty.
            If Me.msData.CardHolderID <> Value Then
                Me.msData.CardHolderID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property AccessGroupID() As String
        Get
            Return Me.msData.AccessGroupID
        End Get
        Set(ByVal Value As String)
            If Me.msData.AccessGroupID <> Value Then
                Me.msData.AccessGroupID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property PIN() As String
        Get
            Return Me.msData.PIN
        End Get
        Set(ByVal Value As String)
            If Me.msData.PIN <> Value Then
                Me.msData.PIN = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ActivationDate() As DateTime
        Get
            Return Me.msData.ActivationDate
        End Get
        Set(ByVal Value As DateTime)
            ' The setter pattern is the same for every scalar: an unchanged value leaves mbDirty
            ' as it was.
            If Me.msData.ActivationDate <> Value Then
                Me.msData.ActivationDate = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property ExpirationDate() As DateTime
        Get
            Return Me.msData.ExpirationDate
        End Get
        Set(ByVal Value As DateTime)
            If Me.msData.ExpirationDate <> Value Then
                Me.msData.ExpirationDate = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property NeverExpire() As Boolean
        Get
            Return Me.msData.NeverExpire
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.NeverExpire <> Value Then
                Me.msData.NeverExpire = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ExemptFromAPB() As Boolean
        Get
            Return Me.msData.ExemptFromAPB
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.ExemptFromAPB <> Value Then
                Me.msData.ExemptFromAPB = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property UseADATiming() As Boolean
        Get
            Return Me.msData.UseADATiming
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.UseADATiming <> Value Then
                Me.msData.UseADATiming = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property PINExempt() As Boolean
        Get
            Return Me.msData.PINExempt
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.PINExempt <> Value Then
                Me.msData.PINExempt = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EnableVaction() As Boolean
        Get
            Return Me.msData.EnableVaction
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.EnableVaction <> Value Then
                Me.msData.EnableVaction = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property VacationStartDate() As DateTime
        Get
            Return Me.msData.VacationStartDate
        End Get
        Set(ByVal Value As DateTime)
            If Me.msData.VacationStartDate <> Value Then
                Me.msData.VacationStartDate = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property VacationDays() As Int32
        Get
            Return Me.msData.VacationDays
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.VacationDays <> Value Then
                Me.msData.VacationDays = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property TempUpgradeStartDate() As DateTime
        Get
            Return Me.msData.TempUpgradeStartDate
        End Get
        Set(ByVal Value As DateTime)
            If Me.msData.TempUpgradeStartDate <> Value Then
                Me.msData.TempUpgradeStartDate = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property TempUpgradeDays() As Int32
        Get
            Return Me.msData.TempUpgradeDays
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.TempUpgradeDays <> Value Then
                Me.msData.TempUpgradeDays = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Arrays cannot be compared with &lt;&gt;, so this setter always marks dirty, even when the
    ''' same array is assigned again.
    ''' </summary>
    Public Property TemplateBioscrypt() As Byte()
        Get
            Return Me.msData.TemplateBioscrypt
        End Get
        Set(ByVal Value() As Byte)
            ' The array reference is stored as given; later changes made through the caller's
            ' array show up here too.
            Me.msData.TemplateBioscrypt = Value
            Me.mbDirty = True
        End Set
    End Property

    Public Property EnableBiometrics() As Boolean
        Get
            Return Me.msData.EnableBiometrics
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.EnableBiometrics <> Value Then
                Me.msData.EnableBiometrics = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel10() As Int32
        Get
            Return Me.msData.UserLevel10
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.UserLevel10 <> Value Then
                Me.msData.UserLevel10 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel11() As Int32
        Get
            Return Me.msData.UserLevel11
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.UserLevel11 <> Value Then
                Me.msData.UserLevel11 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel12() As Int32
        Get
            Return Me.msData.UserLevel12
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.UserLevel12 <> Value Then
                Me.msData.UserLevel12 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel13() As Int32
        Get
            Return Me.msData.UserLevel13
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.UserLevel13 <> Value Then
                Me.msData.UserLevel13 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel14() As Int32
        Get
            Return Me.msData.UserLevel14
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.UserLevel14 <> Value Then
                Me.msData.UserLevel14 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel15() As Int32
        Get
            Return Me.msData.UserLevel15
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.UserLevel15 <> Value Then
                Me.msData.UserLevel15 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel16() As Int32
        Get
            Return Me.msData.UserLevel16
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.UserLevel16 <> Value Then
                Me.msData.UserLevel16 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel17() As Int32
        Get
            Return Me.msData.UserLevel17
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.UserLevel17 <> Value Then
                Me.msData.UserLevel17 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property ChangeUseCount() As Boolean
        Get
            Return Me.msData.ChangeUseCount
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.ChangeUseCount <> Value Then
                Me.msData.ChangeUseCount = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property UseCounter() As Int32
        Get
            Return Me.msData.UseCounter
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.UseCounter <> Value Then
                Me.msData.UseCounter = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property CardholderType() As Int32
        Get
            Return Me.msData.CardholderType
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.CardholderType <> Value Then
                Me.msData.CardholderType = Value
                Me.mbDirty = True
            End If
        End Set
    End Property
    Public Property AccessMode() As Int32
        Get
            Return Me.msData.AccessMode
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.AccessMode <> Value Then
                Me.msData.AccessMode = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property AccessAlways() As Boolean
        Get
            Return Me.msData.AccessAlways
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.AccessAlways <> Value Then
                Me.msData.AccessAlways = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property LastCardholderDownload() As Int64
        Get
            Return Me.msData.LastCardholderDownload
        End Get
        Set(ByVal Value As Int64)
            If Me.msData.LastCardholderDownload <> Value Then
                Me.msData.LastCardholderDownload = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EntraGuardID() As String
        Get
            Return Me.msData.EntraGuardID
        End Get
        Set(ByVal Value As String)
            If Me.msData.EntraGuardID <> Value Then
                Me.msData.EntraGuardID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EntraGuardPhoneNumber() As String
        Get
            Return Me.msData.EntraGuardPhoneNumber
        End Get
        Set(ByVal Value As String)
            If Me.msData.EntraGuardPhoneNumber <> Value Then
                Me.msData.EntraGuardPhoneNumber = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EntraGuardDirectoryCode() As String
        Get
            Return Me.msData.EntraGuardDirectoryCode
        End Get
        Set(ByVal Value As String)
            If Me.msData.EntraGuardDirectoryCode <> Value Then
                Me.msData.EntraGuardDirectoryCode = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EntraGuardDialSchedule() As String
        Get
            Return Me.msData.EntraGuardDialSchedule
        End Get
        Set(ByVal Value As String)
            If Me.msData.EntraGuardDialSchedule <> Value Then
                Me.msData.EntraGuardDialSchedule = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EntraGuardNameDisplay() As Boolean
        Get
            Return Me.msData.EntraGuardNameDisplay
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.EntraGuardNameDisplay <> Value Then
                Me.msData.EntraGuardNameDisplay = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' On the first read, while the stored text is Nothing, a display name of at most 20 characters
    ''' is built and cached in msData without setting mbDirty. Later name changes do not rebuild it
    ''' unless the text is first set back to Nothing.
    ''' </summary>
    Public Property EntraGuardNameDisplayText() As String
        Get
            Try
                If Me.msData.EntraGuardNameDisplayText Is Nothing Then
                    Dim Last As String = ""
                    Dim First As String = ""
                    Dim Middle As String = ""

                    ' If Last_Name is Nothing, ToUpper throws; the empty Catch below swallows it
                    ' and the getter returns Nothing.
                    Last = Me.Last_Name.ToUpper
                    If Not Me.First_Name Is Nothing Then
                        ' Takes the first character as an initial followed by a period, e.g.
                        ' "john" gives "J.".
                        First = Mid(Me.First_Name.ToUpper, 1, 1) & "."
                    End If
                    If Not Me.Middle_Name Is Nothing Then
                        Middle = Mid(Me.Middle_Name.ToUpper, 1, 1) & "."
                    End If
                    ' A middle initial appears only together with a first initial; with a middle
                    ' name but no first name, only the last name is used.
                    If Middle.Length > 0 Then
                        If First.Length > 0 Then
                            ' The last name is cut to 14 characters so that 14 + ", " + "J.Q."
                            ' stays within 20. For example, Smith/john/quincy gives "SMITH, J.Q.".
                            Me.msData.EntraGuardNameDisplayText = Mid(Last, 1, 14) & ", " & First & Middle
                        Else
                            Me.msData.EntraGuardNameDisplayText = Mid(Last, 1, 20)
                        End If
                    ElseIf First.Length > 0 Then
                        ' The last name is cut to 16 characters so that 16 + ", " + "J." also
                        ' totals at most 20.
                        Me.msData.EntraGuardNameDisplayText = Mid(Last, 1, 16) & ", " & First
                    Else
                        Me.msData.EntraGuardNameDisplayText = Mid(Last, 1, 20)
                    End If
                End If
            Catch ex As Exception

            End Try
            ' Returns the cached value, or Nothing if building the text failed.
            Return Me.msData.EntraGuardNameDisplayText
        End Get
        Set(ByVal Value As String)
            ' Assigning Nothing clears the cache, so the next read rebuilds the text from the
            ' current names.
            If Me.msData.EntraGuardNameDisplayText <> Value Then
                Me.msData.EntraGuardNameDisplayText = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property First_Name() As String
        Get
            Return Me.msData.First_Name
        End Get
        Set(ByVal Value As String)
            If Me.msData.First_Name <> Value Then
                Me.msData.First_Name = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property Middle_Name() As String
        Get
            Return Me.msData.Middle_Name
        End Get
        Set(ByVal Value As String)
            If Me.msData.Middle_Name <> Value Then
                Me.msData.Middle_Name = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property Last_Name() As String
        Get
            Return Me.msData.Last_Name
        End Get
        Set(ByVal Value As String)
            If Me.msData.Last_Name <> Value Then
                Me.msData.Last_Name = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property DestinationDispatchCardholderType() As Int32
        Get
            Return Me.msData.DestinationDispatchCardholderType
        End Get
        Set(ByVal Value As Int32)
            If Me.msData.DestinationDispatchCardholderType <> Value Then
                Me.msData.DestinationDispatchCardholderType = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads everything for one cardholder from usp_CardholderDownload_ByCardholderID. The result
    ''' sets must arrive in this order: the cardholder row, credential rows, access-level rows, then
    ''' a second set of access-level rows. Items are appended to the existing lists, so calling this
    ''' twice on the same instance doubles the credentials and levels.
    ''' </summary>
    Public Sub GetByCardholderID(cardholderID As String)
        Dim dac As New ALBEDEX.DAC
        dac.execReader("usp_CardholderDownload_ByCardholderID", cardholderID)
        dac.LoadSchema()
        ' Only the first row of the first result set is read; it is passed to LoadObject together
        ' with this instance.
        dac.mdataReader.Read()
        dac.LoadObject(Me)
        Dim cred As CredentialDownload
        ' Moves to the second result set, which holds credentials. Columns are read by ordinal: 1
        ' card number, 2 issue code, 3 active, 4 second credential, 5 print card, 6 USN, 7 format,
        ' 8 activation date, 9 expiration date, 10 PIN, 11 type, 12 last download, 13 access
        ' group.
        dac.mdataReader.NextResult()
        While dac.mdataReader.Read
            dac.mdataReader(0).ToString()
            ' Any failure not caught by an inner Try, such as a bad card number in column 1 or a
            ' bad print-card value in column 5, drops the whole row without adding it.
            Try
                cred = New CredentialDownload
                cred.Cardnumber = dac.mdataReader.GetInt64(1)
                Try
                    ' Each optional column has its own Try, so a null or badly typed value leaves
                    ' a default instead of losing the credential. Here a failure gives issue code
                    ' 0.
                    cred.IssueCode = dac.mdataReader(2)
                Catch ex As Exception
                    cred.IssueCode = 0
                End Try
                Try
                    cred.Active = dac.mdataReader.GetBoolean(3)
                Catch ex As Exception
                    cred.Active = False
                End Try
                Try
                    cred.IsSecondCredential = dac.mdataReader.GetBoolean(4)
                Catch ex As Exception
                    cred.IsSecondCredential = False
                End Try
                ' Unlike the neighboring columns, this one has no inner guard; a value that cannot
                ' convert to Integer skips the row.
                cred.PrintCard = dac.mdataReader(5)
                Try
                    cred.USN = dac.mdataReader.GetInt64(6)
                Catch ex As Exception

                End Try
                ' These three columns share one Try: if column 7 fails, the PIN and the credential
                ' type are not set either, and both keep their defaults.
                Try
                    cred.CardFormatID = dac.mdataReader(7).ToString
                    cred.PIN = dac.mdataReader(10).ToString
                    cred.CredentialType = dac.mdataReader(11)
                Catch ex As Exception

                End Try
                ' Dates that fail to read, for example DBNull, keep the default Date value.
                Try
                    cred.ActivationDate = dac.mdataReader.GetDateTime(8)
                Catch ex As Exception

                End Try
                Try
                    cred.ExpirationDate = dac.mdataReader.GetDateTime(9)
                Catch ex As Exception

                End Try
                Try
                    cred.LastCredentialDownload = dac.mdataReader(12)
                Catch ex As Exception

                End Try
                Try
                    cred.AccessGroupID = dac.mdataReader(13).ToString
                Catch ex As Exception

                End Try
                ' Reached only if the card number and the print-card value were read successfully.
                CredentialCollection.Add(cred)
            Catch ex As Exception

            End Try
        End While
        ' The Finally closes the reader even when reading access levels throws. Because there is
        ' no Catch, such an exception still propagates after the close.
        Try
            dac.mdataReader.NextResult()
            While dac.mdataReader.Read
                dac.mdataReader(0).ToString()
                ' Columns 1 to 3 give the level ID, SPMID and level number. GetInt32 throws on a
                ' null level number, which ends this set and is passed on to the caller.
                Dim AccessLevelID As String = dac.mdataReader(1).ToString()
                Dim SPMID As String = dac.mdataReader(2).ToString()
                Dim LevelNumber As Integer = dac.mdataReader.GetInt32(3)
                Dim acl As New AccessLevelDownload
                acl.AccessLevelID = AccessLevelID
                acl.SPMID = SPMID
                acl.LevelNumber = LevelNumber
                AccessLevelCollection.Add(acl)
            End While
            ' The second access-level set has its own Try, so a failure here keeps the levels
            ' already added from the first set.
            Try
                dac.mdataReader.NextResult()
                While dac.mdataReader.Read
                    dac.mdataReader(0).ToString()
                    Dim AccessLevelID As String = dac.mdataReader(1).ToString()
                    Dim SPMID As String = dac.mdataReader(2).ToString()
                    Dim LevelNumber As Integer = dac.mdataReader.GetInt32(3)
                    Dim acl As New AccessLevelDownload
                    acl.AccessLevelID = AccessLevelID
                    acl.SPMID = SPMID
                    acl.LevelNumber = LevelNumber
                    ' Both access-level sets add to the same collection, so one list mixes rows
                    ' from the two sets.
                    AccessLevelCollection.Add(acl)
                End While
            Catch ex As Exception

            End Try

        Finally
            dac.mdataReader.Close()
        End Try

        ' Runs after the reader is closed. EnableBiometrics holds whatever value the cardholder
        ' row supplied through LoadObject.
        If Me.EnableBiometrics Then
            Dim bioscrypt As New BiometricBioscrypt
            bioscrypt.CardHolderID = Me.CardHolderID
            ' An exception from LoadTemplateFile is not caught here and leaves this method; only
            ' reading TemplateFile is guarded.
            bioscrypt.LoadTemplateFile()
            Try
                ' Assigning the template always marks this object dirty, because the
                ' TemplateBioscrypt setter does not compare values.
                Me.TemplateBioscrypt = bioscrypt.TemplateFile
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The body is empty, so no key is generated; the identity comes from CardHolderID, as returned
    ''' by PrimaryKeyString.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

    End Sub

    Public Overrides Function ParamString() As String

        Return ""

    End Function

    ''' <summary>
    ''' The cardholder ID serves as the key string, so objects with the same ID share a key.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String

        Return Me.CardHolderID

    End Function

End Class
