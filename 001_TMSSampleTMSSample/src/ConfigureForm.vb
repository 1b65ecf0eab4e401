''' <summary>
''' The Configuration dialog. SetConfigData loads a StructByStep into the controls and
''' GetConfigData writes the controls back into one, so the caller's object changes only when it
''' asks for the result after OK.
''' </summary>
Public Class ConfigureForm
    Inherits System.Windows.Forms.Form

    Private ReadOnly pnlGroups As New FlowLayoutPanel()
    Private ReadOnly rdoScanningMedia As RadioButton()
    Private ReadOnly rdoLightSourceToScan As RadioButton()
    Private ReadOnly rdoRGBColorDepth As RadioButton()
    Private ReadOnly rdoIRColorDepth As RadioButton()
    Private ReadOnly cmbResolution As New ComboBox()
    Private ReadOnly numNumberOfDocuments As New NumericUpDown()
    Private ReadOnly rdoMICRFont As RadioButton()
    Private ReadOnly chkMICRClearSpace As New CheckBox()
    Private ReadOnly chkMICRSaveFile As New CheckBox()
    Private ReadOnly rdoOcrABFont As RadioButton()
    Private ReadOnly chkOcrABOcrAB As New CheckBox()
    Private ReadOnly chkOcrABSaveFile As New CheckBox()
    Private ReadOnly chkScanSaveFile As New CheckBox()
    Private ReadOnly chkBuzzerSuccess As New CheckBox()
    Private ReadOnly chkBuzzerDoubleFeed As New CheckBox()
    Private ReadOnly chkBuzzerError As New CheckBox()
    Private ReadOnly btnOK As New Button()
    Private ReadOnly btnCancel As New Button()

    ''' <summary>
    ''' Whether a card can be scanned with colour and IR in one pass; without it the RGB+IR light
    ''' source is disabled while Card is chosen.
    ''' </summary>
    Private m_bIsScanningCardIR1PassSupported As Boolean = False

    Public Sub New()
        Text = "Configuration"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(560, 470)
        pnlGroups.Dock = DockStyle.Fill
        Controls.Add(pnlGroups)

        Dim grpScan As FlowLayoutPanel = AddGroup("Scanning")
        rdoScanningMedia = AddRadios(AddGroup("Scanning Media", grpScan), "Check", "Card")
        rdoLightSourceToScan = AddRadios(AddGroup("Light Source", grpScan), "RGB", "IR", "RGB + IR")
        rdoRGBColorDepth = AddRadios(AddGroup("RGB Color Depth", grpScan), "24 bit color", "8 bit gray", "1 bit")
        rdoIRColorDepth = AddRadios(AddGroup("IR Color Depth", grpScan), "8 bit gray", "1 bit")
        cmbResolution.DropDownStyle = ComboBoxStyle.DropDownList
        cmbResolution.Items.AddRange(New Object() {"600 dpi", "300 dpi", "240 dpi", "200 dpi", "120 dpi", "100 dpi"})
        AddGroup("Resolution", grpScan).Controls.Add(cmbResolution)
        numNumberOfDocuments.Minimum = 1
        numNumberOfDocuments.Maximum = 255
        AddGroup("Number of Documents", grpScan).Controls.Add(numNumberOfDocuments)
        AddCheck(grpScan, chkScanSaveFile, "Save image files")

        Dim grpMicr As FlowLayoutPanel = AddGroup("MICR")
        rdoMICRFont = AddRadios(AddGroup("Font", grpMicr), "15 CPI", "12 CPI")
        AddCheck(grpMicr, chkMICRClearSpace, "Clear space")
        AddCheck(grpMicr, chkMICRSaveFile, "Save MICR file")

        Dim grpOcrAB As FlowLayoutPanel = AddGroup("OCR-AB")
        rdoOcrABFont = AddRadios(AddGroup("Font", grpOcrAB), "OCR-A", "OCR-B")
        AddCheck(grpOcrAB, chkOcrABOcrAB, "Read OCR-AB")
        AddCheck(grpOcrAB, chkOcrABSaveFile, "Save OCR-AB file")

        Dim grpBuzzer As FlowLayoutPanel = AddGroup("Buzzer")
        AddCheck(grpBuzzer, chkBuzzerSuccess, "Success")
        AddCheck(grpBuzzer, chkBuzzerDoubleFeed, "Double feed")
        AddCheck(grpBuzzer, chkBuzzerError, "Error")

        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        pnlGroups.Controls.Add(btnOK)
        pnlGroups.Controls.Add(btnCancel)
        AcceptButton = btnOK
        CancelButton = btnCancel

        AddHandler rdoScanningMedia(1).CheckedChanged, AddressOf UpdateCardIR
    End Sub

    Private Function AddGroup(ByVal strTitle As String, Optional ByVal pnlParent As FlowLayoutPanel = Nothing) As FlowLayoutPanel
        Dim grp As New GroupBox()
        Dim pnl As New FlowLayoutPanel()
        grp.Text = strTitle
        grp.AutoSize = True
        pnl.AutoSize = True
        pnl.Dock = DockStyle.Fill
        pnl.FlowDirection = If(pnlParent Is Nothing, FlowDirection.LeftToRight, FlowDirection.TopDown)
        pnl.MaximumSize = New Size(540, 0)
        grp.Controls.Add(pnl)
        If pnlParent Is Nothing Then
            pnlGroups.Controls.Add(grp)
        Else
            pnlParent.Controls.Add(grp)
        End If
        Return pnl
    End Function

    Private Function AddRadios(ByVal pnl As FlowLayoutPanel, ByVal ParamArray strTexts As String()) As RadioButton()
        Dim rdos(strTexts.Length - 1) As RadioButton
        For i As Integer = 0 To strTexts.Length - 1
            rdos(i) = New RadioButton()
            rdos(i).Text = strTexts(i)
            rdos(i).AutoSize = True
            pnl.Controls.Add(rdos(i))
        Next
        Return rdos
    End Function

    Private Sub AddCheck(ByVal pnl As FlowLayoutPanel, ByVal chk As CheckBox, ByVal strText As String)
        chk.Text = strText
        chk.AutoSize = True
        pnl.Controls.Add(chk)
    End Sub

    Private Shared Sub SelectRadio(ByVal rdos As RadioButton(), ByVal nIndex As Integer)
        If nIndex >= 0 AndAlso nIndex < rdos.Length Then
            rdos(nIndex).Checked = True
        End If
    End Sub

    Private Shared Function SelectedRadio(ByVal rdos As RadioButton(), ByVal nDefault As Integer) As Integer
        For i As Integer = 0 To rdos.Length - 1
            If rdos(i).Checked Then
                Return i
            End If
        Next
        Return nDefault
    End Function

    Private Sub UpdateCardIR(ByVal sender As Object, ByVal e As EventArgs)
        Dim bEnabled As Boolean = m_bIsScanningCardIR1PassSupported OrElse Not rdoScanningMedia(1).Checked
        rdoLightSourceToScan(2).Enabled = bEnabled
        If Not bEnabled AndAlso rdoLightSourceToScan(2).Checked Then
            rdoLightSourceToScan(0).Checked = True
        End If
    End Sub

    Public Sub SetConfigData(ByVal objConfigData As StructByStep)
        m_bIsScanningCardIR1PassSupported = objConfigData.bIsScanningCardIR1PassSupported
        SelectRadio(rdoScanningMedia, objConfigData.nRadio_ScanningMedia)
        SelectRadio(rdoLightSourceToScan, objConfigData.nRadio_LightSourceToScan)
        SelectRadio(rdoRGBColorDepth, objConfigData.nRadio_RGBColorDepth)
        SelectRadio(rdoIRColorDepth, objConfigData.nRadio_IRColorDepth)
        cmbResolution.SelectedIndex = objConfigData.nCombo_Resolution
        numNumberOfDocuments.Value = Math.Max(numNumberOfDocuments.Minimum, objConfigData.byNumeric_NumberOfDocuments)
        SelectRadio(rdoMICRFont, objConfigData.nRadio_MICRFont)
        chkMICRClearSpace.Checked = objConfigData.bCheck_MICR_ClearSpace
        chkMICRSaveFile.Checked = objConfigData.bCheck_MICR_SaveFile
        SelectRadio(rdoOcrABFont, objConfigData.nRadio_OcrABFont)
        chkOcrABOcrAB.Checked = objConfigData.bCheck_OcrAB_OcrAB
        chkOcrABSaveFile.Checked = objConfigData.bCheck_OcrAB_SaveFile
        chkScanSaveFile.Checked = objConfigData.bCheck_Scan_SaveFile
        chkBuzzerSuccess.Checked = objConfigData.bCheck_Buzzer_Success
        chkBuzzerDoubleFeed.Checked = objConfigData.bCheck_Buzzer_DoubleFeed
        chkBuzzerError.Checked = objConfigData.bCheck_Buzzer_Error
        UpdateCardIR(Nothing, EventArgs.Empty)
    End Sub

    Public Sub GetConfigData(ByRef objConfigData As StructByStep)
        objConfigData.nRadio_ScanningMedia = SelectedRadio(rdoScanningMedia, objConfigData.nRadio_ScanningMedia)
        objConfigData.nRadio_LightSourceToScan = SelectedRadio(rdoLightSourceToScan, objConfigData.nRadio_LightSourceToScan)
        objConfigData.nRadio_RGBColorDepth = SelectedRadio(rdoRGBColorDepth, objConfigData.nRadio_RGBColorDepth)
        objConfigData.nRadio_IRColorDepth = SelectedRadio(rdoIRColorDepth, objConfigData.nRadio_IRColorDepth)
        objConfigData.nCombo_Resolution = cmbResolution.SelectedIndex
        objConfigData.byNumeric_NumberOfDocuments = CByte(numNumberOfDocuments.Value)
        objConfigData.nRadio_MICRFont = SelectedRadio(rdoMICRFont, objConfigData.nRadio_MICRFont)
        objConfigData.bCheck_MICR_ClearSpace = chkMICRClearSpace.Checked
        objConfigData.bCheck_MICR_SaveFile = chkMICRSaveFile.Checked
        objConfigData.nRadio_OcrABFont = SelectedRadio(rdoOcrABFont, objConfigData.nRadio_OcrABFont)
        objConfigData.bCheck_OcrAB_OcrAB = chkOcrABOcrAB.Checked
        objConfigData.bCheck_OcrAB_SaveFile = chkOcrABSaveFile.Checked
        objConfigData.bCheck_Scan_SaveFile = chkScanSaveFile.Checked
        objConfigData.bCheck_Buzzer_Success = chkBuzzerSuccess.Checked
        objConfigData.bCheck_Buzzer_DoubleFeed = chkBuzzerDoubleFeed.Checked
        objConfigData.bCheck_Buzzer_Error = chkBuzzerError.Checked
    End Sub
End Class
