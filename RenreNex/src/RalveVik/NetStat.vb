' Reads IP, ICMP and TCP counters and the list of TCP connections from the native IP helper
' library and exposes them as managed objects. IcmpStats, IpStats and TcpStats each allocate an
' unmanaged buffer, let the native call fill it, and copy the result into managed values that
' their properties read. Refresh on each class frees the buffer through Dispose and then reads
' again. TcpTable walks the native connection table row by row, turning each row into a TcpRow
' held in a TcpRowCollection. A shared OS flag, set once by NetStat's shared constructor, decides
' whether the table is read with owning process IDs or without them. A failed native call shows
' its numeric return code in a message box instead of throwing.
#Region " Namespaces "

Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Net

#End Region

Namespace RalveVik

    ''' <summary>
    ''' Provides generated status statics about network connectivity, 
    ''' including IP, TCP, and ICMP.  Also provides the specific 
    ''' list of TCP connections currently in use.
    ''' NOTES: This is a static usage class.
    ''' SOURCES: http://www.pinvoke.net/
    '''          http://www.codeproject.com/KB/managed/netstat.aspx
    '''          http://www.microsoft.com/technet/scriptcenter/guide/sas_wmi_kkvs.mspx?mfr=true
    ''' </summary>
    Public Class NetStat

#Region "Class Constants: Public and Private"

        ''' <summary>
        ''' The status codes are typed UInt32 to match the native return values. The checks use
        ''' dwError.Equals(NO_ERROR), and UInt32.Equals(Object) returns False for a boxed value of
        ''' any other type, so an Integer constant would never match, even for a success code of 0.
        ''' They are Shared so that every nested class can compare against the same values.
        ''' </summary>
        Private Shared NO_ERROR As UInt32 = Convert.ToUInt32(0)
        Private Shared ANY_SIZE As UInt32 = Convert.ToUInt32(1)
        ''' <summary>
        ''' GetTcpTable expects this code from its first call, which passes no buffer, and treats it
        ''' as the signal to allocate a buffer of the size that the call wrote back.
        ''' </summary>
        Private Shared ERROR_INSUFFICIENT_BUFFER As UInt32 = Convert.ToUInt32(122)
        Private Shared ERROR_INVALID_PARAMETER As UInt32 = Convert.ToUInt32(87)
        Private Shared ERROR_NOT_SUPPORTED As UInt32 = Convert.ToUInt32(50)
        ''' <summary>
        ''' Set only by the shared constructor. The TcpTable constructor and TcpTable.Refresh read
        ''' it to choose GetTcpTableEx (rows with process IDs) or GetTcpTable (rows without).
        ''' </summary>
        Private Shared _blnIsOSXPOrGreater As Boolean = False

#End Region

#Region " WinAPI Function Declarations "

        'MSDN API Documentation: http://msdn.microsoft.com/en-us/library/aa366824(VS.85).aspx
        <DllImport("kernel32.dll", EntryPoint:="GetProcessHeap")> _
        Private Shared Function GetProcessHeap() As IntPtr
        End Function

        ''' <summary>
        ''' The release uses the same heap handle that GetTcpTableEx passed to the native call that
        ''' allocated the table, so the allocation and the release stay on one heap.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="HeapFree")> _
        Private Shared Function HeapFree(ByVal hHeap As IntPtr, ByVal dwFlags As UInt32, ByVal lpMem As IntPtr) As Boolean
        End Function

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Runs once, before any Shared member of NetStat is first used. A nested class that reads
        ''' _blnIsOSXPOrGreater therefore always sees the flag already computed.
        ''' </summary>
        Shared Sub New()
            ' This object only carries the Win32NT platform and the 4.1 version threshold that the
            ' test below compares against. It is never passed anywhere else.
            Dim osv = New OperatingSystem(PlatformID.Win32NT, New Version(4, 1))

            ' The platform must be Win32NT, and the major and minor numbers are each checked
            ' against the threshold on their own. For example, version 5.1 passes (5 >= 4 and 1 >=
            ' 1), while 4.0 fails on the minor check, so on 4.0 the flag stays False.
            If Environment.OSVersion.Platform = osv.Platform AndAlso _
                Environment.OSVersion.Version.Major >= osv.Version.Major AndAlso _
                Environment.OSVersion.Version.Minor >= osv.Version.Minor Then
                _blnIsOSXPOrGreater = True
            End If
        End Sub

#End Region

#Region " PortDescriptions Class "

        ''' <summary>
        ''' Has no members. TcpTable only stores and returns a reference to an instance, and no
        ''' shown code reads anything from it.
        ''' </summary>
        Public Class PortDescriptions

        End Class

#End Region

#Region " IcmpStats Class "

        ''' <summary>
        ''' Class that provides generic statistics about ICMP (Internet Control Message Protocol)
        ''' send and receive capability.
        ''' </summary>
        Public Class IcmpStats
            Implements IDisposable

#Region " Structures "

            ''' <summary>
            ''' Mirrors the native ICMP statistics block as one nested structure, so Marshal.SizeOf
            ''' gives the full native size. That size is 2 × 13 four-byte counters = 104 bytes,
            ''' which is exactly what GetIcmpStatistics allocates.
            ''' </summary>
            Private Structure _MIB_ICMP

                <MarshalAs(UnmanagedType.Struct)> _
                Public stats As _MIBICMPINFO

            End Structure

            ''' <summary>
            ''' Received statistics come first and sent statistics second. Both blocks have the same
            ''' type, so swapping these two fields would silently swap the sent and received numbers
            ''' rather than fail.
            ''' </summary>
            Private Structure _MIBICMPINFO

                <MarshalAs(UnmanagedType.Struct)> _
                Public icmpInStats As _MIBICMPSTATS
                <MarshalAs(UnmanagedType.Struct)> _
                Public icmpOutStats As _MIBICMPSTATS

            End Structure

            ''' <summary>
            ''' Thirteen sequential UInt32 counters, 52 bytes. PtrToStructure fills them purely by
            ''' position, so their order must match the native layout exactly.
            ''' </summary>
            Private Structure _MIBICMPSTATS

                ' number of ICMP messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwMsgs As UInt32
                ' number of ICMP errors
                <MarshalAs(UnmanagedType.U4)> _
                Public dwErrors As UInt32
                ' number of destination unreachable messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwDestUnreachs As UInt32
                ' number of time to live exceeded messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwTimeExcds As UInt32
                ' number of parameter problem messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwParmProbs As UInt32
                ' number of source quench messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwSrcQuenchs As UInt32
                ' number of redirect messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwRedirects As UInt32
                ' number of Echo Request messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwEchos As UInt32
                ' number of Echo Reply messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwEchoReps As UInt32
                ' number of Time-Stamp Request messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwTimestamps As UInt32
                ' number of Time-Stamp Reply messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwTimestampReps As UInt32
                ' number of Address Mask Request messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwAddrMasks As UInt32
                ' number of Address Mask Reply messages
                <MarshalAs(UnmanagedType.U4)> _
                Public dwAddrMaskReps As UInt32

            End Structure

#End Region

#Region " WinAPI Function Declarations "

            'MSDN API Documentation: http://msdn.microsoft.com/en-us/library/aa365951(VS.85).aspx
            <DllImport("iphlpapi.dll", EntryPoint:="GetIcmpStatistics")> _
            Private Shared Function GetIcmpStatistics(ByVal pStats As IntPtr) As UInt32
            End Function

#End Region

#Region " Class Fields "

            ''' <summary>
            ''' Holds the unmanaged buffer from allocation in GetIcmpStatistics until Dispose frees
            ''' it. Dispose then resets it to IntPtr.Zero, which makes a second Dispose harmless,
            ''' because FreeHGlobal ignores a zero pointer.
            ''' </summary>
            Private _iptrIcmpStats As IntPtr
            ''' <summary>
            ''' The managed copy of the last block read. It is only written on success, so after a
            ''' failed read it keeps its previous contents.
            ''' </summary>
            Private _icmp As _MIB_ICMP
            ''' <summary>
            ''' Filled from the outgoing counters on a successful read. It is Nothing before the
            ''' first successful read, after a failed read, and after Dispose until Refresh
            ''' succeeds.
            ''' </summary>
            Private _icmpiSent As IcmpInfo
            Private _icmpiReceived As IcmpInfo

#End Region

#Region " Class Properties "

            ''' <summary>
            ''' Returns the object built by the last successful read. It can return Nothing (see
            ''' _icmpiSent), so callers must check before using it.
            ''' </summary>
            Public ReadOnly Property SentStats() As IcmpInfo
                Get
                    Return _icmpiSent
                End Get
            End Property

            Public ReadOnly Property ReceivedStats() As IcmpInfo
                Get
                    Return _icmpiReceived
                End Get
            End Property

#End Region

#Region " Constructors "

            ''' <summary>
            ''' Constructing the object immediately performs the native read. A failure therefore
            ''' appears as a message box during construction, and the two info objects are left as
            ''' Nothing.
            ''' </summary>
            Public Sub New()
                _iptrIcmpStats = IntPtr.Zero
                _icmpiSent = Nothing
                _icmpiReceived = Nothing
                ' Resolves to the private parameterless instance Sub, not to the Shared native
                ' import of the same name, because overload resolution picks by argument count.
                GetIcmpStatistics()
            End Sub

#End Region

#Region " Class Functions "

            ''' <summary>
            ''' Allocates a buffer sized for _MIB_ICMP, lets the native call fill it, copies it into
            ''' _icmp, and then spreads the out-stats and in-stats into two fresh IcmpInfo objects.
            ''' </summary>
            Private Sub GetIcmpStatistics()
                ' A new buffer is allocated on every call. Refresh runs Dispose first, so the
                ' previous buffer is freed before this allocation overwrites the pointer.
                _iptrIcmpStats = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(_MIB_ICMP)))
                Dim dwError As UInt32 = GetIcmpStatistics(_iptrIcmpStats)

                If dwError.Equals(NO_ERROR) Then
                    ' PtrToStructure copies the native bytes into the managed structure, so
                    ' everything below reads the copy and not the unmanaged buffer.
                    _icmp = CType(Marshal.PtrToStructure(_iptrIcmpStats, GetType(_MIB_ICMP)), _MIB_ICMP)

                    ' The sent side is always built from icmpOutStats and the received side
                    ' (below) from icmpInStats. Each UInt32 counter is converted to Integer
                    ' through SafeConvert.ToInt32.
                    _icmpiSent = New IcmpInfo
                    _icmpiSent.AddressMaskRequests = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwAddrMasks)
                    _icmpiSent.AddressMaskResponses = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwAddrMaskReps)
                    _icmpiSent.DestinationUnreachableMessages = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwDestUnreachs)
                    _icmpiSent.EchoReplies = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwEchoReps)
                    _icmpiSent.EchoRequests = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwEchos)
                    _icmpiSent.Errors = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwErrors)
                    _icmpiSent.Messages = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwMsgs)
                    _icmpiSent.ParameterProblemMessages = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwParmProbs)
                    _icmpiSent.RedirectMessages = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwRedirects)
                    _icmpiSent.SourceQuenchMessages = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwSrcQuenchs)
                    _icmpiSent.TTLExceededMessages = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwTimeExcds)
                    _icmpiSent.TimeStampReplies = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwTimestampReps)
                    _icmpiSent.TimeStampRequests = SafeConvert.ToInt32(_icmp.stats.icmpOutStats.dwTimestamps)

                    _icmpiReceived = New IcmpInfo
                    _icmpiReceived.AddressMaskRequests = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwAddrMasks)
                    _icmpiReceived.AddressMaskResponses = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwAddrMaskReps)
                    _icmpiReceived.DestinationUnreachableMessages = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwDestUnreachs)
                    _icmpiReceived.EchoReplies = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwEchoReps)
                    _icmpiReceived.EchoRequests = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwEchos)
                    _icmpiReceived.Errors = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwErrors)
                    _icmpiReceived.Messages = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwMsgs)
                    _icmpiReceived.ParameterProblemMessages = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwParmProbs)
                    _icmpiReceived.RedirectMessages = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwRedirects)
                    _icmpiReceived.SourceQuenchMessages = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwSrcQuenchs)
                    _icmpiReceived.TTLExceededMessages = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwTimeExcds)
                    _icmpiReceived.TimeStampReplies = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwTimestampReps)
                    _icmpiReceived.TimeStampRequests = SafeConvert.ToInt32(_icmp.stats.icmpInStats.dwTimestamps)

                Else
                    ' On failure the numeric code is shown as plain text, for example "50", and
                    ' nothing is thrown. Both info objects stay Nothing, because the constructor
                    ' and Dispose have already cleared them.
                    System.Windows.Forms.MessageBox.Show(dwError.ToString)
                End If
            End Sub

            ''' <summary>
            ''' Drops both info objects and frees the unmanaged buffer. Callers still holding a
            ''' SentStats or ReceivedStats reference keep their own objects, which are not changed
            ''' here.
            ''' </summary>
            Public Sub Dispose() Implements IDisposable.Dispose

                _icmpiReceived = Nothing
                _icmpiSent = Nothing

                ' I'm not sure exacty how the following dispose code
                ' should be called. It can exist here, or in the exposed
                ' IcmpInfo object.
                ' Need to reconsider this disposal process.
                Marshal.FreeHGlobal(_iptrIcmpStats)
                _iptrIcmpStats = IntPtr.Zero
            End Sub

            ''' <summary>
            ''' The order matters: Dispose frees the old buffer and clears the old info objects
            ''' before GetIcmpStatistics allocates and fills new ones. Reversing the two calls would
            ''' free the buffer that was just read.
            ''' </summary>
            Public Sub Refresh()
                Dispose()
                GetIcmpStatistics()
            End Sub

            ''' <summary>
            ''' Dereferences both _icmpiSent and _icmpiReceived, so it needs a successful read since
            ''' the last Dispose. Otherwise it throws NullReferenceException.
            ''' </summary>
            Public Overrides Function ToString() As String
                Dim strValue As New StringBuilder()

                strValue.AppendFormat("SENT\r\n\r\n")
                strValue.AppendFormat("{0}\r\n\r\n", _icmpiSent.ToString)

                strValue.AppendFormat("RECEIVED\r\n\n")
                strValue.Append(_icmpiReceived.ToString)

                Return strValue.ToString()
            End Function

#End Region

#Region " IcmpInfo Class "

            ''' <summary>
            ''' Manages information pertaining to ICMP (Internet Control Message Protocol).
            ''' </summary>
            Public Class IcmpInfo

#Region " Class Fields "

                ''' <summary>
                ''' Plain Integer counters, one per ICMP message category, written only through the
                ''' matching properties by IcmpStats.GetIcmpStatistics.
                ''' </summary>
                Private _iMessages As Integer
                Private _iErrors As Integer
                Private _iDestinationUnreachableMessages As Integer
                Private _iTTLExceededMessages As Integer
                Private _iParameterProblemMessages As Integer
                Private _iSourceQuenchMessages As Integer
                Private _iRedirectMessages As Integer
                Private _iEchoRequests As Integer
                Private _iEchoReplies As Integer
                Private _iTimeStampRequests As Integer
                Private _iTimeStampReplies As Integer
                Private _iAddressMaskRequests As Integer
                Private _iAddressMaskResponses As Integer

#End Region

#Region " Class Properties "

                Public Property Messages() As Integer
                    Get
                        Return _iMessages
                    End Get
                    Set(ByVal value As Integer)
                        _iMessages = value
                    End Set
                End Property

                Public Property Errors() As Integer
                    Get
                        Return _iErrors
                    End Get
                    Set(ByVal value As Integer)
                        _iErrors = value
                    End Set
                End Property

                Public Property DestinationUnreachableMessages() As Integer
                    Get
                        Return _iDestinationUnreachableMessages
                    End Get
                    Set(ByVal value As Integer)
                        _iDestinationUnreachableMessages = value
                    End Set
                End Property

                Public Property TTLExceededMessages() As Integer
                    Get
                        Return _iTTLExceededMessages
                    End Get
                    Set(ByVal value As Integer)
                        _iTTLExceededMessages = value
                    End Set
                End Property

                Public Property ParameterProblemMessages() As Integer
                    Get
                        Return _iParameterProblemMessages
                    End Get
                    Set(ByVal value As Integer)
                        _iParameterProblemMessages = value
                    End Set
                End Property

                Public Property SourceQuenchMessages() As Integer
                    Get
                        Return _iSourceQuenchMessages
                    End Get
                    Set(ByVal value As Integer)
                        _iSourceQuenchMessages = value
                    End Set
                End Property

                Public Property RedirectMessages() As Integer
                    Get
                        Return _iRedirectMessages
                    End Get
                    Set(ByVal value As Integer)
                        _iRedirectMessages = value
                    End Set
                End Property

                Public Property EchoRequests() As Integer
                    Get
                        Return _iEchoRequests
                    End Get
                    Set(ByVal value As Integer)
                        _iEchoRequests = value
                    End Set
                End Property

                Public Property EchoReplies() As Integer
                    Get
                        Return _iEchoReplies
                    End Get
                    Set(ByVal value As Integer)
                        _iEchoReplies = value
                    End Set
                End Property

                Public Property TimeStampRequests() As Integer
                    Get
                        Return _iTimeStampRequests
                    End Get
                    Set(ByVal value As Integer)
                        _iTimeStampRequests = value
                    End Set
                End Property

                Public Property TimeStampReplies() As Integer
                    Get
                        Return _iTimeStampReplies
                    End Get
                    Set(ByVal value As Integer)
                        _iTimeStampReplies = value
                    End Set
                End Property

                Public Property AddressMaskRequests() As Integer
                    Get
                        Return _iAddressMaskRequests
                    End Get
                    Set(ByVal value As Integer)
                        _iAddressMaskRequests = value
                    End Set
                End Property

                Public Property AddressMaskResponses() As Integer
                    Get
                        Return _iAddressMaskResponses
                    End Get
                    Set(ByVal value As Integer)
                        _iAddressMaskResponses = value
                    End Set
                End Property

#End Region

#Region " Constructors "

                ''' <summary>
                ''' Starts every counter at zero. An IcmpInfo that has not been filled from native
                ''' data reads as all zeros.
                ''' </summary>
                Public Sub New()
                    _iMessages = 0
                    _iErrors = 0
                    _iDestinationUnreachableMessages = 0
                    _iTTLExceededMessages = 0
                    _iParameterProblemMessages = 0
                    _iSourceQuenchMessages = 0
                    _iRedirectMessages = 0
                    _iEchoRequests = 0
                    _iEchoReplies = 0
                    _iTimeStampRequests = 0
                    _iTimeStampReplies = 0
                    _iAddressMaskRequests = 0
                    _iAddressMaskResponses = 0
                End Sub

#End Region

#Region " Class Functions "

                ''' <summary>
                ''' Produces one "label: value" line per counter, in the same order as the native
                ''' statistics layout.
                ''' </summary>
                Public Overrides Function ToString() As String
                    Dim strValue As New StringBuilder

                    strValue.AppendFormat("Messages: {0}\r\n", Messages)
                    strValue.AppendFormat("Errors: {0}\r\n", Errors)
                    strValue.AppendFormat("Destination-Unreachable Messages: {0}\r\n", DestinationUnreachableMessages)
                    strValue.AppendFormat("TTL Exceeded Messages: {0}\r\n", TTLExceededMessages)
                    strValue.AppendFormat("Parameter Problem Messages: {0}\r\n", ParameterProblemMessages)
                    strValue.AppendFormat("Source Quench Messages: {0}\r\n", SourceQuenchMessages)
                    strValue.AppendFormat("Redirect Messages: {0}\r\n", RedirectMessages)
                    strValue.AppendFormat("Echo Requests: {0}\r\n", EchoRequests)
                    strValue.AppendFormat("Echo Replies: {0}\r\n", EchoReplies)
                    strValue.AppendFormat("Time-Stamp Requests: {0}\r\n", TimeStampRequests)
                    strValue.AppendFormat("Time-Stamp Replies: {0}\r\n", TimeStampReplies)
                    strValue.AppendFormat("Address Mask Requests: {0}\r\n", AddressMaskRequests)
                    strValue.AppendFormat("Address Mask Responses: {0}\r\n", AddressMaskResponses)
                    Return strValue.ToString()
                End Function

#End Region

            End Class

#End Region

        End Class

#End Region


#Region " IpStats Class "

        ''' <summary>
        ''' Class that provides general statistics about IP (Internet Protocol).
        ''' </summary>
        Public Class IpStats
            Implements IDisposable

#Region " Structures "

            ''' <summary>
            ''' Twenty-three sequential UInt32 counters, 92 bytes, matching the native IP statistics
            ''' block. PtrToStructure maps them by position only.
            ''' </summary>
            Private Structure _MIB_IPSTATS

                ' specifies whether IP forwarding is enabled (1) or disabled (2)
                <MarshalAs(UnmanagedType.U4)> Public dwForwarding As UInt32
                ' default time-to-live (TTL)
                <MarshalAs(UnmanagedType.U4)> Public dwDefaultTTL As UInt32
                ' number of datagrams received
                <MarshalAs(UnmanagedType.U4)> Public dwInReceives As UInt32
                ' number of datagrams received with header errors
                <MarshalAs(UnmanagedType.U4)> Public dwInHdrErrors As UInt32
                ' number of datagrams received with address errors
                <MarshalAs(UnmanagedType.U4)> Public dwInAddrErrors As UInt32
                ' number of datagrams forwarded
                <MarshalAs(UnmanagedType.U4)> Public dwForwDatagrams As UInt32
                ' number of datagrams received with unknown protocol
                <MarshalAs(UnmanagedType.U4)> Public dwInUnknownProtos As UInt32
                ' number of datagrams received and discarded
                <MarshalAs(UnmanagedType.U4)> Public dwInDiscards As UInt32
                ' number of datagrams received and delivered
                <MarshalAs(UnmanagedType.U4)> Public dwInDelivers As UInt32
                ' number of requests supplied to IP for transmission
                <MarshalAs(UnmanagedType.U4)> Public dwOutRequests As UInt32
                ' number of routing discards
                <MarshalAs(UnmanagedType.U4)> Public dwRoutingDiscards As UInt32
                ' number of transmit packets that are being discarded
                <MarshalAs(UnmanagedType.U4)> Public dwOutDiscards As UInt32
                ' number of packets for which the destination was unreachable
                <MarshalAs(UnmanagedType.U4)> Public dwOutNoRoutes As UInt32
                ' amount of time to reassemble fragmented packets
                <MarshalAs(UnmanagedType.U4)> Public dwReasmTimeout As UInt32
                ' number of fragments received that needed to be reassembled
                <MarshalAs(UnmanagedType.U4)> Public dwReasmReqds As UInt32
                ' number of packets successful reassembled
                <MarshalAs(UnmanagedType.U4)> Public dwReasmOks As UInt32
                ' number of packets that failed reassembly
                <MarshalAs(UnmanagedType.U4)> Public dwReasmFails As UInt32
                ' number of packets that were fragmented successfully
                <MarshalAs(UnmanagedType.U4)> Public dwFragOks As UInt32
                ' number of packets that were not fragmented successfully
                <MarshalAs(UnmanagedType.U4)> Public dwFragFails As UInt32
                ' number of fragments that were created
                <MarshalAs(UnmanagedType.U4)> Public dwFragCreates As UInt32
                ' number of network interfaces in the local computer
                <MarshalAs(UnmanagedType.U4)> Public dwNumIf As UInt32
                ' number of IP addresses on the local computer
                <MarshalAs(UnmanagedType.U4)> Public dwNumAddr As UInt32
                ' number of routes in the local computer IP routing table
                <MarshalAs(UnmanagedType.U4)> Public dwNumRoutes As UInt32

            End Structure

#End Region

#Region " WinAPI Function Declarations "

            'MSDN API Documentation: http://msdn.microsoft.com/en-us/library/aa365959(VS.85).aspx
            <DllImport("iphlpapi.dll", EntryPoint:="GetIpStatistics")> _
            Private Shared Function GetIpStatistics(ByVal pStats As IntPtr) As UInt32
            End Function

#End Region

#Region " Class Fields "

            ''' <summary>
            ''' Unmanaged buffer owned from GetIpStatistics until Dispose. It is reset to
            ''' IntPtr.Zero afterwards so that a repeated free is a no-op.
            ''' </summary>
            Private _iptrIpStats As IntPtr
            ''' <summary>
            ''' The last successfully read snapshot. Dispose does not reset it, so a failed Refresh
            ''' leaves every property reporting the previous values, or all zeros if no read has
            ''' ever succeeded.
            ''' </summary>
            Private _ipstats As _MIB_IPSTATS

#End Region

#Region " Class Properties "

            ''' <summary>
            ''' True only when the native field is exactly 1. The value 2 (disabled), and any other
            ''' value, gives False.
            ''' </summary>
            Public ReadOnly Property IpForwardingEnabled() As Boolean
                Get
                    Return _ipstats.dwForwarding = 1
                End Get
            End Property

            ''' <summary>
            ''' Every property below converts one snapshot field with SafeConvert.ToInt32 each time
            ''' it is read. No property calls native code, so values change only after Refresh.
            ''' </summary>
            Public ReadOnly Property DefaultTtl() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwDefaultTTL)
                End Get
            End Property

            Public ReadOnly Property DatagramsReceived() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwInReceives)
                End Get
            End Property

            Public ReadOnly Property DatagramsReceivedHeaderErrors() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwInHdrErrors)
                End Get
            End Property

            Public ReadOnly Property DatagramsReceivedAddressErrors() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwInAddrErrors)
                End Get
            End Property

            Public ReadOnly Property DatagramsForwarded() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwForwDatagrams)
                End Get
            End Property

            Public ReadOnly Property DatagramsReceivedUnknownProtocol() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwInUnknownProtos)
                End Get
            End Property

            Public ReadOnly Property DatagramsReceivedDiscarded() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwInDiscards)
                End Get
            End Property

            Public ReadOnly Property DatagramsReceivedDelivered() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwInDelivers)
                End Get
            End Property

            Public ReadOnly Property DatagramsTransmitRequested() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwOutRequests)
                End Get
            End Property

            Public ReadOnly Property DatagramsTransmitRoutingDiscards() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwRoutingDiscards)
                End Get
            End Property

            Public ReadOnly Property DatagramsTransmittedDiscarded() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwOutDiscards)
                End Get
            End Property

            Public ReadOnly Property DatagramsTransmitNoRoutes() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwOutNoRoutes)
                End Get
            End Property

            ''' <summary>
            ''' Passed through unchanged. The ToString label reports it in milliseconds.
            ''' </summary>
            Public ReadOnly Property DatagramReassemblyTimeout() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwReasmTimeout)
                End Get
            End Property

            Public ReadOnly Property DatagramsReassemblyRequired() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwReasmReqds)
                End Get
            End Property

            Public ReadOnly Property DatagramsReassemblySuccessful() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwReasmOks)
                End Get
            End Property

            Public ReadOnly Property DatagramsReassemblyFailed() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwReasmFails)
                End Get
            End Property

            Public ReadOnly Property DatagramsFragmentationSuccessful() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwFragOks)
                End Get
            End Property

            Public ReadOnly Property DatagramsFragmentationFailed() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwFragFails)
                End Get
            End Property

            Public ReadOnly Property DatagramFragmentsCreated() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwFragCreates)
                End Get
            End Property

            ''' <summary>
            ''' Interfaces, Addresses and Routes are counts taken from the same snapshot as the
            ''' datagram counters, so all of them describe the same moment.
            ''' </summary>
            Public ReadOnly Property Interfaces() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwNumIf)
                End Get
            End Property

            Public ReadOnly Property Addresses() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwNumAddr)
                End Get
            End Property

            Public ReadOnly Property Routes() As Integer
                Get
                    Return SafeConvert.ToInt32(_ipstats.dwNumRoutes)
                End Get
            End Property

#End Region

#Region " Constructors "

            ''' <summary>
            ''' Reads the statistics as part of construction. A failure shows a message box and
            ''' leaves the snapshot as all zeros.
            ''' </summary>
            Public Sub New()
                _iptrIpStats = IntPtr.Zero
                GetIpStatistics()
            End Sub

#End Region

#Region " Class Functions "

            ''' <summary>
            ''' Allocates a buffer sized for _MIB_IPSTATS, calls the native function, and on success
            ''' copies the buffer into _ipstats.
            ''' </summary>
            Private Sub GetIpStatistics()
                _iptrIpStats = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(_MIB_IPSTATS)))
                Dim dwError As UInt32 = GetIpStatistics(_iptrIpStats)

                ' UInt32-to-UInt32 comparison; see NO_ERROR. Only a return value of 0 counts as
                ' success.
                If dwError.Equals(NO_ERROR) Then
                    _ipstats = CType(Marshal.PtrToStructure(_iptrIpStats, GetType(_MIB_IPSTATS)), _MIB_IPSTATS)
                Else
                    ' The code is shown and _ipstats is left untouched, so the properties keep
                    ' returning the earlier snapshot.
                    System.Windows.Forms.MessageBox.Show(dwError.ToString)
                End If
            End Sub

            ''' <summary>
            ''' Frees only the unmanaged buffer. The managed _ipstats copy stays readable
            ''' afterwards, so properties still work after Dispose.
            ''' </summary>
            Public Overridable Sub Dispose() Implements IDisposable.Dispose
                ' I'm not sure exacty how the following dispose code
                ' should be called.
                ' Need to reconsider this disposal process.
                Marshal.FreeHGlobal(_iptrIpStats)
                _iptrIpStats = IntPtr.Zero

            End Sub

            ''' <summary>
            ''' Frees the old buffer before reading into a newly allocated one. Without the Dispose
            ''' call, each Refresh would overwrite the only pointer to the previous buffer.
            ''' </summary>
            Public Sub Refresh()
                Dispose()
                GetIpStatistics()
            End Sub

            ''' <summary>
            ''' Builds one labelled line per property, in the order the properties are declared.
            ''' Forwarding is printed as True or False.
            ''' </summary>
            Public Overloads Function ToString() As String
                Dim strValue As New StringBuilder()

                strValue.AppendFormat("IP Forwarding Enabled: {0}\r\n", IpForwardingEnabled)
                strValue.AppendFormat("Default TTL (ms): {0}\r\n", DefaultTtl)
                strValue.AppendFormat("Datagrams Received: {0}\r\n", DatagramsReceived)
                strValue.AppendFormat("Datagrams Received with Header Errors: {0}\r\n", DatagramsReceivedHeaderErrors)
                strValue.AppendFormat("Datagrams Received with Address Errors: {0}\r\n", DatagramsReceivedAddressErrors)
                strValue.AppendFormat("Datagrams Forwarded: {0}\r\n", DatagramsForwarded)
                strValue.AppendFormat("Datagrams Received with Unknown Protocol: {0}\r\n", DatagramsReceivedUnknownProtocol)
                strValue.AppendFormat("Datagrams Received and Discarded: {0}\r\n", DatagramsReceivedDiscarded)
                strValue.AppendFormat("Datagrams Received and Delivered: {0}\r\n", DatagramsReceivedDelivered)
                strValue.AppendFormat("Datagrams Transmit Requested: {0}\r\n", DatagramsTransmitRequested)
                strValue.AppendFormat("Datagrams Transmit Routing Discards: {0}\r\n", DatagramsTransmitRoutingDiscards)
                strValue.AppendFormat("Datagrams Transmitted and Discarded: {0}\r\n", DatagramsTransmittedDiscarded)
                strValue.AppendFormat("Datagrams Transmit with No Routes: {0}\r\n", DatagramsTransmitNoRoutes)
                strValue.AppendFormat("Datagram Re-assembly Timeout (ms): {0}\r\n", DatagramReassemblyTimeout)
                strValue.AppendFormat("Datagrams Re-assembly Required: {0}\r\n", DatagramsReassemblyRequired)
                strValue.AppendFormat("Datagrams Re-assembly Successful: {0}\r\n", DatagramsReassemblySuccessful)
                strValue.AppendFormat("Datagrams Re-assembly Failed: {0}\r\n", DatagramsReassemblyFailed)
                strValue.AppendFormat("Datagrams Fragmentation Successful: {0}\r\n", DatagramsFragmentationSuccessful)
                strValue.AppendFormat("Datagrams Fragmentation Failed: {0}\r\n", DatagramsFragmentationFailed)
                strValue.AppendFormat("Datagram Fragments Created: {0}\r\n", DatagramFragmentsCreated)
                strValue.AppendFormat("Interfaces: {0}\r\n", Interfaces)
                strValue.AppendFormat("Addresses: {0}\r\n", Addresses)
                strValue.AppendFormat("Routes: {0}\r\n", Routes)
                Return strValue.ToString()
            End Function

#End Region

        End Class

#End Region

#Region " TcpStats Class "

        ''' <summary>
        ''' Class that provides summary information about TCP/IP.
        ''' </summary>
        Public Class TcpStats
            Implements IDisposable

#Region " Structures "

            ''' <summary>
            ''' Fifteen sequential UInt32 fields, 60 bytes, matching the native TCP statistics
            ''' block. Field order is what maps each value.
            ''' </summary>
            Private Structure _MIB_TCPSTATS

                ' Retransmission Time-out calculation algorithm = TCP_TIMER_VALUE
                ' 1 = other
                ' 2 = constant time-out
                ' 3 = MIL-STD-1778 Appendix B
                ' 4 = Van Jacobson’s algorithm
                <MarshalAs(UnmanagedType.U4)> Public dwRtoAlgorithm As UInt32
                ' Minimum retransmission time-out in milliseconds
                <MarshalAs(UnmanagedType.U4)> Public dwRtoMin As UInt32
                ' Maximum retransmission time-out in milliseconds
                <MarshalAs(UnmanagedType.U4)> Public dwRtoMax As UInt32
                ' Maximum number of connections
                <MarshalAs(UnmanagedType.U4)> Public dwMaxConn As UInt32
                ' Number of times a connection has transitioned to SYN-SENT state
                <MarshalAs(UnmanagedType.U4)> Public dwActiveOpens As UInt32
                ' Number of passive opens
                <MarshalAs(UnmanagedType.U4)> Public dwPassiveOpens As UInt32
                ' Number of failed connection attempts
                <MarshalAs(UnmanagedType.U4)> Public dwAttemptFails As UInt32
                ' Number of established connections that have been reset
                <MarshalAs(UnmanagedType.U4)> Public dwEstabResets As UInt32
                ' Number of currently open connections
                <MarshalAs(UnmanagedType.U4)> Public dwCurrEstab As UInt32
                ' Number of TCP packets that have been received
                <MarshalAs(UnmanagedType.U4)> Public dwInSegs As UInt32
                ' Number of TCP packets that have been transmitted
                <MarshalAs(UnmanagedType.U4)> Public dwOutSegs As UInt32
                ' Number of TCP packets that have been retransmitted
                <MarshalAs(UnmanagedType.U4)> Public dwRetransSegs As UInt32
                ' Number of TCP packets that have been received with errors
                <MarshalAs(UnmanagedType.U4)> Public dwInErrs As UInt32
                ' Number of TCP packets that have transmitted with the reset flag set
                <MarshalAs(UnmanagedType.U4)> Public dwOutRsts As UInt32
                ' Number of connections
                <MarshalAs(UnmanagedType.U4)> Public dwNumConns As UInt32

            End Structure

#End Region

#Region " WinAPI Function Declarations "

            ' Retrieves the Transmission Control Protocol (TCP) statistics.

            'MSDN API Documentation: http://msdn.microsoft.com/en-us/library/aa366024(VS.85).aspx
            <DllImport("iphlpapi.dll", EntryPoint:="GetTcpStatistics")> _
            Private Shared Function GetTcpStatistics(ByVal pStats As IntPtr) As UInt32
            End Function

#End Region

#Region " Class Constants "

            ''' <summary>
            ''' Codes for the retransmission time-out algorithm, compared in
            ''' RetransmissionTimeOutAlgorithmDescription. The value 1 is never tested there; it
            ''' simply falls into the final Else branch.
            ''' </summary>
            Private Shared MIB_TCP_RTO_OTHER As UInt32 = Convert.ToUInt32(1)
            Private Shared MIB_TCP_RTO_CONSTANT As UInt32 = Convert.ToUInt32(2)
            Private Shared MIB_TCP_RTO_RSRE As UInt32 = Convert.ToUInt32(3)
            Private Shared MIB_TCP_RTO_VANJ As UInt32 = Convert.ToUInt32(4)

#End Region

#Region " Class Fields "

            ''' <summary>
            ''' Unmanaged buffer owned between GetTcpStatistics and Dispose. It is zeroed after
            ''' being freed.
            ''' </summary>
            Private _iptrTcpStats As IntPtr
            ''' <summary>
            ''' Snapshot copied from the buffer on success. Dispose does not clear it, so a failed
            ''' Refresh keeps the earlier values.
            ''' </summary>
            Private _tcpstats As _MIB_TCPSTATS

#End Region

#Region " Class Properties "

            ''' <summary>
            ''' The raw algorithm code. RetransmissionTimeOutAlgorithmDescription turns the same
            ''' value into text.
            ''' </summary>
            Public ReadOnly Property RetransmissionTimeOutAlgorithmID() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwRtoAlgorithm)
                End Get
            End Property

            ''' <summary>
            ''' Maps the algorithm code to a label by checking 2, then 3, then 4. For example, a
            ''' code of 4 yields "Van Jacobson's Algorithm", while 1, 0 or 7 all yield "Other".
            ''' </summary>
            Public ReadOnly Property RetransmissionTimeOutAlgorithmDescription() As String
                Get
                    Dim strValue As String = String.Empty
                    Dim iValue As Integer = SafeConvert.ToInt32(_tcpstats.dwRtoAlgorithm)

                    If iValue = SafeConvert.ToInt32(MIB_TCP_RTO_CONSTANT) Then
                        strValue = "Constant Time-out"
                    ElseIf iValue = SafeConvert.ToInt32(MIB_TCP_RTO_RSRE) Then
                        strValue = "MIL-STD-1778 Appendix B"
                    ElseIf iValue = SafeConvert.ToInt32(MIB_TCP_RTO_VANJ) Then
                        strValue = "Van Jacobson's Algorithm"
                    Else
                        strValue = "Other"
                    End If

                    Return strValue

                End Get
            End Property

            Public ReadOnly Property RetransmissionTimeOutMinimum() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwRtoMin)
                End Get
            End Property

            Public ReadOnly Property RetransmissionTimeOutMaximum() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwRtoMax)
                End Get
            End Property

            Public ReadOnly Property MaximumConnections() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwMaxConn)
                End Get
            End Property

            ''' <summary>
            ''' Gives "Variable" only when the converted dwMaxConn equals -1. Every other value,
            ''' including 0, is reported as "Fixed".
            ''' </summary>
            Public ReadOnly Property MaximumConnectionsDescription() As String
                Get
                    Dim strValue As String = String.Empty
                    If SafeConvert.ToInt32(_tcpstats.dwMaxConn) = -1 Then
                        strValue = "Variable"
                    Else
                        strValue = "Fixed"
                    End If
                    Return strValue
                End Get
            End Property

            Public ReadOnly Property ActiveOpens() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwActiveOpens)
                End Get
            End Property

            Public ReadOnly Property PassiveOpens() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwPassiveOpens)
                End Get
            End Property

            Public ReadOnly Property AttemptFails() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwAttemptFails)
                End Get
            End Property

            Public ReadOnly Property EstablishedResets() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwEstabResets)
                End Get
            End Property

            ''' <summary>
            ''' CurrentlyEstablished comes from dwCurrEstab, while TotalConnections (below) comes
            ''' from dwNumConns. These are two separate native fields and are not derived from each
            ''' other.
            ''' </summary>
            Public ReadOnly Property CurrentlyEstablished() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwCurrEstab)
                End Get
            End Property

            Public ReadOnly Property SegmentsReceived() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwInSegs)
                End Get
            End Property

            Public ReadOnly Property SegmentsTransmitted() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwOutSegs)
                End Get
            End Property

            Public ReadOnly Property SegmentsRetransmitted() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwRetransSegs)
                End Get
            End Property

            Public ReadOnly Property ErrorsReceived() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwInErrs)
                End Get
            End Property

            Public ReadOnly Property SegmentsTransmittedWithResetFlagSet() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwOutRsts)
                End Get
            End Property

            Public ReadOnly Property TotalConnections() As Integer
                Get
                    Return SafeConvert.ToInt32(_tcpstats.dwNumConns)
                End Get
            End Property

#End Region

#Region " Constructors "

            ' Provides all the information pertaining to the TCP (Transmission Control Protocol).
            Public Sub New()
                ' The pointer starts as Zero and is then replaced by the allocation in
                ' GetTcpStatistics, which runs immediately. A failure shows a message box during
                ' construction.
                _iptrTcpStats = IntPtr.Zero
                GetTcpStatistics()
            End Sub

#End Region

#Region " Class Functions "

            ''' <summary>
            ''' Follows the same allocate, call and copy pattern as the IP and ICMP classes. The
            ''' buffer stays allocated after the copy until Dispose.
            ''' </summary>
            Private Sub GetTcpStatistics()

                ' Allocate unmanaged memory for the _MIB_TCPSTATS structure.
                _iptrTcpStats = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(_MIB_TCPSTATS)))

                ' Retrieves the Transmission Control Protocol (TCP) statistics.
                Dim iReturn As UInt32 = GetTcpStatistics(_iptrTcpStats)

                ' Only a return of 0 updates _tcpstats. Any other code leaves the previous
                ' snapshot in place.
                If iReturn.Equals(NO_ERROR) Then
                    ' Marshal data from an unmanaged block of memory to a _MIB_TCPSTATS structure.
                    _tcpstats = CType(Marshal.PtrToStructure(_iptrTcpStats, GetType(_MIB_TCPSTATS)), _MIB_TCPSTATS)
                Else
                    ' Shows the numeric code, for example "87", without throwing. The caller
                    ' cannot tell from the properties that the read failed.
                    System.Windows.Forms.MessageBox.Show(iReturn.ToString)
                End If

            End Sub

            ''' <summary>
            ''' Releases only the unmanaged buffer. Because the pointer is reset to Zero, calling
            ''' Dispose twice frees nothing the second time.
            ''' </summary>
            Public Overridable Sub Dispose() Implements IDisposable.Dispose
                ' I'm not sure exacty how the following dispose code
                ' should be called.
                ' Need to reconsider this disposal process.

                ' Free the unmanaged memory.
                Marshal.FreeHGlobal(_iptrTcpStats)
                _iptrTcpStats = IntPtr.Zero
            End Sub

            ''' <summary>
            ''' Dispose must run first so the old buffer is released before GetTcpStatistics
            ''' replaces the pointer with a new allocation.
            ''' </summary>
            Public Sub Refresh()
                Dispose()
                GetTcpStatistics()
            End Sub

            Public Overrides Function ToString() As String
                Dim strValue As New StringBuilder

                ' The first two lines pair the raw code or count with its text label. For example,
                ' an algorithm code of 2 prints as "2 (Constant Time-out)".
                strValue.AppendFormat("Retransmission Time-out Algorithm: {0} ({1})\r\n", RetransmissionTimeOutAlgorithmID, RetransmissionTimeOutAlgorithmDescription)
                strValue.AppendFormat("Minimum Retransmission Time-out (ms): {0}\r\n", RetransmissionTimeOutMinimum)
                strValue.AppendFormat("Maximum Retransmission Time-out (ms): {0}\r\n", RetransmissionTimeOutMaximum)
                strValue.AppendFormat("Maximum Number of Connections: {0} ({1})\r\n", MaximumConnections, MaximumConnectionsDescription)
                strValue.AppendFormat("Active Opens: {0}\r\n", ActiveOpens)
                strValue.AppendFormat("Passive Opens: {0}\r\n", PassiveOpens)
                strValue.AppendFormat("Attempt Fails: {0}\r\n", AttemptFails)
                strValue.AppendFormat("Established Connections Reset: {0}\r\n", EstablishedResets)
                strValue.AppendFormat("Currently Established Connections: {0}\r\n", CurrentlyEstablished)
                strValue.AppendFormat("Segments Received: {0}\r\n", SegmentsReceived)
                strValue.AppendFormat("Segments Transmitted: {0}\r\n", SegmentsTransmitted)
                strValue.AppendFormat("Segments Retransmitted: {0}\r\n", SegmentsRetransmitted)
                strValue.AppendFormat("Errors Received: {0}\r\n", ErrorsReceived)
                strValue.AppendFormat("Segments Transmitted with Reset Flag Set: {0}\r\n", SegmentsTransmittedWithResetFlagSet)
                strValue.AppendFormat("Total Connections: {0}\r\n", TotalConnections)

                Return strValue.ToString()
            End Function

#End Region

        End Class

#End Region

#Region " TcpTable Class "

        ''' <summary>
        ''' Class groups and manages subclasses that provide information related
        ''' to the TCP/IP table.
        ''' </summary>
        Public Class TcpTable
            Implements IDisposable

#Region " Structures "

            ''' <summary>
            ''' Native table layout: a 4-byte entry count followed by rows. The methods below walk
            ''' the rows with pointer arithmetic instead of marshaling this structure as a whole, so
            ''' the declared one-element array does not limit how many rows are read.
            ''' </summary>
            Private Structure _MIB_TCPTABLE
                <MarshalAs(UnmanagedType.U4)> Public dwNumEntries As UInt32
                <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
                Public table As _MIB_TCPROW()
            End Structure

            ''' <summary>
            ''' Five UInt32 fields, 20 bytes per row. GetTcpTable advances its cursor by
            ''' Marshal.SizeOf of this type, so adding or removing a field here would shift every
            ''' row after the first.
            ''' </summary>
            Private Structure _MIB_TCPROW
                <MarshalAs(UnmanagedType.U4)> Public dwState As UInt32
                <MarshalAs(UnmanagedType.U4)> Public dwLocalAddr As UInt32
                <MarshalAs(UnmanagedType.U4)> Public dwLocalPort As UInt32
                <MarshalAs(UnmanagedType.U4)> Public dwRemoteAddr As UInt32
                <MarshalAs(UnmanagedType.U4)> Public dwRemotePort As UInt32
            End Structure

            ''' <summary>
            ''' Layout of the table that carries process IDs: a 4-byte count followed by rows.
            ''' GetTcpTableEx reads the rows one at a time rather than through this structure.
            ''' </summary>
            Private Structure _MIB_TCPTABLEEX
                <MarshalAs(UnmanagedType.U4)> Public dwNumEntries As UInt32
                <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
                Public table As _MIB_TCPROWEX
            End Structure

            ''' <summary>
            ''' The same five fields as _MIB_TCPROW plus the owning process ID, 24 bytes per row.
            ''' That size is the stride GetTcpTableEx uses between rows.
            ''' </summary>
            Private Structure _MIB_TCPROWEX
                <MarshalAs(UnmanagedType.U4)> Public dwState As UInt32
                <MarshalAs(UnmanagedType.U4)> Public dwLocalAddr As UInt32
                <MarshalAs(UnmanagedType.U4)> Public dwLocalPort As UInt32
                <MarshalAs(UnmanagedType.U4)> Public dwRemoteAddr As UInt32
                <MarshalAs(UnmanagedType.U4)> Public dwRemotePort As UInt32
                <MarshalAs(UnmanagedType.U4)> Public dwProcessId As UInt32
            End Structure

#End Region

#Region "WinAPI Function Declarations"
            ' Retrieves a table that contains a list of TCP connections.
            ' The TCP connection table includes the Process ID (PID) of the owner.

            'MSDN API Documentation:    http://msdn.microsoft.com/en-us/library/aa365928(VS.85).aspx
            ' Sample TCP Usage Code:    http://www.codeproject.com/KB/IP/iphlpapi.aspx
            <DllImport("iphlpapi.dll", EntryPoint:="AllocateAndGetTcpExTableFromStack")> _
            Private Shared Function GetTcpTableEx(ByVal ppTcpTableEx As IntPtr, <MarshalAs(UnmanagedType.Bool)> ByVal bOrder As Boolean, ByVal hProcHeap As IntPtr, <MarshalAs(UnmanagedType.U4)> ByVal dwReserved As UInt32, <MarshalAs(UnmanagedType.U4)> ByVal dwFlags As UInt32) As UInt32
            End Function
            ' Retrieves a table that contains a list of TCP connections.
            ' This table does not include the Process ID (PID).

            'MSDN API Documentation: http://msdn.microsoft.com/en-us/library/aa365928(VS.85).aspx
            <DllImport("iphlpapi.dll", EntryPoint:="GetTcpTable")> _
            Private Shared Function GetTcpTable(ByVal pTcpTable As IntPtr, ByVal pdwSize As IntPtr, <MarshalAs(UnmanagedType.Bool)> ByVal bOrder As Boolean) As UInt32
            End Function

#End Region

#Region " Class Fields "

            ''' <summary>
            ''' Holds the rows from the most recent successful read. It is Nothing after Dispose,
            ''' and after any read that fails before a new collection is created.
            ''' </summary>
            Private _tcprcoll As TcpRowCollection
            ''' <summary>
            ''' Stored only so the PortDescriptions property can hand it back. Nothing in the table
            ''' reads uses it.
            ''' </summary>
            Private _prtdescs As PortDescriptions

#End Region

#Region " Class Properties "

            ''' <summary>
            ''' Can return Nothing; see _tcprcoll. ToString calls through this property, so it
            ''' depends on a successful read.
            ''' </summary>
            Public ReadOnly Property TcpRows() As TcpRowCollection
                Get
                    Return _tcprcoll
                End Get
            End Property

            Public Property PortDescriptions() As PortDescriptions
                Get
                    Return _prtdescs
                End Get
                Set(ByVal value As PortDescriptions)
                    _prtdescs = value
                End Set
            End Property

#End Region

#Region " Constructors "

            ''' <summary>
            ''' Reads the connection table during construction. The shared OS flag decides which
            ''' native path is used, and either path may fall back or show a message box.
            ''' </summary>
            Public Sub New()
                _tcprcoll = Nothing
                _prtdescs = Nothing

                ' When the flag is True the process-ID path is tried first. That path itself drops
                ' to GetTcpTable if the native export is missing.
                If _blnIsOSXPOrGreater Then
                    GetTcpTableEx()
                Else
                    GetTcpTable()
                End If
            End Sub

            ''' <summary>
            ''' Me.New runs first and reads the whole table. The descriptions are assigned only
            ''' afterwards, so they play no part in filling the rows.
            ''' </summary>
            Public Sub New(ByVal portDescriptions As PortDescriptions)
                Me.New()
                _prtdescs = portDescriptions
            End Sub

#End Region

#Region " Class Functions "

            ''' <summary>
            ''' AllocateAndGetTcpExTableFromStack allocates the table itself from the heap passed
            ''' in. It writes the table's address into the pointer-sized buffer iptrTcpTable, and the
            ''' rows are read through that address. Each row is 24 bytes: the five _MIB_TCPROW fields
            ''' followed by the owning process ID.
            ''' </summary>
            Private Sub GetTcpTableEx()

                ' A pointer-sized slot that receives the address of the table the native call
                ' allocates. It is freed on each of the three exits: the missing-export fallback,
                ' success and failure.
                Dim iptrTcpTable As IntPtr = Marshal.AllocHGlobal(IntPtr.Size)
                Dim dwError As UInt32
                Dim bOrder As Boolean
                Dim dwFlags As UInt32
                Dim dwReserved As UInt32
                Dim hProcHeap As IntPtr

                ' The process heap handle is obtained once and reused. The same handle goes to the
                ' native allocator here and to HeapFree at the end.
                hProcHeap = New IntPtr(GetProcessHeap.ToInt64())

                ' bOrder asks the native call for a sorted table, and dwReserved is passed as 0.
                ' dwFlags is passed as 2 and is forwarded unchanged.
                bOrder = True
                dwReserved = Convert.ToUInt32(0)
                dwFlags = Convert.ToUInt32(2)

                ' Retrieves a table that contains a list of TCP/IP sockets.
                ' The TCP connection table includes the Process ID (PID) of the owner.
                ' iptrTcpTable receives a pointer to the MIB_TCPTABLEEX structure.
                ' Current versions of iphlpapi no longer have this export; the table without
                ' process IDs is read instead.
                Try
                    ' If the export cannot be found, the runtime throws
                    ' EntryPointNotFoundException at this call. The catch frees the address slot
                    ' and reads the table through GetTcpTable instead, so no process IDs are
                    ' filled in on that path.
                    dwError = GetTcpTableEx(iptrTcpTable, bOrder, hProcHeap, dwReserved, dwFlags)
                Catch ex As EntryPointNotFoundException
                    Marshal.FreeHGlobal(iptrTcpTable)
                    GetTcpTable()
                    Return
                End Try

                ' Only a success code leads to reading the table. On any other code no collection
                ' is created, so TcpRows stays Nothing after Refresh or construction.
                If dwError.Equals(NO_ERROR) Then

                    ' Specifying pointers to Unmanaged Code via the class System.IntPtr.
                    Dim iptrCursor As IntPtr = Marshal.ReadIntPtr(iptrTcpTable)
                    ' Keeps the table's start address, because iptrCursor is advanced row by row
                    ' while HeapFree needs the original start.
                    Dim iptrResume As IntPtr = iptrCursor
                    ' The first 4 bytes of the table hold the row count. If the count is 0 the
                    ' loop body never runs and TcpRows is an empty collection.
                    Dim iNumEntries As Integer = Marshal.ReadInt32(iptrCursor)
                    Dim iCounter As Integer
                    ' A fresh collection is created for each successful read, so rows from an
                    ' earlier read are never mixed in.
                    _tcprcoll = New TcpRowCollection()

                    ' Increment Unmanaged Memory by number of bytes for (int)
                    iptrCursor = New IntPtr(iptrCursor.ToInt64() + Marshal.SizeOf(GetType(UInt32)))

                    ' Read each row from unmanaged memory.
                    For iCounter = 0 To iNumEntries - 1

                        Dim _mibtcprowex As New _MIB_TCPROWEX()
                        Dim tcprow As TcpRow
                        Dim localPort As Integer
                        Dim remotePort As Integer

                        ' Marshal each _MIB_TCPROWEX[n] element from unmanaged memory
                        _mibtcprowex = CType(Marshal.PtrToStructure(iptrCursor, GetType(_MIB_TCPROWEX)), _MIB_TCPROWEX)

                        tcprow = New TcpRow
                        tcprow.State = SafeConvert.ToInt32(_mibtcprowex.dwState)

                        ' The dwLocalAddr from the table along with dwLocalPort must be converted to a correct IP address and port.
                        tcprow.LocalAddress = New IPAddress(Convert.ToInt64(_mibtcprowex.dwLocalAddr))
                        ' Perform byte-swap of the port's high-order and low-order bytes.
                        localPort = SafeConvert.ToInt32(_mibtcprowex.dwLocalPort)
                        ' Swaps the two low bytes of the port field and ignores the upper 16 bits.
                        ' For example, a raw value of &H5000 gives &H0050 = 80, and &H901F gives
                        ' &H1F90 = 8080.
                        tcprow.LocalPort = ((localPort And &HFF00) >> 8) Or (((localPort And &HFF) << 8))

                        ' Reference the Same Operation Above on LocalAddress
                        tcprow.RemoteAddress = New IPAddress(Convert.ToInt64(_mibtcprowex.dwRemoteAddr))

                        ' A remote address of 0 (no remote peer, as with a listening socket)
                        ' forces RemotePort to 0 and clears the keyword and description, whatever
                        ' the raw port field holds.
                        If SafeConvert.ToInt32(_mibtcprowex.dwRemoteAddr) = 0 Then
                            'dwRemotePort is not set when there is no remote address.
                            tcprow.RemotePort = 0
                            tcprow.RemotePortKeyword = String.Empty
                            tcprow.RemotePortDescription = String.Empty
                        Else
                            remotePort = SafeConvert.ToInt32(_mibtcprowex.dwRemotePort)
                            tcprow.RemotePort = ((remotePort And &HFF00) >> 8) Or (((remotePort And &HFF) << 8))
                        End If

                        ' Only this path sets ProcessId. Rows read through GetTcpTable keep the
                        ' constructor default of -1.
                        tcprow.ProcessId = SafeConvert.ToInt32(_mibtcprowex.dwProcessId)
                        _tcprcoll.Add(tcprow)

                        ' Reposition _MIB_TCPROWEX[n]
                        iptrCursor = New IntPtr(iptrCursor.ToInt64() + Marshal.SizeOf(GetType(_MIB_TCPROWEX)))

                    Next

                    ' Releases the table the API allocated and the buffer allocated at the top of
                    ' this method, which held the table address. Every row has already been copied
                    ' into a managed TcpRow by this point.
                    HeapFree(hProcHeap, 0, iptrResume)
                    ' The address slot came from AllocHGlobal, so it is freed with FreeHGlobal,
                    ' while the table itself went back to the process heap through HeapFree above.
                    Marshal.FreeHGlobal(iptrTcpTable)

                Else
                    Marshal.FreeHGlobal(iptrTcpTable)
                    ' The address slot is freed before the code is shown. No native table pointer
                    ' is read on this path.
                    System.Windows.Forms.MessageBox.Show(dwError.ToString)
                End If

            End Sub

            ''' <summary>
            ''' Uses a two-call pattern. The first call passes no buffer and a size of 0, so the
            ''' native function writes the needed byte count; the second call fills a buffer of
            ''' exactly that size. Rows are then read at 20-byte steps after the 4-byte count.
            ''' </summary>
            Private Sub GetTcpTable()
                Dim dwError As UInt32
                ' Unmanaged 4-byte cell that the native call reads as the buffer size and
                ' overwrites with the required size. It is freed on every exit path.
                Dim iptrSzTable As IntPtr
                Dim iptrTcpTable As IntPtr = IntPtr.Zero

                ' Receives the size, in bytes, of the returned table.
                iptrSzTable = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(UInt32)))
                'The WriteInt32(IntPtr, Int32) function writes a 32-bit integer to unmanaged memory.
                Marshal.WriteInt32(iptrSzTable, 0)
                ' The first call returns the size, in bytes, of the table.
                ' The first DWORD in the table contains the number of entries
                ' followed by MIB_TCPROW[ANY_SIZE]
                dwError = GetTcpTable(IntPtr.Zero, iptrSzTable, True)

                ' The operating system returns ERROR_INSUFFICIENT_BUFFER when the buffer passed to it is not large enough to contain the table.
                If dwError.Equals(ERROR_INSUFFICIENT_BUFFER) Then

                    ' Allocates buffer
                    ' ReadInt32 returns the size in Bytes to allocate.
                    iptrTcpTable = Marshal.AllocHGlobal(Marshal.ReadInt32(iptrSzTable))
                    ' Saves the buffer's start address, because iptrTcpTable is moved forward
                    ' through the rows. The free at the end must be given this original address,
                    ' not the advanced one.
                    Dim iptrSzCursor As IntPtr = iptrTcpTable

                    ' The second call writes the table into the new buffer. It reads the size
                    ' cell, which still holds the byte count that the first call wrote.
                    dwError = GetTcpTable(iptrTcpTable, iptrSzTable, True)

                    ' Only a success code on the second call builds the collection. Failure frees
                    ' both buffers and shows the code, leaving TcpRows as it was before (Nothing
                    ' after Dispose or construction).
                    If dwError.Equals(NO_ERROR) Then
                        ' Retrieve the number of entries in the table
                        Dim iEntries As Integer

                        'Marshals 4 bytes from unmanaged iptrTcpTable
                        iEntries = Marshal.ReadInt32(iptrTcpTable)

                        ' Starts an empty collection before the loop, so a table of zero entries
                        ' still produces a non-Nothing, empty TcpRows.
                        _tcprcoll = New TcpRowCollection()
                        ' Increment the pointer past dwNumEntries (this is a cursor to the rows)
                        iptrTcpTable = New IntPtr(iptrTcpTable.ToInt64() + Marshal.SizeOf(GetType(UInt32)))

                        ' Each pass copies one row from the cursor and then advances the cursor by
                        ' 20 bytes. For example, with 3 entries the rows start at offsets 4, 24
                        ' and 44 from the buffer start.
                        For iCounter As Integer = 0 To iEntries - 1
                            Dim _mibtcprow As New _MIB_TCPROW()
                            Dim tcprow As TcpRow
                            Dim localPort As Integer
                            Dim remotePort As Integer

                            'Marshals data from an unmanaged block of memory to a _MIB_TCPROW structure.
                            _mibtcprow = CType(Marshal.PtrToStructure(iptrTcpTable, GetType(_MIB_TCPROW)), _MIB_TCPROW)

                            tcprow = New TcpRow
                            tcprow.State = SafeConvert.ToInt32(_mibtcprow.dwState)

                            ' The dwLocalAddr from the table along with dwLocalPort must be converted to a correct IP address and port.
                            tcprow.LocalAddress = New IPAddress(Convert.ToInt64(_mibtcprow.dwLocalAddr))
                            ' Perform byte-swap of the port's high-order and low-order bytes.
                            localPort = SafeConvert.ToInt32(_mibtcprow.dwLocalPort)
                            ' The same two-byte swap as in GetTcpTableEx: for example, &H5000
                            ' becomes 80.
                            tcprow.LocalPort = ((localPort And &HFF00) >> 8) Or (((localPort And &HFF) << 8))

                            ' Reference the Same Operation Above on LocalAddress
                            tcprow.RemoteAddress = New IPAddress(Convert.ToInt64(_mibtcprow.dwRemoteAddr))

                            ' A zero remote address means no remote peer, so the remote port and
                            ' its texts are set to 0 and empty rather than taken from the row.
                            If SafeConvert.ToInt32(_mibtcprow.dwRemoteAddr) = 0 Then
                                'dwRemotePort is not set when there is no remote address.
                                tcprow.RemotePort = 0
                                tcprow.RemotePortKeyword = String.Empty
                                tcprow.RemotePortDescription = String.Empty
                            Else
                                remotePort = SafeConvert.ToInt32(_mibtcprow.dwRemotePort)
                                tcprow.RemotePort = ((remotePort And &HFF00) >> 8) Or (((remotePort And &HFF) << 8))
                            End If

                            _tcprcoll.Add(tcprow)

                            ' Reposition at the next _MIB_TCPROW[n+1]
                            '(each is 20 in length)
                            iptrTcpTable = New IntPtr(iptrTcpTable.ToInt64() + Marshal.SizeOf(GetType(_MIB_TCPROW)))

                        Next

                        ' Both unmanaged blocks are released once every row has been copied into
                        ' managed TcpRow objects, which do not refer back to them.
                        Marshal.FreeHGlobal(iptrSzTable)
                        Marshal.FreeHGlobal(iptrSzCursor)

                    Else
                        Marshal.FreeHGlobal(iptrSzTable)
                        Marshal.FreeHGlobal(iptrSzCursor)
                        System.Windows.Forms.MessageBox.Show(dwError.ToString)
                    End If

                Else
                    ' Any first-call result other than ERROR_INSUFFICIENT_BUFFER ends here: the
                    ' size cell is freed and the code is shown, with no table buffer ever
                    ' allocated.
                    Marshal.FreeHGlobal(iptrSzTable)
                    System.Windows.Forms.MessageBox.Show(dwError.ToString)
                End If

            End Sub

            ''' <summary>
            ''' Dispose clears the current rows first. The flag then picks the same read path that
            ''' the constructor used, so after a failed re-read TcpRows is Nothing.
            ''' </summary>
            Public Sub Refresh()
                Dispose()

                If _blnIsOSXPOrGreater Then
                    GetTcpTableEx()
                Else
                    GetTcpTable()
                End If

            End Sub

            ''' <summary>
            ''' Empties the collection before dropping it. Any caller still holding the old
            ''' TcpRowCollection reference sees it empty after this call.
            ''' </summary>
            Public Sub Dispose() Implements IDisposable.Dispose
                If _tcprcoll IsNot Nothing Then _tcprcoll.Clear()
                _tcprcoll = Nothing
            End Sub

            ''' <summary>
            ''' Delegates to the collection's text. It throws NullReferenceException when TcpRows is
            ''' Nothing, for example after Dispose or a failed read.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return TcpRows.ToString()
            End Function

#End Region

#Region " TcpRowCollection Class "

            ''' <summary>
            ''' Class manages the collection of TcpRow objects to represent 
            ''' MIB_TCPTABLE and MIB_TCPTABLEEX structures within the managed
            ''' code/data environment.
            ''' NOTES: This class inherits properties and methods of the CollectionBase
            ''' class to describe the collection of TcpRows.  By inheriting the CollectionBase
            ''' class, this class object can construct a strongly-typed collection of objects
            ''' that is based on the TcpRow class object.
            ''' </summary>
            Public Class TcpRowCollection
                Inherits CollectionBase

#Region " Indexers "

                ''' <summary>
                ''' Casts the stored item back to TcpRow. Both get and set go through
                ''' CollectionBase's List, so an index outside the collection raises that list's
                ''' out-of-range error.
                ''' </summary>
                Default Public Property Items(ByVal index As Integer) As TcpRow
                    Get
                        Return CType(List.Item(index), TcpRow)
                    End Get
                    Set(ByVal value As TcpRow)
                        List.Item(index) = value
                    End Set
                End Property

#End Region

#Region " Class Functions "

                ''' <summary>
                ''' Returns the position at which the row was stored. Rows are appended in the order
                ''' the native table lists them.
                ''' </summary>
                Public Function Add(ByVal row As TcpRow) As Integer
                    Return List.Add(row)
                End Function

                ''' <summary>
                ''' Contains, IndexOf and Remove go through List's equality checks. TcpRow does not
                ''' override Equals, so these match the same instance rather than rows with equal
                ''' values.
                ''' </summary>
                Public Function Contains(ByVal row As TcpRow) As Boolean
                    Return List.Contains(row)
                End Function

                Public Sub CopyTo(ByVal rowArray() As TcpRow, ByVal index As Integer)
                    List.CopyTo(rowArray, index)
                End Sub

                Public Function IndexOf(ByVal row As TcpRow) As Integer
                    Return List.IndexOf(row)
                End Function

                Public Sub Insert(ByVal index As Integer, ByVal row As TcpRow)
                    List.Insert(index, row)
                End Sub

                Public Sub Remove(ByVal row As TcpRow)
                    List.Remove(row)
                End Sub

                ''' <summary>
                ''' Writes each row's position followed by that row's multi-line text, in collection
                ''' order.
                ''' </summary>
                Public Overrides Function ToString() As String
                    Dim strValue As New StringBuilder()

                    For Each tcprow As TcpRow In Me
                        ' IndexOf searches from the start for the same instance. A row instance
                        ' added twice would report the position of its first occurrence both
                        ' times.
                        strValue.AppendFormat("Row Index: {0}\r\n", IndexOf(tcprow).ToString())
                        strValue.AppendFormat("{0}\r\n", tcprow.ToString())
                    Next

                    Return strValue.ToString()
                End Function

#End Region

            End Class

#End Region

#Region " TcpRow Class "

            ''' <summary>
            ''' Represents the Unmanaged Memory counterpart to the MIB_TCPTABLE 
            ''' and MIB_TCPTABLEEX structures within the Managed Code/Data Environment.
            ''' </summary>
            Public Class TcpRow

#Region " Class Constants "

                ''' <summary>
                ''' Native TCP state codes 1 through 12, used only by StateDescription to turn State
                ''' into a label.
                ''' </summary>
                Private Const MIB_TCP_STATE_CLOSED As Integer = 1
                Private Const MIB_TCP_STATE_LISTEN As Integer = 2
                Private Const MIB_TCP_STATE_SYN_SENT As Integer = 3
                Private Const MIB_TCP_STATE_SYN_RCVD As Integer = 4
                Private Const MIB_TCP_STATE_ESTAB As Integer = 5
                Private Const MIB_TCP_STATE_FIN_WAIT1 As Integer = 6
                Private Const MIB_TCP_STATE_FIN_WAIT2 As Integer = 7
                Private Const MIB_TCP_STATE_CLOSE_WAIT As Integer = 8
                Private Const MIB_TCP_STATE_CLOSING As Integer = 9
                Private Const MIB_TCP_STATE_LAST_ACK As Integer = 10
                Private Const MIB_TCP_STATE_TIME_WAIT As Integer = 11
                Private Const MIB_TCP_STATE_DELETE_TCB As Integer = 12

#End Region

#Region " Class Fields "

                ''' <summary>
                ''' Holds the raw native state code. It is 0 until set, and 0 maps to "UNKNOWN".
                ''' </summary>
                Private _iState As Integer
                Private _ipaddrLocal As IPAddress
                Private _iLocalPort As Integer
                ''' <summary>
                ''' The keyword and description strings start empty. The table readers clear only
                ''' the remote pair, and only when there is no remote address, so these fields stay
                ''' empty unless a caller sets them.
                ''' </summary>
                Private _strLocalPortKeyword As String
                Private _strLocalPortDescription As String
                Private _ipaddrRemote As IPAddress
                Private _iRemotePort As Integer
                Private _strRemotePortKeyword As String
                Private _strRemotePortDescription As String
                ''' <summary>
                ''' Owning process ID. It stays at -1 unless GetTcpTableEx sets it.
                ''' </summary>
                Private _iProcessId As Integer

#End Region

#Region " Class Properties "

                Public Property State() As Integer
                    Get
                        Return _iState
                    End Get
                    Set(ByVal value As Integer)
                        _iState = value
                    End Set
                End Property

                ''' <summary>
                ''' Maps the stored code to a fixed text. For example, 2 gives "LISTENING" and 5
                ''' gives "ESTABLISHED".
                ''' </summary>
                Public ReadOnly Property StateDescription() As String
                    Get
                        Dim strValue As String = String.Empty

                        Select Case _iState
                            Case MIB_TCP_STATE_CLOSED
                                strValue = "CLOSED"
                            Case MIB_TCP_STATE_LISTEN
                                strValue = "LISTENING"
                            Case MIB_TCP_STATE_SYN_SENT
                                strValue = "SYN_SENT"
                            Case MIB_TCP_STATE_SYN_RCVD
                                strValue = "SYN_RECEIVED"
                            Case MIB_TCP_STATE_ESTAB
                                strValue = "ESTABLISHED"
                            Case MIB_TCP_STATE_FIN_WAIT1
                                strValue = "FIN_WAIT1"
                            Case MIB_TCP_STATE_FIN_WAIT2
                                strValue = "FIN_WAIT2"
                            Case MIB_TCP_STATE_CLOSE_WAIT
                                strValue = "CLOSE_WAIT"
                            Case MIB_TCP_STATE_CLOSING
                                strValue = "CLOSING"
                            Case MIB_TCP_STATE_LAST_ACK
                                strValue = "LAST_ACK"
                            Case MIB_TCP_STATE_TIME_WAIT
                                strValue = "TIME_WAIT"
                            Case MIB_TCP_STATE_DELETE_TCB
                                strValue = "DELETE_TCB"
                            ' Any code outside 1 to 12, including the default 0, is reported as
                            ' "UNKNOWN".
                            Case Else
                                strValue = "UNKNOWN"
                        End Select

                        Return strValue
                    End Get
                End Property

                Public Property LocalAddress() As IPAddress
                    Get
                        Return _ipaddrLocal
                    End Get
                    Set(ByVal value As IPAddress)
                        _ipaddrLocal = value
                    End Set
                End Property

                Public Property LocalPort() As Integer
                    Get
                        Return _iLocalPort
                    End Get
                    Set(ByVal value As Integer)
                        _iLocalPort = value
                    End Set
                End Property

                Public Property LocalPortKeyword() As String
                    Get
                        Return _strLocalPortKeyword
                    End Get
                    Set(ByVal value As String)
                        _strLocalPortKeyword = value
                    End Set
                End Property

                Public Property LocalPortDescription() As String
                    Get
                        Return _strLocalPortDescription
                    End Get
                    Set(ByVal value As String)
                        _strLocalPortDescription = value
                    End Set
                End Property

                Public Property RemoteAddress() As IPAddress
                    Get
                        Return _ipaddrRemote
                    End Get
                    Set(ByVal value As IPAddress)
                        _ipaddrRemote = value
                    End Set
                End Property

                Public Property RemotePort() As Integer
                    Get
                        Return _iRemotePort
                    End Get
                    Set(ByVal value As Integer)
                        _iRemotePort = value
                    End Set
                End Property

                Public Property RemotePortKeyword() As String
                    Get
                        Return _strRemotePortKeyword
                    End Get
                    Set(ByVal value As String)
                        _strRemotePortKeyword = value
                    End Set
                End Property

                Public Property RemotePortDescription() As String
                    Get
                        Return _strRemotePortDescription
                    End Get
                    Set(ByVal value As String)
                        _strRemotePortDescription = value
                    End Set
                End Property

                ' Process ID (this will be -1 when the table was read without process IDs)
                Public Property ProcessId() As Integer
                    Get
                        Return _iProcessId
                    End Get
                    Set(ByVal value As Integer)
                        _iProcessId = value
                    End Set
                End Property

#End Region

#Region " Constructors "

                ''' <summary>
                ''' Defaults make an unfilled row print without null references: both addresses are
                ''' IPAddress.None, the strings are empty, and the ports are 0.
                ''' </summary>
                Public Sub New()
                    _iState = 0
                    _ipaddrLocal = IPAddress.None
                    _iLocalPort = 0
                    _strLocalPortKeyword = String.Empty
                    _strLocalPortDescription = String.Empty
                    _ipaddrRemote = IPAddress.None
                    _iRemotePort = 0
                    _strRemotePortKeyword = String.Empty
                    _strRemotePortDescription = String.Empty
                    ' -1 marks "no process ID read", which distinguishes rows from GetTcpTable
                    ' from rows whose owner is process 0.
                    _iProcessId = -1
                End Sub

#End Region

#Region " Class Functions "

                ''' <summary>
                ''' Prints one labelled line per field. State is shown as its number followed by its
                ''' description, for example "5 (ESTABLISHED)".
                ''' </summary>
                Public Overrides Function ToString() As String
                    Dim strValue As New StringBuilder()

                    strValue.AppendFormat("Process ID: {0}\r\n", ProcessId)
                    strValue.AppendFormat("Local Address: {0}\r\n", LocalAddress.ToString())
                    strValue.AppendFormat("Local Port: {0}\r\n", LocalPort.ToString())
                    strValue.AppendFormat("Local Port Keyword: {0}\r\n", LocalPortKeyword)
                    strValue.AppendFormat("Local Port Description: {0}\r\n", LocalPortDescription)
                    strValue.AppendFormat("Remote Address: {0}\r\n", RemoteAddress.ToString())
                    strValue.AppendFormat("Remote Port: {0}\r\n", RemotePort.ToString())
                    strValue.AppendFormat("Remote Port Keyword: {0}\r\n", RemotePortKeyword)
                    strValue.AppendFormat("Remote Port Description: {0}\r\n", RemotePortDescription)
                    strValue.AppendFormat("State: {0} ({1})\r\n", State.ToString(), StateDescription)

                    Return strValue.ToString()
                End Function

#End Region

            End Class

#End Region

        End Class

#End Region

    End Class

End Namespace
