' A stand-in for the Flash Player ActiveX control, which can't be had here. It plays no movie: it
' shows the file name of the movie it holds, on a gold ground while that movie plays. A left click
' does what the control and an icon movie's button do: the control takes the focus, and each click
' turns playing on or off and sends the FSCommand "end" or "fin".

Public Delegate Sub _IShockwaveFlashEvents_FSCommandEventHandler(ByVal sender As Object, ByVal e As _IShockwaveFlashEvents_FSCommandEvent)

Public Class _IShockwaveFlashEvents_FSCommandEvent
    Public args As String

    Public Sub New(ByVal args As String)
        Me.args = args
    End Sub
End Class

Public Class AxShockwaveFlash
    Inherits Control
    Implements ISupportInitialize

    Private playing As Boolean

    Public Event FSCommand As _IShockwaveFlashEvents_FSCommandEventHandler

    Public Property ContainingControl As ContainerControl

    Public Property OcxState As AxHost.State

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ' The control's Text holds the movie's path.
    Public Sub LoadMovie(ByVal layer As Integer, ByVal url As String)
        Text = url
        Invalidate()
    End Sub

    Public Sub Play()
        playing = True
        Invalidate()
    End Sub

    ' A left press (WM_LBUTTONDOWN) is not handed on to the base control: Mono's mouse code would
    ' still use this control after a handler has closed its form.
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg <> &H201 Then
            MyBase.WndProc(m)
            Return
        End If
        Me.Select()
        playing = Not playing
        Invalidate()
        RaiseEvent FSCommand(Me, New _IShockwaveFlashEvents_FSCommandEvent(If(playing, "end", "fin")))
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(If(playing, Color.Gold, BackColor))
        e.Graphics.DrawString(Mid(Text, InStrRev(Text, "\") + 1), Font, Brushes.Black, 2, 2)
    End Sub
End Class
