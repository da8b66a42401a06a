' Finds the attached game controllers through DirectInput, opens each one non-exclusively in the
' background and sets every axis to report values from -1000 to 1000. The private device array and
' the shared state array are filled in step, so state(i) always belongs to applicationDevice(i).
' Call InitDirectInput first, then call GetData repeatedly to poll each device and copy its
' current readings. CheckForNewDevices counts the attached controllers again and, if the count has
' changed, calls RefreshDevice to release every device and run initialization again.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectInput
Imports System.Threading

Public Class joystick
    ''' <summary>
    ''' This array is shared by all instances of the class, but the device array and NumDevices
    ''' belong to each instance.
    ''' </summary>
    Public Shared state() As JoystickState
    Public Shared PrevUsed As Boolean = False
    Private applicationDevice() As Device = Nothing
    Public Shared numPOVs As Integer = -1
    ''' <summary>
    ''' Holds the highest used index, not a count, so -1 means no devices and two controllers give
    ''' 1.
    ''' </summary>
    Public NumDevices As Integer = -1

    Public Function InitDirectInput(ByVal frm As Form) As Boolean

        Try
            NumDevices = -1
            Dim objectInstance As DeviceObjectInstance

            For Each deviceInstance As DeviceInstance In Manager.GetDevices(DeviceClass.GameControl, EnumDevicesFlags.AttachedOnly)
                NumDevices += 1
                ' ReDim Preserve grows each array by one slot and keeps the earlier entries.
                ReDim Preserve applicationDevice(NumDevices)
                ReDim Preserve state(NumDevices)
                state(NumDevices) = New JoystickState

                applicationDevice(NumDevices) = New Device(deviceInstance.InstanceGuid)
                If applicationDevice(NumDevices) Is Nothing Then
                    ' Steps the index back so the next controller found reuses this slot.
                    NumDevices -= 1
                Else
                    applicationDevice(NumDevices).SetDataFormat(DeviceDataFormat.Joystick)
                    applicationDevice(NumDevices).SetCooperativeLevel(frm, CooperativeLevelFlags.NonExclusive Or CooperativeLevelFlags.Background)
                End If
            Next

            If NumDevices = -1 Then Return False

            Dim i As Integer
            Try
                For i = 0 To NumDevices
                    For Each objectInstance In applicationDevice(i).Objects
                        ' This bitmask test on the object id picks out axis objects only, so
                        ' buttons and POV hats keep their default ranges.
                        If 0 <> (objectInstance.ObjectId And DirectInput.DeviceObjectTypeFlags.Axis) Then
                            applicationDevice(i).Properties.SetRange(ParameterHow.ById, objectInstance.ObjectId, New InputRange(-1000, 1000))
                        End If
                    Next
                Next
            Catch
                Return False
            End Try

            Return True
        Catch
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Each release step has its own Try, so one failure does not stop the remaining devices from
    ''' being released. The result of InitDirectInput is thrown away.
    ''' </summary>
    Public Sub RefreshDevice(ByVal frm As Form)
        If NumDevices <> -1 Then
            Dim i As Integer
            For i = 0 To NumDevices
                Try
                    applicationDevice(i).Unacquire()
                Catch
                End Try
                Try
                    applicationDevice(i).Dispose()
                Catch
                End Try
                Try
                    applicationDevice(i) = Nothing
                Catch
                End Try
            Next i
        End If
        Try
            Application.DoEvents()
            Thread.Sleep(10)
            Application.DoEvents()
            InitDirectInput(frm)
        Catch
            Exit Sub
        End Try
    End Sub
    Public Sub GetData()
        If applicationDevice Is Nothing Or NumDevices = -1 Then
            Exit Sub
        End If

        Dim i As Integer
        For i = 0 To NumDevices
            Try
                applicationDevice(i).Poll()
            Catch e As DirectInput.InputException

                ' InitDirectInput never acquires a device, so the first GetData call acquires each
                ' one here. The state is still read afterwards.
                If TypeOf e Is DirectInput.NotAcquiredException OrElse _
                TypeOf e Is DirectInput.InputLostException Then
                    Try

                        applicationDevice(i).Acquire()
                    Catch
                    End Try
                End If
            End Try

            Try
                ' If reading fails, state(i) keeps its previous value.
                state(i) = applicationDevice(i).CurrentJoystickState
            Catch
            End Try
        Next i

    End Sub
    Public Sub CheckForNewDevices(ByVal frm As Form)

        ' Starts at -1 so it counts in the same last-index form as NumDevices; one attached
        ' controller gives 0.
        Dim value As Integer = -1
        For Each deviceInstance As DeviceInstance In Manager.GetDevices(DeviceClass.GameControl, EnumDevicesFlags.AttachedOnly)
            value += 1

        Next
        ' Only a change in the count triggers a refresh, so swapping one controller for another is
        ' not detected.
        If value <> Me.NumDevices Then
            Me.RefreshDevice(frm)
        End If

    End Sub
End Class
