''' <summary>
''' Sends key presses through user32's keyboard input, to the window in front.
''' </summary>
Public Module Functions

    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    Private Declare Function VkKeyScan Lib "user32" Alias "VkKeyScanA" (ByVal ch As Byte) As Short

    Private Const KEYEVENTF_KEYUP = &H2
    Private Const VK_SHIFT = &H10

    ''' <summary>
    ''' Presses the key Count times, releasing it each time only when Release is set; a key left
    ''' down is let go by SendVKUP. The third argument is unused.
    ''' </summary>
    Public Sub SendVKx(ByVal count As Integer, ByVal vk As Integer, ByVal reserved As Boolean, ByVal release As Boolean)
        For i As Integer = 1 To count
            keybd_event(CByte(vk), 0, 0, 0)
            If release Then keybd_event(CByte(vk), 0, KEYEVENTF_KEYUP, 0)
        Next
    End Sub

    ''' <summary>
    ''' Releases a held key. The last argument is unused.
    ''' </summary>
    Public Sub SendVKUP(ByVal count As Integer, ByVal vk As Integer, ByVal reserved As Boolean)
        For i As Integer = 1 To count
            keybd_event(CByte(vk), 0, KEYEVENTF_KEYUP, 0)
        Next
    End Sub

    ''' <summary>
    ''' Types each character as the key that makes it, holding Shift where the character needs it;
    ''' a character that no key makes is skipped. Wait is unused: each key goes out at once.
    ''' </summary>
    Public Sub SendKeysNormal(ByVal keys() As Byte, ByVal wait As Boolean)
        For Each ch As Byte In keys
            Dim scan As Short = VkKeyScan(ch)
            If scan = -1 Then Continue For
            Dim shift As Boolean = (scan And &H100) <> 0
            If shift Then SendVKx(1, VK_SHIFT, True, False)
            SendVKx(1, scan And &HFF, True, True)
            If shift Then SendVKUP(1, VK_SHIFT, True)
        Next
    End Sub

End Module
