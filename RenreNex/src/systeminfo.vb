Imports System.Management
Imports System.Text
Imports RenreNex.RalveVik.NetStat
Imports RenreNex.RenreNex

Module systeminfo
    Declare Function GetComputerNameA Lib "kernel32.dll" (ByVal r_strComputerName _
        As StringBuilder, ByRef r_iLength As Integer) As Boolean

    Function GetSoundDevices() As String
        Dim objSearcher As ManagementObjectSearcher
        Dim objMOC As ManagementObjectCollection
        Dim objMO As ManagementObject
        Dim result As String = "Listing available sound devices:" & vbCrLf & _
        "Manufacturer | Name | PNPDeviceID | ProductName" & vbCrLf

        Try
            objSearcher = New ManagementObjectSearcher("root\CIMV2", _
                "SELECT * FROM Win32_SoundDevice")

            objMOC = objSearcher.Get
            For Each objMO In objMOC
                result &= objMO("Manufacturer") & " | " & objMO("Name") & _
                    " | " & objMO("PNPDeviceID") & " | " & objMO("ProductName") & _
                    vbCrLf
            Next
        Catch e As Exception
            result &= "An error occurred while querying for WMI data: " & e.Message & vbCrLf
        End Try

        Return result
    End Function
    Public Function getOS() As String
        Dim comp As clsWMI
        Try
            comp = New clsWMI()
            Return comp.OsName & " " & comp.OSVersion & vbCrLf & comp.ComputerName & " " & comp.Model & vbCrLf & comp.Manufacturer & " " & comp.SystemType & vbCrLf & comp.TotalPhysicalMemory
        Catch
            Return "failed using WMI functions to get OS Version"
        End Try
    End Function
    Public Function getMachineID() As String
        Dim temp As String = ""
        Try
            Dim macCode As String = ""
            Dim processorName As ManagementObject
            Dim processorNames As ManagementObjectCollection
            Dim processorNameQuery As ManagementObjectSearcher = New ManagementObjectSearcher( _
                  "Select * from Win32_NetworkAdapter where AdapterTypeID = 0")
            processorNames = processorNameQuery.Get

            Dim mac As String = ""
            Dim lchar As String
            Dim schar As String
            Dim compname As String
            For Each processorName In processorNames
                Try
                    ' Adapters whose MACaddress is null fail here and fall through to the inner
                    ' Catch, so the next adapter is tried.
                    mac = processorName("MACaddress").ToString() ' failed to get objects, may be dialup adapter - fall thru
                    ' Reads the address two characters at a time (z-1, then z) and drops colons.
                    ' Each kept character is shifted up by 17, so '0' (48) becomes 'A' (65) and
                    ' 'A' (65) becomes 'R' (82).
                    For z As Integer = 1 To mac.Length - 1 Step 2
                        For M As Integer = 1 To 0 Step -1
                            If (mac.Substring(z - M, 1) <> ":") Then
                                macCode = macCode & Chr(Asc(mac.Substring(z - M, 1)) + 17)
                            End If
                        Next
                    Next
                    temp = macCode

                    compname = processorName("SystemName").ToString
                    Dim temp2 As String = ""
                    schar = ""
                    ' Mixes the shifted address with the computer name only as far as the shorter
                    ' of the two; the rest of macCode is appended unchanged below.
                    For z As Integer = 1 To System.Math.Min(macCode.Length, compname.Length)
                        lchar = macCode.Substring(z - 1, 1)
                        ' "/" yields a Double and Chr rounds it to even, e.g. 'A' (65) and 'P'
                        ' (80) give 72.5, which becomes 72 ('H').
                        schar = Chr((Asc(lchar) + Asc(compname.Substring((z - 1), 1))) / 2)
                        If schar > "~" Then
                            schar = "~"
                        End If
                        If schar < " " Then
                            schar = "*"
                        End If
                        ' Characters in this set are replaced with 'x', so the result never
                        ' contains them.
                        If "#;&?<>`".IndexOf(schar) > -1 Then
                            schar = "x"
                        End If
                        temp2 = temp2 & schar
                    Next
                    temp = temp2
                    If macCode.Length > temp2.Length Then
                        temp = temp & macCode.Substring(temp2.Length)
                    End If
                    ' The first adapter that gets this far decides the ID. With no adapters at
                    ' all, the empty temp is returned.
                    Return temp
                Catch e As Exception
                    ' ah well, try the next network adapter
                End Try

            Next
        Catch
            ' Reached only when the adapter query itself fails. The fallback is HackThat output
            ' cut to 12 hex digits.
            Dim bUpper As String = dok()

            If bUpper.Length > 12 Then
                bUpper = Left(bUpper, 12)
            End If

            Return bUpper
        End Try

        Return temp
    End Function
    Public Function dok() As String
        Dim nSize As Integer
        nSize = 255
        Dim strName As StringBuilder
        Dim strHack As String
        Dim bResult As Boolean = False
        strName = New StringBuilder(nSize)
        ' nSize is passed ByRef and may be changed by the call.
        bResult = GetComputerNameA(strName, nSize)

        ' The computer name is the key here and the fixed text is what gets encoded, so the output
        ' is always 18 hex digits.
        strHack = HackThat("TRenreNexK", strName.ToString)
        Return strHack

    End Function

    ''' <summary>
    ''' Encodes each character of Strg as two hex digits. The key is first turned into the decimal
    ''' digits of its character codes, e.g. "A" becomes "65", and those digit characters (54, 53)
    ''' are cycled as XOR values. Strg "A" (65) Xor 54 = 119 gives "77". An empty Key makes Asc
    ''' fail.
    ''' </summary>
    Public Function HackThat(ByVal Strg As String, ByVal Key As String) As String
        Dim lngKey As Long
        Dim lngString As Long
        Dim lngTemp As Long
        Dim strResult As String
        Dim strTemp As String
        Dim lngCrap As Long
        Dim K As String
        Dim lngCount As Long

        K = ""
        strTemp = ""
        lngCrap = 1

        For lngCount = 1 To Len(Key)
            K = K & Asc(Mid$(Key, lngCount, 1))
        Next

        For lngCount = 1 To Len(Strg)
            lngKey = Asc(Mid(K, lngCrap, 1))
            lngCrap = lngCrap + 1
            If lngCrap > Len(K) Then
                lngCrap = 1
            End If
            lngString = Asc(Mid$(Strg, lngCount, 1))
            lngTemp = lngKey Xor lngString
            strResult = Hex(lngTemp)

            If Len(strResult) < 2 Then
                strResult = "0" & strResult
            End If
            strTemp = strTemp & strResult
        Next

        Return strTemp

    End Function
    ''' <summary>
    ''' Reverses HackThat with the same key. Strg is read as two-digit hex pairs, so its length
    ''' should be even.
    ''' </summary>
    Public Function HackThis(ByVal Strg As String, ByVal Key As String) As String
        Dim lngKey As Long
        Dim lngString As Long
        Dim lngTemp As Long
        Dim strResult As String
        Dim strTemp As String
        Dim lngCrap As Long
        Dim K As String
        Dim lngCount As Long

        K = ""
        lngCrap = 1
        strTemp = ""

        For lngCount = 1 To Len(Key)
            K = K & Asc(Mid$(Key, lngCount, 1))
        Next

        For lngCount = 1 To Len(Strg) Step 2
            lngKey = Asc(Mid(K, lngCrap, 1))
            lngCrap = lngCrap + 1
            If lngCrap > Len(K) Then
                lngCrap = 1
            End If
            strResult = Mid$(Strg, lngCount, 2)
            lngString = Val("&H" & strResult)
            lngTemp = lngKey Xor lngString
            strTemp = strTemp & Chr(lngTemp)
        Next

        Return strTemp

    End Function
    Public Function getUser() As String
        Dim User As String = ""
        Dim DomainAndUser As String = ""
        Dim Domain As String = ""
        Dim ProcessPM As String = ""

        Try
            Dim cmdStr As String
            cmdStr = "Select * from Win32_Process where Name = 'RenreNex.exe' or Name = 'RenreNex.vshost.exe'"
            Dim query As ObjectQuery = New ObjectQuery(cmdStr)
            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            ' Returns "" when no matching process is running. Any WMI error also ends in "".
            If search.Get().Count = 0 Then
                ProcessPM = ""
                Return ProcessPM
            End If
            Dim proc As ManagementObject

            For Each proc In search.Get()
                Dim args(1) As String
                args(0) = ""
                args(1) = ""
                ' GetOwner writes the user and domain into args in place. Only the first matching
                ' process is used.
                proc.InvokeMethod("GetOwner", DirectCast(args, Object()))
                User = args(0)
                Domain = args(1)
                Exit For
            Next
        Catch ex As Exception
        End Try
        Return User
    End Function
    ''' <summary>
    ''' Returns 1 if any TCP row has this local port, whatever its state, and 0 otherwise. -1 is
    ''' only seen through GetPortStatus when TcpTable throws.
    ''' </summary>
    Function PortStat(ByVal port As Integer) As Integer
        Dim tcpTab As TcpTable = Nothing
        PortStat = -1
        tcpTab = New TcpTable(Nothing)
        PortStat = 0
        For Each tcpRow As TcpTable.TcpRow In tcpTab.TcpRows
            If tcpRow.LocalPort = port Then
                PortStat = 1
                Exit For
            End If
        Next tcpRow
    End Function
    Function GetPortStatus(ByVal inPort As Integer) As Integer
        GetPortStatus = -1
        Try
            GetPortStatus = PortStat(inPort)
        Catch e As Exception
            If globals.debugactive = True Then
                globals.logger.write("Error in GetPortStatus: " & e.Message)
            End If
        End Try
    End Function
    Public Class clsWMI
        Private objOS, objCS As ManagementObjectSearcher
        Private objMgmt As ManagementObject
        Private m_strComputerName, m_strManufacturer, m_StrModel, m_strOSName As String
        Private m_strOSVersion, m_strSystemType, m_strTPM, m_strWindowsDir As String

        Public Sub New()
            ' The last returned instance wins. If a property is null, ToString throws, and getOS
            ' turns that into its failure message.
            objOS = New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")
            objCS = New ManagementObjectSearcher("SELECT * FROM Win32_ComputerSystem")

            For Each objMgmt In objOS.Get
                m_strOSName = objMgmt("name").ToString()
                m_strOSVersion = objMgmt("version").ToString()
                m_strComputerName = objMgmt("csname").ToString()
                m_strWindowsDir = objMgmt("windowsdirectory").ToString()
            Next

            For Each objMgmt In objCS.Get
                m_strManufacturer = objMgmt("manufacturer").ToString()
                m_StrModel = objMgmt("model").ToString()
                m_strSystemType = objMgmt("systemtype").ToString()
                m_strTPM = objMgmt("totalphysicalmemory").ToString()
            Next
        End Sub
        Public ReadOnly Property ComputerName() As String
            Get
                Return m_strComputerName
            End Get
        End Property
        Public ReadOnly Property Manufacturer() As String
            Get
                Return m_strManufacturer
            End Get
        End Property
        Public ReadOnly Property Model() As String
            Get
                Return m_StrModel
            End Get
        End Property
        Public ReadOnly Property OsName() As String
            Get
                Return m_strOSName
            End Get
        End Property
        Public ReadOnly Property OSVersion() As String
            Get
                Return m_strOSVersion
            End Get
        End Property
        Public ReadOnly Property SystemType() As String
            Get
                Return m_strSystemType
            End Get
        End Property
        Public ReadOnly Property TotalPhysicalMemory() As String
            Get
                Return m_strTPM
            End Get
        End Property
        Public ReadOnly Property WindowsDirectory() As String
            Get
                Return m_strWindowsDir
            End Get
        End Property
    End Class
End Module
