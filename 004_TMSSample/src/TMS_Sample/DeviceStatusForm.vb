Namespace TMS_Sample.TMS_Sample
''' <summary>
''' The Device Status dialog: one box per flag of CDeviceStatus and CInkStatus, ticked when the
''' flag is set. The Display methods may be called from the driver's callback thread; they pass
''' themselves to the UI thread. Close and a user close only hide the dialog, like DeviceInfoForm.
''' </summary>
Public Class DeviceStatusForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each box mirrors one getter of CDeviceStatus or CInkStatus; AddFlags turns AutoCheck off, so
    ''' only the Display methods change them.
    ''' </summary>
    Private ReadOnly chkNoResponse As New CheckBox()
    Private ReadOnly chkOffLine As New CheckBox()
    Private ReadOnly chkCoverOpen As New CheckBox()
    Private ReadOnly chkWaitPaperEject As New CheckBox()
    Private ReadOnly chkMechanicalError As New CheckBox()
    Private ReadOnly chkUnrecoverError As New CheckBox()
    Private ReadOnly chkPaperInsermadiate As New CheckBox()
    Private ReadOnly chkReceiptNearEnd As New CheckBox()
    Private ReadOnly chkEjectSensorPaper As New CheckBox()
    Private ReadOnly chkReceiptEnd As New CheckBox()
    Private ReadOnly chkSlipPaperSize As New CheckBox()
    Private ReadOnly chkAsfPaper As New CheckBox()
    Private ReadOnly chkWaitInsert As New CheckBox()
    Private ReadOnly chkMainPocketNearFull As New CheckBox()
    Private ReadOnly chkSubPocketNearFull As New CheckBox()
    Private ReadOnly chkInkNearEnd As New CheckBox()
    Private ReadOnly chkInkEnd As New CheckBox()
    Private ReadOnly chkInkNoCartridge As New CheckBox()
    Private ReadOnly chkInkCleaning As New CheckBox()
    Private ReadOnly btnClose As New Button()

    ''' <summary>
    ''' Built in code: the device flags in a column at x 10, the ink flags in a column at x 230, and
    ''' a Close button that Esc also presses.
    ''' </summary>
    Public Sub New()
        Text = "Device Status"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(450, 440)

        ' Fifteen box-and-text pairs give a group box 22 + 15 * 24 = 382 high; the four ink pairs
        ' give 118.
        AddFlags("Device Status", 10, _
                 chkNoResponse, "No response", chkOffLine, "Offline", chkCoverOpen, "Cover open", _
                 chkWaitPaperEject, "Waiting for paper removal", chkMechanicalError, "Mechanical error", _
                 chkUnrecoverError, "Unrecoverable error", chkPaperInsermadiate, "Paper in the path", _
                 chkReceiptNearEnd, "Roll paper near end", chkEjectSensorPaper, "Paper at the eject sensor", _
                 chkReceiptEnd, "Roll paper end", chkSlipPaperSize, "Slip paper size error", _
                 chkAsfPaper, "Paper in the feeder", chkWaitInsert, "Waiting for insertion", _
                 chkMainPocketNearFull, "Main pocket near full", chkSubPocketNearFull, "Sub pocket near full")
        AddFlags("Ink Status", 230, _
                 chkInkNearEnd, "Ink near end", chkInkEnd, "Ink end", _
                 chkInkNoCartridge, "No cartridge", chkInkCleaning, "Cleaning")

        btnClose.Text = "Close"
        btnClose.SetBounds(350, 405, 90, 25)
        Controls.Add(btnClose)
        CancelButton = btnClose
        AddHandler btnClose.Click, AddressOf btnClose_Click
    End Sub

    ''' <summary>
    ''' Adds a group box at x with one check box per flag, given as pairs of box and text. The
    ''' user cannot tick them.
    ''' </summary>
    Private Sub AddFlags(ByVal strTitle As String, ByVal nX As Integer, ByVal ParamArray objPairs As Object())
        Dim grp As New GroupBox()
        ' Integer division counts whole pairs, so an odd last item is skipped.
        Dim nCount As Integer = objPairs.Length \ 2
        grp.Text = strTitle
        grp.SetBounds(nX, 10, 210, 22 + nCount * 24)
        For i As Integer = 0 To nCount - 1
            ' Even positions must hold a CheckBox and odd positions the text; any other type at an
            ' even position throws InvalidCastException.
            Dim chk As CheckBox = CType(objPairs(2 * i), CheckBox)
            chk.Text = CStr(objPairs(2 * i + 1))
            ' With AutoCheck off, a click no longer toggles the box, while setting Checked from
            ' code still works.
            chk.AutoCheck = False
            chk.SetBounds(10, 18 + i * 24, 190, 22)
            grp.Controls.Add(chk)
        Next
        Controls.Add(grp)
    End Sub

    Public Sub DisplayDeviceStatus(ByVal objDeviceStatus As CDeviceStatus)
        ' InvokeRequired is true on a thread other than the one that owns the window, such as a
        ' driver callback. BeginInvoke posts the same call with the same object to the UI thread
        ' and returns without waiting, so the caller is not held up.
        If InvokeRequired Then
            BeginInvoke(New Action(Of CDeviceStatus)(AddressOf DisplayDeviceStatus), objDeviceStatus)
            Return
        End If

        ' Every box is set on each call, so a flag that clears is unticked as well.
        chkNoResponse.Checked = objDeviceStatus.GetNoResponse()
        chkOffLine.Checked = objDeviceStatus.GetOffLine()
        chkCoverOpen.Checked = objDeviceStatus.GetCoverOpen()
        chkWaitPaperEject.Checked = objDeviceStatus.GetWaitPaperEject()
        chkMechanicalError.Checked = objDeviceStatus.GetMechanicalError()
        chkUnrecoverError.Checked = objDeviceStatus.GetUnrecoverError()
        chkPaperInsermadiate.Checked = objDeviceStatus.GetPaperInsermadiate()
        chkReceiptNearEnd.Checked = objDeviceStatus.GetReceiptNearEnd()
        chkEjectSensorPaper.Checked = objDeviceStatus.GetEjectSensorPaper()
        chkReceiptEnd.Checked = objDeviceStatus.GetReceiptEnd()
        chkSlipPaperSize.Checked = objDeviceStatus.GetSlipPaperSize()
        chkAsfPaper.Checked = objDeviceStatus.GetAsfPaper()
        chkWaitInsert.Checked = objDeviceStatus.GetWaitInsert()
        chkMainPocketNearFull.Checked = objDeviceStatus.GetMainPocketNearFull()
        chkSubPocketNearFull.Checked = objDeviceStatus.GetSubPocketNearFull()
    End Sub

    Public Sub DisplayInkStatus(ByVal objInkStatus As CInkStatus)
        If InvokeRequired Then
            BeginInvoke(New Action(Of CInkStatus)(AddressOf DisplayInkStatus), objInkStatus)
            Return
        End If

        chkInkNearEnd.Checked = objInkStatus.GetInkNearEnd()
        chkInkEnd.Checked = objInkStatus.GetInkEnd()
        chkInkNoCartridge.Checked = objInkStatus.GetInkNoCartridge()
        chkInkCleaning.Checked = objInkStatus.GetInkCleaning()
    End Sub

    Private Sub DeviceStatusForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' The title bar close, Esc on the Close button and a Close call from code all arrive as
        ' UserClosing and become Hide; other reasons, such as application exit, let the form close
        ' and be disposed.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Hiding keeps the form and its ticks, so the next show and any later Display calls use the
    ''' same window.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Hide()
    End Sub
End Class
End Namespace
