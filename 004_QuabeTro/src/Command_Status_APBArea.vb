Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>Provides the current contents of the APB area of the designated SPM process. This APB
''' information is that same for ALL SPM#x--the APB area in each SPM module is identical. This status
'''request is typically made to many SPMs by the operator; however, the application protocol does not restrict the
'''request to a multi-SPM request. Any combination of multi-SPMs is sent.
'''Responses to the request are multi-line responses (3 lines per APB area that is resident in the SPM): 
'''407 [SPM#] [APBid] [Active]
'''408 [SPM#] [APBid] [Alarm-code] [Attack-code] [D0] [D1] [D2] ... ... [D31]
'''The first line provides the APB configuration based upon what is configured for the starting index and number of
'''success response lines to product (one per APB area). The second line provides the current contents of the
'''APBs data table (the APB data table as it is configured in the SPM; the first line provides the APB data table
'''size which ranges from 0 to 32 in natural number form). The third line provides the next response, and so on.
'''The number of success response lines sent is dependent upon the inbound request packet structure (provides
'''the starting APB and the last APB of interest). Each line contains the SPM number on which the APB status was
'''requested. There is only one APB table so whenever a FORMIT requests the APB configuration, it also receives
'''the current value of each APB table and will replace whatever is currently displaying upon receipt of the status
'''reply lines (including an empty display area). This operation is performed prior to alarm processing so the APB
'''configuration area will change after every alarm that is received in order to display the current APB configuration
'''to the operator (assuming that the APB configuration is visible at the time that alarm update occurs).
'''All other SPMs simply echo the 407 and 408 lines. The number of lines returned is determined by the number
'''of APBs configured in the SPM that had countdown timers activated. To facilitate the multi-SPM operator
'''support requirements, only one 407 and one 408 status message are sent per SPM module per response. The
'''number of APBs returned increments by one for each APB configured for countdown timers in each SPM and 
'''terminates at the APB number that was requested by the operator (or no response is sent if the starting APB in the
'''request packet is greater than the index of any APB that has a countdown timer active in the designated SPM
'''module). This approach yields a minimum set of reply packets and allows the senior operator software to know
'''that each SPM has been interrogated for active APB countdown timers.
'''the APBs data table is as follows (value ranges from integer zero to integer 512): 
'''- Type Value Meaning
'''- data-in code 0000 APBn data table is empty (never loaded with data)
'''code 1'd'd'd APBn data table is full (several pages of data are available). The value of
'''d'd'd is less or equal to 512 (the APB data table is 512 entries). Note that this value
''' is equal to the APB data table size specified in the SPM.
'''- alarm-code 00 No Alarm
'''XX Alarm Type (typical is 09; however, this command can be used to remotely set
'''data into the APB data table).
'''- attack-code 00 No Attack Indicated
'''XX Attack Code (typical is 02 for an active alarm which is displayed as a red
'''independent point on the Smart Command Card PCB symbol); however, this command
'''can be used to remotely set attack codes also (which currently have different colors
'''distinguishing the active point on the Smart Command card symbol).
'''The APB number is sent twice for the purpose of providing a DWORD boundary value. This is required for
'''future migration to a WIN32 application. The APB number returned may not equal the APB number requested
'''since the SPM considers the number returned to be the first APB it encounters in its tables which may differ
'''from the index requested. This structure is used by FORMIT to eliminate any ambiguities as to which APBs are
'''configured in each SPM while not requiring FORMIT to keep a configuration file. Actions that occur in 20
'''SPM#x processes are performed in parallel so that the lag time induced by the 20 operations is identical to
'''performing any one action. Therefore, the request is honored based upon when the request packet arrives. A
'''complete refresh of all 120 APBs in 20 connected SPMs takes a little over ten seconds.</summary>
<Serializable()> _
Public Class Command_Status_APBArea
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' Both fields default to 0, so an untouched object asks from area 0 with a count of 0.
    ''' Out-of-range assignments are dropped without error, and the last accepted value stays.
    ''' </summary>
    Private _startapbarea As Int16
    Private _count As Int16
#End Region

    ''' <summary>
    ''' Start APB area
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property StartAPBArea() As Int16
        Get
            Return _startapbarea
        End Get
        Set(ByVal Value As Int16)
            ' Accepts 0-255; negatives and values of 256 or more are ignored.
            If Value > -1 And Value < 256 Then
                _startapbarea = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Number of APB area replies.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property Count() As Int16
        Get
            Return _count
        End Get
        Set(ByVal Value As Int16)
            ' Count is bounded on its own, not against the start. Start 200 with count 100 is kept
            ' as given and sent as "412 [SPM#] 200 100".
            If Value > -1 And Value < 256 Then
                _count = Value
            End If
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "412 [SPM#] [StartAPBArea#] [Count#]"
        Return "412 " & SPMNumber & " " & StartAPBArea & " " & Count
    End Function

End Class
