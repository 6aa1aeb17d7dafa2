' Stand-in for user32's SendMessage, which can't be had here: under Mono, window messages don't
' cross processes. The program that owns the windows starts a listener on the loopback address;
' processes it starts afterwards inherit its port through the environment. SendMessage carries
' (window handle, message, wParam, lParam) to that listener, which hands the message on its UI
' thread to the WndProc of the window with that handle and answers once it has been handled, as
' SendMessage does.
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

Public Module WindowMessages

    Public Const MESSAGE_PORT_VARIABLE As String = "VBTOCS_MESSAGE_PORT"

    Private m_Listener As TcpListener
    Private m_Connection As TcpClient
    Private ReadOnly m_WndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)

    ''' <summary>
    ''' Sends the message to the window with the handle, in whichever process of this program holds
    ''' it, and returns when it has been handled. Returns 0 when no listener can be reached.
    ''' </summary>
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Dim port As String = Environment.GetEnvironmentVariable(MESSAGE_PORT_VARIABLE)
        If String.IsNullOrEmpty(port) Then Return 0
        SyncLock GetType(WindowMessages)
            Try
                If m_Connection Is Nothing OrElse Not m_Connection.Connected Then
                    m_Connection = New TcpClient()
                    m_Connection.NoDelay = True
                    m_Connection.Connect(IPAddress.Loopback, CInt(port))
                End If
                Dim stream As NetworkStream = m_Connection.GetStream()
                Dim writer As New IO.BinaryWriter(stream)
                writer.Write(hWnd.ToInt64())
                writer.Write(msg)
                writer.Write(wParam)
                writer.Write(lParam)
                writer.Flush()
                Return New IO.BinaryReader(stream).ReadInt32()
            Catch ex As Exception
                m_Connection = Nothing
                Return 0
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Starts the listener in the program that owns the windows, once, and publishes its port to the
    ''' processes this program starts from now on.
    ''' </summary>
    Public Sub StartMessageListener()
        If m_Listener IsNot Nothing Then Exit Sub
        m_Listener = New TcpListener(IPAddress.Loopback, 0)
        m_Listener.Start()
        Environment.SetEnvironmentVariable(MESSAGE_PORT_VARIABLE, CType(m_Listener.LocalEndpoint, IPEndPoint).Port.ToString())
        Dim t As New Thread(AddressOf AcceptConnections)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub AcceptConnections()
        Do
            Dim client As TcpClient = m_Listener.AcceptTcpClient()
            Dim t As New Thread(AddressOf ServeConnection)
            t.IsBackground = True
            t.Start(client)
        Loop
    End Sub

    Private Sub ServeConnection(ByVal state As Object)
        Dim client As TcpClient = CType(state, TcpClient)
        Try
            Dim stream As NetworkStream = client.GetStream()
            Dim reader As New IO.BinaryReader(stream)
            Dim writer As New IO.BinaryWriter(stream)
            Do
                Dim hWnd As New IntPtr(reader.ReadInt64())
                Dim msg As Integer = reader.ReadInt32()
                Dim wParam As Integer = reader.ReadInt32()
                Dim lParam As Integer = reader.ReadInt32()
                writer.Write(Deliver(hWnd, msg, wParam, lParam))
                writer.Flush()
            Loop
        Catch ex As IO.EndOfStreamException
        Catch ex As IO.IOException
        Finally
            client.Close()
        End Try
    End Sub

    ''' <summary>Hands the message to the window's WndProc on the window's own thread.</summary>
    Private Function Deliver(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Dim target As Control = Control.FromHandle(hWnd)
        If target Is Nothing OrElse target.IsDisposed Then Return 0
        Dim handle As Func(Of Integer) =
            Function()
                Dim m As Message = Message.Create(hWnd, msg, New IntPtr(wParam), New IntPtr(lParam))
                Dim args As Object() = {m}
                Try
                    m_WndProc.Invoke(target, args)
                Catch ex As TargetInvocationException
                    ' As for a message from the window's own queue: the program's thread
                    ' exception handling gets it, and the sender gets 0.
                    Application.OnThreadException(ex.InnerException)
                    Return 0
                End Try
                Return CType(args(0), Message).Result.ToInt32()
            End Function
        Try
            Return CInt(target.Invoke(handle))
        Catch ex As ObjectDisposedException
            Return 0
        Catch ex As InvalidOperationException
            Return 0
        End Try
    End Function

End Module
