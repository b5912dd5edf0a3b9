' Menu screen that hosts Flash movies as icons plus start and back controls, and routes to the
' next form. Each icon's FSCommand sets or clears its own fN flag and the matching slot of the
' shared cr array. Entering control 11 plays and marks every icon not yet marked, and entering the
' start control opens the form for the lowest marked slot. Form1_Load must run first, because it
' builds the movie paths, loads the movies and zeroes cr. The flg field decides whether closing
' this form ends the application or hands control to the form just opened.
Partial Public Class Form1

	''' <summary>
	''' Per-instance mark for each icon: 1 once icon N is marked, 0 otherwise. fN pairs with
	''' cr(N-1), so f1 goes with cr(0) and f10 with cr(9).
	''' </summary>
	Private f1 As Integer = 0
	Private f2 As Integer = 0
	Private f3 As Integer = 0
	Private f4 As Integer = 0
	Private f5 As Integer = 0
	Private f6 As Integer = 0
	Private f7 As Integer = 0
    Private f8 As Integer = 0
	Private f9 As Integer = 0
	Private f10 As Integer = 0
	''' <summary>
	''' Every icon's FSCommand sets this to 0, and the control 11 handler sets it to 1. Repeated
	''' entries into control 11 therefore do nothing until some icon's movie sends a command again.
	''' </summary>
	Private st As Integer = 0
	''' <summary>
	''' True only while this form is the live screen. Navigation sets it False before Me.Close, so
	''' Form1_Closed does not end the application.
	''' </summary>
	Private flg As Boolean
	

    ''' <summary>
    ''' Each path starts as the startup folder, and Form1_Load appends one movie file to it. None of
    ''' these fields holds a usable path until Load has run.
    ''' </summary>
    Private sta As String = Application.StartupPath
    Private sta2 As String = Application.StartupPath
	Private sta3 As String = Application.StartupPath
	Private sta4 As String = Application.StartupPath
	Private sta5 As String = Application.StartupPath
	Private sta6 As String = Application.StartupPath
	Private sta7 As String = Application.StartupPath
    Private sta8 As String = Application.StartupPath
	Private sta9 As String = Application.StartupPath
	Private sta10 As String = Application.StartupPath
	Private sta11 As String = Application.StartupPath
	Private sta12 As String = Application.StartupPath
	Private sta13 As String = Application.StartupPath
	Private sta16 As String = Application.StartupPath
	Private sta17 As String = Application.StartupPath

	''' <summary>
	''' Shared across forms: slot i is 1 when icon i+1 is marked. Form1_Load zeroes it each time the
	''' menu opens, so marks from an earlier visit never carry over.
	''' </summary>
	Public Shared cr(9) As Integer
	Public Shared ff(9) As Integer


    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加してください。

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        flg = False
        ' A fresh Form1 is shown before this one closes. Because flg is False, the Closed handler
        ' leaves the application running.
        Dim fm As Form1 = New Form1
        fm.Visible = True
        Me.Close()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

   
        sta &= "\sotuken\アイコン\koi.swf"
        sta2 &= "\sotuken\アイコン\kazui2.swf"
		sta3 &= "\sotuken\アイコン\kazu2i.swf"
		sta4 &= "\sotuken\アイコン\msagai.swf"
		sta5 &= "\sotuken\アイコン\kagei.swf"
		sta6 &= "\sotuken\アイコン\pi.swf"
		sta7 &= "\sotuken\アイコン\koni.swf"
        sta8 &= "\sotuken\アイコン\kazukoi.swf"
		sta9 &= "\sotuken\アイコン\oboi.swf"
		sta10 &= "\sotuken\アイコン\nakai.swf"
		sta11 &= "\sotuken\アイコン\zenbui.swf"
		sta12 &= "\sotuken\アイコン\hajimei.swf"
		sta13 &= "\sotuken\アイコン\modorui.swf"
		sta16 &= "\sotuken\gsentaku.swf"
		sta17 &= "\sotuken\nosen.swf"

		' The path in sta17 is not loaded here. It goes into control 16 only when the start
		' control finds nothing marked.
		Me.AxShockwaveFlash1.LoadMovie(0, sta)
		Me.AxShockwaveFlash2.LoadMovie(0, sta2)
		Me.AxShockwaveFlash3.LoadMovie(0, sta3)
		Me.AxShockwaveFlash4.LoadMovie(0, sta4)
		Me.AxShockwaveFlash5.LoadMovie(0, sta5)
		Me.AxShockwaveFlash6.LoadMovie(0, sta6)
		Me.AxShockwaveFlash7.LoadMovie(0, sta7)
        Me.AxShockwaveFlash8.LoadMovie(0, sta8)
		Me.AxShockwaveFlash9.LoadMovie(0, sta9)
		Me.AxShockwaveFlash10.LoadMovie(0, sta10)
		Me.AxShockwaveFlash11.LoadMovie(0, sta11)
		Me.AxShockwaveFlash12.LoadMovie(0, sta12)
		Me.AxShockwaveFlash13.LoadMovie(0, sta13)
		Me.AxShockwaveFlash16.LoadMovie(0, sta16)


		Dim i As Integer
        ' Clears the shared marks. The fN fields of this new instance are already 0, so both views
        ' agree that nothing is marked.
        For i = 0 To 9
            cr(i) = 0
        Next

        For i = 0 To 9
            If ff(i) = 0 Then
                Exit For
            End If
        Next


		' Set after loading, so closing the window itself, rather than navigating, exits the
		' application.
		flg = True

		'マウスカーソルの位置を(20,20)に移動する
		System.Windows.Forms.Cursor.Position = New System.Drawing.Point(20, 20)

		' マウスカーソルを指定した範囲から出ないようにする
		System.Windows.Forms.Cursor.Clip = New System.Drawing.Rectangle(Me.Location, Me.Size)

		'フォーム最大サイズ
		Me.MaximumSize = New System.Drawing.Size(1048, 510)
		'フォーム最小サイズ
		Me.MinimumSize = New System.Drawing.Size(1048, 510)

	End Sub


	Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

		' When flg is False, another form has already been made visible and must keep running.
		If flg Then
			Application.Exit()
		End If

	End Sub

	''' <summary>
	''' Re-applies the cursor clip on each move over the picture, using the current form bounds in
	''' screen coordinates, so the clip follows the form if it has moved.
	''' </summary>
	Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
		' マウスカーソルを指定した範囲から出ないようにする
		System.Windows.Forms.Cursor.Clip = New Rectangle(Me.Location, Me.Size)

	End Sub
     
    Private Sub AxShockwaveFlash2_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash2.FSCommand
        ' Resetting st re-arms the control 11 handler whatever argument arrives. Only "end" and
        ' "fin" change the marks.
        st = 0
        If e.args = "end" Then
            f2 = 1
            cr(1) = 1
        ElseIf e.args = "fin" Then
            f2 = 0
            cr(1) = 0
        End If

    End Sub

    ''' <summary>
    ''' Same rule as the other icons: "end" marks icon 1 (f1 and cr(0)), and "fin" unmarks it.
    ''' </summary>
    Private Sub AxShockwaveFlash1_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash1.FSCommand
        st = 0
        If e.args = "end" Then
            f1 = 1
            cr(0) = 1
        ElseIf e.args = "fin" Then
            f1 = 0
            cr(0) = 0
        End If
    End Sub

    Private Sub AxShockwaveFlash3_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash3.FSCommand
        st = 0
        If e.args = "end" Then
            f3 = 1
            cr(2) = 1
        ElseIf e.args = "fin" Then
            f3 = 0
            cr(2) = 0
        End If
    End Sub

    Private Sub AxShockwaveFlash4_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash4.FSCommand
        st = 0
        If e.args = "end" Then
            f4 = 1
            cr(3) = 1
        ElseIf e.args = "fin" Then
            f4 = 0
            cr(3) = 0
        End If
    End Sub

    Private Sub AxShockwaveFlash5_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash5.FSCommand
        st = 0
        If e.args = "end" Then
            f5 = 1
            cr(4) = 1
        ElseIf e.args = "fin" Then
            f5 = 0
            cr(4) = 0
        End If
    End Sub

    Private Sub AxShockwaveFlash6_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash6.FSCommand
        st = 0
        If e.args = "end" Then
            f6 = 1
            cr(5) = 1
        ElseIf e.args = "fin" Then
            f6 = 0
            cr(5) = 0
        End If
    End Sub

    Private Sub AxShockwaveFlash7_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash7.FSCommand
        st = 0
        If e.args = "end" Then
            f7 = 1
            cr(6) = 1
        ElseIf e.args = "fin" Then
            f7 = 0
            cr(6) = 0
        End If
    End Sub


    ''' <summary>
    ''' Runs when control 11 gains focus, and only while st is 0. Every icon whose flag is 0 is
    ''' marked and its movie played, and icons already marked are left alone. For example, with
    ''' icons 1 and 4 marked, it plays the other eight.
    ''' </summary>
    Private Sub AxShockwaveFlash11_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxShockwaveFlash11.Enter

        If st = 0 Then
            If f1 = 0 Then
                cr(0) = 1
                f1 = 1
                Me.AxShockwaveFlash1.Play()

            End If
            If f2 = 0 Then
                cr(1) = 1
                f2 = 1
                Me.AxShockwaveFlash2.Play()

            End If
            If f3 = 0 Then
                cr(2) = 1
                f3 = 1
                Me.AxShockwaveFlash3.Play()

            End If
            If f4 = 0 Then
                cr(3) = 1
                f4 = 1
                Me.AxShockwaveFlash4.Play()

            End If
            If f5 = 0 Then
                cr(4) = 1
                f5 = 1
                Me.AxShockwaveFlash5.Play()

            End If
            If f6 = 0 Then
                cr(5) = 1
                f6 = 1
                Me.AxShockwaveFlash6.Play()

            End If
            If f7 = 0 Then
                cr(6) = 1
                f7 = 1
                Me.AxShockwaveFlash7.Play()
            End If
            If f8 = 0 Then
                cr(7) = 1
                f8 = 1
                Me.AxShockwaveFlash8.Play()
            End If
            If f9 = 0 Then
                cr(8) = 1
                f9 = 1
                Me.AxShockwaveFlash9.Play()
            End If
            If f10 = 0 Then
                cr(9) = 1
                f10 = 1
                Me.AxShockwaveFlash10.Play()
            End If


        End If
        ' Set to 1 even when st was already 1, so a second entry with no FSCommand in between
        ' plays nothing.
        st = 1
    End Sub

    ''' <summary>
    ''' The start button opens only the first marked exercise in index order, and the other marks
    ''' stay set in cr.
    ''' </summary>
    Private Sub AxShockwaveFlash12_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxShockwaveFlash12.Enter

        ' Navigation happens only if at least one slot is marked. Otherwise the Else branch shows
        ' a different movie in control 16 and stays on this screen.
        If (cr(0) = 1 Or cr(1) = 1 Or cr(2) = 1 Or cr(3) = 1 Or cr(4) = 1 Or cr(5) = 1 Or cr(6) = 1 Or cr(7) = 1 Or cr(8) = 1 Or cr(9) = 1) Then
            ' Cleared before any Me.Close below, so the Closed handler does not exit while the
            ' next form is showing.
            flg = False
            If cr(0) = 1 Then
                Dim fm As Form2 = New Form2
                fm.Visible = True
                Me.Close()

            ElseIf cr(1) = 1 Then
                Dim fm As Form3 = New Form3
                fm.Visible = True
                Me.Close()

            ElseIf cr(2) = 1 Then
                Dim fm As Form4 = New Form4
                fm.Visible = True
                Me.Close()

            ElseIf cr(3) = 1 Then
                Dim fm As Form5 = New Form5
                fm.Visible = True
                Me.Close()

            ElseIf cr(4) = 1 Then
                Dim fm As Form6 = New Form6
                fm.Visible = True
                Me.Close()

            ElseIf cr(5) = 1 Then
                Dim fm As Form7 = New Form7
                fm.Visible = True
                Me.Close()

            ElseIf cr(6) = 1 Then
                Dim fm As Form8 = New Form8
                fm.Visible = True
                Me.Close()
            ElseIf cr(7) = 1 Then
                Dim fm As Form10 = New Form10
                fm.Visible = True
                Me.Close()
            ElseIf cr(8) = 1 Then
                Dim fm As Form11 = New Form11
                fm.Visible = True
                Me.Close()

            ElseIf cr(9) = 1 Then
                Dim fm As Form14 = New Form14
                fm.Visible = True
                Me.Close()

            End If
            
        Else
            ' Control 16 shows this movie until it sends any FSCommand, whose handler reloads the
            ' movie in sta16.
            AxShockwaveFlash16.LoadMovie(0, sta17)

        End If


    End Sub

    ''' <summary>
    ''' The back button.
    ''' </summary>
    Private Sub AxShockwaveFlash13_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxShockwaveFlash13.Enter
            ' flg is cleared first, so closing this form leaves Form12 running.
            flg = False
            Dim fm As Form12 = New Form12
            fm.Visible = True
            Me.Close()

    End Sub

    ''' <summary>
    ''' Icon 8 uses f8 and cr(7). Icons 8 to 10 follow the same "end"/"fin" rule as icons 1 to 7.
    ''' </summary>
    Private Sub AxShockwaveFlash8_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash8.FSCommand
        st = 0
        If e.args = "end" Then
            f8 = 1
            cr(7) = 1
        ElseIf e.args = "fin" Then
            f8 = 0
            cr(7) = 0
        End If

    End Sub

    Private Sub AxShockwaveFlash9_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash9.FSCommand
        st = 0
        If e.args = "end" Then
            f9 = 1
            cr(8) = 1
        ElseIf e.args = "fin" Then
            f9 = 0
            cr(8) = 0
        End If
    End Sub

    Private Sub AxShockwaveFlash10_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash10.FSCommand
        st = 0
        If e.args = "end" Then
            f10 = 1
            cr(9) = 1
        ElseIf e.args = "fin" Then
            f10 = 0
            cr(9) = 0
        End If
    End Sub

    Private Sub AxShockwaveFlash16_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash16.FSCommand
        ' Any command from control 16, whatever its arguments, restores the movie loaded at
        ' startup.
        AxShockwaveFlash16.LoadMovie(0, sta16)
    End Sub


End Class
