' Shows the image quality assessment (IQA) results for sixteen tests, each as a label and text box
' pair. A caller first passes a CIqaParam to UpdateControls so that only the pairs for enabled
' tests are active. It then hands a CIqaResult to DisplayIqaResult or DisplayIqaResultImpl, and
' SetIqaResult writes fixed English text for each result value. Calls from a thread other than the
' form's are posted back to the form's thread with BeginInvoke. Closing the window by the user or
' the Close button only hides it, so the same instance keeps receiving results.
Imports com.epson.bank.driver
Imports TMS_Sample.TMS_Sample

Namespace TMS_Sample.TMS_Sample
Public Class IqaResultForm

    'IQAエラー結果表示用デリゲート
    Public Delegate Sub DisplayIqaResultType(ByVal objIqaResult As CIqaResult)
    ''' <summary>
    ''' Stays Nothing until the Load handler points it at DisplayIqaResultImpl, so other windows
    ''' should use it only after the form has loaded; DisplayIqaResultImpl also passes it to
    ''' BeginInvoke for cross-thread calls.
    ''' </summary>
    Public DisplayIqaResult As DisplayIqaResultType = Nothing

#Region "リソース文字列の読み込み処理"
    ''' <summary>
    ''' ラベルにリソース文字列を設定する.
    ''' </summary>
    ''' <remarks>Windows7/VistaではOSの言語設定に関係なく英語のリソース文字列を使用する</remarks>
    Public Sub LoadResourceString()
        ' Fixed English strings are assigned regardless of the OS language. The leading numbers
        ' follow the same 1 to 16 order used by DisplayIqaResultImpl and UpdateControls.
        Me.btnClose.Text = "Close"
        Me.stIQUnderSize.Text = "1. Under Size"
        Me.stIQOverSize.Text = "2. Over Size"
        Me.stIQMinCompressed.Text = "3. Min Compressed"
        Me.stIQMaxCompressed.Text = "4. Max Compressed"
        Me.stIQFrontRearMismatch.Text = "5. Front Rear Mismatch"
        Me.stIQTooLight.Text = "6. Too Light"
        Me.stIQTooDark.Text = "7. Too Dark"
        Me.stIQHorizontalStreaks.Text = "8. Horizontal Streaks"
        Me.stIQSpotNoise.Text = "9. Spot Noise"
        Me.stIQOutOfFocus.Text = "10. Out of Focus"
        Me.stIQDocCorners.Text = "11. Doc Corners"
        Me.stIQDocEdges.Text = "12. Doc Edges"
        Me.stIQFramingError.Text = "13. Framing Erorr"
        Me.stIQSkew.Text = "14. Skew"
        Me.stIQCarbonStrip.Text = "15. Carbon Strip"
        Me.stIQPiggyback.Text = "16. Piggyback"
    End Sub
#End Region

    ''' <summary>
    ''' フォームをロードする.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' フォームをロードする.
    ''' </summary>
    ''' <param name="sender">イベントを発生させたオブジェクト</param>
    ''' <param name="e">イベント情報</param>
    Private Sub IqaResultForm_Load(ByVal sender As Object, ByVal e As EventArgs)
        'リソース文字列の読込
        LoadResourceString()
        '他ウィンドウからIQAエラー結果の表示を行う為のデリゲートを生成
        DisplayIqaResult = AddressOf DisplayIqaResultImpl
    End Sub

    ''' <summary>
    ''' 閉じるが選択された時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベントハンドラ(Window close時の情報)</param>
    ''' <remarks>ウィンドウは隠し、[閉じる]は押せないようにする.</remarks>
    Private Sub IqaResultForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        '[閉じる]が押された場合
        If (e.CloseReason = CloseReason.UserClosing) Then
            'ウィンドウを隠す.
            Me.Hide()
            '閉じる処理をキャンセル
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' IqaResultインスタンスの内容を画面に反映する.
    ''' </summary>
    ''' <param name="objIqaResult">評価結果</param>
    ''' <remarks>メインスレッドからのコール時、同期によるmutex内での呼び出しを防ぐで非同期で行う.</remarks>
    Public Sub DisplayIqaResultImpl(ByVal objIqaResult As CIqaResult)
        ' When called from another thread, the call is posted to the form's thread and this one
        ' returns at once without waiting. Because the posted delegate is this same method, it
        ' re-enters on the UI thread, where InvokeRequired is False, and then continues to the
        ' steps below.
        If (Me.InvokeRequired() = True) Then
            Me.BeginInvoke(DisplayIqaResult, objIqaResult)
            Return
        End If
        ' A Nothing result leaves every text box showing whatever it held before.
        If (objIqaResult Is Nothing) Then
            Return
        End If
        ' Each result getter is paired with its own text box, in the same numbered order as the
        ' labels. All sixteen boxes are rewritten, including boxes that UpdateControls has
        ' disabled.
        SetIqaResult(objIqaResult.GetUnderSize(), edtIQUnderSize)
        SetIqaResult(objIqaResult.GetOverSize(), edtIQOverSize)
        SetIqaResult(objIqaResult.GetMinCompressed(), edtIQMinCompressed)
        SetIqaResult(objIqaResult.GetMaxCompressed(), edtIQMaxCompressed)
        SetIqaResult(objIqaResult.GetFrontRearImageMismatch(), edtIQFrontRearMismatch)
        SetIqaResult(objIqaResult.GetImageTooLight(), edtIQTooLight)
        SetIqaResult(objIqaResult.GetImageTooDark(), edtIQTooDark)
        SetIqaResult(objIqaResult.GetHorizontalStreaksPresent(), edtIQHorizontalStreaks)
        SetIqaResult(objIqaResult.GetSpotNosise(), edtIQSpotNoise)
        SetIqaResult(objIqaResult.GetOutOfFocus(), edtIQOutOfFocus)
        SetIqaResult(objIqaResult.GetFoldedTornCorner(), edtIQDocCorners)
        SetIqaResult(objIqaResult.GetFoldedTornEdge(), edtIQDocEdges)
        SetIqaResult(objIqaResult.GetFramingError(), edtIQFramingError)
        SetIqaResult(objIqaResult.GetExcessiveSkew(), edtIQSkew)
        SetIqaResult(objIqaResult.GetCarbonStripDetection(), edtIQCarbonStrip)
        SetIqaResult(objIqaResult.GetPiggyback(), edtIQPiggyback)
    End Sub

    ''' <summary>
    ''' テキストボックスに評価結果を設定
    ''' </summary>
    ''' <param name="eIqaResult">DLLから渡された評価結果テキスト</param>
    ''' <param name="edtControl">表示するテキストボックス</param>
    ''' <remarks>画面に表示する結果は決められた言語で表示すること.</remarks>
    Private Sub SetIqaResult(ByVal eIqaResult As MfIqaResultValue, ByRef edtControl As TextBox)
        ' A missing text box is skipped, so one absent control does not stop the remaining boxes
        ' from updating.
        If (edtControl Is Nothing) Then
            Return
        End If
        '結果テキストの設定
        Select Case eIqaResult
            'No test
            Case MfIqaResultValue.MF_IQA_NOT_TESTED
                ' Only the three known enum values change the text. Any other value matches no
                ' Case, so the box keeps its previous text instead of being cleared.
                edtControl.Text = "Not Tested."
                Exit Select
                'Pass
            Case MfIqaResultValue.MF_IQA_PASS
                edtControl.Text = "Pass."
                Exit Select
                'Not Pass
            Case MfIqaResultValue.MF_IQA_NOT_PASS
                edtControl.Text = "Not Pass."
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' 画面項目のEnable状態をIqaParamの設定状態に応じて変更.
    ''' </summary>
    ''' <param name="cIqaParam">設定状態を取得するオブジェクト</param>
    ''' <remarks>設定状態はテストの実行状態に反映される.</remarks>
    Public Sub UpdateControls(ByVal cIqaParam As CIqaParam)
        ' 1.UnderSize
        If (cIqaParam.GetUnderSize() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            ' cIqaParam must not be Nothing, because this first getter call dereferences it. For
            ' each test, only MF_IQA_TEST_ENABLE enables the label and box; any other value
            ' disables both. For example, GetUnderSize returning a disabled value greys out pair
            ' 1. The box text is not touched, so it keeps its last result.
            stIQUnderSize.Enabled = True
            edtIQUnderSize.Enabled = True
        Else
            stIQUnderSize.Enabled = False
            edtIQUnderSize.Enabled = False
        End If

        ' 2.OverSize
        If (cIqaParam.GetOverSize() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQOverSize.Enabled = True
            edtIQOverSize.Enabled = True
        Else
            stIQOverSize.Enabled = False
            edtIQOverSize.Enabled = False
        End If

        ' 3.MinCompressed
        If (cIqaParam.GetMinCompressed() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQMinCompressed.Enabled = True
            edtIQMinCompressed.Enabled = True
        Else
            stIQMinCompressed.Enabled = False
            edtIQMinCompressed.Enabled = False
        End If

        ' 4.MaxCompressed
        If (cIqaParam.GetMaxCompressed() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQMaxCompressed.Enabled = True
            edtIQMaxCompressed.Enabled = True
        Else
            stIQMaxCompressed.Enabled = False
            edtIQMaxCompressed.Enabled = False
        End If

        ' 5.Front Rear Mismatch
        If (cIqaParam.GetFrontRearImageMismatch() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQFrontRearMismatch.Enabled = True
            edtIQFrontRearMismatch.Enabled = True
        Else
            stIQFrontRearMismatch.Enabled = False
            edtIQFrontRearMismatch.Enabled = False
        End If

        ' 6.Too Light
        If (cIqaParam.GetImageTooLight() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQTooLight.Enabled = True
            edtIQTooLight.Enabled = True
        Else
            stIQTooLight.Enabled = False
            edtIQTooLight.Enabled = False
        End If

        ' 7.Too Dark
        If (cIqaParam.GetImageTooDark() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQTooDark.Enabled = True
            edtIQTooDark.Enabled = True
        Else
            stIQTooDark.Enabled = False
            edtIQTooDark.Enabled = False
        End If

        ' 8.Horizontal Streaks
        If (cIqaParam.GetHorizontalStreaksPresent() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQHorizontalStreaks.Enabled = True
            edtIQHorizontalStreaks.Enabled = True
        Else
            stIQHorizontalStreaks.Enabled = False
            edtIQHorizontalStreaks.Enabled = False
        End If

        ' 9.Spot Noise
        If (cIqaParam.GetSpotNoise() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQSpotNoise.Enabled = True
            edtIQSpotNoise.Enabled = True
        Else
            stIQSpotNoise.Enabled = False
            edtIQSpotNoise.Enabled = False
        End If

        '10.Out Of Focus
        If (cIqaParam.GetOutOfFocus() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQOutOfFocus.Enabled = True
            edtIQOutOfFocus.Enabled = True
        Else
            stIQOutOfFocus.Enabled = False
            edtIQOutOfFocus.Enabled = False
        End If

        '11.Doc Corners
        If (cIqaParam.GetFoldedTornCorner() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQDocCorners.Enabled = True
            edtIQDocCorners.Enabled = True
        Else
            stIQDocCorners.Enabled = False
            edtIQDocCorners.Enabled = False
        End If

        '12.Doc Edges
        If (cIqaParam.GetFoldedTornEdge() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQDocEdges.Enabled = True
            edtIQDocEdges.Enabled = True
        Else
            stIQDocEdges.Enabled = False
            edtIQDocEdges.Enabled = False
        End If

        '13.Framing Eroor
        If (cIqaParam.GetFramingError() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQFramingError.Enabled = True
            edtIQFramingError.Enabled = True
        Else
            stIQFramingError.Enabled = False
            edtIQFramingError.Enabled = False
        End If

        '14.Skew
        If (cIqaParam.GetExcessiveSkew() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQSkew.Enabled = True
            edtIQSkew.Enabled = True
        Else
            stIQSkew.Enabled = False
            edtIQSkew.Enabled = False
        End If

        '15.Carbon Strip
        If (cIqaParam.GetCarbonStripDetection() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            stIQCarbonStrip.Enabled = True
            edtIQCarbonStrip.Enabled = True
        Else
            stIQCarbonStrip.Enabled = False
            edtIQCarbonStrip.Enabled = False
        End If

        '16.Piggyback
        If (cIqaParam.GetPiggyback() = MfIqaTest.MF_IQA_TEST_ENABLE) Then
            ' The sixteenth and last pair follows the same rule. A pair enabled by an earlier call
            ' becomes disabled again if this call returns a value other than MF_IQA_TEST_ENABLE.
            stIQPiggyback.Enabled = True
            edtIQPiggyback.Enabled = True
        Else
            stIQPiggyback.Enabled = False
            edtIQPiggyback.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' [閉じる]のクリックイベントハンドラ
    ''' </summary>
    ''' <param name="sender">イベントを発生させたオブジェクト</param>
    ''' <param name="e">イベント情報</param>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Hides the form rather than closing it. The instance, its text boxes and the
        ' DisplayIqaResult delegate stay alive, so results sent while the form is hidden are still
        ' written and appear when it is shown again.
        Me.Hide()
    End Sub
End Class
End Namespace
