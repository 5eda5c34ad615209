<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
	Inherits System.Windows.Forms.Form

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.lblTime = New System.Windows.Forms.Label()
		Me.lblStage = New System.Windows.Forms.Label()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.Timer1 = New System.Windows.Forms.Timer()
		Me.lblClear = New System.Windows.Forms.Label()
		Me.lblTimeOver = New System.Windows.Forms.Label()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.lblTime)
		Me.Panel1.Controls.Add(Me.lblStage)
		Me.Panel1.Controls.Add(Me.Button1)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel1.Location = New System.Drawing.Point(0, 229)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(240, 65)
		'
		'lblTime
		'
		Me.lblTime.Location = New System.Drawing.Point(82, 22)
		Me.lblTime.Name = "lblTime"
		Me.lblTime.Size = New System.Drawing.Size(154, 20)
		Me.lblTime.Text = "TIME : "
		'
		'lblStage
		'
		Me.lblStage.Location = New System.Drawing.Point(83, 7)
		Me.lblStage.Name = "lblStage"
		Me.lblStage.Size = New System.Drawing.Size(154, 20)
		Me.lblStage.Text = "STAGE : "
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(4, 7)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(72, 44)
		Me.Button1.TabIndex = 0
		Me.Button1.Text = "START"
		'
		'Timer1
		'
		Me.Timer1.Interval = 200
		'
		'lblClear
		'
		Me.lblClear.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular)
		Me.lblClear.Location = New System.Drawing.Point(0, 59)
		Me.lblClear.Name = "lblClear"
		Me.lblClear.Size = New System.Drawing.Size(240, 38)
		Me.lblClear.Text = "CONGRATULATION"
		Me.lblClear.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblClear.Visible = False
		'
		'lblTimeOver
		'
		Me.lblTimeOver.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular)
		Me.lblTimeOver.Location = New System.Drawing.Point(0, 106)
		Me.lblTimeOver.Name = "lblTimeOver"
		Me.lblTimeOver.Size = New System.Drawing.Size(240, 43)
		Me.lblTimeOver.Text = "TIME OVER"
		Me.lblTimeOver.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblTimeOver.Visible = False
		'
		'Form1
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(240, 294)
		Me.Controls.Add(Me.lblTimeOver)
		Me.Controls.Add(Me.lblClear)
		Me.Controls.Add(Me.Panel1)
		Me.Name = "Form1"
		Me.Text = "QATAR Ver.1.00"
		Me.Panel1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents lblTime As System.Windows.Forms.Label
	Friend WithEvents lblStage As System.Windows.Forms.Label
	Friend WithEvents lblClear As System.Windows.Forms.Label
	Friend WithEvents lblTimeOver As System.Windows.Forms.Label

End Class
