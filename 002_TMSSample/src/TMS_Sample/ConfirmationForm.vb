' Dialog that saves the chosen eject pocket and cancel option when OK is pressed, and hands them
' to the caller through GetConfirmationData once it closes.
Option Explicit On
Imports System.Windows.Forms
Namespace TMS_Sample.TMS_Sample
Public Class ConfirmationForm
    Public Sub New()

        ' このメソッド呼び出しは、コンポーネント デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_objConfirmationData = New ConfirmationData()

    End Sub

    ''' <summary>
    ''' Created in the constructor, so GetConfirmationData never passes Nothing to Copy.
    ''' </summary>
    Private m_objConfirmationData As ConfirmationData



    Public Sub GetConfirmationData(ByRef objConfirmationData As ConfirmationData)

        If (objConfirmationData IsNot Nothing) Then
            'クラスコピー
            objConfirmationData.Copy(m_objConfirmationData)
        End If

    End Sub


    ''' <summary>
    ''' If neither pocket button is checked, the earlier eject pocket value is kept.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '設定値取得

        'Exit Pocket設定
        If btnRadioEPMainPocket.Checked = True Then
            'Main
            m_objConfirmationData.nRadio_Confirmation_EjectPocket = 0
        ElseIf btnRadioEPSubPocket.Checked = True Then
            'Sub
            m_objConfirmationData.nRadio_Confirmation_EjectPocket = 1
        End If

        'Cancel設定
        m_objConfirmationData.bCheck_Confirmation_Cancel = btnCheckCMCancel.Checked

        ' Set before Close so ShowDialog returns OK to the caller.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The stored settings are left as they were.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
End Namespace
