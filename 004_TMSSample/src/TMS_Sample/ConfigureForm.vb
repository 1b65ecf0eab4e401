Namespace TMS_Sample.TMS_Sample
''' <summary>
''' The Configuration dialog. SetConfigData loads a StructByStep into the controls and
''' GetConfigData writes the controls back into one, so the caller's object changes only when it
''' asks for the result after OK.
''' </summary>
Public Class ConfigureForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled in New by AddRadios, and ReadOnly allows the assignment only there; each button's
    ''' index is the value the matching StructByStep field holds, so rdoScanningMedia(0) is Check
    ''' and rdoScanningMedia(1) is Card.
    ''' </summary>
    Private ReadOnly rdoScanningMedia As RadioButton()
    Private ReadOnly rdoLightSourceToScan As RadioButton()
    Private ReadOnly rdoRGBColorDepth As RadioButton()
    Private ReadOnly rdoIRColorDepth As RadioButton()
    ''' <summary>
    ''' Items 0 to 5 are in the same order as nCombo_Resolution, so SelectedIndex is copied across
    ''' without translation.
    ''' </summary>
    Private ReadOnly cmbResolution As New ComboBox()
    ''' <summary>
    ''' New limits it to 1 to 255, which keeps the value within what byNumeric_NumberOfDocuments, a
    ''' Byte, can hold.
    ''' </summary>
    Private ReadOnly numNumberOfDocuments As New NumericUpDown()
    Private ReadOnly chkScanSaveFile As New CheckBox()
    Private ReadOnly rdoMICRFont As RadioButton()
    Private ReadOnly chkMICRClearSpace As New CheckBox()
    Private ReadOnly chkMICRSaveFile As New CheckBox()
    Private ReadOnly chkBTSymbolCodabar As New CheckBox()
    Private ReadOnly chkBTSymbolCode128 As New CheckBox()
    Private ReadOnly chkBTSymbolCode39 As New CheckBox()
    Private ReadOnly chkBTSymbolITF As New CheckBox()
    Private ReadOnly chkBTSymbolEAN As New CheckBox()
    Private ReadOnly chkBTSymbolUPCA As New CheckBox()
    Private ReadOnly chkBTSymbolUPCE As New CheckBox()
    Private ReadOnly chkBADetect As New CheckBox()
    Private ReadOnly chkBACancel As New CheckBox()
    Private ReadOnly cmbBAEjectPocket As New ComboBox()
    Private ReadOnly chkPIDetect As New CheckBox()
    Private ReadOnly chkPICancel As New CheckBox()
    Private ReadOnly cmbPIEjectPocket As New ComboBox()
    Private ReadOnly chkNODetect As New CheckBox()
    Private ReadOnly chkNOCancel As New CheckBox()
    Private ReadOnly cmbNOEjectPocket As New ComboBox()
    Private ReadOnly chkDFDetect As New CheckBox()
    Private ReadOnly chkDFCancel As New CheckBox()
    Private ReadOnly cmbDFEjectPocket As New ComboBox()
    Private ReadOnly chkNDDetect As New CheckBox()
    Private ReadOnly chkNDCancel As New CheckBox()
    Private ReadOnly cmbNDEjectPocket As New ComboBox()
    Private ReadOnly chkBDDetect As New CheckBox()
    Private ReadOnly chkBDCancel As New CheckBox()
    Private ReadOnly cmbBDEjectPocket As New ComboBox()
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
    ''' Builds every control in code, in three columns of group boxes, plus OK and Cancel buttons
    ''' whose DialogResult closes the modal dialog with that result.
    ''' </summary>
    Public Sub New()
        Text = "Configuration"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(640, 560)

        rdoScanningMedia = AddRadios("Scanning Media", "Check", "Card")
        rdoLightSourceToScan = AddRadios("Light Source", "RGB", "IR", "RGB + IR")
        rdoRGBColorDepth = AddRadios("RGB Color Depth", "24 bit color", "8 bit gray", "1 bit")
        rdoIRColorDepth = AddRadios("IR Color Depth", "8 bit gray", "1 bit")
        ' DropDownList lets the user pick only from the listed items, so SelectedIndex is the only
        ' value read back.
        cmbResolution.DropDownStyle = ComboBoxStyle.DropDownList
        cmbResolution.Items.AddRange(New Object() {"600 dpi", "300 dpi", "240 dpi", "200 dpi", "120 dpi", "100 dpi"})
        AddControls("Resolution", cmbResolution)
        numNumberOfDocuments.Minimum = 1
        numNumberOfDocuments.Maximum = 255
        AddControls("Number of Documents", numNumberOfDocuments)

        ' Moving m_ptNext back to the top at a new x starts the second column; the third column
        ' starts the same way at x 430.
        m_ptNext = New Point(220, 10)
        chkScanSaveFile.Text = "Save image files"
        AddControls("Image", chkScanSaveFile)
        rdoMICRFont = AddRadios("MICR Font", "E13B", "CMC7")
        chkMICRClearSpace.Text = "Clear space"
        chkMICRSaveFile.Text = "Save MICR file"
        AddControls("MICR", chkMICRClearSpace, chkMICRSaveFile)
        chkBTSymbolCodabar.Text = "Codabar"
        chkBTSymbolCode128.Text = "Code 128"
        chkBTSymbolCode39.Text = "Code 39"
        chkBTSymbolITF.Text = "ITF"
        chkBTSymbolEAN.Text = "EAN"
        chkBTSymbolUPCA.Text = "UPC-A"
        chkBTSymbolUPCE.Text = "UPC-E"
        AddControls("Barcode Symbols", chkBTSymbolCodabar, chkBTSymbolCode128, chkBTSymbolCode39, chkBTSymbolITF, chkBTSymbolEAN, chkBTSymbolUPCA, chkBTSymbolUPCE)
        AddErrorOption("No Barcode", chkBADetect, chkBACancel, cmbBAEjectPocket)

        m_ptNext = New Point(430, 10)
        AddErrorOption("Paper Mis-insertion", chkPIDetect, chkPICancel, cmbPIEjectPocket)
        AddErrorOption("Noise", chkNODetect, chkNOCancel, cmbNOEjectPocket)
        AddErrorOption("Double Feed", chkDFDetect, chkDFCancel, cmbDFEjectPocket)
        AddErrorOption("No MICR Data", chkNDDetect, chkNDCancel, cmbNDEjectPocket)
        AddErrorOption("Bad MICR Data", chkBDDetect, chkBDCancel, cmbBDEjectPocket)

        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(440, 525, 90, 25)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.SetBounds(540, 525, 90, 25)
        Controls.Add(btnOK)
        Controls.Add(btnCancel)
        ' Enter presses OK and Esc presses Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel

        ' Only the Card button is hooked. The radios in one group box exclude each other, so
        ' choosing Check unticks Card and raises this same CheckedChanged, and one handler sees
        ' both changes.
        AddHandler rdoScanningMedia(1).CheckedChanged, AddressOf UpdateCardIR
    End Sub

    ''' <summary>
    ''' Adds a group box holding the controls one under another, below the previous group box.
    ''' </summary>
    Private Sub AddControls(ByVal strTitle As String, ByVal ParamArray ctls As Control())
        Dim grp As New GroupBox()
        grp.Text = strTitle
        ' The height is 22 for the title plus 24 per control; three radios give 22 + 3 * 24 = 94.
        grp.SetBounds(m_ptNext.X, m_ptNext.Y, 200, 22 + ctls.Length * 24)
        For i As Integer = 0 To ctls.Length - 1
            ' Controls are placed 24 apart from y 18 inside the box, each 180 wide.
            ctls(i).SetBounds(10, 18 + i * 24, 180, 22)
            grp.Controls.Add(ctls(i))
        Next
        Controls.Add(grp)
        ' The 6-pixel gap puts the next group box below this one; after a box 94 high, y moves on
        ' by 100.
        m_ptNext.Y += grp.Height + 6
    End Sub

    ''' <summary>
    ''' Adds a group box of radio buttons, which makes them one choice.
    ''' </summary>
    Private Function AddRadios(ByVal strTitle As String, ByVal ParamArray strTexts As String()) As RadioButton()
        ' VB array bounds are upper indices, so Length - 1 gives exactly one button per text.
        Dim rdos(strTexts.Length - 1) As RadioButton
        For i As Integer = 0 To strTexts.Length - 1
            rdos(i) = New RadioButton()
            rdos(i).Text = strTexts(i)
        Next
        ' The button array itself is passed as the ParamArray; placing the buttons in one group
        ' box is what lets Windows Forms tick only one of them at a time.
        AddControls(strTitle, rdos)
        Return rdos
    End Function

    ''' <summary>
    ''' Adds the group box of one fault: detect it, cancel the remaining documents, and the pocket
    ''' (index 0 the first, 1 the third).
    ''' </summary>
    Private Sub AddErrorOption(ByVal strTitle As String, ByVal chkDetect As CheckBox, ByVal chkCancel As CheckBox, ByVal cmbEjectPocket As ComboBox)
        chkDetect.Text = "Detect"
        chkCancel.Text = "Cancel"
        ' Like the resolution list, this allows only the listed items, so SelectedIndex is the
        ' only value read back.
        cmbEjectPocket.DropDownStyle = ComboBoxStyle.DropDownList
        cmbEjectPocket.Items.AddRange(New Object() {"1st pocket", "3rd pocket"})
        AddControls(strTitle, chkDetect, chkCancel, cmbEjectPocket)
    End Sub

    Private Shared Sub SelectRadio(ByVal rdos As RadioButton(), ByVal nIndex As Integer)
        ' An index outside the group, such as 3 for a three-button group or -1, is ignored and
        ' leaves the current choice as it was.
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
        ' When no button is ticked the caller's previous value comes back, so GetConfigData never
        ' writes -1 for a radio group.
        Return nDefault
    End Function

    Private Sub UpdateCardIR(ByVal sender As Object, ByVal e As EventArgs)
        ' RGB + IR stays enabled if the device supports the one-pass card scan or if Check is
        ' chosen; with no support and Card chosen it is disabled.
        Dim bEnabled As Boolean = m_bIsScanningCardIR1PassSupported OrElse Not rdoScanningMedia(1).Checked
        rdoLightSourceToScan(2).Enabled = bEnabled
        ' A disabled button can still be ticked from code, for example by SetConfigData, so the
        ' choice falls back to RGB and the settings never ask for RGB + IR on a card without
        ' support.
        If Not bEnabled AndAlso rdoLightSourceToScan(2).Checked Then
            rdoLightSourceToScan(0).Checked = True
        End If
    End Sub

    Public Sub SetConfigData(ByVal objConfigData As StructByStep)
        ' This must be set first, because ticking Card on the next line raises CheckedChanged and
        ' UpdateCardIR reads this flag.
        m_bIsScanningCardIR1PassSupported = objConfigData.bIsScanningCardIR1PassSupported
        SelectRadio(rdoScanningMedia, objConfigData.nRadio_ScanningMedia)
        ' With Card already chosen and no support, this can tick the RGB + IR button that was just
        ' disabled; the UpdateCardIR call at the end moves the choice back to RGB.
        SelectRadio(rdoLightSourceToScan, objConfigData.nRadio_LightSourceToScan)
        SelectRadio(rdoRGBColorDepth, objConfigData.nRadio_RGBColorDepth)
        SelectRadio(rdoIRColorDepth, objConfigData.nRadio_IRColorDepth)
        ' ComboBox.SelectedIndex accepts only -1 up to the last index, so a stored value outside
        ' -1 to 5 throws ArgumentOutOfRangeException here.
        cmbResolution.SelectedIndex = objConfigData.nCombo_Resolution
        ' NumericUpDown.Value throws below Minimum, so a stored 0 is raised to 1; a Byte can never
        ' exceed the maximum of 255.
        numNumberOfDocuments.Value = Math.Max(numNumberOfDocuments.Minimum, objConfigData.byNumeric_NumberOfDocuments)
        chkScanSaveFile.Checked = objConfigData.bCheck_Scan_SaveFile
        SelectRadio(rdoMICRFont, objConfigData.nRadio_MICRFont)
        chkMICRClearSpace.Checked = objConfigData.bCheck_MICR_ClearSpace
        chkMICRSaveFile.Checked = objConfigData.bCheck_MICR_SaveFile
        chkBTSymbolCodabar.Checked = objConfigData.bCheck_BT_SymbolCodabar
        chkBTSymbolCode128.Checked = objConfigData.bCheck_BT_SymbolCode128
        chkBTSymbolCode39.Checked = objConfigData.bCheck_BT_SymbolCode39
        chkBTSymbolITF.Checked = objConfigData.bCheck_BT_SymbolITF
        chkBTSymbolEAN.Checked = objConfigData.bCheck_BT_SymbolEAN
        chkBTSymbolUPCA.Checked = objConfigData.bCheck_BT_SymbolUPCA
        chkBTSymbolUPCE.Checked = objConfigData.bCheck_BT_SymbolUPCE
        chkBADetect.Checked = objConfigData.bCheck_BA_Detect
        chkBACancel.Checked = objConfigData.bCheck_BA_Cancel
        ' Each eject pocket combo holds two items, so these indices must be -1, 0 or 1.
        cmbBAEjectPocket.SelectedIndex = objConfigData.nCombo_BA_EjectPocket
        chkPIDetect.Checked = objConfigData.bCheck_PI_Detect
        chkPICancel.Checked = objConfigData.bCheck_PI_Cancel
        cmbPIEjectPocket.SelectedIndex = objConfigData.nCombo_PI_EjectPocket
        chkNODetect.Checked = objConfigData.bCheck_NO_Detect
        chkNOCancel.Checked = objConfigData.bCheck_NO_Cancel
        cmbNOEjectPocket.SelectedIndex = objConfigData.nCombo_NO_EjectPocket
        chkDFDetect.Checked = objConfigData.bCheck_DF_Detect
        chkDFCancel.Checked = objConfigData.bCheck_DF_Cancel
        cmbDFEjectPocket.SelectedIndex = objConfigData.nCombo_DF_EjectPocket
        chkNDDetect.Checked = objConfigData.bCheck_ND_Detect
        chkNDCancel.Checked = objConfigData.bCheck_ND_Cancel
        cmbNDEjectPocket.SelectedIndex = objConfigData.nCombo_ND_EjectPocket
        chkBDDetect.Checked = objConfigData.bCheck_BD_Detect
        chkBDCancel.Checked = objConfigData.bCheck_BD_Cancel
        cmbBDEjectPocket.SelectedIndex = objConfigData.nCombo_BD_EjectPocket
        ' Runs once more after every control is set, because the handler fires only when the Card
        ' button changes and the light source was ticked after that.
        UpdateCardIR(Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Writes into the caller's object field by field; bIsScanningCardIR1PassSupported is not
    ''' written, so it keeps the value the caller set.
    ''' </summary>
    Public Sub GetConfigData(ByRef objConfigData As StructByStep)
        objConfigData.nRadio_ScanningMedia = SelectedRadio(rdoScanningMedia, objConfigData.nRadio_ScanningMedia)
        objConfigData.nRadio_LightSourceToScan = SelectedRadio(rdoLightSourceToScan, objConfigData.nRadio_LightSourceToScan)
        objConfigData.nRadio_RGBColorDepth = SelectedRadio(rdoRGBColorDepth, objConfigData.nRadio_RGBColorDepth)
        objConfigData.nRadio_IRColorDepth = SelectedRadio(rdoIRColorDepth, objConfigData.nRadio_IRColorDepth)
        ' SelectedIndex is -1 when nothing is chosen, and that -1 is stored unchanged, unlike the
        ' radio groups, which keep the previous value.
        objConfigData.nCombo_Resolution = cmbResolution.SelectedIndex
        ' The control's limits of 1 to 255 keep the value within the range CByte can convert.
        objConfigData.byNumeric_NumberOfDocuments = CByte(numNumberOfDocuments.Value)
        objConfigData.bCheck_Scan_SaveFile = chkScanSaveFile.Checked
        objConfigData.nRadio_MICRFont = SelectedRadio(rdoMICRFont, objConfigData.nRadio_MICRFont)
        objConfigData.bCheck_MICR_ClearSpace = chkMICRClearSpace.Checked
        objConfigData.bCheck_MICR_SaveFile = chkMICRSaveFile.Checked
        objConfigData.bCheck_BT_SymbolCodabar = chkBTSymbolCodabar.Checked
        objConfigData.bCheck_BT_SymbolCode128 = chkBTSymbolCode128.Checked
        objConfigData.bCheck_BT_SymbolCode39 = chkBTSymbolCode39.Checked
        objConfigData.bCheck_BT_SymbolITF = chkBTSymbolITF.Checked
        objConfigData.bCheck_BT_SymbolEAN = chkBTSymbolEAN.Checked
        objConfigData.bCheck_BT_SymbolUPCA = chkBTSymbolUPCA.Checked
        objConfigData.bCheck_BT_SymbolUPCE = chkBTSymbolUPCE.Checked
        objConfigData.bCheck_BA_Detect = chkBADetect.Checked
        objConfigData.bCheck_BA_Cancel = chkBACancel.Checked
        objConfigData.nCombo_BA_EjectPocket = cmbBAEjectPocket.SelectedIndex
        objConfigData.bCheck_PI_Detect = chkPIDetect.Checked
        objConfigData.bCheck_PI_Cancel = chkPICancel.Checked
        objConfigData.nCombo_PI_EjectPocket = cmbPIEjectPocket.SelectedIndex
        objConfigData.bCheck_NO_Detect = chkNODetect.Checked
        objConfigData.bCheck_NO_Cancel = chkNOCancel.Checked
        objConfigData.nCombo_NO_EjectPocket = cmbNOEjectPocket.SelectedIndex
        objConfigData.bCheck_DF_Detect = chkDFDetect.Checked
        objConfigData.bCheck_DF_Cancel = chkDFCancel.Checked
        objConfigData.nCombo_DF_EjectPocket = cmbDFEjectPocket.SelectedIndex
        objConfigData.bCheck_ND_Detect = chkNDDetect.Checked
        objConfigData.bCheck_ND_Cancel = chkNDCancel.Checked
        objConfigData.nCombo_ND_EjectPocket = cmbNDEjectPocket.SelectedIndex
        objConfigData.bCheck_BD_Detect = chkBDDetect.Checked
        objConfigData.bCheck_BD_Cancel = chkBDCancel.Checked
        objConfigData.nCombo_BD_EjectPocket = cmbBDEjectPocket.SelectedIndex
    End Sub
End Class
End Namespace
