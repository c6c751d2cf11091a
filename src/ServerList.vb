Imports System.Runtime.InteropServices

''' <summary>
''' Lists the names of the network's machines of one type through netapi32's NetServerEnum
''' (Windows only).
''' </summary>
Public Class ServerList

    Public Enum SV_101_TYPES As UInteger
        SV_TYPE_WORKSTATION = &H1UI
    End Enum

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure SERVER_INFO_101
        Public sv101_platform_id As Integer
        Public sv101_name As String
        Public sv101_version_major As Integer
        Public sv101_version_minor As Integer
        Public sv101_type As UInteger
        Public sv101_comment As String
    End Structure

    <DllImport("netapi32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function NetServerEnum(ByVal servername As String, ByVal level As Integer, ByRef bufptr As IntPtr, ByVal prefmaxlen As Integer,
                                          ByRef entriesread As Integer, ByRef totalentries As Integer, ByVal servertype As UInteger,
                                          ByVal domain As String, ByVal resume_handle As IntPtr) As Integer
    End Function

    <DllImport("netapi32.dll")>
    Private Shared Function NetApiBufferFree(ByVal Buffer As IntPtr) As Integer
    End Function

    Public Function GetServerList(ByVal type As SV_101_TYPES) As ArrayList
        Dim servers As New ArrayList()
        Dim buffer As IntPtr = IntPtr.Zero
        Dim entriesRead As Integer = 0
        Dim totalEntries As Integer = 0
        ' A null server name asks the local machine, and a null domain means its primary domain.
        ' Level 101 fills SERVER_INFO_101 entries, and prefmaxlen -1 lets the API size the buffer
        ' itself, so no resume handle is passed. Any status other than 0 leaves the list empty.
        If NetServerEnum(Nothing, 101, buffer, -1, entriesRead, totalEntries, type, Nothing, IntPtr.Zero) = 0 Then
            Dim size As Integer = Marshal.SizeOf(GetType(SERVER_INFO_101))
            For i = 0 To entriesRead - 1
                ' Entries sit back to back, so entry i starts i * size bytes past buffer. On
                ' 64-bit the structure is 40 bytes, so entry 2 is at buffer + 80.
                Dim info As SERVER_INFO_101 = Marshal.PtrToStructure(New IntPtr(buffer.ToInt64() + i * size), GetType(SERVER_INFO_101))
                servers.Add(info.sv101_name)
            Next
        End If
        ' The buffer is released whenever the API set one, even on a nonzero status, and only
        ' after every name has been read from it.
        If buffer <> IntPtr.Zero Then NetApiBufferFree(buffer)
        Return servers
    End Function
End Class
