''' <summary>
''' The Configuration dialog. SetConfigData loads a StructByStep into the controls and
''' GetConfigData writes the controls back into one, so the caller's object changes only when it
''' asks for the result after OK.
''' </summary>
Public Class ConfigureForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each RadioButton array holds one group's buttons in the order of the labels passed to
    ''' AddRadios. The StructByStep radio fields are positions in these arrays; for example,
    ''' nRadio_ScanningMedia = 1 means Card and nRadio_LightSourceToScan = 2 means RGB + IR.
    ''' </summary>
    Private ReadOnly rdoScanningMedia As RadioButton()
    Private ReadOnly rdoLightSourceToScan As RadioButton()
    Private ReadOnly rdoRGBColorDepth As RadioButton()
    Private ReadOnly rdoIRColorDepth As RadioButton()
    ''' <summary>
    ''' SelectedIndex is stored as it is in nCombo_Resolution, so index 0 means 600 dpi and 3 means
    ''' 200 dpi. Reordering the item list changes what stored indexes mean.
    ''' </summary>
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

    ''' <summary>Where the next group box goes.</summary>
    Private m_ptNext As New Point(10, 10)

    ''' <summary>
    ''' Group boxes are laid out in three columns at x = 10, 220 and 430. Each AddRadios or
    ''' AddControls call stacks a new box under the previous one in the current column, so the order
    ''' of these calls is the visual order.
    ''' </summary>
    Public Sub New()
        Text = "Configuration"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(640, 390)

        rdoScanningMedia = AddRadios("Scanning Media", "Check", "Card")
        rdoLightSourceToScan = AddRadios("Light Source", "RGB", "IR", "RGB + IR")
        rdoRGBColorDepth = AddRadios("RGB Color Depth", "24 bit color", "8 bit gray", "1 bit")
        rdoIRColorDepth = AddRadios("IR Color Depth", "8 bit gray", "1 bit")

        ' Resetting m_ptNext starts the second column at the top.
        m_ptNext = New Point(220, 10)
        cmbResolution.DropDownStyle = ComboBoxStyle.DropDownList
        cmbResolution.Items.AddRange(New Object() {"600 dpi", "300 dpi", "240 dpi", "200 dpi", "120 dpi", "100 dpi"})
        AddControls("Resolution", cmbResolution)
        ' The range 1 to 255 fits the Byte fields in StructByStep and CScanParam, so the CByte in
        ' GetConfigData cannot overflow.
        numNumberOfDocuments.Minimum = 1
        numNumberOfDocuments.Maximum = 255
        AddControls("Number of Documents", numNumberOfDocuments)
        chkScanSaveFile.Text = "Save image files"
        AddControls("Image", chkScanSaveFile)
        rdoMICRFont = AddRadios("MICR Font", "15 CPI", "12 CPI")
        chkMICRClearSpace.Text = "Clear space"
        chkMICRSaveFile.Text = "Save MICR file"
        AddControls("MICR", chkMICRClearSpace, chkMICRSaveFile)

        m_ptNext = New Point(430, 10)
        rdoOcrABFont = AddRadios("OCR-AB Font", "OCR-A", "OCR-B")
        chkOcrABOcrAB.Text = "Read OCR-AB"
        chkOcrABSaveFile.Text = "Save OCR-AB file"
        AddControls("OCR-AB", chkOcrABOcrAB, chkOcrABSaveFile)
        chkBuzzerSuccess.Text = "Success"
        chkBuzzerDoubleFeed.Text = "Double feed"
        chkBuzzerError.Text = "Error"
        AddControls("Buzzer", chkBuzzerSuccess, chkBuzzerDoubleFeed, chkBuzzerError)

        btnOK.Text = "OK"
        ' In a form shown with ShowDialog, a button's DialogResult closes the form with that
        ' result. AcceptButton and CancelButton map the Enter and Esc keys to these buttons.
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(440, 355, 90, 25)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.SetBounds(540, 355, 90, 25)
        Controls.Add(btnOK)
        Controls.Add(btnCancel)
        AcceptButton = btnOK
        CancelButton = btnCancel

        ' Switching between the two media buttons raises CheckedChanged on both of them, so
        ' watching only the Card button catches every media change.
        AddHandler rdoScanningMedia(1).CheckedChanged, AddressOf UpdateCardIR
    End Sub

    ''' <summary>
    ''' Adds a group box holding the controls one under another, below the previous group box.
    ''' </summary>
    Private Sub AddControls(ByVal strTitle As String, ByVal ParamArray ctls As Control())
        Dim grp As New GroupBox()
        grp.Text = strTitle
        ' Height is 22 plus 24 per control. For example, three controls give a 94-pixel box with
        ' the controls at y = 18, 42 and 66 inside it.
        grp.SetBounds(m_ptNext.X, m_ptNext.Y, 200, 22 + ctls.Length * 24)
        For i As Integer = 0 To ctls.Length - 1
            ctls(i).SetBounds(10, 18 + i * 24, 180, 22)
            grp.Controls.Add(ctls(i))
        Next
        Controls.Add(grp)
        ' The next box starts 6 pixels below this one. For example, a two-control box (70 pixels
        ' high) placed at y = 10 moves the next box to y = 86.
        m_ptNext.Y += grp.Height + 6
    End Sub

    ''' <summary>
    ''' Adds a group box of radio buttons, which makes them one choice.
    ''' </summary>
    Private Function AddRadios(ByVal strTitle As String, ByVal ParamArray strTexts As String()) As RadioButton()
        ' Visual Basic array bounds are upper indexes, so this array holds strTexts.Length
        ' buttons.
        Dim rdos(strTexts.Length - 1) As RadioButton
        For i As Integer = 0 To strTexts.Length - 1
            rdos(i) = New RadioButton()
            rdos(i).Text = strTexts(i)
        Next
        AddControls(strTitle, rdos)
        Return rdos
    End Function

    Private Shared Sub SelectRadio(ByVal rdos As RadioButton(), ByVal nIndex As Integer)
        ' An out-of-range index such as -1 leaves every button in the group unchecked.
        ' GetConfigData then falls back to the struct's stored value through SelectedRadio.
        If nIndex >= 0 AndAlso nIndex < rdos.Length Then
            rdos(nIndex).Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the index of the first checked button, or nDefault when none is checked.
    ''' </summary>
    Private Shared Function SelectedRadio(ByVal rdos As RadioButton(), ByVal nDefault As Integer) As Integer
        For i As Integer = 0 To rdos.Length - 1
            If rdos(i).Checked Then
                Return i
            End If
        Next
        Return nDefault
    End Function

    Private Sub UpdateCardIR(ByVal sender As Object, ByVal e As EventArgs)
        ' RGB + IR stays enabled unless Card is chosen and one-pass scanning is unsupported. In
        ' that case, if RGB + IR was checked, the choice falls back to RGB (index 0) so that a
        ' disabled button cannot remain selected.
        Dim bEnabled As Boolean = m_bIsScanningCardIR1PassSupported OrElse Not rdoScanningMedia(1).Checked
        rdoLightSourceToScan(2).Enabled = bEnabled
        If Not bEnabled AndAlso rdoLightSourceToScan(2).Checked Then
            rdoLightSourceToScan(0).Checked = True
        End If
    End Sub

    Public Sub SetConfigData(ByVal objConfigData As StructByStep)
        ' The support flag must be set before the media radio is selected, because checking Card
        ' fires UpdateCardIR, which reads this flag.
        m_bIsScanningCardIR1PassSupported = objConfigData.bIsScanningCardIR1PassSupported
        SelectRadio(rdoScanningMedia, objConfigData.nRadio_ScanningMedia)
        SelectRadio(rdoLightSourceToScan, objConfigData.nRadio_LightSourceToScan)
        SelectRadio(rdoRGBColorDepth, objConfigData.nRadio_RGBColorDepth)
        SelectRadio(rdoIRColorDepth, objConfigData.nRadio_IRColorDepth)
        ' A WinForms ComboBox accepts -1 to clear the selection and throws
        ' ArgumentOutOfRangeException for any index past the end of the list.
        cmbResolution.SelectedIndex = objConfigData.nCombo_Resolution
        ' A byte value of 0 is below the control's Minimum of 1, and assigning it would throw.
        ' Math.Max raises it to 1 first.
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
        ' This runs explicitly because the handler fires only when the Card button's state
        ' changes. It makes the RGB + IR button match the loaded flag even when no change event
        ' occurred.
        UpdateCardIR(Nothing, EventArgs.Empty)
    End Sub

    Public Sub GetConfigData(ByRef objConfigData As StructByStep)
        ' Fields the form does not show, such as bIsScanningCardIR1PassSupported, keep their
        ' values. Any radio group with nothing checked keeps its previous index.
        objConfigData.nRadio_ScanningMedia = SelectedRadio(rdoScanningMedia, objConfigData.nRadio_ScanningMedia)
        objConfigData.nRadio_LightSourceToScan = SelectedRadio(rdoLightSourceToScan, objConfigData.nRadio_LightSourceToScan)
        objConfigData.nRadio_RGBColorDepth = SelectedRadio(rdoRGBColorDepth, objConfigData.nRadio_RGBColorDepth)
        objConfigData.nRadio_IRColorDepth = SelectedRadio(rdoIRColorDepth, objConfigData.nRadio_IRColorDepth)
        ' If no resolution is selected, -1 is stored as it is.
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
