''' <summary>
''' Collects keypad responses from a receiver on a serial port and turns them into timestamped
''' votes. StartVote clears both queues, opens the port and starts the timer. DataReceived pushes
''' incoming bytes into RawVotes on the port's thread. Timer_Tick takes those bytes ten at a time,
''' passes each block to a native decode routine, and adds every decoded ID, key and elapsed time to
''' the public Votes queue. StopVote stops the timer, runs one last tick to drain pending bytes,
''' then closes the port.
''' </summary>
Public Class HITTsystem
    Inherits System.ComponentModel.Component

#Region " Component Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor below, so port name and baud rate come from
        ' My.Settings; InitializeComponent is not called on this path.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Component is disposed even if disposing the
        ' container throws. The container owns the timer and the port, so disposing it releases
        ' both.
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
        '
        'SerialPort
        '
        Me.SerialPort.BaudRate = 19200
        Me.SerialPort.DtrEnable = True
        Me.SerialPort.PortName = "COM2"
    End Sub

#End Region

    ''' <summary>
    ''' Return codes of the native decode call; only HITT_OK is tested here.
    ''' </summary>
    Public Const HITT_ERROR As Integer = 1
    Public Const HITT_OK As Integer = 0

    ''' <summary>
    ''' Key codes for callers to compare with a vote's Key; FORWARD has the value 0, and REVERSE
    ''' follows J as 11.
    ''' </summary>
    Public Const HITT_KEY_A As Integer = 1
    Public Const HITT_KEY_B As Integer = 2
    Public Const HITT_KEY_C As Integer = 3
    Public Const HITT_KEY_D As Integer = 4
    Public Const HITT_KEY_E As Integer = 5
    Public Const HITT_KEY_F As Integer = 6
    Public Const HITT_KEY_G As Integer = 7
    Public Const HITT_KEY_H As Integer = 8
    Public Const HITT_KEY_I As Integer = 9
    Public Const HITT_KEY_J As Integer = 10
    Public Const HITT_KEY_FORWARD As Integer = 0
    Public Const HITT_KEY_REVERSE As Integer = 11

    Public Const HITT_AC_RED As Integer = 0
    Public Const HITT_AC_GREEN As Integer = 1
    Public Const HITT_AC_YELLOW As Integer = 2
    Public Const HITT_AC_BLINK_RED As Integer = 3
    Public Const HITT_AC_BLINK_GREEN As Integer = 4
    Public Const HITT_AC_BLINK_YELLOW As Integer = 5
    Public Const HITT_AC_TOGGLE_RED_GREEN As Integer = 6
    Public Const HITT_AC_FAST_BLINK_RED As Integer = 7
    Public Const HITT_AC_FAST_BLINK_GREEN As Integer = 8
    Public Const HITT_AC_FAST_BLINK_YELLOW As Integer = 9
    Public Const HITT_AC_FAST_TOGGLE_RED_GREEN As Integer = 10
    Public Const HITT_AC_OFF As Integer = 11

    ''' <summary>
    ''' Holds boxed ResponseType values in decode order and is cleared by StartVote. Unlike RawVotes
    ''' it is not synchronized, because only Timer_Tick fills it.
    ''' </summary>
    Public Votes As New Queue

    ''' <summary>
    ''' Both declarations bind the same export. The 32-bit one passes the first array element ByRef
    ''' so the native side receives its address; the 64-bit one takes an explicit pointer to the
    ''' pinned array. Both return id and key_code ByRef.
    ''' </summary>
    Private Declare Function hitt_inspect_32 Lib "h-ittsdk.dll" Alias "hitt_inspect" (ByRef Bytes As Byte, ByRef id As Integer, ByRef key_code As Integer) As Integer
    Private Declare Function hitt_inspect_64 Lib "h-ittsdk_m64.dll" Alias "hitt_inspect" (ByVal Bytes As IntPtr, ByRef id As Integer, ByRef key_code As Integer) As Integer


    ''' <summary>
    ''' Raw serial bytes waiting to be decoded. They are filled by DataReceived on the port's
    ''' thread and drained by Timer_Tick, so the queue is synchronized.
    ''' </summary>
    Private RawVotes As Queue = Queue.Synchronized(New Queue)

    ''' <summary>
    ''' Time is in seconds since StartVote, stored as Single.
    ''' </summary>
    Structure ResponseType
        Dim ID As Long
        Dim Key As Integer
        Dim Time As Single
    End Structure
    Private pIsvoting As Boolean
    Private Response As HITTsystem.ResponseType
    Private StartTime As Date
    ''' <summary>
    ''' Evaluates to 32 in a 32-bit process and 64 in a 64-bit one, and selects the library call
    ''' that matches the process bitness.
    ''' </summary>
    Private PointerBits As Integer = Runtime.InteropServices.Marshal.SizeOf(GetType(IntPtr)) * 8
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' Ten elements, indexes 0 to 9. Pinning keeps the array's address fixed, so ptr stays
        ' valid for every decode in this tick; the handle is freed at finish.
        Dim Bytes(9) As Byte
        Dim gch As System.Runtime.InteropServices.GCHandle = System.Runtime.InteropServices.GCHandle.Alloc(Bytes, System.Runtime.InteropServices.GCHandleType.Pinned)
        Dim icount As Int32
        Dim ptr As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(Bytes, 0)
        ' Any runtime error jumps to ende, which resumes at finish, so the handle is always freed
        ' and undecoded bytes wait for the next tick.
        On Error GoTo ende
        ' A full packet of ten bytes is needed. For example, with 23 bytes queued, two packets are
        ' decoded and 3 bytes remain for the next tick.
        Do While RawVotes.Count > 9
            For icount = 0 To 9
                Bytes(icount) = RawVotes.Dequeue
            Next
            Dim ID As Long
            Dim Key As Long
            Dim ret As Long
            If (PointerBits = 32) Then
                ret = hitt_inspect_32(Bytes(0), ID, Key)
            Else
                ret = hitt_inspect_64(ptr, ID, Key)
            End If

            If ret = HITTsystem.HITT_OK Then
                Response.ID = ID
                Response.Key = Key
                ' A vote decoded 2.5 seconds after StartVote gets a Time of 2.5.
                Response.Time = (Now - StartTime).TotalMilliseconds / 1000
                Votes.Enqueue(Response)
            Else
                'resync the bytes
                While (RawVotes.Count > 0) And (ret <> HITTsystem.HITT_OK)
                    ' Slide the window one byte, dropping the oldest, until a valid packet decodes
                    ' or no raw bytes remain. If nothing decodes, the window's bytes are lost.
                    Bytes(0) = Bytes(1)
                    Bytes(1) = Bytes(2)
                    Bytes(2) = Bytes(3)
                    Bytes(3) = Bytes(4)
                    Bytes(4) = Bytes(5)
                    Bytes(5) = Bytes(6)
                    Bytes(6) = Bytes(7)
                    Bytes(7) = Bytes(8)
                    Bytes(8) = Bytes(9)
                    Bytes(9) = RawVotes.Dequeue
                    If (PointerBits = 32) Then
                        ret = hitt_inspect_32(Bytes(0), ID, Key)
                    Else
                        ret = hitt_inspect_64(ptr, ID, Key)
                    End If
                End While
                ' If the raw bytes ran out without a match, nothing is enqueued, and the outer
                ' loop ends because RawVotes is empty.
                If ret = HITTsystem.HITT_OK Then
                    Response.ID = ID
                    Response.Key = Key
                    Response.Time = (Now - StartTime).TotalMilliseconds / 1000
                    Votes.Enqueue(Response)
                End If
            End If
        Loop
' Reached both by normal completion and through Resume after an error.
finish:
        gch.Free()
        On Error GoTo 0
        Exit Sub
ende:
        Resume finish

    End Sub
    ''' <summary>
    ''' Refuses to start if the port is already open. Otherwise it resets the flag and both queues
    ''' before opening, so data from an earlier session cannot mix in. The driver buffers are
    ''' discarded after Open, and StartTime is set just before the timer starts, so vote times count
    ''' from that moment.
    ''' </summary>
    Public Sub StartVote()
        Try
            If SerialPort.IsOpen Then
                MsgBox("Serial port already open.", MsgBoxStyle.Information, "Information")
            Else
                pIsvoting = True
                RawVotes.Clear()
                Votes.Clear()
                SerialPort.Open()
                SerialPort.DiscardInBuffer()
                SerialPort.DiscardOutBuffer()
                StartTime = Now
                Timer.Enabled = True
            End If
        Catch
            ' Any failure, such as a missing or busy port, clears the voting flag. The warning
            ' appears once and is then suppressed through the setting, unless DebugMode forces it
            ' every time.
            pIsvoting = False
            If Not My.Settings.SupressMissingSystemWarning Or My.Settings.DebugMode Then
                MsgBox("The system cannot be found. Please verify that the system is correctly connected to the computer and that no other application is occupying the COM-port.", MsgBoxStyle.Critical, "Error")
                My.Settings.SupressMissingSystemWarning = True
            End If
        End Try
    End Sub


    Public Sub StopVote()
        Try
            If SerialPort.IsOpen Then
                ' The timer is disabled first so the forced drain below is the final tick.
                pIsvoting = False
                Timer.Enabled = False
                ' Bytes already queued are decoded into Votes before the port closes.
                Timer_Tick(Me, EventArgs.Empty)
                SerialPort.DiscardInBuffer()
                SerialPort.DiscardOutBuffer()
                SerialPort.Close()
            End If
        Catch
            If My.Settings.DebugMode Then
                MsgBox("Catch error in Brinofen.StopVote", MsgBoxStyle.Information, "Error")
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Runs on a thread separate from the UI. BytesToRead is read once when the loop starts, so
    ''' bytes that arrive meanwhile wait for the next event. An error ends the loop, and bytes
    ''' already enqueued stay queued.
    ''' </summary>
    Private Sub SerialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort.DataReceived
        Dim i As Integer
        On Error GoTo ende
        For i = 1 To SerialPort.BytesToRead
            RawVotes.Enqueue(SerialPort.ReadByte)
        Next
ende:
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Declared without a type, so it returns the Boolean as Object. It is True from a successful
    ''' StartVote until StopVote or a failed start.
    ''' </summary>
    Public ReadOnly Property IsVoting()
        Get
            IsVoting = pIsvoting
        End Get
    End Property

    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents SerialPort As System.IO.Ports.SerialPort

    ''' <summary>
    ''' Creates the timer and port inside the component container, then applies port name and baud
    ''' rate from My.Settings with DTR on. Failures are swallowed and reported only in DebugMode.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Try
            Me.components = New System.ComponentModel.Container
            Me.Timer = New System.Windows.Forms.Timer(Me.components)
            Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
            Me.SerialPort.PortName = My.Settings.PortName
            Me.SerialPort.BaudRate = My.Settings.BaudRate
            Me.SerialPort.DtrEnable = True
        Catch
            If My.Settings.DebugMode Then
                MsgBox("Catch error in Brinofen.New", MsgBoxStyle.Information, "Error")
            End If
        End Try
    End Sub


End Class
