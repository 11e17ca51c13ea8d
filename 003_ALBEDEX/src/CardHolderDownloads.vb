' Loads cardholders with their credentials, cardholder access groups and access levels from one
' multi-result database read, and builds them into a collection of CardHolderDownload objects.
' Each select method has the DAC fill the collection with cardholders, then advances the shared
' objDal.mdataReader with NextResult and walks each later result set, attaching child objects to
' the cardholder whose ID matches. Because every loop reads columns by position, the NextResult
' calls must stay in the order each method expects: cardholders, then access groups when that
' branch reads them, then credentials, then access levels. The loops share the collection's
' cursor, which Current reads and MoveFirst, MoveNext and FindByKey move. Every select ends by
' setting TotalRecordCount to the number of cardholders. Two helpers mark cardholders as changed,
' by access group or by access level, through direct database commands.
#Region " Imports "

Imports System
Imports System.Data
Imports System.Collections
Imports System.Collections.Generic

#End Region

''' <summary>
''' A serializable collection of CardHolderDownload items. The select methods fill it and hang
''' credentials, access groups and access levels off each item, so a caller reads the whole download
''' tree from one instance.
''' </summary>
<Serializable()> _
Public Class CardHolderDownloads
    Inherits CollectionBase
    ''' <summary>
    ''' Starts as the class name. It is a public field, not a property, so any caller can overwrite
    ''' it.
    ''' </summary>
    Public CollectionName As String = "CardHolderDownloads"

#Region " Enumerations "

#End Region

#Region "   Public Constants "

#End Region

#Region "   Public Shared Variables "
#End Region

#Region "   Private Member Variables "
#End Region

#Region " XML Literals "
#End Region

#Region "   Constructors "
#End Region

#Region "   Private Functions "
#End Region

#Region "   Public Functions "

    ''' <summary>
    ''' Total number of records returned in the dataset
    ''' </summary>
    Private _TotalRecordCount As Integer
    ''' <summary>
    ''' Each select method sets this to Me.Count at its end, so it counts cardholders loaded, not
    ''' credentials or access levels. Between calls it keeps the last value assigned.
    ''' </summary>
    Public Property TotalRecordCount() As Integer
        Get
            Return _TotalRecordCount
        End Get
        Set(ByVal value As Integer)
            _TotalRecordCount = value
        End Set
    End Property

    ''' <summary>
    ''' The batch start record
    ''' </summary>
    Private _BatchStart As Integer
    ''' <summary>
    ''' A plain stored value with no range check against BatchEnd or TotalRecordCount.
    ''' </summary>
    Public Property BatchStart() As Integer
        Get
            Return _BatchStart
        End Get
        Set(ByVal value As Integer)
            _BatchStart = value
        End Set
    End Property

    ''' <summary>
    ''' The batch end record
    ''' </summary>
    Private _BatchEnd As Integer
    ''' <summary>
    ''' Nothing checks that BatchEnd is at least BatchStart, so callers must keep the two
    ''' consistent.
    ''' </summary>
    Public Property BatchEnd() As Integer
        Get
            Return _BatchEnd
        End Get
        Set(ByVal value As Integer)
            _BatchEnd = value
        End Set
    End Property

    ''' <summary>
    ''' Last batch flag is set if its the last batch
    ''' </summary>
    Private _LastBatch As Boolean
    ''' <summary>
    ''' Set by callers. Nothing here derives it from BatchEnd and TotalRecordCount.
    ''' </summary>
    Public Property LastBatch() As Boolean
        Get
            Return _LastBatch
        End Get
        Set(ByVal value As Boolean)
            _LastBatch = value
        End Set
    End Property

    Private _IsBatchMode As Boolean
    ''' <summary>
    ''' A stored flag with no side effect when set. The batch properties above stay independent of
    ''' it.
    ''' </summary>
    Public Property IsBatchMode() As Boolean
        Get
            Return _IsBatchMode
        End Get
        Set(ByVal value As Boolean)
            _IsBatchMode = value
        End Set
    End Property

    ''' <summary>
    ''' A running total of the credentials attached by any select method. Nothing in this class
    ''' resets it, so two loads on one instance add together.
    ''' </summary>
    Private mCredentialCount As Integer
    ''' <summary>
    ''' Read-only to callers. For example, two cardholders with 3 and 2 credential rows that load
    ''' without error give 5.
    ''' </summary>
    Public ReadOnly Property CredentialCount() As Integer
        Get
            Return mCredentialCount
        End Get
    End Property

    ''' <summary>
    ''' Indexer for this collection
    ''' </summary>
    ''' <param name="index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Property Item(ByVal index As Int32) As CardHolderDownload
        Get
            ' Any failure in the lookup or the cast, such as an index below 0 or at or beyond
            ' Count, makes the getter return Nothing instead of throwing, so callers must test for
            ' Nothing.
            Try
                Return CType(List.Item(index), CardHolderDownload)
            Catch ex As Exception
                'NothingHere
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As CardHolderDownload)
            ' The setter has no such guard, so an exception from an out-of-range index is not
            ' caught here.
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads every cardholder. With bUseCredentialAccessRights, access levels are tied to each
    ''' credential's AccessGroupID. Without it, the cardholder access group set is read first and
    ''' levels are tied to those groups. Both branches load biometric templates and credentials the
    ''' same way. An error inside either branch's Try is logged and skips the remaining steps
    ''' instead of leaving the method.
    ''' </summary>
    Public Sub SelectAll(Optional ByVal bUseCredentialAccessRights As Boolean = False)
        ' One DAC instance, whose mdataReader supplies every result set read in this method.
        Dim objDal As New DAC
        Dim strCurrentCardholderID As String
        Dim cardHolderAccessGroup As CardHolderAccessGroup = Nothing

        If bUseCredentialAccessRights Then '0.7.5
            GalribexLog.Debug("CardholderDownloads.SelectAll with bUseCredentialAccessRights Starting....")
            ' The code treats what RunSproc loads as the cardholder list. The reader then yields
            ' the credential set and the access level set, in that order.
            objDal.RunSproc(Me, "CredentialsSelectAll", "", "", False)
            GalribexLog.Verbose("CardholderDownloads.SelectAll with bUseCredentialAccessRights Finished; TOTAL ELEMENTS IN CardHolderDownloads ArrayList = ME.COUNT = " & Me.Count)

            ' Dictionary.Add throws on a duplicate or Nothing CardHolderID, and this loop is
            ' outside any Try. Such a row therefore ends SelectAll with an exception before
            ' TotalRecordCount is set. In this branch the dictionary only supplies the count that
            ' is logged.
            Dim dictCDLs As New Dictionary(Of String, CardHolderDownload)
            For Each oCDL As CardHolderDownload In Me
                dictCDLs.Add(oCDL.CardHolderID, oCDL)
            Next
            GalribexLog.Verbose("CardholderDownloads.SelectAll() with bUseCredentialAccessRights: BEFORE WHILE LOOP; TOTAL CDL DICTIONARY KEY-VALUE PAIRS = " & dictCDLs.Count)

            ' This local mindex hides the collection's own mindex field that Current uses, so the
            ' counts logged with it never move the cursor.
            Dim mindex As Int32 = Me.Count
            GalribexLog.Verbose("CardholderDownloads SQL Result returned with a cardholder count of " & mindex)

            GalribexLog.Verbose("CardholderDownloads moving to Credential result by calling NextResult()...")
            ' Skips any unread cardholder rows and moves to the credential set. Columns are then
            ' read by position, so there must be exactly one call here.
            objDal.mdataReader.NextResult()
            mindex = 0 'Get ready to log back up how many credentials we actually find

            Try
                ' No cardholders are added after this point, so upperbound equals Count for both
                ' loops below. For example, 4 cardholders give indexes 0 to 3.
                Dim upperbound = Me.Count '0.1.7 Added this because it shouldn't change as the loop runs. Also added Try/Catch. System was hanging on databases with a LOT of records.
                ' When MoveFirst reports False, nothing below runs: neither credential nor access
                ' level rows are read, and the counters stay as they were.
                If Me.MoveFirst() Then
                    'If EnableBiometrics
                    'Fill CardholderDownload with existing template files if any
                    Do
                        ' Visits each cardholder once, from the first item through MoveNext. Only
                        ' those with EnableBiometrics trigger a template file load.
                        If Current.EnableBiometrics Then
                            Dim BioScriptTemplate As New BiometricBioscrypt
                            BioScriptTemplate.CardHolderID = Current.CardHolderID
                            ' LoadTemplateFile is outside the inner Try. If it throws, the outer
                            ' Catch logs it and the credential and access level steps are skipped
                            ' for every cardholder.
                            BioScriptTemplate.LoadTemplateFile()
                            ' Only the TemplateFile read is guarded, so a failure there leaves
                            ' TemplateBioscrypt as it was.
                            Try
                                'xml template file
                                Current.TemplateBioscrypt = BioScriptTemplate.TemplateFile
                            Catch ex As Exception
                                'Nothing to do
                            End Try
                        End If
                    Loop While Me.MoveNext()

                    ' Credential columns by position: 0 cardholder ID, 1 card number, 2 issue
                    ' code, 3 active, 4 second credential, 5 print card, 6 USN, 7 card format, 8
                    ' activation date, 9 expiration date, 10 PIN, 11 credential type, 12 last
                    ' download, 13 access group ID.
                    Do While objDal.mdataReader.Read
                        'Get CardHolderID value to set an object
                        mindex = mindex + 1  '0.3.2 Added this, and moved the declarations of the variables used, hoping that would help the speed.
                        ' The ID is compared as text by exact equality with each CardHolderID, so
                        ' its string form must match the one the cardholder set produced.
                        strCurrentCardholderID = objDal.mdataReader.Item(0).ToString
                        ' A linear scan of every cardholder for every credential row: 500
                        ' cardholders and 2000 rows make 1,000,000 comparisons. Each match gets
                        ' its own new CredentialDownload.
                        For i = 0 To upperbound - 1
                            If strCurrentCardholderID = Me.Item(i).CardHolderID Then
                                'Add credentials objects only there was a match
                                Try
                                    Dim oCredentialDownload As New CredentialDownload
                                    ' The card number has no Try of its own. If it fails, the
                                    ' enclosing Catch logs the row and the credential is neither
                                    ' added nor counted.
                                    oCredentialDownload.Cardnumber = objDal.mdataReader.GetInt64(1)
                                    Try
                                        ' A failed issue code falls back to 0 instead of dropping
                                        ' the credential.
                                        oCredentialDownload.IssueCode = objDal.mdataReader.Item(2)
                                    Catch exial As Exception
                                        oCredentialDownload.IssueCode = 0
                                    End Try
                                    Try
                                        ' GetBoolean fails on a null column, so a null active or
                                        ' second-credential flag becomes False.
                                        oCredentialDownload.Active = objDal.mdataReader.GetBoolean(3)
                                    Catch exact As Exception
                                        oCredentialDownload.Active = False
                                    End Try
                                    Try
                                        oCredentialDownload.IsSecondCredential = objDal.mdataReader.GetBoolean(4)
                                    Catch exisc As Exception
                                        oCredentialDownload.IsSecondCredential = False
                                    End Try
                                    Try
                                        ' PrintCard and USN share one Try. If PrintCard fails, USN
                                        ' is also left unset, but the credential is still added.
                                        oCredentialDownload.PrintCard = objDal.mdataReader.Item(5)
                                        oCredentialDownload.USN = objDal.mdataReader.GetInt64(6)
                                    Catch exprca As Exception
                                    End Try
                                    Try
                                        ' These three share one Try, so a failure on the card
                                        ' format also leaves PIN and credential type unset.
                                        oCredentialDownload.CardFormatID = objDal.mdataReader.Item(7).ToString
                                        oCredentialDownload.PIN = objDal.mdataReader.Item(10).ToString
                                        oCredentialDownload.CredentialType = objDal.mdataReader.Item(11) 'GUID to string
                                    Catch exfid As Exception
                                    End Try
                                    ' GetDateTime throws on null. Each date has its own Try, so a
                                    ' null one leaves only that date unset.
                                    Try
                                        oCredentialDownload.ActivationDate = objDal.mdataReader.GetDateTime(8)
                                    Catch exvdt As Exception
                                    End Try
                                    Try
                                        oCredentialDownload.ExpirationDate = objDal.mdataReader.GetDateTime(9)
                                    Catch exvdt As Exception
                                    End Try
                                    Try
                                        oCredentialDownload.LastCredentialDownload = objDal.mdataReader.Item(12)
                                    Catch exlcd As Exception
                                    End Try
                                    Try
                                        ' The access level pass below matches on AccessGroupID in
                                        ' this branch. A failure here leaves it at whatever the
                                        ' new CredentialDownload started with, and matching uses
                                        ' that value.
                                        oCredentialDownload.AccessGroupID = objDal.mdataReader.Item(13).ToString '0.9.8
                                    Catch ex As Exception

                                    End Try
                                    ' Adds to the cardholder found at index i by the scan, not to
                                    ' Current, so this loop does not depend on the cursor.
                                    Me.Item(i).CredentialCollection.Add(oCredentialDownload)
                                    mCredentialCount += 1
                                Catch ex As Exception
                                    GalribexLog.Error("CardholderDownloads.  Error adding credential: " & ex.ToString())
                                End Try
                            End If
                        Next 'For i = 0 To upperbound
                    Loop

                    GalribexLog.Verbose("CardholderDownloads -> Total Credentials processed was " & mindex)

                    'Add AccessLevelDownload objects to each CredentialDownload 0.9.8
                    GalribexLog.Verbose("CardholderDownloads moving to Access Levels result by calling NextResult()...")
                    mindex = 0 'Get ready to log how many AccessLevels we find.
                    objDal.mdataReader.NextResult() 'Get to the AccessLevels result
                    GalribexLog.Verbose("CardholderDownloads Processing Access Levels...")


                    'Loop one time per Credential for each access group
                    Me.MoveFirst()
                    ' Access level columns by position: 0 the access group ID to match, 1 access
                    ' level ID, 2 SPMID, 3 level number. GetInt32 on column 3 is unguarded, so a
                    ' null or non-integer value there jumps to the outer Catch and stops the
                    ' remaining rows.
                    Do While objDal.mdataReader.Read  'Loop and get AccessesLevels
                        Dim strCardHolderAccessGroupID As String = objDal.mdataReader.Item(0).ToString
                        Dim strAccessLevelID As String = objDal.mdataReader.Item(1).ToString
                        Dim strSPMID As String = objDal.mdataReader.Item(2).ToString
                        Dim iLevelNumber As Integer = objDal.mdataReader.GetInt32(3)
                        mindex += 1
                        ' For each access level row, every cardholder and each of its credentials
                        ' is checked, so the cost is rows times total credentials.
                        If Me.MoveFirst() Then
                            Do 'Loop and add AccessLevel for each cardholder
                                For Each oCredential As CredentialDownload In Me.Current.CredentialCollection 'Loop through credentials
                                    ' Matching is per credential, but the level goes on the
                                    ' cardholder. For example, a cardholder with two credentials
                                    ' in the same group gets the level added twice.
                                    If oCredential.AccessGroupID = strCardHolderAccessGroupID Then 'add to credentials that match 0.9.8 AccessGroupID
                                        Dim oAccessLevelDownload As New AccessLevelDownload
                                        oAccessLevelDownload.AccessLevelID = strAccessLevelID
                                        oAccessLevelDownload.SPMID = strSPMID
                                        oAccessLevelDownload.LevelNumber = iLevelNumber
                                        Me.Current.AccessLevelCollection.Add(oAccessLevelDownload)
                                    End If
                                Next
                            Loop While Me.MoveNext() 'Add to each view since duplicates don' matter becasue we C access levhel
                        End If
                    Loop
                    GalribexLog.Verbose("CardholderDownloads -> Total AccessLevels processed was " & mindex)
                End If
            Catch ex As Exception
                GalribexLog.Error("CardholderDownloads with bUseCredentialAccessRights: " & ex.ToString())
            End Try

        Else
            GalribexLog.Verbose("CardholderDownloads.SelectAll Starting....")
            ' Without credential access rights, the cardholders come from the DAC's SelectAll for
            ' this type instead of a named procedure.
            objDal.SelectAll(Me, False) 'vs3 changed from RunSProc and uses actual type name rather than parameter
            GalribexLog.Verbose("CardholderDownloads.SelectAll Finished; TOTAL ELEMENTS IN CardHolderDownloads ArrayList = ME.COUNT = " & Me.Count)

            ' Here the dictionary is the lookup for the access group pass and afterwards becomes
            ' the collection's contents. The same duplicate-key rule applies as in the branch
            ' above.
            Dim dictCDLs As New Dictionary(Of String, CardHolderDownload)
            For Each oCDL As CardHolderDownload In Me
                dictCDLs.Add(oCDL.CardHolderID, oCDL)
            Next
            GalribexLog.Verbose("CardholderDownloads.SelectAll(): BEFORE WHILE LOOP; TOTAL CDL DICTIONARY KEY-VALUE PAIRS = " & dictCDLs.Count)

            Dim mindex As Int32 = Me.Count
            GalribexLog.Verbose("CardholderDownloads SQL Result returned with a cardholder count of " & mindex)

            GalribexLog.Verbose("CardholderDownloads moving to CardholderAccessGroup result by calling NextResult()...")
            ' The next set is cardholder access groups: column 0 its own ID, 1 cardholder ID, 2
            ' access group ID.
            objDal.mdataReader.NextResult() 'Get to the CardholderAccessGroups
            GalribexLog.Verbose("CardholderDownloads Processing CardholderAccessGroups...")
            mindex = 0 'Get ready to log how many CAGs we find

            Try
                ' Captured before the collection is rebuilt. The rebuild puts back one item per
                ' dictionary entry, which is one per original item, so this bound still equals
                ' Count afterwards.
                Dim upperbound = Me.Count '0.1.7 Added this because it shouldn't change as the loop runs. Also added Try/Catch. System was hanging on databases with a LOT of records.
                If Me.MoveFirst() Then
                    Do While objDal.mdataReader.Read
                        ' The cardholder ID is column 1 here, unlike the credential set, where it
                        ' is column 0.
                        strCurrentCardholderID = objDal.mdataReader.Item(1).ToString
                        mindex += 1
                        ' A dictionary lookup replaces the linear scan used for credentials. Rows
                        ' for cardholders that were not loaded are counted in mindex but otherwise
                        ' ignored.
                        If dictCDLs.ContainsKey(strCurrentCardholderID) Then
                            Try
                                cardHolderAccessGroup = New CardHolderAccessGroup
                                cardHolderAccessGroup.CardHolderAccessGroupID = objDal.mdataReader.Item(0).ToString
                                cardHolderAccessGroup.CardHolderID = strCurrentCardholderID
                                cardHolderAccessGroup.AccessGroupID = objDal.mdataReader.Item(2).ToString
                                ' A failure in one row is logged, and the loop continues with the
                                ' next row.
                                dictCDLs.Item(strCurrentCardholderID).CardholderAccessGroupCollection.Add(cardHolderAccessGroup)
                            Catch ex As Exception
                                GalribexLog.Error("CardholderDownloads Processing CardholderAccessGroups Error: " & ex.ToString())
                            End Try
                        End If
                    Loop

                    GalribexLog.Verbose("CardholderDownloads.SelectAll(): AFTER WHILE LOOP; TOTAL CDL DICTIONARY KEY-VALUE PAIRS = " & dictCDLs.Count)

                    ' Counted only for the log line below; it does not change what is loaded.
                    Dim cdlsWithAtLeastOneCag As Int32 = 0
                    For Each lastCdl As KeyValuePair(Of String, CardHolderDownload) In dictCDLs
                        If (lastCdl.Value.CardholderAccessGroupCollection.Count > 0) Then
                            cdlsWithAtLeastOneCag += 1
                        End If
                    Next
                    GalribexLog.Verbose("CardholderDownloads.SelectAll(): TOTAL CDL DICTIONARY elements with at least one CardholderAccessGroup = " & cdlsWithAtLeastOneCag)

                    ' Replaces the items with the dictionary's values, so from here on the
                    ' collection's order follows dictionary enumeration.
                    Me.Clear()
                    For Each cdl In dictCDLs
                        Me.Add(cdl.Value)
                    Next

                End If
                GalribexLog.Verbose("CardholderDownloads -> Total CardholderAccessGroup processed was " & mindex)

                'loop and add Credentials collection to each cardholder CardholderDownload
                'Add CredentialDownload objects to each CardholderDownload
                GalribexLog.Verbose("CardholderDownloads moving to Credentials result by calling NextResult()...")
                mindex = 0 'Get ready to log back up how many credentials we actually find
                ' Runs even when the block above was skipped, so the reader always leaves the
                ' access group set before credentials are read.
                objDal.mdataReader.NextResult() 'Get to the credential
                GalribexLog.Verbose("CardholderDownloads Processing Credentials...")

                ' From here on, the biometric, credential and access level steps mirror the
                ' credential-rights branch above, except that access levels are matched against
                ' cardholder access groups.
                If Me.MoveFirst() Then
                    'If EnableBiometrics
                    'Fill CardholderDownload with existing template files if any                                
                    Do
                        If Current.EnableBiometrics Then
                            Dim BioScriptTemplate As New BiometricBioscrypt
                            BioScriptTemplate.CardHolderID = Current.CardHolderID
                            ' As above, a throw from LoadTemplateFile ends the Try and skips
                            ' credentials and access levels.
                            BioScriptTemplate.LoadTemplateFile()
                            Try
                                'xml template file
                                Current.TemplateBioscrypt = BioScriptTemplate.TemplateFile
                            Catch ex As Exception
                                'Nothing to do
                            End Try
                        End If
                    Loop While Me.MoveNext()

                    Do While objDal.mdataReader.Read
                        'Get CardHolderID value to set an object
                        mindex = mindex + 1  '0.3.2 Added this, and moved the declarations of the variables used, hoping that would help the speed.
                        strCurrentCardholderID = objDal.mdataReader.Item(0).ToString
                        ' The same linear scan as above. upperbound still equals Count after the
                        ' rebuild.
                        For i = 0 To upperbound - 1
                            If strCurrentCardholderID = Me.Item(i).CardHolderID Then
                                'Add credentials objects only there was a match
                                Try
                                    Dim oCredentialDownload As New CredentialDownload
                                    ' Same column layout and per-field fallbacks as the
                                    ' credential-rights branch: issue code 0, flags False, other
                                    ' failed fields left unset, and a card number failure drops
                                    ' the row.
                                    oCredentialDownload.Cardnumber = objDal.mdataReader.GetInt64(1)
                                    Try
                                        oCredentialDownload.IssueCode = objDal.mdataReader.Item(2)
                                    Catch exial As Exception
                                        oCredentialDownload.IssueCode = 0
                                    End Try
                                    Try
                                        oCredentialDownload.Active = objDal.mdataReader.GetBoolean(3)
                                    Catch exact As Exception
                                        oCredentialDownload.Active = False
                                    End Try
                                    Try
                                        oCredentialDownload.IsSecondCredential = objDal.mdataReader.GetBoolean(4)
                                    Catch exisc As Exception
                                        oCredentialDownload.IsSecondCredential = False
                                    End Try
                                    Try
                                        oCredentialDownload.PrintCard = objDal.mdataReader.Item(5)
                                        oCredentialDownload.USN = objDal.mdataReader.GetInt64(6)
                                    Catch exprca As Exception
                                    End Try
                                    Try
                                        oCredentialDownload.CardFormatID = objDal.mdataReader.Item(7).ToString
                                        oCredentialDownload.PIN = objDal.mdataReader.Item(10).ToString
                                        oCredentialDownload.CredentialType = objDal.mdataReader.Item(11) 'GUID to string
                                    Catch exfid As Exception
                                    End Try
                                    Try
                                        oCredentialDownload.ActivationDate = objDal.mdataReader.GetDateTime(8)
                                    Catch exvdt As Exception
                                    End Try
                                    Try
                                        oCredentialDownload.ExpirationDate = objDal.mdataReader.GetDateTime(9)
                                    Catch exvdt As Exception
                                    End Try
                                    Try
                                        oCredentialDownload.LastCredentialDownload = objDal.mdataReader.Item(12)
                                    Catch exlcd As Exception
                                    End Try
                                    Try
                                        ' In this branch AccessGroupID is stored, but the access
                                        ' level pass below matches on cardholder access groups,
                                        ' not on this value.
                                        oCredentialDownload.AccessGroupID = objDal.mdataReader.Item(13).ToString '0.9.8
                                    Catch ex As Exception

                                    End Try
                                    Me.Item(i).CredentialCollection.Add(oCredentialDownload)
                                    mCredentialCount += 1
                                Catch ex As Exception
                                    GalribexLog.Error("CardholderDownloads.  Error adding credential: " & ex.ToString())
                                End Try
                            End If
                        Next 'For i = 0 To upperbound
                    Loop

                    GalribexLog.Verbose("CardholderDownloads -> Total Credentials processed was " & mindex)

                    'Add AccessLevelDownload objects to each CredentialDownload 0.9.8
                    GalribexLog.Verbose("CardholderDownloads moving to Access Levels result by calling NextResult()...")
                    mindex = 0 'Get ready to log how many AccessLevels we find.
                    objDal.mdataReader.NextResult() 'Get to the AccessLevels result
                    GalribexLog.Verbose("CardholderDownloads Processing Access Levels...")


                    'Loop one time per Credential for each access group
                    Me.MoveFirst()
                    ' Same access level columns as above. A row whose group ID matches none of the
                    ' loaded access groups adds nothing.
                    Do While objDal.mdataReader.Read  'Loop and get AccessesLevels
                        Dim strCardHolderAccessGroupID As String = objDal.mdataReader.Item(0).ToString
                        Dim strAccessLevelID As String = objDal.mdataReader.Item(1).ToString
                        Dim strSPMID As String = objDal.mdataReader.Item(2).ToString
                        Dim iLevelNumber As Integer = objDal.mdataReader.GetInt32(3)
                        mindex += 1
                        If Me.MoveFirst() Then
                            Do 'Loop and add AccessLevel for each cardholder
                                ' A cardholder with two access group rows carrying the same group
                                ' ID gets each matching level twice.
                                For Each oCardHolderAccessGroup As CardHolderAccessGroup In Me.Current.CardholderAccessGroupCollection 'Loop through credentials 0.9.7 changed from CredentialCollection
                                    If oCardHolderAccessGroup.AccessGroupID = strCardHolderAccessGroupID Then 'add to credentials that match 0.9.8 AccessGroupID 0.9.8 changed from AccessGroupID
                                        Dim oAccessLevelDownload As New AccessLevelDownload
                                        oAccessLevelDownload.AccessLevelID = strAccessLevelID
                                        oAccessLevelDownload.SPMID = strSPMID
                                        oAccessLevelDownload.LevelNumber = iLevelNumber
                                        Me.Current.AccessLevelCollection.Add(oAccessLevelDownload)
                                    End If
                                Next
                            Loop While Me.MoveNext() 'Add to each view since duplicates don' matter becasue we C access levhel
                        End If
                    Loop
                    GalribexLog.Verbose("CardholderDownloads -> Total AccessLevels processed was " & mindex)
                End If
            Catch ex As Exception
                GalribexLog.Error("CardholderDownloads: " & ex.ToString())
            End Try
        End If
        ' Set after either branch, whatever happened inside its Try, so it reports the cardholders
        ' present even after a logged failure partway through.
        TotalRecordCount = Me.Count 'vs3 changed from objDAL.mdataReader.RecordsAffected
        GalribexLog.Verbose("Record Count for this CardholderDownload.SelectAll was " & TotalRecordCount)
    End Sub

    ''' <summary>
    ''' Loads cardholders from the ByCustom procedure and attaches access groups, credentials and
    ''' access levels, locating each cardholder with FindByKey. No outer Try surrounds the steps, so
    ''' an unguarded read failure leaves the method with an exception.
    ''' </summary>
    Public Sub SelectByCustom(Optional ByVal bUseCredentialAccessRights As Boolean = False)
        Dim objDal As New DAC
        Dim strCardholderID As String
        Dim cardHolderAccessGroup As CardHolderAccessGroup = Nothing

        ' Result sets expected in order: cardholders, cardholder access groups, credentials,
        ' access levels.
        objDal.RunSproc(Me, "ByCustom", "", "", False)
        cardHolderAccessGroup = Nothing
        ' Moves to the access group set, whose columns match SelectAll's access group set.
        objDal.mdataReader.NextResult()
        If Me.MoveFirst() Then
            Do While objDal.mdataReader.Read
                strCardholderID = objDal.mdataReader.Item(1).ToString
                ' The code relies on FindByKey leaving the cursor on the matching cardholder,
                ' because Current below is the item the group is added to. When it returns False,
                ' the row is skipped.
                If Me.FindByKey(strCardholderID, False) Then
                    ' Errors in a single row are swallowed here without a log entry, unlike
                    ' SelectAll, which logs them.
                    Try
                        cardHolderAccessGroup = New CardHolderAccessGroup
                        cardHolderAccessGroup.CardHolderAccessGroupID = objDal.mdataReader.Item(0).ToString
                        cardHolderAccessGroup.CardHolderID = strCardholderID
                        cardHolderAccessGroup.AccessGroupID = objDal.mdataReader.Item(2).ToString
                        Me.Current.CardholderAccessGroupCollection.Add(cardHolderAccessGroup)
                    Catch ex As Exception
                    End Try
                End If  'Me.FindByKey

            Loop
        End If 'If objDAL.mdataReader.Item("ByCustom")

        ' Advances to credentials even when the access group loop did not run, keeping the result
        ' sets in step.
        objDal.mdataReader.NextResult()
        ' Declared once and reassigned for each matching row. The Catch resets it to Nothing so a
        ' failed row is not added.
        Dim oCredentialDownload As CredentialDownload = Nothing
        If Me.MoveFirst() Then
            Do While objDal.mdataReader.Read
                'Get carholder ID
                strCardholderID = objDal.mdataReader.Item(0).ToString
                ' Rows whose cardholder is not found are skipped and not counted.
                If Me.FindByKey(strCardholderID, False) Then
                    Try
                        'Add credential objects only there was a Cardholder match

                        oCredentialDownload = New CredentialDownload
                        oCredentialDownload.Cardnumber = objDal.mdataReader.GetInt64(1)
                        Try
                            oCredentialDownload.IssueCode = objDal.mdataReader.Item(2)
                        Catch exial As Exception
                            oCredentialDownload.IssueCode = 0
                        End Try
                        Try
                            oCredentialDownload.Active = objDal.mdataReader.GetBoolean(3)
                        Catch exact As Exception
                            oCredentialDownload.Active = False
                        End Try
                        Try
                            oCredentialDownload.IsSecondCredential = objDal.mdataReader.GetBoolean(4)
                        Catch exisc As Exception
                            oCredentialDownload.IsSecondCredential = False
                        End Try
                        ' PrintCard and USN are unguarded here, so a failure on either drops the
                        ' whole credential through the Catch.
                        oCredentialDownload.PrintCard = objDal.mdataReader.Item(5)
                        oCredentialDownload.USN = objDal.mdataReader.GetInt64(6)
                        Try
                            oCredentialDownload.CardFormatID = objDal.mdataReader.Item(7).ToString
                            oCredentialDownload.PIN = objDal.mdataReader.Item(10).ToString
                            oCredentialDownload.CredentialType = objDal.mdataReader.Item(11) 'GUID to string
                        Catch exfid As Exception
                        End Try
                        Try
                            oCredentialDownload.ActivationDate = objDal.mdataReader.GetDateTime(8)
                        Catch exvdt As Exception
                        End Try
                        Try
                            oCredentialDownload.ExpirationDate = objDal.mdataReader.GetDateTime(9)
                        Catch exvdt As Exception
                        End Try
                        Try
                            oCredentialDownload.LastCredentialDownload = objDal.mdataReader.Item(12)
                        Catch exlcd As Exception
                        End Try
                        Try
                            oCredentialDownload.AccessGroupID = objDal.mdataReader.Item(13).ToString '0.9.8
                        Catch ex As Exception

                        End Try
                    Catch ex As Exception
                        GalribexLog.Error("CardholderDownloads.  Error adding credential: " & ex.ToString())
                        oCredentialDownload = Nothing
                    Finally
                        ' The Finally adds and counts the credential only when no unguarded read
                        ' above failed.
                        If oCredentialDownload IsNot Nothing Then
                            ' Current is still the cardholder FindByKey found, since nothing in
                            ' between moves the cursor.
                            Me.Current.CredentialCollection.Add(oCredentialDownload)
                            mCredentialCount += 1
                        End If
                    End Try 'Try/Catch
                End If 'Me.FindByKey
            Loop

            ' Reached only when MoveFirst succeeded above. Otherwise the access level set is never
            ' read.
            objDal.mdataReader.NextResult()
            Me.MoveFirst()
            ' Columns as in SelectAll, matched against cardholder access groups. GetInt32 on
            ' column 3 has no guard and no enclosing Try, so a failure here propagates and
            ' TotalRecordCount is not updated.
            Do While objDal.mdataReader.Read  'Loop and get AccessesLevels
                Dim strCardHolderAccessGroupID As String = objDal.mdataReader.Item(0).ToString
                Dim strAccessLevelID As String = objDal.mdataReader.Item(1).ToString
                Dim strSPMID As String = objDal.mdataReader.Item(2).ToString
                Dim iLevelNumber As Integer = objDal.mdataReader.GetInt32(3)
                If Me.MoveFirst() Then
                    Do 'Loop and add AccessLevel for each cardholder
                        For Each oCardHolderAccessGroup As CardHolderAccessGroup In Me.Current.CardholderAccessGroupCollection 'Loop through credentials 0.9.7 changed from CredentialCollection
                            If oCardHolderAccessGroup.AccessGroupID = strCardHolderAccessGroupID Then 'add to credentials that match 0.9.8 AccessGroupID 0.9.8 changed from AccessGroupID
                                Dim oAccessLevelDownload As New AccessLevelDownload
                                oAccessLevelDownload.AccessLevelID = strAccessLevelID
                                oAccessLevelDownload.SPMID = strSPMID
                                oAccessLevelDownload.LevelNumber = iLevelNumber
                                Me.Current.AccessLevelCollection.Add(oAccessLevelDownload)
                            End If
                        Next
                    Loop While Me.MoveNext() 'Add to each view since duplicates don' matter becasue we C access levhel
                End If
            Loop
        End If 'If objDAL.mdataReader.Item("ByCustom"


        ' Reports cardholders, not credentials. CredentialCount holds the credential tally.
        TotalRecordCount = Me.Count 'vs3 changed from objDAL.mdataReader.RecordsAffected)
        GalribexLog.Debug("Record Count for this CardholderDownload.SelectByCustom was " & TotalRecordCount)

    End Sub

    ''' <summary>
    ''' Loads the cardholders returned for one access group ID. With bUseCredentialAccessRights, the
    ''' second result set is read directly as credentials and access levels are matched per
    ''' credential. Otherwise the access group set comes first and levels are matched per cardholder
    ''' access group, as in SelectAll.
    ''' </summary>
    Public Sub SelectByAccessGroupID(ByVal AccessGroupID As String, Optional ByVal bUseCredentialAccessRights As Boolean = False)
        Dim objDal As New DAC
        Dim strCardholderID As String
        Dim cardHolderAccessGroup As CardHolderAccessGroup = Nothing
        GalribexLog.Debug("CardholderDownloads.SelectByAccessGroupID Starting....")

        If bUseCredentialAccessRights Then
            GalribexLog.Debug("CardholderDownloads.SelectByAccessGroupID with bUseCredentialAccessRights Starting....")
            ' Sets expected in this branch: cardholders, credentials, access levels. No access
            ' group set is read.
            objDal.RunSproc(Me, "ByCredentialsAccessGroupID", AccessGroupID, "", False)
            GalribexLog.Debug("CardholderDownloads SQL Result returned....")

            objDal.mdataReader.NextResult()
            Try

                ' When MoveFirst reports False, nothing after the cardholder set is read and the
                ' counters stay as they were.
                If Me.MoveFirst() Then
                    ' The inner Catch resets this to Nothing on failure, and the Finally below
                    ' adds it only when it is not Nothing.
                    Dim CredentialDownload As CredentialDownload = Nothing
                    Do While objDal.mdataReader.Read

                        'Get carholder ID
                        strCardholderID = objDal.mdataReader.Item(0).ToString
                        If Me.FindByKey(strCardholderID, False) Then
                            Try
                                'above Adding the credentials which are in the cardholder already added
                                Try
                                    CredentialDownload = New CredentialDownload
                                    ' The card number has no Try of its own. Like PrintCard and
                                    ' USN below, a failure sends the row to the Catch, and the row
                                    ' is not added.
                                    CredentialDownload.Cardnumber = objDal.mdataReader.GetInt64(1)

                                    Try
                                        CredentialDownload.IssueCode = objDal.mdataReader.Item(2)
                                    Catch exial As Exception
                                        CredentialDownload.IssueCode = 0
                                    End Try
                                    Try
                                        CredentialDownload.Active = objDal.mdataReader.GetBoolean(3)
                                    Catch exact As Exception
                                        CredentialDownload.Active = False
                                    End Try
                                    Try
                                        CredentialDownload.IsSecondCredential = objDal.mdataReader.GetBoolean(4)
                                    Catch exisc As Exception
                                        CredentialDownload.IsSecondCredential = False
                                    End Try
                                    ' PrintCard and USN are not individually guarded. A failure
                                    ' skips the remaining fields, the Catch below logs it, and
                                    ' the Finally does not add the credential.
                                    CredentialDownload.PrintCard = objDal.mdataReader.Item(5)
                                    CredentialDownload.USN = objDal.mdataReader.GetInt64(6)

                                    Try
                                        CredentialDownload.CardFormatID = objDal.mdataReader.Item(7).ToString
                                        CredentialDownload.PIN = objDal.mdataReader.Item(10).ToString
                                        CredentialDownload.CredentialType = objDal.mdataReader.Item(11) 'GUID to string
                                    Catch exfid As Exception
                                    End Try

                                    Try
                                        CredentialDownload.ActivationDate = objDal.mdataReader.GetDateTime(8)
                                    Catch exvdt As Exception
                                    End Try
                                    Try
                                        CredentialDownload.ExpirationDate = objDal.mdataReader.GetDateTime(9)
                                    Catch exvdt As Exception
                                    End Try

                                    Try
                                        CredentialDownload.LastCredentialDownload = objDal.mdataReader.Item(12)
                                    Catch exlcd As Exception
                                    End Try

                                    Try
                                        CredentialDownload.AccessGroupID = objDal.mdataReader.Item(13).ToString '0.9.8
                                    Catch ex As Exception

                                    End Try
                                Catch ex As Exception
                                    GalribexLog.Error("CardholderDownloads.  Error adding credential: " & ex.ToString())
                                    CredentialDownload = Nothing
                                End Try
                            Finally
                                'above add credentials which were added to cardholder: moved to here
                                'if the cardholder already in the list, add credentials to it
                                If CredentialDownload IsNot Nothing Then
                                    Me.Current.CredentialCollection.Add(CredentialDownload)
                                    ' This is counted only for a credential that was added.
                                    mCredentialCount += 1
                                End If
                            End Try
                            ' Logs the count for the cardholder Current points at after this row,
                            ' not a running total.
                            If Me.Current.CredentialCollection IsNot Nothing Then
                                GalribexLog.Debug("CardholderDownloads.  CredentialCollection.count is " & Me.Current.CredentialCollection.Count)
                            Else
                                GalribexLog.Debug("CardholderDownloads.  CredentialCollection.count is NOTHING")
                            End If
                        End If

                    Loop
                    objDal.mdataReader.NextResult() 'Doesn't need to be exact, table is already filtered for access group id
                    Me.MoveFirst()
                    ' Matching is on each credential's AccessGroupID, so a cardholder with two
                    ' credentials in the matched group gets each level twice.
                    Do While objDal.mdataReader.Read  'Loop and get AccessesLevels
                        Dim strCardHolderAccessGroupID As String = objDal.mdataReader.Item(0).ToString
                        Dim strAccessLevelID As String = objDal.mdataReader.Item(1).ToString
                        Dim strSPMID As String = objDal.mdataReader.Item(2).ToString
                        Dim iLevelNumber As Integer = objDal.mdataReader.GetInt32(3)
                        If Me.MoveFirst() Then
                            Do 'Loop and add AccessLevel for each cardholder
                                For Each oCredential As CredentialDownload In Me.Current.CredentialCollection 'Loop through credentials 0.9.7 changed from CredentialCollection
                                    If oCredential.AccessGroupID = strCardHolderAccessGroupID Then 'add to credentials that match 0.9.8 AccessGroupID 0.9.8 changed from AccessGroupID
                                        Dim oAccessLevelDownload As New AccessLevelDownload
                                        oAccessLevelDownload.AccessLevelID = strAccessLevelID
                                        oAccessLevelDownload.SPMID = strSPMID
                                        oAccessLevelDownload.LevelNumber = iLevelNumber
                                        Me.Current.AccessLevelCollection.Add(oAccessLevelDownload)
                                    End If
                                Next
                            Loop While Me.MoveNext() 'Add to each view since duplicates don' matter becasue we C access levhel
                        End If
                    Loop
                    ' Current is resolved again after the loops, so this logs the level count of
                    ' whichever single item it returns.
                    If Me.Current.AccessLevelCollection IsNot Nothing Then
                        GalribexLog.Debug("CardholderDownloads.  AccessLevelCollection.count is " & Me.Current.AccessLevelCollection.Count)
                    Else
                        GalribexLog.Debug("CardholderDownloads.  AccessLevelCollection.count is NOTHING")
                    End If
                End If

            Catch ex As Exception
                GalribexLog.Error("CardholderDownloads.SelectByAccessGroupID, bUseCredentialAccessRights: " & ex.ToString())
            End Try
        Else
            ' Sets expected in this branch: cardholders, cardholder access groups, credentials,
            ' access levels, with the same column layouts as SelectAll.
            objDal.RunSproc(Me, "ByAccessGroupID", AccessGroupID, "", False)
            GalribexLog.Debug("CardholderDownloads SQL Result returned....")
            objDal.mdataReader.NextResult()

            Try

                If Me.MoveFirst() Then
                    Do While objDal.mdataReader.Read
                        ' Access group rows for cardholders that were not loaded are skipped, and
                        ' errors in a row are swallowed without a log entry.
                        strCardholderID = objDal.mdataReader.Item(1).ToString

                        If Me.FindByKey(strCardholderID, False) Then
                            Try
                                cardHolderAccessGroup = New CardHolderAccessGroup
                                cardHolderAccessGroup.CardHolderAccessGroupID = objDal.mdataReader.Item(0).ToString
                                cardHolderAccessGroup.CardHolderID = strCardholderID
                                cardHolderAccessGroup.AccessGroupID = objDal.mdataReader.Item(2).ToString
                                Me.Current.CardholderAccessGroupCollection.Add(cardHolderAccessGroup)
                            Catch ex As Exception
                            End Try
                        End If

                    Loop

                    ' Logs only the collection of the cardholder Current resolves to after the
                    ' loop.
                    If Me.Current.CardholderAccessGroupCollection IsNot Nothing Then
                        GalribexLog.Debug("CardholderDownloads.  CardholderAccessGroupCollection.count is " & Me.Current.CardholderAccessGroupCollection.Count)
                    Else
                        GalribexLog.Debug("CardholderDownloads.  CardholderAccessGroupCollection.count is NOTHING")
                    End If
                End If

                ' Runs whether or not the access group loop ran, so the reader always reaches the
                ' credential set.
                objDal.mdataReader.NextResult()
                If Me.MoveFirst() Then

                    Dim CredentialDownload As CredentialDownload = Nothing
                    Do While objDal.mdataReader.Read

                        'Get carholder ID
                        strCardholderID = objDal.mdataReader.Item(0).ToString
                        If Me.FindByKey(strCardholderID, False) Then
                            Try
                                'above Adding the credentials which are in the cardholder already added
                                Try
                                    CredentialDownload = New CredentialDownload
                                    CredentialDownload.Cardnumber = objDal.mdataReader.GetInt64(1)

                                    Try
                                        CredentialDownload.IssueCode = objDal.mdataReader.Item(2)
                                    Catch exial As Exception
                                        CredentialDownload.IssueCode = 0
                                    End Try
                                    Try
                                        CredentialDownload.Active = objDal.mdataReader.GetBoolean(3)
                                    Catch exact As Exception
                                        CredentialDownload.Active = False
                                    End Try
                                    Try
                                        CredentialDownload.IsSecondCredential = objDal.mdataReader.GetBoolean(4)
                                    Catch exisc As Exception
                                        CredentialDownload.IsSecondCredential = False
                                    End Try
                                    ' A failure here skips the remaining fields. The Catch logs
                                    ' it and the Finally does not add the credential.
                                    CredentialDownload.PrintCard = objDal.mdataReader.Item(5)
                                    CredentialDownload.USN = objDal.mdataReader.GetInt64(6)

                                    Try
                                        CredentialDownload.CardFormatID = objDal.mdataReader.Item(7).ToString
                                        CredentialDownload.PIN = objDal.mdataReader.Item(10).ToString
                                        CredentialDownload.CredentialType = objDal.mdataReader.Item(11) 'GUID to string
                                    Catch exfid As Exception
                                    End Try

                                    Try
                                        CredentialDownload.ActivationDate = objDal.mdataReader.GetDateTime(8)
                                    Catch exvdt As Exception
                                    End Try
                                    Try
                                        CredentialDownload.ExpirationDate = objDal.mdataReader.GetDateTime(9)
                                    Catch exvdt As Exception
                                    End Try

                                    Try
                                        CredentialDownload.LastCredentialDownload = objDal.mdataReader.Item(12)
                                    Catch exlcd As Exception
                                    End Try

                                    Try
                                        CredentialDownload.AccessGroupID = objDal.mdataReader.Item(13).ToString '0.9.8
                                    Catch ex As Exception

                                    End Try
                                Catch ex As Exception
                                    GalribexLog.Error("CardholderDownloads.  Error adding credential: " & ex.ToString())
                                    CredentialDownload = Nothing
                                End Try
                            Finally
                                'above add credentials which were added to cardholder: moved to here
                                'if the cardholder already in the list, add credentials to it
                                If CredentialDownload IsNot Nothing Then
                                    Me.Current.CredentialCollection.Add(CredentialDownload)
                                    mCredentialCount += 1
                                End If
                            End Try

                            If Me.Current.CredentialCollection IsNot Nothing Then
                                GalribexLog.Debug("CardholderDownloads.  CredentialCollection.count is " & Me.Current.CredentialCollection.Count)
                            Else
                                GalribexLog.Debug("CardholderDownloads.  CredentialCollection.count is NOTHING")
                            End If
                        End If
                    Loop

                    ' Moves to access levels. Reached only when MoveFirst succeeded for the
                    ' credential step.
                    objDal.mdataReader.NextResult()
                    Me.MoveFirst()
                    Do While objDal.mdataReader.Read  'Loop and get AccessesLevels
                        Dim strCardHolderAccessGroupID As String = objDal.mdataReader.Item(0).ToString
                        Dim strAccessLevelID As String = objDal.mdataReader.Item(1).ToString
                        Dim strSPMID As String = objDal.mdataReader.Item(2).ToString
                        Dim iLevelNumber As Integer = objDal.mdataReader.GetInt32(3)
                        If Me.MoveFirst() Then
                            Do 'Loop and add AccessLevel for each cardholder
                                ' Matched against the cardholder's access groups, not its
                                ' credentials, unlike the credential-rights branch.
                                For Each oCardHolderAccessGroup As CardHolderAccessGroup In Me.Current.CardholderAccessGroupCollection 'Loop through credentials 0.9.7 changed from CredentialCollection
                                    If oCardHolderAccessGroup.AccessGroupID = strCardHolderAccessGroupID Then 'add to credentials that match 0.9.8 AccessGroupID 0.9.8 changed from AccessGroupID
                                        Dim oAccessLevelDownload As New AccessLevelDownload
                                        oAccessLevelDownload.AccessLevelID = strAccessLevelID
                                        oAccessLevelDownload.SPMID = strSPMID
                                        oAccessLevelDownload.LevelNumber = iLevelNumber
                                        Me.Current.AccessLevelCollection.Add(oAccessLevelDownload)
                                    End If
                                Next
                            Loop While Me.MoveNext() 'Add to each view since duplicates don' matter becasue we C access levhel
                        End If
                    Loop
                    If Me.Current.AccessLevelCollection IsNot Nothing Then
                        GalribexLog.Debug("CardholderDownloads.  AccessLevelCollection.count is " & Me.Current.AccessLevelCollection.Count)
                    Else
                        GalribexLog.Debug("CardholderDownloads.  AccessLevelCollection.count is NOTHING")
                    End If
                End If
            Catch ex As Exception
                GalribexLog.Error("CardholderDownloads.SelectByAccessGroupID: " & ex.ToString())
            End Try

        End If

        ' Set even after a logged failure, so it counts the cardholders loaded regardless of how
        ' far the child steps got.
        TotalRecordCount = Me.Count 'vs3 changed from objDAL.mdataReader.RecordsAffected)
        GalribexLog.Debug("Record Count for this CardholderDownload.SelectByAccessGroupID was " & TotalRecordCount)
    End Sub

    ''' <summary>
    ''' Marks the cardholders of one access group as changed by running usp_UpdateCardholderChange
    ''' with the ID as a quoted string literal. Any failure is swallowed, so callers get no signal
    ''' that nothing was marked.
    ''' </summary>
    Public Sub UpdateCardholderChangesByAccessGroupID(ByVal AccessGroupID As String)

        Dim objDal As New DAC
        Try
            Dim cmdstring As String
            ' Each single quote is doubled so that it stays inside the literal. For example, an ID
            ' of a'b is sent as 'a''b'.
            cmdstring = "exec usp_UpdateCardholderChange '" & Replace(AccessGroupID, "'", "''") & "'"
            objDal.execCommand(cmdstring, "", "", "", "", "")

        Catch ex As Exception
        End Try
        ' Only drops this method's reference to the DAC.
        objDal = Nothing

    End Sub

    ''' <summary>
    ''' Finds the access groups holding this access level and marks each group's cardholders as
    ''' changed. Errors in either step are swallowed.
    ''' </summary>
    Public Sub UpdateCardholderChangesByAccessLevelID(ByVal AccessLevelID As String)
        Dim objDal As New DAC
        ' All IDs are read before any update runs, and each update creates its own DAC, so no
        ' command is issued while this reader is still being read.
        Dim AccessGroupIDs As New List(Of String)
        Try
            ' Quotes in the ID are doubled the same way as in the access group update.
            objDal.execReader("SELECT AccessGroupID FROM AccessGroupAccessLevel WHERE (AccessLevelID = '" & Replace(AccessLevelID, "'", "''") & "')", "", "", "", "", "")
            While (objDal.mdataReader.Read())
                ' GetGuid requires a uniqueidentifier column. If it or the query fails,
                ' no further group IDs are collected.
                AccessGroupIDs.Add(objDal.mdataReader.GetGuid(0).ToString)
            End While

        Catch ex As Exception
        End Try

        ' Each group found is marked; when no row was found or the lookup failed, nothing is marked.
        For Each AccessGroupID As String In AccessGroupIDs
            UpdateCardholderChangesByAccessGroupID(AccessGroupID)
        Next
    End Sub


    ''' <summary>
    ''' Return collection for the current index in the collection
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Current() As CardHolderDownload
        ' When the cursor sits at Count, one past the last item, MoveFirst is tried, and Nothing
        ' is returned if it reports False. Otherwise Item(mindex) is returned, and Item gives
        ' Nothing instead of throwing for a bad index.
        If Me.mindex = Me.Count AndAlso Not Me.MoveFirst() Then
            Return Nothing
        Else
            Return Me.Item(mindex)
        End If
    End Function

    ''' <summary>
    ''' Add to collections
    ''' </summary>
    ''' <param name="childCollectionName"></param>
    ''' <param name="objChild"></param>
    ''' <returns></returns>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' Always returns Nothing and ignores both arguments. objChild is left as passed, even
        ' though it is ByRef.
        Return Nothing
    End Function

    ''' <summary>
    ''' This is not used for this object
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function AddNew() As Integer
        ' Always returns 0 and adds nothing to the collection.
        Return 0
    End Function

    ''' <summary>
    ''' We have to be able to get a new instance of the contained type
    ''' </summary>
    ''' <param name="obj"></param>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' Because obj is ByRef, the caller's variable is replaced with a fresh CardHolderDownload.
        obj = New CardHolderDownload()
    End Sub

#End Region

#Region "   Private Functions "
#End Region

End Class
