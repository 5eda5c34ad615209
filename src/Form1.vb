''' <summary>
''' Runs a 4×4 sliding-tile puzzle over three stages, where the tiles are slices of an animated
''' picture. intTarget is the shared board: each cell holds the number of the picture slice shown
''' there, and -1 marks the empty cell. The START/NEXT button rebuilds the solved board and
''' scrambles it with random legal moves of the empty cell. After that, each timer tick redraws the
''' stage picture, and PutMasu cuts it into cells following intTarget. A click slides a tile into
''' the adjacent empty cell and checks for a solved board, which ends the stage; passing 600 seconds
''' ends play.
''' </summary>
Public Class Form1

	Private intTimerCount As Integer = 0			'タイマー操作
	Private intStage As Integer = 0				'ステージ管理
	Private Const intMasu As Integer = 4			'縦横のマス数
	Private Const intFrameWidth As Integer = 1		'パネル間の隙間（余白）
	''' <summary>
	''' Number of random empty-cell moves per shuffle. Form1_Load adds minute × second once, so the
	''' value ranges from 160 to 3641 and stays the same for every stage of that run.
	''' </summary>
	Private intInitialShuffle As Integer = 160		'初期ランダム化ステップ数
	''' <summary>
	''' Board indexed (column, row). It holds a single element until InitializeMasu resizes it to
	''' 4×4. Cell value col + row*4 is the slice drawn there; -1 is the empty cell.
	''' </summary>
	Private intTarget(0, 0) As Integer			'パネル位置保持変数
	''' <summary>
	''' Gates mouse moves and the time label. START/NEXT sets it; a solved board or the time limit
	''' clears it.
	''' </summary>
	Private blnGameEnable As Boolean = False		'ゲーム有効/無効
	Private blnVisualShuffle As Boolean = True		'演出なしならFalse
	Private Const blnModeTrial = True			'トライアルモードならTrue
	Private Const intMaxStage As Integer = 3	'最大ステージ数

	''' <summary>
	''' Direction codes shared by GetVector and PanelMove; MOVE_STAY means no move.
	''' </summary>
	Private Const MOVE_STAY As Integer = -1
	Private Const MOVE_UP As Integer = 0
	Private Const MOVE_DOWN As Integer = 1
	Private Const MOVE_RIGHT As Integer = 2
	Private Const MOVE_LEFT As Integer = 3


	Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		'ロード時の処理
		Dim objG As Graphics

		Try
			' Example: minute 10 and second 5 give 160 + 50 = 210.
			intInitialShuffle = intInitialShuffle + Now.Minute * Now.Second
			objG = Me.CreateGraphics
			objG.Clear(Color.Silver)
			objG.Dispose()
		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub

	Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
		'マウスによるパネル操作
		Dim intX As Integer
		Dim intY As Integer
		Dim intRes As Integer
		Dim intCol As Integer
		Dim intRow As Integer
		Dim intMX As Integer
		Dim intMY As Integer
		Dim blnCorrect As Boolean
		Try
			If blnGameEnable = False Then
				'実行中でないなら何もしない
				Exit Sub
			End If

			' Cell size without the 1-pixel gap, using the same formula as PutMasu so clicks map
			' onto drawn cells. Width 400 gives Int(100) - 1 = 99, for a pitch of 100.
			intMX = CInt(Int(Me.ClientSize.Width / intMasu) - intFrameWidth)
			intMY = CInt(Int((Me.ClientSize.Height - Panel1.Height) / intMasu) - intFrameWidth)

			' Dividing by the pitch and truncating gives the cell index: x = 250 gives 2.5, so
			' column 2. A gap pixel counts as part of the cell before it.
			intX = CInt(Fix(e.X / (intMX + intFrameWidth)))
			intY = CInt(Fix(e.Y / (intMY + intFrameWidth)))
			' GetVector returns the direction of the empty neighbour, or MOVE_STAY, in which case
			' PanelMove changes nothing.
			intRes = GetVector(intX, intY)

			PanelMove(intX, intY, intRes)

			' A solved board needs the empty cell at bottom-right, so the full check runs only
			' then.
			If intTarget(3, 3) = -1 Then
				blnCorrect = True
				For intRow = 0 To 3
					For intCol = 0 To 3
						' Tile numbering is col + row * intMasu, the same as InitializeMasu.
						If intTarget(intCol, intRow) <> intCol + intRow * intMasu And intTarget(intCol, intRow) <> -1 Then
							blnCorrect = False
							' Exit For leaves only the column loop; the test below also leaves the
							' row loop.
							Exit For
						End If
					Next

					If blnCorrect = False Then
						Exit For
					End If
				Next

				If blnCorrect = True Then
					lblClear.Visible = True
					blnGameEnable = False
					lblStage.Text = getStageName(intStage, True)
					' Putting slice 15 into the empty cell makes later ticks draw the whole
					' picture. Timer1 keeps running after a clear, so the animation continues
					' until 600 seconds.
					intTarget(3, 3) = 15

					' Button1_Click has already incremented intStage, so clearing stage 3 shows
					' GAME CLEAR instead of NEXT.
					If intStage < intMaxStage Then
						Button1.Text = "NEXT"
						Button1.Enabled = True
					Else
						lblClear.Text = "GAME CLEAR"
					End If
				End If
			End If

		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub

	''' <summary>
	''' Builds the stage label. When not cleared, the name is hidden and the number is intLv + 1,
	''' because Button1_Click calls this before incrementing: 0 gives "STAGE (01) : ???". When
	''' cleared, it shows the number and name as given: 2 gives "STAGE (02) : BACURA".
	''' </summary>
	Private Function getStageName(ByVal intLv As Integer, Optional ByVal blnCleared As Boolean = False) As String
		'ステージ名取得
		Dim strTemp As String = ""
		Try
			Select Case intLv
				Case 1
					strTemp = "CLOCK"
				Case 2
					strTemp = "BACURA"
				Case 3
					strTemp = "SEESAW"
			End Select

			If blnCleared = False Then
				strTemp = "???"
				intLv = intLv + 1
			End If

		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
		End Try

		Return "STAGE (" & Format(intLv, "00") & ") : " & strTemp
	End Function

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		'「START」ボタン押下
		Try
			' Disabling the button prevents a reshuffle mid-stage.
			Button1.Enabled = False
			Timer1.Enabled = True
			lblClear.Visible = False
			lblTimeOver.Visible = False
			blnGameEnable = True
			' The label is built before the increment, and the shuffle runs after it, so the
			' scramble's redraws already use the new stage's picture.
			lblStage.Text = getStageName(intStage)
			' Resets both the elapsed time and the animation phase, since both derive from
			' intTimerCount.
			intTimerCount = 0
			intStage = intStage + 1
			ShuffleMasu(intInitialShuffle)
		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		'タイマー制御
		Dim intSec As Integer
		Try
			intTimerCount = intTimerCount + 1
			' Ticks × Interval in milliseconds gives seconds. CInt rounds halves to even: an
			' Interval of 100 and 25 ticks give 2.5, which becomes 2.
			intSec = CInt((intTimerCount * Timer1.Interval) / 1000)	'経過秒に変換

			If blnGameEnable = True Then
				' Shown as minutes:seconds, so 75 seconds appears as "01:15".
				lblTime.Text = "TIME : " & Format(Fix(intSec / 60), "00") & ":" & Format(intSec Mod 60, "00")
			End If

			' Redrawn on every tick even when play is disabled, which keeps a cleared picture
			' animating.
			DrawPanels(intStage)

			' Past 600 seconds the timer stops in both cases; TIME OVER appears only if play was
			' still running.
			If intSec > 600 Then
				If blnGameEnable = True Then
					Timer1.Enabled = False
					blnGameEnable = False
					lblTimeOver.Visible = True
				Else
					Timer1.Enabled = False
				End If
			End If

		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub


	''' <summary>
	''' Resets to solved order: cell (x, y) gets x + 4y, so (3,3) holds 15. ReDim discards the
	''' previous board.
	''' </summary>
	Private Sub InitializeMasu()
		'空き状態でも作れるように枠組みを0 to 3の四角形で作成
		Dim x As Integer
		Dim y As Integer
		Try
			ReDim intTarget(3, 3)
			For y = 0 To 3
				For x = 0 To 3
					intTarget(x, y) = x + intMasu * y
				Next x
			Next y
		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub

	''' <summary>
	''' Both arguments are ByRef, so when PanelMove passes two intTarget elements, the board cells
	''' themselves are exchanged.
	''' </summary>
	Private Sub swap(ByRef valueA As Integer, ByRef valueB As Integer)
		'値置換
		Dim tmp As Integer
		Try
			tmp = valueA
			valueA = valueB
			valueB = tmp
		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub

	''' <summary>
	''' Swaps cell (x, y) with its neighbour in direction v, then moves x and y to that neighbour
	''' through ByRef. A move off the edge, or MOVE_STAY, leaves the board and the coordinates
	''' unchanged. The shuffle passes the empty cell, so its coordinates keep tracking the gap.
	''' </summary>
	Private Sub PanelMove(ByRef x As Integer, ByRef y As Integer, ByVal v As Integer)
		'指定方向へのパネル入替 -> 空き状態でもパネルとして認識
		Dim tx As Integer
		Dim ty As Integer
		Try

			tx = x
			ty = y

			Select Case v
				Case MOVE_STAY	'動かさない
					Exit Sub

				Case MOVE_UP	'上
					If y > 0 Then
						ty = y - 1
					Else
						Exit Sub
					End If

				Case MOVE_DOWN	'下
					If y < 3 Then
						ty = y + 1
					Else
						Exit Sub
					End If

				Case MOVE_RIGHT	'右
					If x < 3 Then
						tx = x + 1
					Else
						Exit Sub
					End If

				Case MOVE_LEFT	'左
					If x > 0 Then
						tx = x - 1
					Else
						Exit Sub
					End If

			End Select

			' Example: with the gap at (3,3), MOVE_UP swaps it with (3,2), and x, y become (3,2).
			swap(intTarget(x, y), intTarget(tx, ty))

			x = tx
			y = ty

		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub

	Private Sub ShuffleMasu(ByVal intChangeTimes As Integer)
		'マスシャッフル
		Dim cx As Integer
		Dim cy As Integer
		Dim i As Integer
		Dim v As Integer
		Try
			InitializeMasu()	'一回初期化する必要がある
			' The gap starts bottom-right with slice 15 removed; cx and cy then follow it.
			intTarget(3, 3) = -1 '右下を空に

			cx = 3
			cy = 3

			For i = 1 To intChangeTimes
				' Rnd is in [0,1), so ×4 truncated gives 0–3, one of the four move codes and never
				' MOVE_STAY. Each step is a legal slide, so the scrambled board can be solved; a
				' pick that hits an edge just wastes that step.
				v = CInt(Fix(Rnd() * 4))
				PanelMove(cx, cy, v)
				If blnVisualShuffle = True Then
					DrawPanels(intStage)
				End If
			Next i

		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub


	''' <summary>
	''' Picks the stage picture; any other value, such as 0 before the first start, draws nothing.
	''' </summary>
	Private Sub DrawPanels(ByVal intLv As Integer)
		'パネルを選択して描画
		Select Case intLv
			Case 1
				DrawClock()

			Case 2
				DrawBacura()

			Case 3
				DrawSeesaw()

		End Select
	End Sub


	Private Sub DrawClock()
		'時計
		Dim objP As Pen
		Dim objB As Brush
		Dim objG As Graphics
		Dim intR As Integer
		Dim intSize As Integer
		Dim intDeg As Integer
		Dim x As Integer
		Dim y As Integer
		Dim cy As Integer

		Try
			' The hand turns 5 degrees per tick, so a full turn takes 72 ticks.
			intDeg = (intTimerCount * 5) Mod 360

			' intSize is half the smaller of the width and the play-area height, so the circle
			' fits.
			intSize = CInt(Me.ClientSize.Width / 2)
			If Me.ClientSize.Height - Panel1.Height < Me.ClientSize.Width Then
				intSize = CInt((Me.ClientSize.Height - Panel1.Height) / 2)
			End If
			x = CInt(Me.ClientSize.Width / 2)
			y = CInt((Me.ClientSize.Height - Panel1.Height) / 2)
			' Hand offsets at 80% of the radius. 0 degrees points right, and 90 degrees points
			' down, because screen y grows downward.
			intR = CInt(intSize * Math.Cos((intDeg / 180) * Math.PI) * 0.8)
			cy = CInt(intSize * Math.Sin((intDeg / 180) * Math.PI) * 0.8)

			' Static, so the bitmap is created on the first call at that moment's client size and
			' reused on later ticks.
			Static bmpStage01 As Bitmap = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height - Panel1.Height)
			objG = Graphics.FromImage(bmpStage01)

			objP = New Pen(Color.Black, 3)
			objB = New SolidBrush(Color.Yellow)

			objG.Clear(Color.Silver)	'初期化

			objG.FillEllipse(objB, x - intSize, y - intSize, intSize * 2, intSize * 2)
			objG.DrawLine(objP, x, y, x + intR, y + cy)

			objG.Dispose()
			objP.Dispose()
			objB.Dispose()

			PutMasu(bmpStage01)

		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub


	Private Sub DrawBacura()
		'バクラの剣
		Dim x As Integer
		Dim y As Integer
		Dim intDeg As Integer
		Dim intSize As Integer
		Dim objG As Graphics
		Dim objB As Brush
		Dim objGB As Brush
		Dim points() As Point
		Dim lx As Integer
		Dim ly As Integer
		Dim rx As Integer
		Dim ry As Integer
		Dim l1x As Integer
		Dim l1y As Integer
		Dim l2x As Integer
		Dim l2y As Integer
		Dim r1x As Integer
		Dim r1y As Integer
		Dim r2x As Integer
		Dim r2y As Integer
		Try

			' Turns 12 degrees per tick, so a full turn takes 30 ticks.
			intDeg = (intTimerCount * 12) Mod 360

			intSize = CInt(Me.ClientSize.Width / 2)
			If Me.ClientSize.Height - Panel1.Height < Me.ClientSize.Width Then
				intSize = CInt((Me.ClientSize.Height - Panel1.Height) / 2)
			End If
			x = CInt(Me.ClientSize.Width / 2)
			y = CInt((Me.ClientSize.Height - Panel1.Height) / 2)
			lx = CInt(x - intSize / 2)
			ly = y
			rx = CInt(x + intSize / 2)
			ry = y

			'-------------
			l1x = CInt(intSize / 2 * Math.Cos(-intDeg / 180 * Math.PI) * 0.8)
			l1y = CInt(intSize * Math.Sin(-intDeg / 180 * Math.PI) * 0.8)
			l2x = CInt(intSize / 2 * Math.Cos(-(intDeg + 180) / 180 * Math.PI) * 0.8)
			l2y = CInt(intSize * Math.Sin(-(intDeg + 180) / 180 * Math.PI) * 0.8)
			'-------------
			r1x = CInt(intSize / 2 * Math.Cos((intDeg) / 180 * Math.PI) * 0.8)
			r1y = CInt(intSize * Math.Sin((intDeg) / 180 * Math.PI) * 0.8)
			r2x = CInt(intSize / 2 * Math.Cos((intDeg + 180) / 180 * Math.PI) * 0.8)
			r2y = CInt(intSize * Math.Sin((intDeg + 180) / 180 * Math.PI) * 0.8)
			'-------------
			Dim p1 As Point = New Point(lx + l1x, ly + l1y)
			Dim p2 As Point = New Point(lx + l2x, ly + l2y)
			Dim p3 As Point = New Point(rx + r1x, ry + r1y)
			Dim p4 As Point = New Point(rx + r2x, ry + r2y)

			points = New Point() {p1, p2, p3, p4}

			Static bmpStage02 As Bitmap = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height - Panel1.Height)
			objG = Graphics.FromImage(bmpStage02)

			objB = New SolidBrush(Color.Gray)
			objGB = New SolidBrush(Color.DarkGray)

			objG.Clear(Color.Silver)
			' The colour flips each half turn: Gray above 180 degrees, DarkGray otherwise.
			If intDeg > 180 Then
				objG.FillPolygon(objB, points)
			Else
				objG.FillPolygon(objGB, points)
			End If

			objG.Dispose()
			objB.Dispose()
			objGB.Dispose()

			PutMasu(bmpStage02)

		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub

	Private Sub DrawSeesaw()
		'シーソー
		Dim objB As Brush
		Dim x As Integer
		Dim y As Integer
		Dim l As Integer
		Dim r As Integer
		Dim m As Integer
		Dim l1 As Integer
		Dim l2 As Integer
		Dim l3 As Integer
		Dim l4 As Integer
		Dim r1 As Integer
		Dim r2 As Integer
		Dim p As Integer
		Dim objG As Graphics
		Dim intDeg As Integer
		Dim intSize As Integer
		Dim cy As Integer
		Dim objP As Pen
		Dim cp1 As Point
		Dim cp2 As Point
		Dim cp3 As Point
		Dim cpp() As Point
		Dim cpx1 As Integer
		Dim cpy1 As Integer
		Dim cpx2 As Integer
		Dim cpy2 As Integer

		Dim cx As Integer
		Dim cyl As Integer
		Dim cyr As Integer
		Try
			intDeg = (intTimerCount * 5) Mod 360

			intSize = CInt(Me.ClientSize.Width / 2)

			If Me.ClientSize.Height - Panel1.Height < Me.ClientSize.Width Then
				intSize = CInt((Me.ClientSize.Height - Panel1.Height) / 2)
			End If
			cx = CInt(Me.ClientSize.Width / 2)
			cy = CInt((Me.ClientSize.Height - Panel1.Height) / 2)

			l = CInt(cx - intSize * 0.65)
			cyl = cy
			r = CInt(cx + intSize * 0.65)
			cyr = cy

			' p swings between ±0.8·intSize, and its sign decides which figure is raised.
			p = CInt(intSize * Math.Cos(intDeg / 180 * Math.PI) * 0.8)
			l4 = CInt(intSize * 0.4)
			m = CInt(intSize * 0.6)

			' l2 and l3 are cos and sin of 30° times l4, the leg spread; r1 and r2 hold the same
			' values and give the drooping arms.
			l1 = l4
			l2 = CInt(Math.Cos(Math.PI / 6) * l1)
			l3 = CInt(Math.Sin(Math.PI / 6) * l1)

			'---
			l1 = l4
			r1 = CInt(Math.Cos(Math.PI / 6) * l1)
			r2 = CInt(Math.Sin(Math.PI / 6) * l1)

			Static bmpStage03 As Bitmap = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height - Panel1.Height)
			objG = Graphics.FromImage(bmpStage03)
			objP = New Pen(Color.Black)
			objB = New SolidBrush(Color.Black)

			objG.Clear(Color.Silver)	'初期化

			' A negative p lifts the left figure by |p| with its arms straight out; otherwise it
			' stands on the centre line with its arms angled down.
			If p < 0 Then
				x = l
				y = cyl + p
				objG.FillEllipse(objB, CInt(x - l4 / 2), y - l4, l4, l4)

				objG.DrawLine(objP, x, y, x, y + m)
				objG.DrawLine(objP, x - l1, y, x + l1, y)
				objG.DrawLine(objP, x, y + m, x + l2, y + m + l3)
				objG.DrawLine(objP, x, y + m, x - l2, y + m + l3)
			Else
				x = l
				y = cyl
				objG.FillEllipse(objB, CInt(x - l4 / 2), y - l4, l4, l4)

				objG.DrawLine(objP, x, y, x, y + m)
				objG.DrawLine(objP, x, y, x + r1, y + r2)
				objG.DrawLine(objP, x, y, x - r1, y + r2)
				objG.DrawLine(objP, x, y + m, x + l2, y + m + l3)
				objG.DrawLine(objP, x, y + m, x - l2, y + m + l3)
			End If

			' Mirror image for the right figure: a positive p lifts it by p. At p = 0 both stand
			' on the centre line.
			If p > 0 Then
				x = r
				y = cyr - p
				objG.FillEllipse(objB, CInt(x - l4 / 2), y - l4, l4, l4)

				objG.DrawLine(objP, x, y, x, y + m)
				objG.DrawLine(objP, x - l1, y, x + l1, y)
				objG.DrawLine(objP, x, y + m, x + l2, y + m + l3)
				objG.DrawLine(objP, x, y + m, x - l2, y + m + l3)
			Else
				x = r
				y = cyr
				objG.FillEllipse(objB, CInt(x - l4 / 2), y - l4, l4, l4)

				objG.DrawLine(objP, x, y, x, y + m)
				objG.DrawLine(objP, x, y, x + r1, y + r2)
				objG.DrawLine(objP, x, y, x - r1, y + r2)
				objG.DrawLine(objP, x, y + m, x + l2, y + m + l3)
				objG.DrawLine(objP, x, y + m, x - l2, y + m + l3)
			End If

			' The board runs between the outer feet, and the raised side's end is l3 higher
			' whatever the size of p. At p = 0 the left end is the higher one.
			cpx1 = l - l2
			cpy1 = cyl + m + l3
			cpx2 = r + l2
			cpy2 = cyr + m
			If p < 0 Then
				cpy1 = cyl + m
				cpy2 = cyr + m + l3
			End If

			objG.DrawLine(objP, cpx1, cpy1, cpx2, cpy2)

			'FillPolygonを利用してポインタを描写する
			cp1 = New Point(CInt((cpx1 + cpx2) / 2), CInt((cpy1 + cpy2) / 2))
			cp2 = New Point(CInt((cpx1 + cpx2) / 2 + intSize * 0.1), cyr + m + l3)
			cp3 = New Point(CInt((cpx1 + cpx2) / 2 - intSize * 0.1), cyl + m + l3)
			cpp = New Point() {cp1, cp2, cp3}

			objG.FillPolygon(objB, cpp)

			objG.Dispose()
			objP.Dispose()
			objB.Dispose()

			PutMasu(bmpStage03)

		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub


	''' <summary>
	''' Copies slices straight onto the form. Cell (x, y) holding slice n takes the source cell (n
	''' mod 4, n \ 4) at the same pitch, so 6 comes from (2,1). A negative value is painted black
	''' instead.
	''' </summary>
	Private Sub PutMasu(ByVal img As Bitmap)
		'マスに牌を書く
		Dim sx As Integer
		Dim sy As Integer
		Dim cx As Integer
		Dim cy As Integer
		Dim objG As Graphics
		Dim dr As Rectangle
		Dim sr As Rectangle
		Dim x As Integer
		Dim y As Integer
		Dim objB As Brush
		Try
			cx = CInt(Int(Me.ClientSize.Width / intMasu) - intFrameWidth)
			cy = CInt(Int((Me.ClientSize.Height - Panel1.Height) / intMasu) - intFrameWidth)

			objG = Me.CreateGraphics()

			objB = New SolidBrush(Color.Black)

			For y = 0 To 3
				For x = 0 To 3
					'座標変換 x + y * intMasu
					'座標変換 c mod intMasu = cx , c / intMasu = cy
					If intTarget(x, y) < 0 Then
						objG.FillRectangle(objB, x * (cx + intFrameWidth), y * (cy + intFrameWidth), cx, cy)
					Else
						sx = intTarget(x, y) Mod intMasu
						sy = CInt(Fix(intTarget(x, y) / intMasu))

						dr = New Rectangle(x * (cx + intFrameWidth), y * (cy + intFrameWidth), cx, cy)
						sr = New Rectangle(sx * (cx + intFrameWidth), sy * (cy + intFrameWidth), cx, cy)

						objG.DrawImage(img, dr, sr, GraphicsUnit.Pixel)
					End If
				Next x
			Next y

			objG.Dispose()
			objB.Dispose()
		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try
	End Sub

	''' <summary>
	''' Checks left, right, up, then down, and returns the first direction that holds the empty
	''' cell. If none is adjacent, including a click on the empty cell itself, it returns MOVE_STAY.
	''' </summary>
	Private Function GetVector(ByVal x As Integer, ByVal y As Integer) As Integer
		'指定マスの移動可能方向を返す
		Try
			'左
			If x > 0 Then
				If intTarget(x - 1, y) = -1 Then
					Return MOVE_LEFT
				End If
			End If

			'右
			If x < 3 Then
				If intTarget(x + 1, y) = -1 Then
					Return MOVE_RIGHT
				End If
			End If

			'上
			If y > 0 Then
				If intTarget(x, y - 1) = -1 Then
					Return MOVE_UP
				End If
			End If

			'下
			If y < 3 Then
				If intTarget(x, y + 1) = -1 Then
					Return MOVE_DOWN
				End If
			End If
		Catch ex As Exception
			MsgBox("エラーが発生しました。終了します。", MsgBoxStyle.Critical)
			Me.Close()
		End Try

		Return MOVE_STAY
	End Function
End Class
