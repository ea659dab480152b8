' Stand-in for the serial cable between the PC and the module: a pseudo-terminal. Its far end is
' linked as COMn in the current folder, where Mono's SerialPort opens "COMn" as a file; this end
' hands every CR-terminated frame to a handler and sends back the handler's answer.
Imports System.IO
Imports System.Text
Imports System.Threading

Public NotInheritable Class PtyLine
    Implements IDisposable

    Private Const O_RDWR As Integer = 2
    Private Const O_NOCTTY As Integer = &H100
    Private Const O_NONBLOCK As Integer = &H800

    Private Declare Function sys_open Lib "libc" Alias "open" (ByVal path As String, ByVal flags As Integer) As Integer
    Private Declare Function sys_close Lib "libc" Alias "close" (ByVal fd As Integer) As Integer
    Private Declare Function sys_read Lib "libc" Alias "read" (ByVal fd As Integer, ByVal buffer As Byte(), ByVal count As IntPtr) As IntPtr
    Private Declare Function sys_write Lib "libc" Alias "write" (ByVal fd As Integer, ByVal buffer As Byte(), ByVal count As IntPtr) As IntPtr
    Private Declare Function grantpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function unlockpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function ptsname Lib "libc" (ByVal fd As Integer) As IntPtr
    Private Declare Function symlink Lib "libc" (ByVal target As String, ByVal linkPath As String) As Integer

    Private ReadOnly m_handler As Func(Of String, String)
    Private ReadOnly m_link As String
    Private ReadOnly m_thread As Thread
    Private m_master As Integer
    Private m_stopping As Boolean

    ''' <summary>
    ''' Opens the pseudo-terminal and links its far end as portName in the current folder. A
    ''' handler that returns Nothing leaves the frame unanswered.
    ''' </summary>
    Public Sub New(ByVal portName As String, ByVal handler As Func(Of String, String))
        m_handler = handler
        m_link = Path.Combine(Environment.CurrentDirectory, portName)
        m_master = sys_open("/dev/ptmx", O_RDWR Or O_NOCTTY Or O_NONBLOCK)
        If m_master < 0 OrElse grantpt(m_master) <> 0 OrElse unlockpt(m_master) <> 0 Then
            Throw New IOException("Can't open a pseudo-terminal.")
        End If
        File.Delete(m_link)
        If symlink(Runtime.InteropServices.Marshal.PtrToStringAnsi(ptsname(m_master)), m_link) <> 0 Then
            Throw New IOException("Can't link " & m_link & ".")
        End If
        m_thread = New Thread(AddressOf Serve) With {.IsBackground = True}
        m_thread.Start()
    End Sub

    ''' <summary>
    ''' While the far end is closed (the program closes the port around a reboot), reads fail and
    ''' the loop waits for it to be opened again.
    ''' </summary>
    Private Sub Serve()
        Dim buffer(1023) As Byte
        Dim frame As New StringBuilder
        While Not m_stopping
            Dim count As Integer = CInt(sys_read(m_master, buffer, New IntPtr(buffer.Length)))
            If count <= 0 Then
                Thread.Sleep(5)
                Continue While
            End If
            For i As Integer = 0 To count - 1
                If buffer(i) <> 13 Then
                    frame.Append(ChrW(buffer(i)))
                    Continue For
                End If
                Dim answer As String = m_handler(frame.ToString())
                frame.Clear()
                If answer IsNot Nothing Then
                    Dim bytes As Byte() = Encoding.ASCII.GetBytes(answer & vbCr)
                    sys_write(m_master, bytes, New IntPtr(bytes.Length))
                End If
            Next
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_stopping = True
        m_thread.Join()
        sys_close(m_master)
        File.Delete(m_link)
    End Sub
End Class
