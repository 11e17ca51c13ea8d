Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>Various commands are provided that set the starting index for the specified SPM transaction transmission to
''' APC smart card controllers. With the exception of value -2, which enables transaction transmission to all APCs when
''' equipped and unlocked by dual port expansion options, transaction transmission to the specified APC is also
''' automatically enabled if the index value specified exceeds zero (if equipped and if the APC is unlocked by an
''' option).
'''The receipt of this command affects the specified SPMs power transient high speed transaction table as follows: 
'''- Verify the current user has the correct TransactionCmd privilege.
'''- Determine which APC is requesting an index change. Continue if within range.
'''- Set the current index of the given APC to a value specified by the command. Note that a value of zero
''' (0) is a request just to get the current index and does not change its setting and -2 enables ALL APCs.
'''- Send the index status or current index to the specified APC.
'''Transaction transmission can be disabled by setting the startup index to a value of -1 rather than zero (-1 is a negative
'''value that signals the command to disable transactions). Event transmissions (informational messages that describe
'''important system actions that are not transactions) occur only for high activity sites and cannot be disabled. Only
'''transaction transmissions can be disabled (so that the communications network is not burdened unnecessarily).
'''When the transaction status display screen is active (the transaction column), the Query Transaction Index behavior
''' is as follows:
'''- The selected APCs assigned caption is used to idenity which unit is the current target for the status query
'''function.
'''- Scrolling the caption of the listbox moves the current target of the query function to the selected APC. Scrolling
'''to the top makes the System Defaults selection the current target for the query function; therefore, the default
'''page is enabled for viewing on monitor (card display, access permissions, auxiliary inputs, auxiliary outputs).
'''- The APCs caption is refreshed prior to generating a request for the APCs current index status (requires that the
'''APC assigned caption be send in the request packet to the designated APC).
'''- The SPM #x generates index status request messages on the APCs behalf (if equipped and turned on by
'''value -2 or if locked by option and turned on by a value greater than zero)
'''Index -2 turns on transaction transmission for the entire SPM. Individual APCs can be shut off via index by setting
'''-1 (or if unlocked, pressing the TRANSACTION STOP pushbutton).
'''The above actions are performed on every SPM module since each module operates the designated APCs in
'''exactly the same manner. There are three different commands provided that change the start-up transaction index
''' (commands 302, 304, and 305). All result in the same action inside the designated SPM module (the transmission
'''of the system transaction index change request action). The difference in these three commands is that each
'''identifies which APC issued the request (for those SPMs equipped with FISi dual port electronics) and whether
'''the request asks for a system default, asks for a specific APC, or asks for all APCs to be applied to. The async
'''port command (request to the SPM for the current index) is 304 and obtains the pertinent information from the
'''current async port setup. Since the command queuing strategy (TCP/IP protocol) provides a receipt
'''message, the A-GET command (used by the operator) sends the receipt acknowledge message back to the
'''calling application. The multi-client environment also requires that a subscriber command be provided so that
'''FORMIT applications can request the update of start-up transactions. FORMIT display processing can be
'''complicated depending upon what the requestor apps request related to start-up index values. Typically, the 
''' index requested is for the operator that changed it so that the active operator sees that change in the index boxes
''' of all open monitor tabs). There is one command provided that change the start-up transaction index
'''(command 305). This action affects the system-wide "default" start-up index for the requesting port type (for
'''example, an async FORMIT port is determined as being the SPM update request, or a subscriber FORMIT 
'''port is determined as being the subscriber FORMIT update request). If the subscriber request is approved
'''(current operator permissions allow the change), its startup index is changed. The update is then applied to all
'''other async FORMIT applications. If the SPM has configured the subscriber port or the caller is a subscriber
'''port, then the change in index mode is issued to the SPM (merging of updates is not possible on the subscriber 
''' port except by configuring the SPM to do so). The subscriber port would receive the update message and perform
'''a GUI update of those screens affected by a change of start-up index. On a call from the copy of FORMIT active
'''on the SPMs host computer (SPM updates are always approved since transactions require this for X25 access
'''control purposes; however, they cannot modify the index since no non-privileged subscriber port is attached that
'''merges information in from all possible sources), no GUI updates are alerted when the start-up index is
'''changed. The output strength of the SIO driver circuit chip THS 75247 is dependent upon the current software
'''state of the module processes. In order to maximize the maximum cable distance according to the TIA standard
'''that governs the electrical characteristics of the RS-422A protocol, the idle state of the RS-422A chip is defined as
'''the output driver section being in a disabled state. This state prevents current from being drawn from the serial
'''ports in the event that an external device is attached to the Tx, Tx\ Rx and Rx\ terminals of the SIO driver board
'''data connectors.
'''The transaction index is defined as follow: 
'''- [Value] [Meaning]
'''- -2 Enable transaction transmission to all APCs (if equipped and unlocked by dual port expansion options).
'''- -1 Disable transmission of those transactions that can be turned off by command only to the
''' APC that issued the request (routine transactions).
'''- 0 ONLY QUERIES current index status and does not change the index value. Note that
'''status is returned from SPM to the asynchronous port in the form of a "308 [SPM#]
'''[Index-Value]" command. In addition, the 308 status message is sent to the APC that
'''posted its 308 request to the SPM. Transaction transmission is not enabled for those
'''APCs whose index values are less than one nor is it disabled for those APCs whose
'''index values are non-negative (as is the case with the "-2 Enable" and "-1 Disable"
'''index values).
'''- Value >= 1 Relative priorities of APC control card transaction reporting. The higher values are
'''assigned to those APCs that initiated some manual or queued action. The higher
'''values are assigned that control the highest level system activities. Transaction
'''reporting on the APC being serviced is enabled ALL TIMES! This matches the actions
'''of the APC polling task.</summary>
<Serializable()> _
Public Class Command_SPM_TransactionIndex
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' False by default, so a fresh object sends the enum value rather than TransactionStartIndex.
    ''' </summary>
    Private _allowsetindex As Boolean = False
    ''' <summary>
    ''' While unset, this is 0, which is not an enTransactionIndex member. Sent as it is, it becomes
    ''' "303 [SPM#] 0", the query-only value described in the summary.
    ''' </summary>
    Private _TransactionIndex As enTransactionIndex
    ''' <summary>
    ''' A Long with no range check. When AllowSetIndex is true it is sent exactly as set, including
    ''' 0, -1 and -2.
    ''' </summary>
    Private _TransactionStartIndex As Long
    ''' <summary>
    ''' ControllerTarget is not written into the 303 line.
    ''' </summary>
    Private _ControllerTarget As enControllerTarget
#End Region

    ''' <summary>
    ''' Transaction index
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property TransactionIndex() As enTransactionIndex
        Get
            ' The field is already of the enum type, so this CType converts nothing.
            Return CType(_TransactionIndex, enTransactionIndex)
        End Get
        Set(ByVal Value As enTransactionIndex)
            _TransactionIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Controller Target.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property ControllerTarget() As enControllerTarget
        Get
            Return _ControllerTarget
        End Get
        Set(ByVal Value As enControllerTarget)
            _ControllerTarget = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets if the transaction index can be void.
    ''' 
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Property AllowSetIndex() As Boolean
        Get

            ' It only decides which of the two index properties ToString writes into the line.
            Return _allowsetindex
        End Get
        Set(ByVal Value As Boolean)
            _allowsetindex = Value
        End Set
    End Property

    ''' <summary>
    ''' Get or Set the Transaction 
    ''' </summary>
    ''' <value>Long</value>
    ''' <returns>Long</returns>
    Public Property TransactionStartIndex() As Long
        Get
            Return _TransactionStartIndex
        End Get
        Set(ByVal Value As Long)
            _TransactionStartIndex = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "303 [SPM#] [Index]"
        If AllowSetIndex Then
            ' The start index is written in decimal, so 150 gives "303 [SPM#] 150".
            Return "303 " & SPMNumber & " " & TransactionStartIndex
        Else
            ' The enum is written as its number, so eEnable goes out as -2 and eDisable as -1.
            Return "303 " & SPMNumber & " " & TransactionIndex
        End If

    End Function

    ''' <summary>
    ''' Enumerates the possible Transaction Index values
    ''' </summary>
    Public Enum enTransactionIndex
        ''' <summary>
        ''' These match the -2 and -1 codes in the summary. Values of 1 and up have no member here
        ''' and can only be sent through AllowSetIndex and TransactionStartIndex.
        ''' </summary>
        eEnable = -2
        eDisable = -1
    End Enum

    ''' <summary>
    ''' Enumerate the possible Transcation Controllers.
    ''' </summary>
    Public Enum enControllerTarget
        ''' <summary>
        ''' eSpecifiedController is 0, so it is the value of an unset ControllerTarget.
        ''' </summary>
        eSpecifiedController = 0
        eAllControllers = 1
    End Enum

End Class
