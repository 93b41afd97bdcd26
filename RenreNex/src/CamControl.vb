' Declares entry points into the native CamControl.dll in three groups of calls, prefixed LM, LS
' and TP, named for pan, tilt, zoom and home movement. Each Shared method has an empty body
' because the runtime supplies it and forwards the arguments to the native export named in
' EntryPoint. Every declaration uses Cdecl, so the caller clears the stack, and the native exports
' must match that or the stack becomes unbalanced. Strings use the DllImport default ANSI
' marshalling.
Imports System.Runtime.InteropServices
Public Class CamControl

#Region "LM Devices"

    ''' <summary>
    ''' Takes no arguments, so its Int32 return value is the only data that comes back from the
    ''' native side.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="GetDevCount", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function GetDevCount() As Int32
    End Function
    ''' <summary>
    ''' Both parameters are ByRef, so the native side receives the address of the index and a
    ''' pointer to an ANSI string pointer, and anything it writes back replaces the caller's
    ''' iDeviceIndex and path.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="GetDevPath", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function GetDevPath(ByRef iDeviceIndex As Int32, ByRef path As String) As Int32
    End Function
    ''' <summary>
    ''' The path is passed ByVal as an ANSI copy the native side cannot hand back, and the Int32
    ''' result has the same type as the hDevice taken by the other LM calls and by CloseDevice.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="OpenDevice", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function OpenDevice(ByVal szDevicePath As String) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="CloseDevice", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function CloseDevice(ByVal hDevice As Int32) As Int32
    End Function
    ''' <summary>
    ''' The handle and ivar are passed by value, so the native side cannot change the caller's
    ''' variables and only the return value comes back.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="LMMoveTilt", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function LMMoveTilt(ByVal hDevice As Int32, ByVal ivar As Int32) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="LMMovePan", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function LMMovePan(ByVal hDevice As Int32, ByVal iVar As Int32) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="LMMoveZoom", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function LMMoveZoom(ByVal hDevice As Int32, ByVal ivar As Int32) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="LMMoveHome", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function LMMoveHome(ByVal hDevice As Int32) As Int32
    End Function
    ''' <summary>
    ''' The LM read calls return their value as the function result, unlike TPReadTilt and
    ''' TPReadPan, which write theirs into a ByRef argument.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="LMReadPan", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function LMReadPan(ByVal hDevice As Int32) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="LMReadTilt", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function LMReadTilt(ByVal hDevice As Int32) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="LMReadZoom", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function LMReadZoom(ByVal hDevice As Int32) As Int32
    End Function

#End Region

#Region "LS Devices"
    ''' <summary>
    ''' direction is ByRef, so the native side gets a pointer to an ANSI string pointer, while
    ''' distance is passed by value.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="LSMove", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function LSMove(ByVal hDevice As Int32, ByRef direction As String, ByVal distance As Int32) As Int32
    End Function
    ''' <summary>
    ''' Declared as Sub, so any value the native LSHome or LSZoom returns is discarded and the
    ''' caller gets no status from them.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="LSHome", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub LSHome(ByVal hDevice As Int32)
    End Sub
    <DllImport("CamControl.dll", EntryPoint:="LSZoom", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub LSZoom(ByVal hDevice As Int32, ByVal iVar As Int32)
    End Sub
    <DllImport("CamControl.dll", EntryPoint:="LSBusy", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function LSBusy(ByVal hDevice As Int32) As Int32
    End Function
#End Region

#Region "TP Devices"

    ''' <summary>
    ''' Takes a path by value like OpenDevice, and its Int32 result has the same type as the hDevice
    ''' taken by the other TP calls, including TPClose.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="TPOpen", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPOpen(ByVal szDevicePath As String) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="TPMovePan", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPMovePan(ByVal hDevice As Int32, ByVal ivar As Int32) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="TPMoveTilt", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPMoveTilt(ByVal hDevice As Int32, ByVal ivar As Int32) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="TPMoveHome", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPMoveHome(ByVal hDevice As Int32) As Int32
    End Function
    ''' <summary>
    ''' ivar is ByRef, so the native side writes into the caller's variable, and the function's own
    ''' Int32 result is separate from that value.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="TPReadTilt", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPReadTilt(ByVal hDevice As Int32, ByRef ivar As Int32) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="TPReadPan", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPReadPan(ByVal hDevice As Int32, ByRef ivar As Int32) As Int32
    End Function
    ''' <summary>
    ''' ivar is a Byte, so only 0 to 255 can be passed. With Visual Basic overflow checks on,
    ''' converting a larger Integer throws OverflowException before the native call.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="TPSetLEDsA", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPSetLEDsA(ByVal hDevice As Int32, ByVal ivar As Byte) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="TPSetLEDsB", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPSetLEDsB(ByVal hDevice As Int32, ByVal ivar As Byte) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="TPRelax", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPRelax(ByVal hDevice As Int32) As Int32
    End Function
    ''' <summary>
    ''' Shaped like GetDevPath: the index and the path are both ByRef and may be overwritten by the
    ''' native side.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="TPGetPath", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPGetPath(ByRef iDeviceIndex As Int32, ByRef path As String) As Int32
    End Function
    <DllImport("CamControl.dll", EntryPoint:="TPClose", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPClose(ByVal hDevice As Int32) As Int32
    End Function
    ''' <summary>
    ''' lastindex goes in by value and nothing is written back, so the Int32 return value is the
    ''' only result.
    ''' </summary>
    <DllImport("CamControl.dll", EntryPoint:="TPIndex", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function TPIndex(ByVal lastindex As Int32) As Int32
    End Function


#End Region


End Class
