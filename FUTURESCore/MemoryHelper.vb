Imports System.Runtime.InteropServices

''' <summary>
''' Reads memory figures through the Windows API, so it works only on Windows.
''' </summary>
Public Class MemoryHelper

    ' Define P/Invoke signature for GlobalMemoryStatusEx
    <StructLayout(LayoutKind.Sequential)>
    Private Structure MEMORYSTATUSEX
        Public dwLength As UInteger
        Public dwMemoryLoad As UInteger
        Public ullTotalPhys As ULong
        Public ullAvailPhys As ULong
        Public ullTotalPageFile As ULong
        Public ullAvailPageFile As ULong
        Public ullTotalVirtual As ULong
        Public ullAvailVirtual As ULong
        Public ullAvailExtendedVirtual As ULong
    End Structure

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function GlobalMemoryStatusEx(ByRef lpBuffer As MEMORYSTATUSEX) As Boolean
    End Function

    ' Public function to retrieve current available physical memory in bytes
    Public Shared Function GetAvailableMemoryFloor() As ULong
        ' Under Mono (the stand-in for Windows) kernel32 is absent: the kernel's estimate of available memory is read instead.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Return CULng(IO.File.ReadAllLines("/proc/meminfo").First(Function(L) L.StartsWith("MemAvailable:")).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)(1)) * 1024UL
        Dim memStatusEx As New MEMORYSTATUSEX
        ' The structure size must be written into dwLength before the call, or the call fails.
        memStatusEx.dwLength = CUInt(Marshal.SizeOf(memStatusEx))

        If GlobalMemoryStatusEx(memStatusEx) Then
            ' Returns the smaller of available physical memory and available virtual address
            ' space, so either one can set the floor.
            Return Math.Min(memStatusEx.ullAvailPhys, memStatusEx.ullAvailVirtual)
        Else
            Throw New InvalidOperationException("Unable to query memory status.")
        End If
    End Function
End Class
