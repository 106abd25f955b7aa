' Stand-in for the meter's serial cable: a pseudo-terminal whose slave is linked at a serial port's
' path, so PC-Link lists and opens it like a USB meter. The meter side reads and writes the master.
Public Class PseudoTerminal
    Implements IDisposable

    <DllImport("libc", SetLastError:=True)> Private Shared Function posix_openpt(ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function grantpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function unlockpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function open(ByVal path As String, ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc", EntryPoint:="read")> Private Shared Function NativeRead(ByVal fd As Integer, ByVal buffer As Byte(), ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", EntryPoint:="write")> Private Shared Function NativeWrite(ByVal fd As Integer, ByVal buffer As Byte(), ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function close(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function symlink(ByVal target As String, ByVal linkPath As String) As Integer
    End Function
    <DllImport("libc")> Private Shared Function unlink(ByVal path As String) As Integer
    End Function

    ' O_RDWR, O_NOCTTY and O_NONBLOCK: Read returns at once when nothing has arrived.
    Private Const Flags As Integer = &H902
    Private ReadOnly master, slave As Integer
    Public ReadOnly LinkPath As String

    ''' <summary>Opens a pseudo-terminal and links its slave at linkPath, replacing an old link.</summary>
    Public Sub New(ByVal linkPath As String)
        master = posix_openpt(Flags)
        If master < 0 OrElse grantpt(master) <> 0 OrElse unlockpt(master) <> 0 Then Throw New ComponentModel.Win32Exception()
        Dim slaveName As String = Marshal.PtrToStringAnsi(ptsname(master))
        ' The slave stays open here, so the master does not fail while PC-Link has the port closed.
        slave = open(slaveName, Flags)
        unlink(linkPath)
        If slave < 0 OrElse symlink(slaveName, linkPath) <> 0 Then Throw New ComponentModel.Win32Exception()
        Me.LinkPath = linkPath
    End Sub

    ''' <summary>Returns the bytes PC-Link has sent since the last call, or none.</summary>
    Public Function Read() As Byte()
        Dim buffer(4095) As Byte
        Dim count As Integer = NativeRead(master, buffer, New IntPtr(buffer.Length)).ToInt32()
        ReDim Preserve buffer(Math.Max(count, 0) - 1)
        Return buffer
    End Function

    Public Sub Write(ByVal bytes As Byte())
        NativeWrite(master, bytes, New IntPtr(bytes.Length))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        unlink(LinkPath)
        close(slave)
        close(master)
    End Sub
End Class
