Namespace TMS_Sample.TMS_Sample
Partial Class IqaResultForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer = Nothing

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    Private Sub InitializeComponent()
        Me.stIQUnderSize = New System.Windows.Forms.Label()
        Me.edtIQUnderSize = New System.Windows.Forms.TextBox()
        Me.edtIQOverSize = New System.Windows.Forms.TextBox()
        Me.stIQOverSize = New System.Windows.Forms.Label()
        Me.edtIQMinCompressed = New System.Windows.Forms.TextBox()
        Me.stIQMinCompressed = New System.Windows.Forms.Label()
        Me.edtIQMaxCompressed = New System.Windows.Forms.TextBox()
        Me.stIQMaxCompressed = New System.Windows.Forms.Label()
        Me.edtIQFrontRearMismatch = New System.Windows.Forms.TextBox()
        Me.stIQFrontRearMismatch = New System.Windows.Forms.Label()
        Me.edtIQTooLight = New System.Windows.Forms.TextBox()
        Me.stIQTooLight = New System.Windows.Forms.Label()
        Me.edtIQTooDark = New System.Windows.Forms.TextBox()
        Me.stIQTooDark = New System.Windows.Forms.Label()
        Me.edtIQHorizontalStreaks = New System.Windows.Forms.TextBox()
        Me.stIQHorizontalStreaks = New System.Windows.Forms.Label()
        Me.edtIQSpotNoise = New System.Windows.Forms.TextBox()
        Me.stIQSpotNoise = New System.Windows.Forms.Label()
        Me.edtIQOutOfFocus = New System.Windows.Forms.TextBox()
        Me.stIQOutOfFocus = New System.Windows.Forms.Label()
        Me.edtIQDocCorners = New System.Windows.Forms.TextBox()
        Me.stIQDocCorners = New System.Windows.Forms.Label()
        Me.edtIQDocEdges = New System.Windows.Forms.TextBox()
        Me.stIQDocEdges = New System.Windows.Forms.Label()
        Me.edtIQFramingError = New System.Windows.Forms.TextBox()
        Me.stIQFramingError = New System.Windows.Forms.Label()
        Me.edtIQSkew = New System.Windows.Forms.TextBox()
        Me.stIQSkew = New System.Windows.Forms.Label()
        Me.edtIQCarbonStrip = New System.Windows.Forms.TextBox()
        Me.stIQCarbonStrip = New System.Windows.Forms.Label()
        Me.edtIQPiggyback = New System.Windows.Forms.TextBox()
        Me.stIQPiggyback = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'stIQUnderSize
        '
        Me.stIQUnderSize.AutoSize = True
        Me.stIQUnderSize.Location = New System.Drawing.Point(8, 8)
        Me.stIQUnderSize.Name = "stIQUnderSize"
        Me.stIQUnderSize.Size = New System.Drawing.Size(131, 12)
        Me.stIQUnderSize.TabIndex = 0
        Me.stIQUnderSize.Text = "1. Below Minimum Image"
        '
        'edtIQUnderSize
        '
        Me.edtIQUnderSize.Location = New System.Drawing.Point(207, 5)
        Me.edtIQUnderSize.Name = "edtIQUnderSize"
        Me.edtIQUnderSize.ReadOnly = True
        Me.edtIQUnderSize.Size = New System.Drawing.Size(100, 19)
        Me.edtIQUnderSize.TabIndex = 1
        '
        'edtIQOverSize
        '
        Me.edtIQOverSize.Location = New System.Drawing.Point(207, 25)
        Me.edtIQOverSize.Name = "edtIQOverSize"
        Me.edtIQOverSize.ReadOnly = True
        Me.edtIQOverSize.Size = New System.Drawing.Size(100, 19)
        Me.edtIQOverSize.TabIndex = 5
        '
        'stIQOverSize
        '
        Me.stIQOverSize.AutoSize = True
        Me.stIQOverSize.Location = New System.Drawing.Point(8, 28)
        Me.stIQOverSize.Name = "stIQOverSize"
        Me.stIQOverSize.Size = New System.Drawing.Size(146, 12)
        Me.stIQOverSize.TabIndex = 4
        Me.stIQOverSize.Text = "2. Exceeds Maximum Image"
        '
        'edtIQMinCompressed
        '
        Me.edtIQMinCompressed.Location = New System.Drawing.Point(207, 45)
        Me.edtIQMinCompressed.Name = "edtIQMinCompressed"
        Me.edtIQMinCompressed.ReadOnly = True
        Me.edtIQMinCompressed.Size = New System.Drawing.Size(100, 19)
        Me.edtIQMinCompressed.TabIndex = 9
        '
        'stIQMinCompressed
        '
        Me.stIQMinCompressed.AutoSize = True
        Me.stIQMinCompressed.Location = New System.Drawing.Point(8, 48)
        Me.stIQMinCompressed.Name = "stIQMinCompressed"
        Me.stIQMinCompressed.Size = New System.Drawing.Size(102, 12)
        Me.stIQMinCompressed.TabIndex = 8
        Me.stIQMinCompressed.Text = "3. Min Compressed"
        '
        'edtIQMaxCompressed
        '
        Me.edtIQMaxCompressed.Location = New System.Drawing.Point(207, 65)
        Me.edtIQMaxCompressed.Name = "edtIQMaxCompressed"
        Me.edtIQMaxCompressed.ReadOnly = True
        Me.edtIQMaxCompressed.Size = New System.Drawing.Size(100, 19)
        Me.edtIQMaxCompressed.TabIndex = 11
        '
        'stIQMaxCompressed
        '
        Me.stIQMaxCompressed.AutoSize = True
        Me.stIQMaxCompressed.Location = New System.Drawing.Point(8, 68)
        Me.stIQMaxCompressed.Name = "stIQMaxCompressed"
        Me.stIQMaxCompressed.Size = New System.Drawing.Size(105, 12)
        Me.stIQMaxCompressed.TabIndex = 10
        Me.stIQMaxCompressed.Text = "4. Max Compressed"
        '
        'edtIQFrontRearMismatch
        '
        Me.edtIQFrontRearMismatch.Location = New System.Drawing.Point(207, 85)
        Me.edtIQFrontRearMismatch.Name = "edtIQFrontRearMismatch"
        Me.edtIQFrontRearMismatch.ReadOnly = True
        Me.edtIQFrontRearMismatch.Size = New System.Drawing.Size(100, 19)
        Me.edtIQFrontRearMismatch.TabIndex = 13
        '
        'stIQFrontRearMismatch
        '
        Me.stIQFrontRearMismatch.AutoSize = True
        Me.stIQFrontRearMismatch.Location = New System.Drawing.Point(8, 88)
        Me.stIQFrontRearMismatch.Name = "stIQFrontRearMismatch"
        Me.stIQFrontRearMismatch.Size = New System.Drawing.Size(125, 12)
        Me.stIQFrontRearMismatch.TabIndex = 12
        Me.stIQFrontRearMismatch.Text = "5. Image Size Mismatch"
        '
        'edtIQTooLight
        '
        Me.edtIQTooLight.Location = New System.Drawing.Point(207, 105)
        Me.edtIQTooLight.Name = "edtIQTooLight"
        Me.edtIQTooLight.ReadOnly = True
        Me.edtIQTooLight.Size = New System.Drawing.Size(100, 19)
        Me.edtIQTooLight.TabIndex = 17
        '
        'stIQTooLight
        '
        Me.stIQTooLight.AutoSize = True
        Me.stIQTooLight.Location = New System.Drawing.Point(8, 108)
        Me.stIQTooLight.Name = "stIQTooLight"
        Me.stIQTooLight.Size = New System.Drawing.Size(65, 12)
        Me.stIQTooLight.TabIndex = 16
        Me.stIQTooLight.Text = "6. Too Light"
        '
        'edtIQTooDark
        '
        Me.edtIQTooDark.Location = New System.Drawing.Point(207, 125)
        Me.edtIQTooDark.Name = "edtIQTooDark"
        Me.edtIQTooDark.ReadOnly = True
        Me.edtIQTooDark.Size = New System.Drawing.Size(100, 19)
        Me.edtIQTooDark.TabIndex = 19
        '
        'stIQTooDark
        '
        Me.stIQTooDark.AutoSize = True
        Me.stIQTooDark.Location = New System.Drawing.Point(8, 128)
        Me.stIQTooDark.Name = "stIQTooDark"
        Me.stIQTooDark.Size = New System.Drawing.Size(64, 12)
        Me.stIQTooDark.TabIndex = 18
        Me.stIQTooDark.Text = "7. Too Dark"
        '
        'edtIQHorizontalStreaks
        '
        Me.edtIQHorizontalStreaks.Location = New System.Drawing.Point(207, 145)
        Me.edtIQHorizontalStreaks.Name = "edtIQHorizontalStreaks"
        Me.edtIQHorizontalStreaks.ReadOnly = True
        Me.edtIQHorizontalStreaks.Size = New System.Drawing.Size(100, 19)
        Me.edtIQHorizontalStreaks.TabIndex = 21
        '
        'stIQHorizontalStreaks
        '
        Me.stIQHorizontalStreaks.AutoSize = True
        Me.stIQHorizontalStreaks.Location = New System.Drawing.Point(8, 148)
        Me.stIQHorizontalStreaks.Name = "stIQHorizontalStreaks"
        Me.stIQHorizontalStreaks.Size = New System.Drawing.Size(111, 12)
        Me.stIQHorizontalStreaks.TabIndex = 20
        Me.stIQHorizontalStreaks.Text = "8. Horizontal Streaks"
        '
        'edtIQSpotNoise
        '
        Me.edtIQSpotNoise.Location = New System.Drawing.Point(207, 165)
        Me.edtIQSpotNoise.Name = "edtIQSpotNoise"
        Me.edtIQSpotNoise.ReadOnly = True
        Me.edtIQSpotNoise.Size = New System.Drawing.Size(100, 19)
        Me.edtIQSpotNoise.TabIndex = 23
        '
        'stIQSpotNoise
        '
        Me.stIQSpotNoise.AutoSize = True
        Me.stIQSpotNoise.Location = New System.Drawing.Point(8, 168)
        Me.stIQSpotNoise.Name = "stIQSpotNoise"
        Me.stIQSpotNoise.Size = New System.Drawing.Size(69, 12)
        Me.stIQSpotNoise.TabIndex = 22
        Me.stIQSpotNoise.Text = "9. SpotNoise"
        '
        'edtIQOutOfFocus
        '
        Me.edtIQOutOfFocus.Location = New System.Drawing.Point(207, 185)
        Me.edtIQOutOfFocus.Name = "edtIQOutOfFocus"
        Me.edtIQOutOfFocus.ReadOnly = True
        Me.edtIQOutOfFocus.Size = New System.Drawing.Size(100, 19)
        Me.edtIQOutOfFocus.TabIndex = 25
        '
        'stIQOutOfFocus
        '
        Me.stIQOutOfFocus.AutoSize = True
        Me.stIQOutOfFocus.Location = New System.Drawing.Point(8, 188)
        Me.stIQOutOfFocus.Name = "stIQOutOfFocus"
        Me.stIQOutOfFocus.Size = New System.Drawing.Size(92, 12)
        Me.stIQOutOfFocus.TabIndex = 24
        Me.stIQOutOfFocus.Text = "10. Out Of Focus"
        '
        'edtIQDocCorners
        '
        Me.edtIQDocCorners.Location = New System.Drawing.Point(207, 205)
        Me.edtIQDocCorners.Name = "edtIQDocCorners"
        Me.edtIQDocCorners.ReadOnly = True
        Me.edtIQDocCorners.Size = New System.Drawing.Size(100, 19)
        Me.edtIQDocCorners.TabIndex = 27
        '
        'stIQDocCorners
        '
        Me.stIQDocCorners.AutoSize = True
        Me.stIQDocCorners.Location = New System.Drawing.Point(8, 208)
        Me.stIQDocCorners.Name = "stIQDocCorners"
        Me.stIQDocCorners.Size = New System.Drawing.Size(81, 12)
        Me.stIQDocCorners.TabIndex = 26
        Me.stIQDocCorners.Text = "11. Doc Corner"
        '
        'edtIQDocEdges
        '
        Me.edtIQDocEdges.Location = New System.Drawing.Point(207, 225)
        Me.edtIQDocEdges.Name = "edtIQDocEdges"
        Me.edtIQDocEdges.ReadOnly = True
        Me.edtIQDocEdges.Size = New System.Drawing.Size(100, 19)
        Me.edtIQDocEdges.TabIndex = 31
        '
        'stIQDocEdges
        '
        Me.stIQDocEdges.AutoSize = True
        Me.stIQDocEdges.Location = New System.Drawing.Point(8, 228)
        Me.stIQDocEdges.Name = "stIQDocEdges"
        Me.stIQDocEdges.Size = New System.Drawing.Size(78, 12)
        Me.stIQDocEdges.TabIndex = 30
        Me.stIQDocEdges.Text = "12. Doc Edges"
        '
        'edtIQFramingError
        '
        Me.edtIQFramingError.Location = New System.Drawing.Point(207, 245)
        Me.edtIQFramingError.Name = "edtIQFramingError"
        Me.edtIQFramingError.ReadOnly = True
        Me.edtIQFramingError.Size = New System.Drawing.Size(100, 19)
        Me.edtIQFramingError.TabIndex = 33
        '
        'stIQFramingError
        '
        Me.stIQFramingError.AutoSize = True
        Me.stIQFramingError.Location = New System.Drawing.Point(8, 248)
        Me.stIQFramingError.Name = "stIQFramingError"
        Me.stIQFramingError.Size = New System.Drawing.Size(93, 12)
        Me.stIQFramingError.TabIndex = 32
        Me.stIQFramingError.Text = "13. Framing Error"
        '
        'edtIQSkew
        '
        Me.edtIQSkew.Location = New System.Drawing.Point(207, 265)
        Me.edtIQSkew.Name = "edtIQSkew"
        Me.edtIQSkew.ReadOnly = True
        Me.edtIQSkew.Size = New System.Drawing.Size(100, 19)
        Me.edtIQSkew.TabIndex = 35
        '
        'stIQSkew
        '
        Me.stIQSkew.AutoSize = True
        Me.stIQSkew.Location = New System.Drawing.Point(8, 268)
        Me.stIQSkew.Name = "stIQSkew"
        Me.stIQSkew.Size = New System.Drawing.Size(50, 12)
        Me.stIQSkew.TabIndex = 34
        Me.stIQSkew.Text = "14. Skew"
        '
        'edtIQCarbonStrip
        '
        Me.edtIQCarbonStrip.Location = New System.Drawing.Point(207, 285)
        Me.edtIQCarbonStrip.Name = "edtIQCarbonStrip"
        Me.edtIQCarbonStrip.ReadOnly = True
        Me.edtIQCarbonStrip.Size = New System.Drawing.Size(100, 19)
        Me.edtIQCarbonStrip.TabIndex = 37
        '
        'stIQCarbonStrip
        '
        Me.stIQCarbonStrip.AutoSize = True
        Me.stIQCarbonStrip.Location = New System.Drawing.Point(8, 288)
        Me.stIQCarbonStrip.Name = "stIQCarbonStrip"
        Me.stIQCarbonStrip.Size = New System.Drawing.Size(87, 12)
        Me.stIQCarbonStrip.TabIndex = 36
        Me.stIQCarbonStrip.Text = "15. Carbon Strip"
        '
        'edtIQPiggyback
        '
        Me.edtIQPiggyback.Location = New System.Drawing.Point(207, 305)
        Me.edtIQPiggyback.Name = "edtIQPiggyback"
        Me.edtIQPiggyback.ReadOnly = True
        Me.edtIQPiggyback.Size = New System.Drawing.Size(100, 19)
        Me.edtIQPiggyback.TabIndex = 39
        '
        'stIQPiggyback
        '
        Me.stIQPiggyback.AutoSize = True
        Me.stIQPiggyback.Location = New System.Drawing.Point(8, 308)
        Me.stIQPiggyback.Name = "stIQPiggyback"
        Me.stIQPiggyback.Size = New System.Drawing.Size(75, 12)
        Me.stIQPiggyback.TabIndex = 38
        Me.stIQPiggyback.Text = "16. Piggyback"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(120, 330)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 42
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        AddHandler Me.btnClose.Click, New System.EventHandler(AddressOf Me.btnClose_Click)
        '
        'IqaResultForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(314, 357)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.edtIQPiggyback)
        Me.Controls.Add(Me.stIQPiggyback)
        Me.Controls.Add(Me.edtIQCarbonStrip)
        Me.Controls.Add(Me.stIQCarbonStrip)
        Me.Controls.Add(Me.edtIQSkew)
        Me.Controls.Add(Me.stIQSkew)
        Me.Controls.Add(Me.edtIQFramingError)
        Me.Controls.Add(Me.stIQFramingError)
        Me.Controls.Add(Me.edtIQDocEdges)
        Me.Controls.Add(Me.stIQDocEdges)
        Me.Controls.Add(Me.edtIQDocCorners)
        Me.Controls.Add(Me.stIQDocCorners)
        Me.Controls.Add(Me.edtIQOutOfFocus)
        Me.Controls.Add(Me.stIQOutOfFocus)
        Me.Controls.Add(Me.edtIQSpotNoise)
        Me.Controls.Add(Me.stIQSpotNoise)
        Me.Controls.Add(Me.edtIQHorizontalStreaks)
        Me.Controls.Add(Me.stIQHorizontalStreaks)
        Me.Controls.Add(Me.edtIQTooDark)
        Me.Controls.Add(Me.stIQTooDark)
        Me.Controls.Add(Me.edtIQTooLight)
        Me.Controls.Add(Me.stIQTooLight)
        Me.Controls.Add(Me.edtIQFrontRearMismatch)
        Me.Controls.Add(Me.stIQFrontRearMismatch)
        Me.Controls.Add(Me.edtIQMaxCompressed)
        Me.Controls.Add(Me.stIQMaxCompressed)
        Me.Controls.Add(Me.edtIQMinCompressed)
        Me.Controls.Add(Me.stIQMinCompressed)
        Me.Controls.Add(Me.edtIQOverSize)
        Me.Controls.Add(Me.stIQOverSize)
        Me.Controls.Add(Me.edtIQUnderSize)
        Me.Controls.Add(Me.stIQUnderSize)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IqaResultForm"
        Me.Text = "IqaResultDlg"
        AddHandler Me.Load, New System.EventHandler(AddressOf Me.IqaResultForm_Load)
        AddHandler Me.FormClosing, New System.Windows.Forms.FormClosingEventHandler(AddressOf Me.IqaResultForm_FormClosing)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private stIQUnderSize As System.Windows.Forms.Label
    Private edtIQUnderSize As System.Windows.Forms.TextBox
    Private edtIQOverSize As System.Windows.Forms.TextBox
    Private stIQOverSize As System.Windows.Forms.Label
    Private edtIQMinCompressed As System.Windows.Forms.TextBox
    Private stIQMinCompressed As System.Windows.Forms.Label
    Private edtIQMaxCompressed As System.Windows.Forms.TextBox
    Private stIQMaxCompressed As System.Windows.Forms.Label
    Private edtIQFrontRearMismatch As System.Windows.Forms.TextBox
    Private stIQFrontRearMismatch As System.Windows.Forms.Label
    Private edtIQTooLight As System.Windows.Forms.TextBox
    Private stIQTooLight As System.Windows.Forms.Label
    Private edtIQTooDark As System.Windows.Forms.TextBox
    Private stIQTooDark As System.Windows.Forms.Label
    Private edtIQHorizontalStreaks As System.Windows.Forms.TextBox
    Private stIQHorizontalStreaks As System.Windows.Forms.Label
    Private edtIQSpotNoise As System.Windows.Forms.TextBox
    Private stIQSpotNoise As System.Windows.Forms.Label
    Private edtIQOutOfFocus As System.Windows.Forms.TextBox
    Private stIQOutOfFocus As System.Windows.Forms.Label
    Private edtIQDocCorners As System.Windows.Forms.TextBox
    Private stIQDocCorners As System.Windows.Forms.Label
    Private edtIQDocEdges As System.Windows.Forms.TextBox
    Private stIQDocEdges As System.Windows.Forms.Label
    Private edtIQFramingError As System.Windows.Forms.TextBox
    Private stIQFramingError As System.Windows.Forms.Label
    Private edtIQSkew As System.Windows.Forms.TextBox
    Private stIQSkew As System.Windows.Forms.Label
    Private edtIQCarbonStrip As System.Windows.Forms.TextBox
    Private stIQCarbonStrip As System.Windows.Forms.Label
    Private edtIQPiggyback As System.Windows.Forms.TextBox
    Private stIQPiggyback As System.Windows.Forms.Label
    Private btnClose As System.Windows.Forms.Button
End Class
End Namespace
