Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>Provides the current status of the requested Control Point points (eg. Status Request Command 
'''404 m 1 1 1024). The multi-line response includes nine lines of data that provide the complete status
'''information of all CPs that require reporting. The response consists of an 06 packet that identifies there is no
'''rd information being returned and 13 lines of data for each device attached to the indicated SDI termination 
'''point (MP Number, address, status, and reported count. 
''' Provide the current status of the requested Control Point points (410: CP). 
'''407: APB Info 408: AR Area. The number of lines sent is a function of what is configured. 
'''Panel status (MP) request as a 405 multi-line response.
'''Auxiliary input area (IPT) request 406 (IPT), Status area request is 410.
'''The operator access permissions still work the same. However, the second half of the message is different based
'''upon the type of operator request (line 1 of the 06 packet). Since there is only one SPM in the monitor code at
'''this time, all messages sent with a starting panel number greater than 2 are ignored. Permissions checking is
'''based upon modern principles. Once we lower the permission of a form, that permission is effective from that
'''point forward. However, we allow any open forms that were open BEFORE the permission change to operate as
'''if it has the same permissions as it did when it could display the form initially. The line 1 message packet field is
'''passed verbatim to the meta file in the form of a descriptive packet. The sent review query packet is:
'''425 11 [SPMlist(s)] [Rdr#] [Flr#] ... 426 11 [SPMlist(s)] [Rdr#] [Flr#] 19 [FileName(s)].
'''The descriptive packet is made in the SPM that is noted for having the greatest length. All SPMs will use this
'''longest size with white spaces filling in for the space between the last character of their specific message
'''versus the longest that was originally determined. Notice that the lines 11 response command code is identical
'''to the request command code. The Monitor code was updated so that data in periodic update mode issues the
'''exact same response as the normal direct request mode; therefore, Setup Directory exists in three 
'''different forms. One is the path form (the default) and shows the order in which the keypad interface is built.
'''The other modes are alphabetical mode (all names are sorted alphabetically and are used to create the
'''responses) and numerical mode (all SPMs are sorted according to their SPM numbers, all reader forms are 
''' sorted into integer order, all dialogs are sorted into integer order). The last screen type is command due to the
'''fact that it is typically referenced when using commands. All names are not available in this field since it is a
'''keypad interface. The command structure uses only the direct port assignment as the way of issuing a remote
'''display message to the monitor. Display selection context is retained for both direct port (async and TCP/IP)
'''and for subscriber port (when operator context can be sent without using an async port). This allows commands
'''to be sent from any port connection and still allow display activation in every FORMIT display.
'''The side effect of implementing this command is that FORMIT will display the current TAB in which the status
'''page is displayed when a command active in the specified monitor causes messages to be displayed. When a
'''sizing operation occurs, SPM #x re-sends the status of all devices on all FORMIT monitors. It does not look
'''for any given APB because ALL display screens are updated (including panel displays on all monitors). The
'''current display page is placed in foreground so that the operator knowns which monitor was selected (based
'''upon a one to one correspondence between monitor display pages and what the operator did in order to affect
'''the monitor data base).
'''The configuration for each sizing operations simply forces the update of each selected SPM, but only
'''in the current active monitor (regardless of whether it is changing an assigned starting SPM or a sizing
'''operation). The originating port is notified if the change consists of assigning a starting panel number and the
'''rotary control knob being adjusted. If the CTL key was also used, then all monitors are redone and that change
'''is too noted via each active ports notification packet.
'''With this in mind, we next state that a LOAD file has the highest priority in the system. Performing a LOAD
'''implies that everything is done using the LOADed file as a "snapshot" of the system. Anything else that is
'''conflicting operations will be ignored in favor of reading the file. The FORMIT unit is designed with the following
'''in mind (simply because we always notify a monitor of any and all relevant activates). We also always to the
'''last table entry (if the table is a sparse array of table entries). We also specify a starting point and the number
'''of table entries in a data table instead of using the start and stop paradigm. TCP/IP drops sockets all of the
'''time--the PC would not resume TCP/IP sockets on task startup if we relied upon TCP/IP to keep sockets
'''current
'''Responses to the request are multi-line responses such as:
'''407 [SPM#] [APBid] [Active]
'''408 [SPM#] [APBid] [Alarm-code] [Attack-code] [D0] [D1] [D2] ... ... [D31]
'''The first line provides the APB configuration based upon what is configured for the starting index and number of
'''success response lines to produce (one per APB area). The second line provides the current contents of the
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
'''The second entry point scans the panel descriptor and reports any point that is generating a tamper alarm. Only
'''current data state alarms are reported (there are no historical alarms kept in the SPM). Multi-line responses are
'''composed of as many point descriptor structures as there are alarms that are active for that panel at that
'''particular moment in time. The multi-line response format is as follows:
'''405 [SMP#] [MpNumber] [Address] [Status] [Tamper-Alarm-Counts] [Attack-Code]
'''The point status is resolved to one of three codes by the SPM. If the code is greater than one, then the module
'''reporting the point notes that a secondary status value is indicated and does not return the status of the
'''specified point (code = 01--active point, code = 02--independent point, and code > 02--no data is available).
'''The structure of the packet is constant for all status responses (sent both as a direct response to a request
'''message or as a result of a local, remote, or network generated data format change):
'''405 [Spm#] [MpNumber] [AdrSioLoop] [Type] [Assignment] [Values] [Point-Data]
'''The point status is resolved to one of three codes by the SPM. If the code is greater than one, then the module
'''reporting the point notes that a secondary status value is indicated and does not return the status of the
'''specified point (code = 01--active point, code = 02--independent point, and code > 02--no data is available).
'''IMPORTANT INFORMATION: 
'''As it was planned for FISc. A request for entire MPsGroup or CPsGroup, APBsGroup, etc have to send to first point
'''the starting point number and also sendi also the last point to be updated (maybe better name would have been
'''"last." So we number+last number. Even if we ask in a schedule we see ALL the schedule (1 to 256) but we all also tell
'''to the software what to update (is it 1 to 10, 1 to 50, 222 to 255, etc. and specially which one... Same as we probably
'''never need a done of 1 to a 1000 but may when asking status of 100 to 150. So we always have a starting number.
'''If we also have a number, or a last number for our Software to take care of. In FISi the multiple answer packet is always
'''1 to MAXTABLE. It is different but in the end is also done on other system, where the starting software have to control the
'''readback and most of the time we ask for one or an interval in a table not all the table.
''' </summary>
<Serializable()> _
Public Class Command_Status_CP
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' Both fields default to 0, so an untouched object asks from point 0 with a count of 0.
    ''' </summary>
    Private _startcp As Int16
    Private _count As Int16
#End Region

    ''' <summary>
    ''' Start CP
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property StartControlPoint() As Int16
        Get
            Return _startcp
        End Get
        Set(ByVal Value As Int16)
            ' Accepts 0-1024 inclusive, all within Int16. Negatives and values from 1025 up are
            ' ignored, and the previous value is kept.
            If Value > -1 And Value < 1025 Then
                _startcp = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Count
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property Count() As Int16
        Get
            Return _count
        End Get
        Set(ByVal Value As Int16)
            ' Count has its own 0-1024 bound and is not checked against the start. Start 1000 with
            ' count 1024 is accepted and sent as "406 [SPM#] 1000 1024".
            If Value > -1 And Value < 1025 Then
                _count = Value
            End If
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "406 [SPM#] [StartCP#] [Count#]"
        Return "406 " & SPMNumber & " " & StartControlPoint & " " & Count

    End Function

End Class
