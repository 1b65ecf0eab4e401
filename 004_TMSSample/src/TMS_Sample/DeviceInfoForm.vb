' Fills a form with device details from a CDeviceInfo and with counters from a
' CMaintenanceCounter, both handed in by the caller. The same instance can be filled again, since
' closing by the user or the Close button only hides it and keeps its last shown values.
' DisplayMaintenanceCounter sends every counter through DisplayIntOnEdit, which enables or greys
' out each label and box pair.
Namespace TMS_Sample.TMS_Sample
Public Class DeviceInfoForm

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    '"DeviceInfo"フォーム初期処理
    Private Sub DeviceInfoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    'フォームクローズ処理
    Private Sub DeviceInfoForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'ボタンやタイトルバーの×でクローズ場合
        If e.CloseReason = Windows.Forms.CloseReason.UserClosing Then
            ' Only a user close is turned into a hide; closes for other reasons, such as the
            ' application exiting, go ahead and dispose the form.
            Me.Hide()
            e.Cancel = True
        End If

    End Sub

    'デバイス情報表示
    Public Sub DisplayDeviceInfo(ByVal objDeviceInfo As CDeviceInfo)

        'NULL CHECK
        If objDeviceInfo Is Nothing Then
            ' With no object the boxes keep whatever an earlier call put there.
            Return
        End If

        'デバイスネーム
        edtDIDeviceName.Text = objDeviceInfo.GetDeviceName().ToString()

        'ファームウェアバージョン
        edtDIFirmwareVersion.Text = objDeviceInfo.GetFirmVersion().ToString()

        'マニュファクチャー
        edtDIManufacture.Text = objDeviceInfo.GetManufacture().ToString()

        'シリアルナンバー
        edtDISerialNumber.Text = objDeviceInfo.GetSerialNumber().ToString()

        'タイプID - ポケットNo
        If (objDeviceInfo.GetTypeIdB()(0) And 2) = 2 Then
            ' The value 2 bit of the first type ID byte picks the pocket count; for a byte of 19,
            ' 19 And 2 is 2, so "2 pocket" is shown.
            edtDIPocket.Text = "2 pocket"
        Else
            edtDIPocket.Text = "1 pocket"
        End If

        'タイプID - 速度
        If (objDeviceInfo.GetTypeIdB()(0) And 16) = 16 Then
            ' The 16 bit is tested before the 8 bit, so a byte with both shows 200DPM; with
            ' neither set the speed box keeps its earlier text.
            edtDISpeed.Text = "200DPM"
        ElseIf (objDeviceInfo.GetTypeIdB()(0) And 8) = 8 Then
            edtDISpeed.Text = "110DPM"
        End If

    End Sub

    'メンテナンスカウンター情報表示
    Public Sub DisplayMaintenanceCounter(ByVal objMaintenanceCounter As CMaintenanceCounter)

        'NULL CHECK
        If objMaintenanceCounter Is Nothing Then
            Return
        End If

        DisplayIntOnEdit(edtMCScanedCheck, stMCScanedCheck, objMaintenanceCounter.GetImageScannedCheckPaper())
        DisplayIntOnEdit(edtMCScanedCard, stMCScanedCard, objMaintenanceCounter.GetImageScannedCard())
        DisplayIntOnEdit(edtMCLineFeeds, stMCLineFeeds, objMaintenanceCounter.GetLineFeeds())
        DisplayIntOnEdit(edtMCPumpOperation, stMCPumpOperation, objMaintenanceCounter.GetPumpOperation())
        DisplayIntOnEdit(edtMCMicrRead, stMCMicrRead, objMaintenanceCounter.GetMicrReads())
        DisplayIntOnEdit(edtMCHeadShotA, stMCHeadShotA, objMaintenanceCounter.GetHeadShotA())
        DisplayIntOnEdit(edtMCHeadShotB, stMCHeadShotB, objMaintenanceCounter.GetHeadShotB())
        DisplayIntOnEdit(edtMCHeadEnergization, stMCHeadEnergization, objMaintenanceCounter.GetHeadEnergization())
        DisplayIntOnEdit(edtMCAsfSendingOff, stMCAsfSendingOff, objMaintenanceCounter.GetAsfSendingOff())
        DisplayIntOnEdit(edtMCHeadLineFeeds, stMCHeadLineFeeds, objMaintenanceCounter.GetHeadLineFeeds())
        DisplayIntOnEdit(edtMCAutoCutter, stMCAutoCutter, objMaintenanceCounter.GetAutoCutter())
        DisplayIntOnEdit(edtMCHopper, stMCHopper, objMaintenanceCounter.GetHopper())
        DisplayIntOnEdit(edtMCPocketSelect, stMCPocketSelect, objMaintenanceCounter.GetPocketSelect())
        DisplayIntOnEdit(edtMCDeviceOperationTime, stMCDeviceOperationTime, objMaintenanceCounter.GetDeviceOperationTime())

    End Sub

    'メンテナンスカウンター 変数が有効、無効を判断しdisplayに設定
    Private Sub DisplayIntOnEdit(ByVal edt As TextBox, ByVal st As Label, ByVal n As Integer)

        ' A negative counter means no value, shown as "N/A" with the pair disabled; zero still
        ' counts as a real value and shows "0".
        If n >= 0 Then
            st.Enabled = True
            edt.Enabled = True
            edt.Text = n.ToString()
        Else
            st.Enabled = False
            edt.Enabled = False
            edt.Text = "N/A"
        End If

    End Sub

    '"Close"ボタン押下
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' Hiding instead of closing matches the FormClosing handler, so the form can be shown
        ' again later.
        Me.Hide()

    End Sub

End Class
End Namespace
