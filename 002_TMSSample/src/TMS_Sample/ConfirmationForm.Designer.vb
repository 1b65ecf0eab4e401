Namespace TMS_Sample.TMS_Sample
Partial Class ConfirmationForm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer = Nothing

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    Private Sub InitializeComponent()
        Me.stGroupCMEjectPocket = New System.Windows.Forms.GroupBox()
        Me.btnRadioEPSubPocket = New System.Windows.Forms.RadioButton()
        Me.btnRadioEPMainPocket = New System.Windows.Forms.RadioButton()
        Me.btnCheckCMCancel = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.stGroupCMEjectPocket.SuspendLayout()
        Me.SuspendLayout()
        '
        'stGroupCMEjectPocket
        '
        Me.stGroupCMEjectPocket.Controls.Add(Me.btnRadioEPSubPocket)
        Me.stGroupCMEjectPocket.Controls.Add(Me.btnRadioEPMainPocket)
        Me.stGroupCMEjectPocket.Location = New System.Drawing.Point(10, 10)
        Me.stGroupCMEjectPocket.Name = "stGroupCMEjectPocket"
        Me.stGroupCMEjectPocket.Size = New System.Drawing.Size(205, 67)
        Me.stGroupCMEjectPocket.TabIndex = 0
        Me.stGroupCMEjectPocket.TabStop = False
        Me.stGroupCMEjectPocket.Text = "Exit Pocket"
        '
        'btnRadioEPSubPocket
        '
        Me.btnRadioEPSubPocket.AutoSize = True
        Me.btnRadioEPSubPocket.Location = New System.Drawing.Point(16, 40)
        Me.btnRadioEPSubPocket.Name = "btnRadioEPSubPocket"
        Me.btnRadioEPSubPocket.Size = New System.Drawing.Size(143, 16)
        Me.btnRadioEPSubPocket.TabIndex = 1
        Me.btnRadioEPSubPocket.TabStop = True
        Me.btnRadioEPSubPocket.Text = "Sub (for bad document)"
        Me.btnRadioEPSubPocket.UseVisualStyleBackColor = True
        '
        'btnRadioEPMainPocket
        '
        Me.btnRadioEPMainPocket.AutoSize = True
        Me.btnRadioEPMainPocket.Location = New System.Drawing.Point(16, 20)
        Me.btnRadioEPMainPocket.Name = "btnRadioEPMainPocket"
        Me.btnRadioEPMainPocket.Size = New System.Drawing.Size(162, 16)
        Me.btnRadioEPMainPocket.TabIndex = 0
        Me.btnRadioEPMainPocket.TabStop = True
        Me.btnRadioEPMainPocket.Text = "Main (for GOOD document)"
        Me.btnRadioEPMainPocket.UseVisualStyleBackColor = True
        '
        'btnCheckCMCancel
        '
        Me.btnCheckCMCancel.AutoSize = True
        Me.btnCheckCMCancel.Location = New System.Drawing.Point(56, 90)
        Me.btnCheckCMCancel.Name = "btnCheckCMCancel"
        Me.btnCheckCMCancel.Size = New System.Drawing.Size(109, 16)
        Me.btnCheckCMCancel.TabIndex = 1
        Me.btnCheckCMCancel.Text = "Cancel Scanning"
        Me.btnCheckCMCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(10, 122)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 23)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        AddHandler Me.btnOk.Click, AddressOf Me.btnOk_Click
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(115, 122)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Judge by driver"
        Me.btnCancel.UseVisualStyleBackColor = True
        AddHandler Me.btnCancel.Click, AddressOf Me.btnCancel_Click
        '
        'ConfirmationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 172)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCheckCMCancel)
        Me.Controls.Add(Me.stGroupCMEjectPocket)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfirmationForm"
        Me.Text = "ConfirmationDlg"
        Me.stGroupCMEjectPocket.ResumeLayout(False)
        Me.stGroupCMEjectPocket.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private stGroupCMEjectPocket As System.Windows.Forms.GroupBox
    Private btnRadioEPSubPocket As System.Windows.Forms.RadioButton
    Private btnRadioEPMainPocket As System.Windows.Forms.RadioButton
    Private btnCheckCMCancel As System.Windows.Forms.CheckBox
    Private btnOk As System.Windows.Forms.Button
    Private btnCancel As System.Windows.Forms.Button
End Class
End Namespace
