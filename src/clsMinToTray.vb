''' <summary>
''' Keeps a form in the system tray: while the form is minimised it is hidden and only its tray
''' icon shows; a click on the icon brings the form back.
''' </summary>
Public Class clsMinToTray

    Private WithEvents frm As Form
    Private WithEvents icon As NotifyIcon
    ' Set while a click on the icon restores the form: the Resize that Show raises while the
    ' form is still minimised mustn't send it back.
    Private restoring As Boolean

    Public Sub New(ByVal form As Form, ByVal caption As String, ByVal trayIcon As Icon)
        frm = form
        icon = New NotifyIcon()
        icon.Text = caption
        If trayIcon Is Nothing Then
            icon.Icon = form.Icon
        Else
            icon.Icon = trayIcon
        End If
    End Sub

    ''' <summary>
    ''' Sends the form to the tray. Called from Load, before the form is first shown, it hides the
    ''' form once the show is done, so that the show doesn't leave the window on screen.
    ''' </summary>
    Public Sub manualexecute()
        frm.WindowState = FormWindowState.Minimized
        frm.BeginInvoke(New MethodInvoker(Sub()
                                              frm.Show()
                                              ToTray()
                                          End Sub))
    End Sub

    Private Sub ToTray()
        frm.Hide()
        icon.Visible = True
    End Sub

    Private Sub frm_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles frm.Resize
        If frm.WindowState = FormWindowState.Minimized AndAlso frm.Visible AndAlso Not restoring Then ToTray()
    End Sub

    Private Sub icon_Click(ByVal sender As Object, ByVal e As EventArgs) Handles icon.Click
        restoring = True
        icon.Visible = False
        frm.Show()
        frm.WindowState = FormWindowState.Normal
        frm.Activate()
        frm.BringToFront()
        Application.DoEvents()
        restoring = False
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles frm.FormClosed
        icon.Visible = False
        icon.Dispose()
    End Sub

End Class
