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
    ' Set when a close was cancelled because the form was still up: with a window manager that
    ' minimises it a moment later, the close is made again once the form is in the tray.
    Private closePending As Boolean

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
    ''' Sends the form to the tray now. Called from Load, the show that follows can still put the
    ''' window up through the window manager, so a hidden form is sent again once that has settled.
    ''' </summary>
    Public Sub manualexecute()
        frm.WindowState = FormWindowState.Minimized
        ToTray()
        Dim settle As New Timer With {.Interval = 500}
        AddHandler settle.Tick, Sub()
                                    settle.Dispose()
                                    If Not frm.Visible AndAlso Not frm.IsDisposed Then
                                        frm.Show()
                                        ToTray()
                                    End If
                                End Sub
        settle.Start()
    End Sub

    Private Sub ToTray()
        frm.Hide()
        icon.Visible = True
        If closePending Then
            closePending = False
            frm.Close()
        End If
    End Sub

    Private Sub frm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles frm.FormClosing
        closePending = e.Cancel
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
