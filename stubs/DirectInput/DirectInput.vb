' Stand-in for Managed DirectX's DirectInput (Microsoft.DirectX.DirectInput), which needs Windows.
' It holds just the members joystick.vb calls. Each attached pad is a text file in the folder that
' the MCEJOY_PADS environment variable names; the file is re-read on each poll. Its text is
' whitespace-separated numbers: the stick's raw X and Y (0 to 65535, centre 32767), then the
' 0-based index of each button held. An empty file is a centred stick with no button held.
Imports System.IO

Public Enum DeviceClass
    GameControl = 4
End Enum

Public Enum EnumDevicesFlags
    AttachedOnly = 1
End Enum

<Flags()> Public Enum CooperativeLevelFlags
    Exclusive = 1
    NonExclusive = 2
    Foreground = 4
    Background = 8
End Enum

<Flags()> Public Enum DeviceObjectTypeFlags
    RelativeAxis = 1
    AbsoluteAxis = 2
    Axis = 3
    PushButton = 4
End Enum

Public Enum ParameterHow
    ByDevice = 0
    ById = 1
    ByOffset = 2
End Enum

Public Enum DeviceDataFormat
    Joystick = 1
End Enum

Public Class InputException
    Inherits Exception
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class NotAcquiredException
    Inherits InputException
    Public Sub New()
        MyBase.New("The device is not acquired.")
    End Sub
End Class

Public Class InputLostException
    Inherits InputException
    Public Sub New()
        MyBase.New("The device has been detached.")
    End Sub
End Class

Public Structure InputRange
    Public Min As Integer
    Public Max As Integer
    Public Sub New(ByVal min As Integer, ByVal max As Integer)
        Me.Min = min
        Me.Max = max
    End Sub
End Structure

Public Class DeviceInstance
    Friend FilePath As String
    Public ReadOnly Property InstanceGuid() As Guid
        Get
            Return Manager.GuidOf(FilePath)
        End Get
    End Property
End Class

Public Class DeviceObjectInstance
    Private ReadOnly id As Integer
    Friend Sub New(ByVal index As Integer, ByVal type As DeviceObjectTypeFlags)
        id = (index << 8) Or type
    End Sub
    Public ReadOnly Property ObjectId() As Integer
        Get
            Return id
        End Get
    End Property
End Class

Public Class JoystickState
    Public Const ButtonCount As Integer = 32
    Private ReadOnly x_, y_ As Integer
    Private ReadOnly buttons() As Byte

    Public Sub New()
        ReDim buttons(ButtonCount - 1)
    End Sub

    Friend Sub New(ByVal x As Integer, ByVal y As Integer, ByVal buttons() As Byte)
        x_ = x
        y_ = y
        Me.buttons = buttons
    End Sub

    Public ReadOnly Property X() As Integer
        Get
            Return x_
        End Get
    End Property

    Public ReadOnly Property Y() As Integer
        Get
            Return y_
        End Get
    End Property

    Public Function GetButtons() As Byte()
        Return CType(buttons.Clone(), Byte())
    End Function
End Class

Public Class Manager
    Public Shared Function GetDevices(ByVal deviceClass As DeviceClass, ByVal flags As EnumDevicesFlags) As List(Of DeviceInstance)
        Dim found As New List(Of DeviceInstance)
        Dim folder As String = Environment.GetEnvironmentVariable("MCEJOY_PADS")
        If deviceClass <> DeviceClass.GameControl OrElse String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then
            Return found
        End If
        Dim files() As String = Directory.GetFiles(folder)
        Array.Sort(files, StringComparer.Ordinal)
        For Each f As String In files
            found.Add(New DeviceInstance With {.FilePath = f})
        Next
        Return found
    End Function

    Friend Shared Function GuidOf(ByVal filePath As String) As Guid
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Return New Guid(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(Path.GetFullPath(filePath))))
        End Using
    End Function
End Class

Public Class DeviceProperties
    Friend ReadOnly Ranges As New Dictionary(Of Integer, InputRange)

    ''' <summary>
    ''' This stub ignores how and stores the range under objectId whatever how says. DirectInput
    ''' instead reads the second argument as a device, an id or an offset, according to how.
    ''' </summary>
    Public Sub SetRange(ByVal how As ParameterHow, ByVal objectId As Integer, ByVal range As InputRange)
        Ranges(objectId) = range
    End Sub
End Class

Public Class Device
    Implements IDisposable

    Private Const RawMax As Integer = 65535
    Private ReadOnly filePath As String
    Private acquired As Boolean
    Private ReadOnly axes() As DeviceObjectInstance = {New DeviceObjectInstance(0, DeviceObjectTypeFlags.AbsoluteAxis), New DeviceObjectInstance(1, DeviceObjectTypeFlags.AbsoluteAxis)}
    Public ReadOnly Properties As New DeviceProperties

    Public Sub New(ByVal instanceGuid As Guid)
        For Each d As DeviceInstance In Manager.GetDevices(DeviceClass.GameControl, EnumDevicesFlags.AttachedOnly)
            If d.InstanceGuid = instanceGuid Then filePath = d.FilePath
        Next
        If filePath Is Nothing Then Throw New InputException("No attached device has this instance Guid.")
    End Sub

    ''' <summary>
    ''' The body is empty in this stub, and ReadState builds each JoystickState from the pad file
    ''' regardless. DirectInput's SetDataFormat sets the layout that later state reads follow.
    ''' </summary>
    Public Sub SetDataFormat(ByVal format As DeviceDataFormat)
    End Sub

    ''' <summary>
    ''' The body is empty in this stub, so parent and flags have no effect. DirectInput's
    ''' SetCooperativeLevel sets how the device is shared with other applications.
    ''' </summary>
    Public Sub SetCooperativeLevel(ByVal parent As System.Windows.Forms.Control, ByVal flags As CooperativeLevelFlags)
    End Sub

    ''' <summary>
    ''' This stub always gives two absolute axes and then 32 push buttons, whatever the pad file
    ''' holds. DirectInput lists the objects that the device itself reports.
    ''' </summary>
    Public ReadOnly Property Objects() As List(Of DeviceObjectInstance)
        Get
            Dim all As New List(Of DeviceObjectInstance)(axes)
            For i As Integer = 0 To JoystickState.ButtonCount - 1
                all.Add(New DeviceObjectInstance(i, DeviceObjectTypeFlags.PushButton))
            Next
            Return all
        End Get
    End Property

    Public Sub Acquire()
        If Not File.Exists(filePath) Then Throw New InputLostException()
        acquired = True
    End Sub

    Public Sub Unacquire()
        acquired = False
    End Sub

    Public Sub Poll()
        ReadState()
    End Sub

    Public ReadOnly Property CurrentJoystickState() As JoystickState
        Get
            Return ReadState()
        End Get
    End Property

    Private Function ReadState() As JoystickState
        If Not acquired Then Throw New NotAcquiredException()
        Dim text As String
        Try
            text = File.ReadAllText(filePath)
        Catch ex As IOException
            acquired = False
            Throw New InputLostException()
        End Try
        Dim numbers() As String = text.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Dim raw(1) As Integer
        raw(0) = RawMax \ 2
        raw(1) = RawMax \ 2
        Dim buttons(JoystickState.ButtonCount - 1) As Byte
        For i As Integer = 0 To numbers.Length - 1
            Dim n As Integer = Integer.Parse(numbers(i))
            If i < 2 Then
                raw(i) = n
            Else
                buttons(n) = &H80
            End If
        Next
        Return New JoystickState(Scale(0, raw(0)), Scale(1, raw(1)), buttons)
    End Function

    Private Function Scale(ByVal axis As Integer, ByVal raw As Integer) As Integer
        Dim range As InputRange
        If Not Properties.Ranges.TryGetValue(axes(axis).ObjectId, range) Then Return raw
        Return CInt(range.Min + CDbl(raw) * (range.Max - range.Min) / RawMax)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        acquired = False
    End Sub
End Class
