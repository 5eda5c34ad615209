' Drives Form1 through its own handlers: Button1's click, a mouse-down on the form, Timer1's tick.
Public Class Form1Tests
	Implements IDisposable

	''' <summary>
	''' xUnit builds a new instance for each test, so every test gets its own fresh form and board.
	''' </summary>
	Private ReadOnly objForm As New QATAR.Form1()

	Public Sub New()
		objForm.Show()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Timer1 is stopped before the form is disposed, so no further tick reaches it.
		objForm.Timer1.Enabled = False
		objForm.Dispose()
	End Sub

	Private Function Field(ByVal strName As String) As FieldInfo
		' Reads non-public instance fields by name. A misspelt name returns Nothing, and the later
		' GetValue or SetValue call then throws.
		Return GetType(QATAR.Form1).GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance)
	End Function

	Private Function Board() As Integer(,)
		' This is the form's own array, not a copy, so writes into it change the live board.
		Return CType(Field("intTarget").GetValue(objForm), Integer(,))
	End Function

	' Lays the solved board with the gap moved left from the bottom-right corner to column intGapCol.
	Private Sub SetBoard(ByVal intGapCol As Integer)
		Dim intTarget(3, 3) As Integer
		For y As Integer = 0 To 3
			For x As Integer = 0 To 3
				intTarget(x, y) = x + 4 * y + If(y = 3 And x > intGapCol, -1, 0)
			Next
		Next
		intTarget(intGapCol, 3) = -1
		Field("intTarget").SetValue(objForm, intTarget)
	End Sub

	' A mouse-down a few pixels inside the top-left corner of the cell, placed on the client area.
	Private Sub Click(ByVal intCol As Integer, ByVal intRow As Integer)
		' With the 240-pixel client width, each column is 60 px wide, so Click(3, 3) lands at x =
		' 183. The rows share the height left after Panel1.
		Dim intX As Integer = intCol * objForm.ClientSize.Width \ 4 + 3
		Dim intY As Integer = intRow * (objForm.ClientSize.Height - objForm.Panel1.Height) \ 4 + 3
		' OnMouseDown is protected, so reflection raises the form's MouseDown handlers without any
		' real input.
		GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objForm, {New MouseEventArgs(MouseButtons.Left, 1, intX, intY, 0)})
	End Sub

	Private Sub Tick(Optional ByVal intTimes As Integer = 1)
		For i As Integer = 1 To intTimes
			' OnTick raises the Tick handlers directly, even when Timer1 is disabled.
			GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objForm.Timer1, {EventArgs.Empty})
		Next
	End Sub

	Private Sub ClearStage()
		SetBoard(2)
		' Slides tile 14 left into the gap at (2, 3). This leaves every tile in place and the gap
		' at the bottom-right.
		Click(3, 3)
	End Sub

	<Fact>
	Public Sub StartOpensTheWindowAndIgnoresClicks()
		Assert.Equal("QATAR Ver.1.00", objForm.Text)
		Assert.Equal(New Drawing.Size(240, 294), objForm.ClientSize)
		Assert.Equal("START", objForm.Button1.Text)
		Assert.Equal("STAGE : ", objForm.lblStage.Text)
		Assert.Equal("TIME : ", objForm.lblTime.Text)
		ClearStage()
		Assert.False(objForm.lblClear.Visible)
		' The gap never moved, so clicks before START are ignored.
		Assert.Equal(-1, Board()(2, 3))
	End Sub

	<Fact>
	Public Sub StartShufflesTheFirstStageByLegalSlides()
		objForm.Button1.PerformClick()
		Assert.Equal("STAGE (01) : ???", objForm.lblStage.Text)
		Assert.False(objForm.Button1.Enabled)
		Assert.True(objForm.Timer1.Enabled)
		Dim intCells() As Integer = Board().Cast(Of Integer)().ToArray()
		Assert.Equal(Enumerable.Range(-1, 16).Where(Function(n) n <> 15), intCells.OrderBy(Function(n) n))
		' Every slide swaps two cells and moves the gap one step, so the permutation's parity
		' matches the gap's distance from the bottom-right corner.
		Dim intGap As Integer = Array.IndexOf(intCells, -1)
		' Cast reads the array column by column, so intGap \ 4 is the gap's column and intGap Mod
		' 4 is its row. Their sum has the same parity as the gap's distance from (3, 3), since 6
		' is even.
		Dim intParity As Integer = intGap \ 4 + intGap Mod 4
		For i As Integer = 0 To 15
			For j As Integer = i + 1 To 15
				' And 15 turns the gap's -1 into 15, so the gap ranks above every tile.
				If (intCells(i) And 15) > (intCells(j) And 15) Then intParity += 1
			Next
		Next
		Assert.Equal(0, intParity Mod 2)
	End Sub

	<Fact>
	Public Sub ClickSlidesOnlyATileBesideTheGap()
		objForm.Button1.PerformClick()
		SetBoard(2)
		Click(0, 0)
		' (0, 0) is far from the gap and (3, 2) is only diagonal to it, so neither click moves
		' anything.
		Click(3, 2)
		Assert.Equal(-1, Board()(2, 3))
		Click(2, 2)
		Assert.Equal(10, Board()(2, 3))
		Assert.Equal(-1, Board()(2, 2))
	End Sub

	<Fact>
	Public Sub TimerCountsPlayTime()
		objForm.Button1.PerformClick()
		Tick(5)
		' Five ticks make one second.
		Assert.Equal("TIME : 00:01", objForm.lblTime.Text)
		Field("intTimerCount").SetValue(objForm, 304)
		Tick()
		' 305 ticks make 61 seconds.
		Assert.Equal("TIME : 01:01", objForm.lblTime.Text)
	End Sub

	<Fact>
	Public Sub SolvedBoardClearsTheStage()
		objForm.Button1.PerformClick()
		Tick(5)
		SetBoard(2)
		Dim intTarget(,) As Integer = Board()
		' Swapping tiles 0 and 1 keeps the board unsolved after the slide.
		intTarget(0, 0) = 1
		intTarget(1, 0) = 0
		Click(3, 3)
		Assert.False(objForm.lblClear.Visible)
		ClearStage()
		Assert.True(objForm.lblClear.Visible)
		Assert.Equal("CONGRATULATION", objForm.lblClear.Text)
		Assert.Equal("STAGE (01) : CLOCK", objForm.lblStage.Text)
		Assert.Equal("NEXT", objForm.Button1.Text)
		Assert.True(objForm.Button1.Enabled)
		Assert.DoesNotContain(-1, Board().Cast(Of Integer)())
		Tick(5)
		' The clock stays frozen after a clear.
		Assert.Equal("TIME : 00:01", objForm.lblTime.Text)
		SetBoard(3)
		Click(3, 2)
		' Clicks are ignored once the stage is cleared.
		Assert.Equal(-1, Board()(3, 3))
	End Sub

	<Fact>
	Public Sub NextStartsTheFollowingStage()
		objForm.Button1.PerformClick()
		Tick(10)
		ClearStage()
		objForm.Button1.PerformClick()
		Assert.Equal("STAGE (02) : ???", objForm.lblStage.Text)
		Assert.False(objForm.lblClear.Visible)
		Assert.False(objForm.Button1.Enabled)
		Tick()
		' After NEXT, the count restarts: one 200 ms tick still shows zero seconds.
		Assert.Equal("TIME : 00:00", objForm.lblTime.Text)
		ClearStage()
		Assert.Equal("STAGE (02) : BACURA", objForm.lblStage.Text)
		objForm.Button1.PerformClick()
		Assert.Equal("STAGE (03) : ???", objForm.lblStage.Text)
	End Sub

	<Fact>
	Public Sub ClearingTheLastStageEndsTheGame()
		For i As Integer = 1 To 3
			objForm.Button1.PerformClick()
			Tick()
			ClearStage()
		Next
		Assert.True(objForm.lblClear.Visible)
		Assert.Equal("GAME CLEAR", objForm.lblClear.Text)
		Assert.Equal("STAGE (03) : SEESAW", objForm.lblStage.Text)
		Assert.False(objForm.Button1.Enabled)
	End Sub

	<Fact>
	Public Sub PlayEndsJustPastTenMinutes()
		objForm.Button1.PerformClick()
		' The next tick makes 3002 x 200 ms = 600.4 s, rounded to 600.
		Field("intTimerCount").SetValue(objForm, 3001)
		Tick()
		Assert.Equal("TIME : 10:00", objForm.lblTime.Text)
		Assert.False(objForm.lblTimeOver.Visible)
		Assert.True(objForm.Timer1.Enabled)
		Tick()
		Assert.True(objForm.lblTimeOver.Visible)
		' The 3003rd tick is 600.6 s, which ends play and stops Timer1.
		Assert.False(objForm.Timer1.Enabled)
		ClearStage()
		' A finished board no longer counts once time is over.
		Assert.False(objForm.lblClear.Visible)
	End Sub
End Class
