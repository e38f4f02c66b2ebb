''' <summary>
''' Hooks into a form's native window so it can watch the form's messages and update a
''' UserResizeControl before the form handles them. The constructor attaches to the parent's handle
''' and subscribes to HandleDestroyed so the hook is released with the window. OnHandleCreated
''' reattaches after the form recreates its handle, but this class does not subscribe it to any
''' event itself. WndProc reacts to sizing, maximize and restore commands, to size changes and to
''' parent notifications. It then always passes the message on to the base procedure.
''' </summary>
Friend Class MyNativeWindowListener
    Inherits System.Windows.Forms.NativeWindow

    Private ParentForm As Form
    Private myUserResizeControl As UserResizeControl

    Public Sub New(ByVal parent As Form, ByVal MyUser As UserResizeControl)
        ' With no parent the fields stay Nothing and no handle is assigned, so WndProc never runs
        ' for this instance.
        If parent Is Nothing Then Return

        ParentForm = parent
        myUserResizeControl = MyUser
        AssignHandle(parent.Handle)
        ' Releasing on HandleDestroyed detaches the hook while the window still exists.
        AddHandler parent.HandleDestroyed, AddressOf OnHandleDestroyed
    End Sub

    Public Sub OnHandleCreated(sender As Object, e As EventArgs)
        ' The sender must be a Form, or DirectCast throws.
        AssignHandle(DirectCast(sender, Form).Handle)
    End Sub

    Private Sub OnHandleDestroyed(sender As Object, e As EventArgs)
        ReleaseHandle()
    End Sub

    '本地方法調用
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_SIZE As Integer = &H5
        Const WM_SYSCOMMAND As Integer = &H112
        Const WM_PARENTNOTIFY As Integer = &H210
        Const WM_LBUTTONDOWN As Integer = &H201

        Const SIZE_MINIMIZED As Integer = 1

        Const SC_SIZE_LEFT As Integer = &HF001
        Const SC_SIZE_RIGHT As Integer = &HF002
        Const SC_SIZE_TOP As Integer = &HF003
        Const SC_SIZE_TOPLEFT As Integer = &HF004
        Const SC_SIZE_TOPRIGHT As Integer = &HF005
        Const SC_SIZE_BOTTOM As Integer = &HF006
        Const SC_SIZE_BOTTOMLEFT As Integer = &HF007
        Const SC_SIZE_BOTTOMRIGHT As Integer = &HF008
        Const SC_MAXIMIZE As Integer = &HF030
        Const SC_MAXIMIZE_CAPTION As Integer = &HF032
        Const SC_RESTORE As Integer = &HF120
        Const SC_RESTORE_CAPTION As Integer = &HF122

        Select Case m.Msg
            Case WM_SYSCOMMAND

                Dim wParam As Integer = m.WParam.ToInt32
                Select Case wParam
                    Case SC_SIZE_LEFT, SC_SIZE_RIGHT, SC_SIZE_TOP, SC_SIZE_TOPLEFT, SC_SIZE_TOPRIGHT, SC_SIZE_BOTTOM, SC_SIZE_BOTTOMLEFT, SC_SIZE_BOTTOMRIGHT, SC_MAXIMIZE, SC_MAXIMIZE_CAPTION, SC_RESTORE, SC_RESTORE_CAPTION
                        ' BaseSet(True) is skipped while the form is minimized, so a restore from
                        ' the taskbar does not call it.
                        If ParentForm.WindowState <> FormWindowState.Minimized Then
                            myUserResizeControl.BaseSet(True)
                        End If
                End Select

            Case WM_SIZE
                Dim Wparm As Integer = m.WParam.ToInt32
                ' Minimizing sends SIZE_MINIMIZED (1), which clears ResizeBool. Restoring (0) or
                ' maximizing sets it back to True.
                Select Case Wparm
                    Case SIZE_MINIMIZED
                        'minimized
                        myUserResizeControl.ResizeBool = False

                    Case Else
                        myUserResizeControl.ResizeBool = True
                End Select

            Case WM_PARENTNOTIFY

                Dim Wparm As Integer = m.WParam.ToInt32
                ' The whole wParam is compared, and any value other than WM_LBUTTONDOWN sends the
                ' control behind its siblings.
                If Wparm <> WM_LBUTTONDOWN Then
                    myUserResizeControl.SendToBack()
                End If
        End Select


        ' Reached for every message, including the ones inspected above, so the form's default
        ' handling is never suppressed.
        MyBase.WndProc(m)

    End Sub
End Class
