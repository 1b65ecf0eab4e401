Namespace TMS_Sample.TMS_Sample
    ''' <summary>
    ''' The Configuration dialog. SetConfigData loads a StructByStep into the controls and
    ''' GetConfigData writes the controls back into one, so the caller's object changes only when it
    ''' asks for the result after OK.
    ''' </summary>
    Public Class ConfigureForm
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' AddRadios creates these arrays in the constructor. An array index is the value kept in
        ''' the matching StructByStep nRadio_ field; for example, rdoScanningMedia(0) is Check and
        ''' (1) is Card.
        ''' </summary>
        Private ReadOnly rdoScanningMedia As RadioButton()
        Private ReadOnly rdoLightSourceToScan As RadioButton()
        Private ReadOnly rdoRGBColorDepth As RadioButton()
        Private ReadOnly rdoIRColorDepth As RadioButton()
        ''' <summary>
        ''' The item order, 600 down to 100 dpi, is what nCombo_Resolution indexes, so reordering
        ''' the items changes the meaning of stored indices.
        ''' </summary>
        Private ReadOnly cmbResolution As New ComboBox()
        ''' <summary>
        ''' The range 1 to 255 is set in the constructor so that the value always fits the Byte
        ''' field in StructByStep.
        ''' </summary>
        Private ReadOnly numNumberOfDocuments As New NumericUpDown()
        Private ReadOnly chkScanSaveFile As New CheckBox()
        Private ReadOnly rdoMICRFont As RadioButton()
        Private ReadOnly chkMICRClearSpace As New CheckBox()
        Private ReadOnly chkMICRSaveFile As New CheckBox()
        Private ReadOnly cmbWaterfallMode As New ComboBox()
        Private ReadOnly rdoActivationMode As RadioButton()
        Private ReadOnly chkConfirmationByUser As New CheckBox()
        Private ReadOnly chkIqaDetect As New CheckBox()
        Private ReadOnly chkIqaCancel As New CheckBox()
        ''' <summary>
        ''' Items Main, Sub and Reject are indices 0 to 2. An index of -1 leaves nothing selected.
        ''' </summary>
        Private ReadOnly cmbIqaEjectPocket As New ComboBox()
        ''' <summary>
        ''' The 16 IQA tests in the order of the IQA Result window.
        ''' </summary>
        Private ReadOnly chkIqaTests(15) As CheckBox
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
        ''' The constructor builds four columns at x 10, 220, 430 and 640. Resetting m_ptNext starts
        ''' each column at the top, and AddControls stacks the group boxes below one another within
        ''' it.
        ''' </summary>
        Public Sub New()
            ' The names are matched to chkIqaTests by index, and SetConfigData and GetConfigData
            ' map the same indices to StructByStep fields. The list must hold one name per box;
            ' the loop runs to chkIqaTests.Length, so a shorter list would throw.
            Dim strIqaTests As String() = {"Under Size", "Over Size", "Min Compressed Size", "Max Compressed Size", _
                "Front Rear Mismatch", "Too Light", "Too Dark", "Horizontal Streaks", "Spot Noise", "Out of Focus", _
                "Doc Corners", "Doc Edges", "Framing Error", "Skew", "Carbon Strip", "Piggyback"}

            Text = "Configuration"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ' The size fits the four 200-pixel columns and the buttons placed at y 435.
            ClientSize = New Size(850, 470)

            rdoScanningMedia = AddRadios("Scanning Media", "Check", "Card")
            rdoLightSourceToScan = AddRadios("Light Source", "RGB", "IR", "RGB + IR")
            rdoRGBColorDepth = AddRadios("RGB Color Depth", "24 bit color", "8 bit gray", "1 bit")
            rdoIRColorDepth = AddRadios("IR Color Depth", "8 bit gray", "1 bit")

            m_ptNext = New Point(220, 10)
            cmbResolution.DropDownStyle = ComboBoxStyle.DropDownList
            cmbResolution.Items.AddRange(New Object() {"600 dpi", "300 dpi", "240 dpi", "200 dpi", "120 dpi", "100 dpi"})
            AddControls("Resolution", cmbResolution)
            numNumberOfDocuments.Minimum = 1
            ' A maximum of 255 is the Byte limit, which keeps the CByte conversion in
            ' GetConfigData from overflowing.
            numNumberOfDocuments.Maximum = 255
            AddControls("Number of Documents", numNumberOfDocuments)
            chkScanSaveFile.Text = "Save image files"
            AddControls("Image", chkScanSaveFile)
            rdoMICRFont = AddRadios("MICR Font", "E13B", "CMC7")
            chkMICRClearSpace.Text = "Clear space"
            chkMICRSaveFile.Text = "Save MICR file"
            AddControls("MICR", chkMICRClearSpace, chkMICRSaveFile)

            m_ptNext = New Point(430, 10)
            cmbWaterfallMode.DropDownStyle = ComboBoxStyle.DropDownList
            cmbWaterfallMode.Items.AddRange(New Object() {"Off", "MICR", "Barcode"})
            AddControls("Waterfall", cmbWaterfallMode)
            rdoActivationMode = AddRadios("Activation", "Auto", "Manual")
            chkConfirmationByUser.Text = "Confirmation by user"
            AddControls("Confirmation", chkConfirmationByUser)
            chkIqaDetect.Text = "Detect IQA error"
            chkIqaCancel.Text = "Cancel on IQA error"
            AddControls("IQA", chkIqaDetect, chkIqaCancel)
            cmbIqaEjectPocket.DropDownStyle = ComboBoxStyle.DropDownList
            cmbIqaEjectPocket.Items.AddRange(New Object() {"Main", "Sub", "Reject"})
            AddControls("IQA Eject Pocket", cmbIqaEjectPocket)

            m_ptNext = New Point(640, 10)
            For i As Integer = 0 To chkIqaTests.Length - 1
                chkIqaTests(i) = New CheckBox()
                chkIqaTests(i).Text = strIqaTests(i)
            Next
            AddControls("IQA Tests", chkIqaTests)

            btnOK.Text = "OK"
            ' Because the buttons set DialogResult, clicking one closes a dialog opened with
            ' ShowDialog and returns that result; no click handlers are needed.
            btnOK.DialogResult = DialogResult.OK
            btnOK.SetBounds(650, 435, 90, 25)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.SetBounds(750, 435, 90, 25)
            Controls.Add(btnOK)
            Controls.Add(btnCancel)
            AcceptButton = btnOK
            CancelButton = btnCancel

            ' Only the Card button is hooked. Radios in one group uncheck each other, so choosing
            ' Check also raises Card's CheckedChanged, and both directions reach UpdateCardIR.
            AddHandler rdoScanningMedia(1).CheckedChanged, AddressOf UpdateCardIR
        End Sub

        ''' <summary>
        ''' Adds a group box holding the controls one under another, below the previous group box.
        ''' </summary>
        Private Sub AddControls(ByVal strTitle As String, ByVal ParamArray ctls As Control())
            ' The height is 22 plus 24 per control. For three radios this is 94 pixels, with the
            ' controls at y 18, 42 and 66 inside the box.
            Dim grp As New GroupBox()
            grp.Text = strTitle
            grp.SetBounds(m_ptNext.X, m_ptNext.Y, 200, 22 + ctls.Length * 24)
            For i As Integer = 0 To ctls.Length - 1
                ctls(i).SetBounds(10, 18 + i * 24, 180, 22)
                grp.Controls.Add(ctls(i))
            Next
            Controls.Add(grp)
            ' The next box starts 6 pixels below this one. A two-radio box at y 10 is 70 high, so
            ' the next box goes at y 86.
            m_ptNext.Y += grp.Height + 6
        End Sub

        ''' <summary>
        ''' Adds a group box of radio buttons, which makes them one choice.
        ''' </summary>
        Private Function AddRadios(ByVal strTitle As String, ByVal ParamArray strTexts As String()) As RadioButton()
            Dim rdos(strTexts.Length - 1) As RadioButton
            For i As Integer = 0 To strTexts.Length - 1
                rdos(i) = New RadioButton()
                rdos(i).Text = strTexts(i)
            Next
            ' WinForms makes radio buttons exclusive within their container, so one GroupBox per
            ' call keeps each set a separate choice.
            AddControls(strTitle, rdos)
            Return rdos
        End Function

        ''' <summary>
        ''' An index outside the array, such as -1, or 5 for a two-button group, checks nothing and
        ''' leaves the group unselected.
        ''' </summary>
        Private Shared Sub SelectRadio(ByVal rdos As RadioButton(), ByVal nIndex As Integer)
            If nIndex >= 0 AndAlso nIndex < rdos.Length Then
                rdos(nIndex).Checked = True
            End If
        End Sub

        ''' <summary>
        ''' Returns the first checked index. If nothing is checked it returns nDefault, which
        ''' GetConfigData sets to the stored value so that value is kept.
        ''' </summary>
        Private Shared Function SelectedRadio(ByVal rdos As RadioButton(), ByVal nDefault As Integer) As Integer
            For i As Integer = 0 To rdos.Length - 1
                If rdos(i).Checked Then
                    Return i
                End If
            Next
            Return nDefault
        End Function

        ''' <summary>
        ''' RGB + IR stays enabled if one-pass card IR is supported or Check is chosen. When it
        ''' becomes disabled while checked, the selection moves to RGB; for example, choosing Card
        ''' without support switches RGB + IR to RGB.
        ''' </summary>
        Private Sub UpdateCardIR(ByVal sender As Object, ByVal e As EventArgs)
            Dim bEnabled As Boolean = m_bIsScanningCardIR1PassSupported OrElse Not rdoScanningMedia(1).Checked
            rdoLightSourceToScan(2).Enabled = bEnabled
            If Not bEnabled AndAlso rdoLightSourceToScan(2).Checked Then
                rdoLightSourceToScan(0).Checked = True
            End If
        End Sub

        Public Sub SetConfigData(ByVal objConfigData As StructByStep)
            ' The support flag is stored before the radios are set, because UpdateCardIR at the
            ' end reads it.
            m_bIsScanningCardIR1PassSupported = objConfigData.bIsScanningCardIR1PassSupported
            SelectRadio(rdoScanningMedia, objConfigData.nRadio_ScanningMedia)
            SelectRadio(rdoLightSourceToScan, objConfigData.nRadio_LightSourceToScan)
            SelectRadio(rdoRGBColorDepth, objConfigData.nRadio_RGBColorDepth)
            SelectRadio(rdoIRColorDepth, objConfigData.nRadio_IRColorDepth)
            ' ComboBox.SelectedIndex throws for anything outside -1 to the item count minus one.
            ' The stored value must therefore be -1 to 5, where -1 clears the selection.
            cmbResolution.SelectedIndex = objConfigData.nCombo_Resolution
            ' NumericUpDown.Value throws below Minimum, so a stored 0 is raised to 1 before
            ' assignment.
            numNumberOfDocuments.Value = Math.Max(numNumberOfDocuments.Minimum, objConfigData.byNumeric_NumberOfDocuments)
            chkScanSaveFile.Checked = objConfigData.bCheck_Scan_SaveFile
            SelectRadio(rdoMICRFont, objConfigData.nRadio_MICRFont)
            chkMICRClearSpace.Checked = objConfigData.bCheck_MICR_ClearSpace
            chkMICRSaveFile.Checked = objConfigData.bCheck_MICR_SaveFile
            cmbWaterfallMode.SelectedIndex = objConfigData.nCombo_WaterfallMode
            SelectRadio(rdoActivationMode, objConfigData.nRadio_ActivationMode)
            chkConfirmationByUser.Checked = objConfigData.bCheck_ConfirmationByUser
            chkIqaDetect.Checked = objConfigData.bCheck_IQA_Detect
            chkIqaCancel.Checked = objConfigData.bCheck_IQA_Cancel
            ' The default of -1 shows no pocket selected, and GetConfigData writes -1 back unless
            ' the user picks one.
            cmbIqaEjectPocket.SelectedIndex = objConfigData.nCombo_IqaEjectPocket
            chkIqaTests(0).Checked = objConfigData.bCheck_IQA_UnderSize
            chkIqaTests(1).Checked = objConfigData.bCheck_IQA_OverSize
            chkIqaTests(2).Checked = objConfigData.bCheck_IQA_MinCompressed
            chkIqaTests(3).Checked = objConfigData.bCheck_IQA_MaxCompressed
            chkIqaTests(4).Checked = objConfigData.bCheck_IQA_FrontRearMismatch
            chkIqaTests(5).Checked = objConfigData.bCheck_IQA_TooLight
            chkIqaTests(6).Checked = objConfigData.bCheck_IQA_TooDark
            chkIqaTests(7).Checked = objConfigData.bCheck_IQA_HorizontalStreaks
            chkIqaTests(8).Checked = objConfigData.bCheck_IQA_SpotNoise
            chkIqaTests(9).Checked = objConfigData.bCheck_IQA_OutOfFocus
            chkIqaTests(10).Checked = objConfigData.bCheck_IQA_DocCorners
            chkIqaTests(11).Checked = objConfigData.bCheck_IQA_DocEdges
            chkIqaTests(12).Checked = objConfigData.bCheck_IQA_FramingError
            chkIqaTests(13).Checked = objConfigData.bCheck_IQA_Skew
            chkIqaTests(14).Checked = objConfigData.bCheck_IQA_CarbonStrip
            chkIqaTests(15).Checked = objConfigData.bCheck_IQA_Piggyback
            ' Setting Checked raises CheckedChanged only when the Card state actually changes. The
            ' direct call applies the support flag even when it does not.
            UpdateCardIR(Nothing, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Radio groups fall back to the object's current values, while combo fields take
        ''' SelectedIndex directly, which is -1 when nothing is chosen.
        ''' bIsScanningCardIR1PassSupported is only read, never written back.
        ''' </summary>
        Public Sub GetConfigData(ByRef objConfigData As StructByStep)
            objConfigData.nRadio_ScanningMedia = SelectedRadio(rdoScanningMedia, objConfigData.nRadio_ScanningMedia)
            objConfigData.nRadio_LightSourceToScan = SelectedRadio(rdoLightSourceToScan, objConfigData.nRadio_LightSourceToScan)
            objConfigData.nRadio_RGBColorDepth = SelectedRadio(rdoRGBColorDepth, objConfigData.nRadio_RGBColorDepth)
            objConfigData.nRadio_IRColorDepth = SelectedRadio(rdoIRColorDepth, objConfigData.nRadio_IRColorDepth)
            objConfigData.nCombo_Resolution = cmbResolution.SelectedIndex
            objConfigData.byNumeric_NumberOfDocuments = CByte(numNumberOfDocuments.Value)
            objConfigData.bCheck_Scan_SaveFile = chkScanSaveFile.Checked
            objConfigData.nRadio_MICRFont = SelectedRadio(rdoMICRFont, objConfigData.nRadio_MICRFont)
            objConfigData.bCheck_MICR_ClearSpace = chkMICRClearSpace.Checked
            objConfigData.bCheck_MICR_SaveFile = chkMICRSaveFile.Checked
            objConfigData.nCombo_WaterfallMode = cmbWaterfallMode.SelectedIndex
            objConfigData.nRadio_ActivationMode = SelectedRadio(rdoActivationMode, objConfigData.nRadio_ActivationMode)
            objConfigData.bCheck_ConfirmationByUser = chkConfirmationByUser.Checked
            objConfigData.bCheck_IQA_Detect = chkIqaDetect.Checked
            objConfigData.bCheck_IQA_Cancel = chkIqaCancel.Checked
            objConfigData.nCombo_IqaEjectPocket = cmbIqaEjectPocket.SelectedIndex
            objConfigData.bCheck_IQA_UnderSize = chkIqaTests(0).Checked
            objConfigData.bCheck_IQA_OverSize = chkIqaTests(1).Checked
            objConfigData.bCheck_IQA_MinCompressed = chkIqaTests(2).Checked
            objConfigData.bCheck_IQA_MaxCompressed = chkIqaTests(3).Checked
            objConfigData.bCheck_IQA_FrontRearMismatch = chkIqaTests(4).Checked
            objConfigData.bCheck_IQA_TooLight = chkIqaTests(5).Checked
            objConfigData.bCheck_IQA_TooDark = chkIqaTests(6).Checked
            objConfigData.bCheck_IQA_HorizontalStreaks = chkIqaTests(7).Checked
            objConfigData.bCheck_IQA_SpotNoise = chkIqaTests(8).Checked
            objConfigData.bCheck_IQA_OutOfFocus = chkIqaTests(9).Checked
            objConfigData.bCheck_IQA_DocCorners = chkIqaTests(10).Checked
            objConfigData.bCheck_IQA_DocEdges = chkIqaTests(11).Checked
            objConfigData.bCheck_IQA_FramingError = chkIqaTests(12).Checked
            objConfigData.bCheck_IQA_Skew = chkIqaTests(13).Checked
            objConfigData.bCheck_IQA_CarbonStrip = chkIqaTests(14).Checked
            objConfigData.bCheck_IQA_Piggyback = chkIqaTests(15).Checked
        End Sub
    End Class
End Namespace
