Imports System.Reflection

''' <summary>
''' Part of the TIU stand-in (a device stand-in, not the program): the hook for the unit's
''' protocols. Every class in this project that inherits ProtocolHandler is created once at start
''' (no registration needed: add a file). Each chunk of bytes from the program is offered to the
''' handlers in ascending Order together with the line speed the program set; the first one whose
''' Take returns True consumes the chunk. The engine line protocol at 57600 baud has Order 1000.
''' </summary>
Public MustInherit Class ProtocolHandler
    ''' <summary>Lower values are asked first.</summary>
    Public Overridable ReadOnly Property Order As Integer
        Get
            Return 100
        End Get
    End Property

    ''' <summary>The serial line, for answers.</summary>
    Public Port As PtyPort
    ''' <summary>The engine behind the unit (memory, EE parameters, settings).</summary>
    Public Engine As EngineState
    ''' <summary>Folder for files a handler keeps (the engine's files are there too).</summary>
    Public StateDir As String

    ''' <summary>Returns True when this handler took the bytes.</summary>
    Public MustOverride Function Take(ByVal baud As Integer, ByVal data() As Byte) As Boolean
End Class

''' <summary>Reads from the line and hands each chunk to the handlers.</summary>
Public Class Dispatcher
    Private ReadOnly m_port As PtyPort
    Private ReadOnly m_handlers As New List(Of ProtocolHandler)

    Public Sub New(ByVal port As PtyPort, ByVal engine As EngineState, ByVal stateDir As String)
        m_port = port
        For Each t As Type In Assembly.GetExecutingAssembly.GetTypes
            If t.IsSubclassOf(GetType(ProtocolHandler)) AndAlso Not t.IsAbstract Then
                Dim h As ProtocolHandler = CType(Activator.CreateInstance(t), ProtocolHandler)
                h.Port = port
                h.Engine = engine
                h.StateDir = stateDir
                m_handlers.Add(h)
            End If
        Next
        m_handlers.Sort(Function(a, b) a.Order.CompareTo(b.Order))
    End Sub

    Public Sub Run()
        Dim buffer(4095) As Byte
        Do
            Dim n As Integer = m_port.Read(buffer)
            If n = 0 Then Continue Do
            Dim chunk(n - 1) As Byte
            Array.Copy(buffer, chunk, n)
            Dim baud As Integer = m_port.Baud
            For Each h As ProtocolHandler In m_handlers
                Try
                    If h.Take(baud, chunk) Then Exit For
                Catch ex As Exception
                    ' A handler's fault is shown and the unit keeps running.
                    Console.Error.WriteLine(h.GetType.Name & ": " & ex.ToString)
                    Exit For
                End Try
            Next
        Loop
    End Sub
End Class
