Imports System.Runtime.InteropServices

''' <summary>
''' Part of the TIU stand-in (a device stand-in, not the program): the serial line. A
''' pseudo-terminal whose slave is linked as /dev/ttyS&lt;N&gt;, so that the program lists and opens it
''' as a serial port (with libptyioctl.so preloaded into the program). The stand-in keeps its own
''' handle on the slave, so the master never sees a hang-up between the program's opens, and it
''' reads the line speed the program set from the slave's settings.
''' </summary>
Public Class PtyPort

    Private Const O_RDWR As Integer = 2
    Private Const O_NOCTTY As Integer = &H100
    Private Const TERMIOS_SIZE As Integer = 128

    <DllImport("libc", SetLastError:=True)> Private Shared Function posix_openpt(ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function grantpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function unlockpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function open(ByVal path As String, ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function read(ByVal fd As Integer, ByVal buffer() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function write(ByVal fd As Integer, ByVal buffer() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function tcgetattr(ByVal fd As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function tcsetattr(ByVal fd As Integer, ByVal action As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Shared Sub cfmakeraw(ByVal termios() As Byte)
    End Sub
    <DllImport("libc")> Private Shared Function cfgetospeed(ByVal termios() As Byte) As UInteger
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function symlink(ByVal target As String, ByVal linkPath As String) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function unlink(ByVal path As String) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Shared Function readlink(ByVal path As String, ByVal buffer() As Byte, ByVal size As IntPtr) As IntPtr
    End Function

    Private m_master As Integer
    Private m_slave As Integer
    Private ReadOnly m_writeLock As New Object
    Public ReadOnly LinkName As String
    Public ReadOnly SlaveName As String

    ''' <summary>
    ''' Opens the pseudo-terminal and links it as linkName ("/dev/ttyS9" or just "9"); with no name
    ''' the first /dev/ttyS&lt;N&gt; from 8 up that is not taken.
    ''' </summary>
    Public Sub New(ByVal linkName As String)
        m_master = posix_openpt(O_RDWR Or O_NOCTTY)
        If m_master < 0 OrElse grantpt(m_master) <> 0 OrElse unlockpt(m_master) <> 0 Then Throw New IOException("No pseudo-terminal: error " & Marshal.GetLastWin32Error)
        SlaveName = Marshal.PtrToStringAnsi(ptsname(m_master))
        m_slave = open(SlaveName, O_RDWR Or O_NOCTTY)
        If m_slave < 0 Then Throw New IOException("Cannot open " & SlaveName)
        ' Raw from the start: no echo, no line editing, no CR/LF translation.
        Dim tio(TERMIOS_SIZE - 1) As Byte
        tcgetattr(m_slave, tio)
        cfmakeraw(tio)
        tcsetattr(m_slave, 0, tio)

        If String.IsNullOrEmpty(linkName) Then
            Dim n As Integer = 8
            Do While IsTaken("/dev/ttyS" & n)
                n += 1
            Loop
            linkName = "/dev/ttyS" & n
        ElseIf Not linkName.StartsWith("/") Then
            linkName = "/dev/ttyS" & linkName
        End If
        If LinkTarget(linkName) IsNot Nothing Then unlink(linkName)
        If symlink(SlaveName, linkName) <> 0 Then Throw New IOException("Cannot link " & linkName & " (error " & Marshal.GetLastWin32Error & ")")
        Me.LinkName = linkName
    End Sub

    ''' <summary>A name is taken by a device, or by a link to a pseudo-terminal that still exists.</summary>
    Private Shared Function IsTaken(ByVal path As String) As Boolean
        Dim target As String = LinkTarget(path)
        If target IsNot Nothing Then Return File.Exists(target)
        Return File.Exists(path)
    End Function

    Private Shared Function LinkTarget(ByVal path As String) As String
        Dim buffer(4095) As Byte
        Dim n As Integer = readlink(path, buffer, New IntPtr(buffer.Length)).ToInt32
        If n <= 0 Then Return Nothing
        Return System.Text.Encoding.ASCII.GetString(buffer, 0, n)
    End Function

    Public Sub RemoveLink()
        If LinkTarget(LinkName) = SlaveName Then unlink(LinkName)
    End Sub

    ''' <summary>Waits for bytes from the program; returns how many were put into buffer.</summary>
    Public Function Read(ByVal buffer() As Byte) As Integer
        Dim n As Integer = read(m_master, buffer, New IntPtr(buffer.Length)).ToInt32
        If n < 0 Then Throw New IOException("Read error " & Marshal.GetLastWin32Error)
        Return n
    End Function

    Public Sub Write(ByVal data() As Byte)
        SyncLock m_writeLock
            Dim done As Integer = 0
            Do While done < data.Length
                Dim rest(data.Length - done - 1) As Byte
                Array.Copy(data, done, rest, 0, rest.Length)
                Dim n As Integer = write(m_master, rest, New IntPtr(rest.Length)).ToInt32
                If n < 0 Then Throw New IOException("Write error " & Marshal.GetLastWin32Error)
                done += n
            Loop
        End SyncLock
    End Sub

    Public Sub Write(ByVal text As String)
        Write(System.Text.Encoding.ASCII.GetBytes(text))
    End Sub

    ''' <summary>The line speed in baud that the program last set on its side.</summary>
    Public Function Baud() As Integer
        Dim tio(TERMIOS_SIZE - 1) As Byte
        tcgetattr(m_slave, tio)
        Select Case cfgetospeed(tio)
            Case &HD : Return 9600
            Case &HE : Return 19200
            Case &HF : Return 38400
            Case &H1001 : Return 57600
            Case &H1002 : Return 115200
            Case Else : Return 0
        End Select
    End Function

End Class
