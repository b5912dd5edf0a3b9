' Drives the selection screen as a person does, under Xvfb: a left press (WM_LBUTTONDOWN) on a movie control.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Tests Form1 by pressing its movie controls. Open shows a fresh form and pumps messages.
    ''' Click sends a left press straight into a control's WndProc, then pumps messages so Form1's
    ''' handlers run. The checks read movie paths from each control's Text and the shared marks
    ''' array Form1.cr. Dispose disposes every open form after each test. This array holds movie
    ''' names for controls 1 to 13 in order, so control n loads Icons(n - 1).
    ''' </summary>
    Private Shared ReadOnly Icons As String() = {"koi", "kazui2", "kazu2i", "msagai", "kagei", "pi", "koni", "kazukoi", "oboi", "nakai", "zenbui", "hajimei", "modorui"}

    Private Shared Function Open() As Form1
        Dim fm As New Form1
        fm.Show()
        Application.DoEvents()
        Return fm
    End Function

    Private Shared Function Flash(ByVal fm As Form, ByVal n As Integer) As Control
        ' Searches nested containers too and takes the first match; with no match, indexing the
        ' empty array throws.
        Return fm.Controls.Find("AxShockwaveFlash" & n, True)(0)
    End Function

    Private Shared Function Movie(ByVal fm As Form, ByVal n As Integer) As String
        Return Flash(fm, n).Text
    End Function

    Private Shared Sub Click(ByVal fm As Form, ByVal n As Integer)
        Dim c = Flash(fm, n)
        ' wParam 1 means the left button is down; lParam &H50005 puts the point at x 5, y 5.
        Dim press = Message.Create(c.Handle, &H201, New IntPtr(1), New IntPtr(&H50005))
        ' WndProc is protected, so it is called by reflection; it is overridable, so the control's
        ' own override receives the press.
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {press})
        Application.DoEvents()
    End Sub

    Private Shared Sub AssertMarks(ParamArray marked As Integer())
        For i = 0 To 9
            ' For example, AssertMarks(2) expects cr(2) = 1 and the other nine entries 0.
            Assert.Equal(If(Array.IndexOf(marked, i) >= 0, 1, 0), Form1.cr(i))
        Next
    End Sub

    Private Shared Function OnlyOpenForm() As Form
        ' Fails unless exactly one form is open.
        Return Assert.Single(Application.OpenForms.Cast(Of Form)())
    End Function

    ' Marks the given icons on a new selection screen, then presses start.
    Private Shared Function StartAfter(ParamArray icons As Integer()) As Form
        Dim fm = Open()
        For Each n In icons
            Click(fm, n)
        Next
        Click(fm, 12)
        Return OnlyOpenForm()
    End Function

    Private Shared Sub CloseAll()
        ' ToArray takes a copy first, because disposing a form removes it from OpenForms during
        ' the loop.
        For Each f In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub OpeningLoadsEachMovieAndClearsTheMarks()
        ' cr is shared and outlives each form, so this mark shows that opening the screen clears
        ' it.
        Form1.cr(4) = 1
        Dim fm = Open()
        For n = 1 To 13
            Assert.Equal(Application.StartupPath & "\sotuken\アイコン\" & Icons(n - 1) & ".swf", Movie(fm, n))
        Next
        ' Control 16 shows the title; after a start with nothing marked it shows the hint.
        Assert.Equal(Application.StartupPath & "\sotuken\gsentaku.swf", Movie(fm, 16))
        AssertMarks()
    End Sub

    <Fact>
    Public Sub AnIconMarksItsExerciseAndUnmarksItOnTheNextClick()
        Dim fm = Open()
        Click(fm, 3)
        AssertMarks(2)
        Click(fm, 3)
        AssertMarks()
    End Sub

    <Fact>
    Public Sub SelectAllPlaysTheUnmarkedAndRunsAgainAfterAnIconReports()
        Dim fm = Open()
        Click(fm, 3)
        Click(fm, 11)
        AssertMarks(0, 1, 2, 3, 4, 5, 6, 7, 8, 9)
        ' Icon 1 was played by select-all, so this click stops it and lets select-all run again.
        Click(fm, 1)
        AssertMarks(1, 2, 3, 4, 5, 6, 7, 8, 9)
        Click(fm, 11)
        AssertMarks(0, 1, 2, 3, 4, 5, 6, 7, 8, 9)
    End Sub

    <Fact>
    Public Sub StartOpensTheFirstMarkedExerciseOrShowsTheHint()
        ' Icons 10 and 1 mark exercises 9 and 0, and exercise 0 wins even though it was clicked
        ' last.
        Assert.IsType(Of Form10)(StartAfter(8))
        CloseAll()
        Assert.IsType(Of Form2)(StartAfter(10, 1))
        CloseAll()

        Dim fm = Open()
        Click(fm, 12)
        ' With nothing marked, start opens nothing and the screen shows nosen.swf instead.
        Assert.Same(fm, OnlyOpenForm())
        Assert.Equal(Application.StartupPath & "\sotuken\nosen.swf", Movie(fm, 16))
    End Sub

    <Fact>
    Public Sub BackOpensForm12()
        Dim fm = Open()
        Click(fm, 13)
        Assert.IsType(Of Form12)(OnlyOpenForm())
    End Sub

    <Fact>
    Public Sub TheTitleComesBackAfterTheHint()
        Dim fm = Open()
        Click(fm, 12)
        Click(fm, 16)
        Assert.Equal(Application.StartupPath & "\sotuken\gsentaku.swf", Movie(fm, 16))
    End Sub

    <Fact>
    Public Sub ClosingTheSelectionScreenEndsTheProgram()
        Dim fm = Open()
        Dim other As New Form12
        other.Show()
        ' Closing the selection screen must also close Form12, so no form is left open.
        fm.Close()
        Application.DoEvents()
        Assert.Empty(Application.OpenForms)
    End Sub
End Class
