' Runs a Windows Forms front end for a check and card scanner driven through a single CApp driver
' object. It initializes the device, pushes configuration into it and starts scans, then receives
' results through callbacks. Driver callbacks for images, MICR text, barcodes, status and errors
' read data from the driver and hand it to display delegates, which move to the UI thread before
' touching controls. Configuration lives in one shared StructByStep record: it is filled from the
' driver at load, edited by ConfigureForm, and converted back into scan, MICR, barcode and option
' parameter objects. Scanned images and MICR results can also be written to a ScanResult folder
' under the current directory, named by transaction number.
Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
    ''' <summary>
    ''' Main form: owns the driver object, the shared configuration record and the status objects,
    ''' and all scan results pass through it. Driver callbacks may arrive off the UI thread, so
    ''' image, MICR, barcode and message output goes through delegate fields. Their Impl methods
    ''' re-post themselves with Invoke or BeginInvoke when InvokeRequired is true.
    ''' </summary>
    Public Class TMS_SampleForm

        ''' <summary>
        ''' Only builds the designer controls; the driver, the delegates and the dialogs are created
        ''' later in the Load handler, so nothing here may touch m_objDriverControl.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Startup sequence whose order matters. The delegate fields are bound first because
        ''' InitializeDriver already shows messages through ShowMessage. The driver must be
        ''' initialized before InitializeConfigData reads parameters from it, and UpdateControls
        ''' runs last because it depends on the light-source setting loaded from the driver. If the
        ''' user gives up on initialization, the form closes and the rest is skipped.
        ''' </summary>
        Private Sub TMS_SampleForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Try

                ' Binding each delegate to its Impl method lets that same field be passed back to
                ' Invoke or BeginInvoke, which is how the Impl methods re-run themselves on the UI
                ' thread.
                ShowMessage = AddressOf ShowMessageImpl
                ShowErrorMessage = AddressOf ShowErrorMessageImpl
                DisplayImageData = AddressOf DisplayImageDataImpl
                DisplayMicrText = AddressOf DisplayMicrTextImpl
                DisplayBarcodeText = AddressOf DisplayBarcodeTextImpl

                ' These four objects are created once and reused: the status objects are refreshed
                ' in place by the status callbacks, and the config record is the one ConfigureForm
                ' edits and the callbacks read.
                m_objDriverControl = New CApp
                m_objConfigData = New StructByStep
                m_objDeviceStatus = New CDeviceStatus()
                m_objInkStatus = New CInkStatus()

                ' InitializeDriver returns False when the driver object is missing or the user
                ' presses Cancel on a retry prompt; closing the form is then the only way out of
                ' startup.
                If (Not InitializeDriver()) Then
                    Me.Close()
                    Return
                End If

                InitializeConfigData()

                LoadResourceString()

                ' Show followed by Hide creates the status dialog's window while leaving it
                ' invisible, so the Device Status button later only toggles visibility. Setting
                ' Owner ties the dialog to this form, so it closes and minimizes along with it.
                Me.m_DeviceStatusDlg = New DeviceStatusForm
                Me.m_DeviceStatusDlg.Owner = Me
                Me.m_DeviceStatusDlg.Show()
                Me.m_DeviceStatusDlg.Hide()
                ' The status objects were filled by InitializeDriver, so the hidden dialog already
                ' holds the startup values when it is first shown.
                Me.m_DeviceStatusDlg.DisplayDeviceStatus(m_objDeviceStatus)
                Me.m_DeviceStatusDlg.DisplayInkStatus(m_objInkStatus)

                ' Same create-then-hide pattern, but no data is loaded here; device info and
                ' counters are fetched each time the dialog is opened by its button.
                Me.m_DeviceInfoDlg = New DeviceInfoForm
                Me.m_DeviceInfoDlg.Owner = Me
                Me.m_DeviceInfoDlg.Show()
                Me.m_DeviceInfoDlg.Hide()

                UpdateControls()
            Catch ex As Exception
                ' Any exception thrown during startup ends with a message and the form closing,
                ' rather than leaving a partly initialized window open.
                ShowMessage(ex.Message, "Fail to Load Module", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
            End Try
        End Sub
        ''' <summary>
        ''' Called by the driver with the code of a failed operation. Each branch decides whether
        ''' the user must first clear a physical condition and whether CancelError must be sent.
        ''' Where it is sent, this happens only after the user has closed the message, because
        ''' ShowMessage and ShowErrorMessage block through Invoke. For cover open and for check
        ''' jams, it also waits until the polled status shows the condition gone.
        ''' </summary>
        Private Sub CallbackProcProcessError(ByVal errResult As ErrorCode)

            If (m_objDriverControl Is Nothing) Then
                Exit Sub
            End If

            ' Status value reused by the polling loops below; GetDeviceStatus refreshes it on each
            ' pass before the loop condition is tested.
            Dim asbStatus = New ASB()

            Select Case (errResult)
                ' When Cover open error occurs, you must call CancelError function after cover closed
                Case ErrorCode.MS_FM_ERR_COVEROPEN
                    ' The prompt repeats while the cover-open flag is still set after each status
                    ' read. Clicking OK with the cover still open therefore just shows the message
                    ' again, and CancelError runs only once the flag is clear.
                    Do
                        ShowMessage("Cover is open." & ControlChars.NewLine + "Close the cover and then click OK.", "Cover Open", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        m_objDriverControl.GetDeviceStatus(asbStatus)
                    Loop While ((asbStatus And ASB.ASB_COVER_OPEN) = ASB.ASB_COVER_OPEN)
                    'Cancel processing after the cover is closed.
                    m_objDriverControl.CancelError()

                ' A jam during check scanning (media index 0) is polled until the status reports
                ' all three masked bits at once. A jam during card scanning takes a single
                ' acknowledgment. Both paths end with CancelError.
                Case ErrorCode.MS_FM_ERR_PAPERJAM
                    'Paper Jam may occur while CancelError is processing
                    If (m_objConfigData.nRadio_ScanningMedia = 0) Then
                        ' The loop condition stays True while any one of the three masked bits is
                        ' missing. For example, a status with only the first two bits set shows
                        ' the prompt again.
                        Do
                            ShowMessage("Paper jam occurred." & ControlChars.NewLine + "Remove jammed paper and then click OK.", "Paper Jam Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            m_objDriverControl.GetDeviceStatus(asbStatus)
                        Loop While ((CInt(asbStatus) And 262144) <> 262144 OrElse (CInt(asbStatus) And 1073741824) <> 1073741824 OrElse (CInt(asbStatus) And 2097152) <> 2097152)
                        'Cancel processing after Paper Jam error state is finished.
                        m_objDriverControl.CancelError()
                    Else
                        ShowMessage("Paper jam occurred." & ControlChars.NewLine + "Remove jammed paper and then click OK.", "Paper Jam Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        'Cancel processing when Paper Jam occurs
                        m_objDriverControl.CancelError()
                    End If

                ' Access errors skip status polling: the message is shown and the error is
                ' cancelled straight away.
                Case ErrorCode.MS_FM_ERR_ACCESS
                    ShowErrorMessage(errResult)
                    'Cancel processing when MS_FM_ERR_ACCESS occurs
                    m_objDriverControl.CancelError()

                   'Those error should be ignored by callback flow because channel stops. So, callback does not need to be called. 
                Case ErrorCode.MS_FM_ERR_PAPERBADDATA, _
                     ErrorCode.MS_FM_ERR_PAPERNODATA, _
                     ErrorCode.MS_FM_ERR_PRINT_DATA_UNRECEIVE
                ' All remaining codes, including ones ShowErrorMessageImpl has no specific text
                ' for, are reported and then cancelled. The three codes in the empty Case above
                ' get neither a message nor CancelError.
                Case Else

                    ShowErrorMessage(errResult)
                    'Cancel processing
                    m_objDriverControl.CancelError()
            End Select
        End Sub
        ''' <summary>
        ''' Repaints all six picture boxes from the cached full-size bitmaps. Off the UI thread it
        ''' queues itself with BeginInvoke and returns at once, so CallbackProcImage does not wait
        ''' for drawing. Hidden boxes are drawn too, so only the layout chosen by UpdateControls
        ''' decides what the user sees. Boxes whose cached bitmap is Nothing get no new image.
        ''' </summary>
        Private Sub DisplayImageDataImpl()
            ' Make sure the form is not disposed while thread is execute this.
            If (InvokeRequired) Then
                BeginInvoke(DisplayImageData, New Object() {})
                Return
            End If
            DrawImage(stImage2Front, m_Image2Front)
            DrawImage(stImage2Back, m_Image2Back)
            DrawImage(stImage4RGBFront, m_Image4RGBFront)
            DrawImage(stImage4RGBBack, m_Image4RGBBack)
            DrawImage(stImage4IRFront, m_Image4IrFront)
            DrawImage(stImage4IRBack, m_Image4IrBack)
            ' Refresh forces an immediate repaint of the form and its children after all boxes
            ' have received their new scaled images.
            Refresh()

        End Sub
        ''' <summary>
        ''' Image callback: fetches the scanned sides from the driver into the cached bitmap fields,
        ''' then triggers a repaint. Resolution and color depth come from the driver's current scan
        ''' parameters, not from the config record, so each request matches the settings the driver
        ''' holds. The light-source index picks which fields are filled: 0 fetches RGB front and
        ''' back into the two-picture fields, 1 fetches IR into the same two fields, and 2 fetches
        ''' both kinds into the four-picture fields.
        ''' </summary>
        Private Sub CallbackProcImage()

            If (m_objDriverControl Is Nothing) Then
                Exit Sub
            End If

            ' Read once, so every side fetched in one callback agrees on whether a file is
            ' written.
            Dim bSave = m_objConfigData.bCheck_Scan_SaveFile

            Dim scanParam = New CScanParam()
            m_objDriverControl.GetScanParam(scanParam)

            ' Any other light-source value fetches nothing, yet DisplayImageData below still runs
            ' and redraws from whatever the caches hold.
            If (m_objConfigData.nRadio_LightSourceToScan = 0) Then
                UpdateImageData(ScanSide.FRONT, ImageType.RGB, scanParam.GetResolution(), scanParam.GetRGBColorDepth(), m_Image2Front, bSave)
                UpdateImageData(ScanSide.BACK, ImageType.RGB, scanParam.GetResolution(), scanParam.GetRGBColorDepth(), m_Image2Back, bSave)
            ElseIf (m_objConfigData.nRadio_LightSourceToScan = 1) Then
                UpdateImageData(ScanSide.FRONT, ImageType.IR1, scanParam.GetResolution(), scanParam.GetIRColorDepth(), m_Image2Front, bSave)
                UpdateImageData(ScanSide.BACK, ImageType.IR1, scanParam.GetResolution(), scanParam.GetIRColorDepth(), m_Image2Back, bSave)
            ElseIf (m_objConfigData.nRadio_LightSourceToScan = 2) Then
                UpdateImageData(ScanSide.FRONT, ImageType.RGB, scanParam.GetResolution(), scanParam.GetRGBColorDepth(), m_Image4RGBFront, bSave)
                UpdateImageData(ScanSide.BACK, ImageType.RGB, scanParam.GetResolution(), scanParam.GetRGBColorDepth(), m_Image4RGBBack, bSave)
                UpdateImageData(ScanSide.FRONT, ImageType.IR1, scanParam.GetResolution(), scanParam.GetIRColorDepth(), m_Image4IrFront, bSave)
                UpdateImageData(ScanSide.BACK, ImageType.IR1, scanParam.GetResolution(), scanParam.GetIRColorDepth(), m_Image4IrBack, bSave)
            End If

            'Ask UI thread to update image.
            DisplayImageData()
        End Sub
        ''' <summary>
        ''' MICR callback: reads the result from the driver once and passes the same object both to
        ''' the display and, when saving is enabled, to SaveMicrText. DisplayMicrText returns
        ''' immediately when it queues itself with BeginInvoke, so saving can run while the text box
        ''' update is still pending.
        ''' </summary>
        Private Sub CallbackProcMicr()

            If (m_objDriverControl Is Nothing) Then
                Exit Sub
            End If

            Dim micrData = New CMicrResult()
            ' A failed read is not handled here. The error code travels with the result, so the
            ' display shows the code's label and SaveMicrText reports it instead of writing a
            ' file.
            Dim errRetMicr = m_objDriverControl.GetMicr(micrData)
            'Ask UI thread to update MICR text.
            DisplayMicrText(errRetMicr, micrData)
            If (m_objConfigData.bCheck_MICR_SaveFile) Then
                SaveMicrText(errRetMicr, micrData)
            End If
        End Sub
        ''' <summary>
        ''' Shows the MICR string or, on any non-success code, the label from GetErrorString; for
        ''' example, MS_FM_ERR_MICR_FAILED shows ERR_MICR (-440). The BeginInvoke branch passes the
        ''' same arguments back through the delegate field, so the second run on the UI thread takes
        ''' the normal path.
        ''' </summary>
        Private Sub DisplayMicrTextImpl(ByVal errResult As ErrorCode, ByVal cMicrResult As CMicrResult)
            ' Make sure the form is not disposed while thread is execute this.
            If (InvokeRequired) Then
                BeginInvoke(DisplayMicrText, errResult, cMicrResult) 'Call DisplayMicrText at main thread.
                Return
            End If

            If (errResult = ErrorCode.MS_FM_ERR_SUCCESS) Then
                edtMicrText.Text = cMicrResult.GetMicrStr()
            Else
                edtMicrText.Text = GetErrorString(errResult)
            End If
        End Sub

        ''' <summary>
        ''' Barcode callback: same pattern as the MICR callback but with no file output. The result
        ''' object and its code are handed straight to the display delegate.
        ''' </summary>
        Private Sub CallbackProcBarcode()

            If (m_objDriverControl Is Nothing) Then
                Exit Sub
            End If

            Dim barcodeData = New CBarcodeResult()
            Dim errRetBarcode = m_objDriverControl.GetBarcode(barcodeData)
            'Ask UI thread to update Barcode text.
            DisplayBarcodeText(errRetBarcode, barcodeData)
        End Sub
        ''' <summary>
        ''' Writes the barcode data, or the error label for a non-success code, into the barcode box
        ''' after moving to the UI thread in the same way as the MICR display.
        ''' </summary>
        Private Sub DisplayBarcodeTextImpl(ByVal errResult As ErrorCode, ByVal cBarcodeResult As CBarcodeResult)
            ' Make sure the form is not disposed while thread is execute this.
            If (InvokeRequired) Then
                BeginInvoke(DisplayBarcodeText, errResult, cBarcodeResult) 'Call DisplayBarcodeText at main thread.
                Return
            End If

            If (errResult = ErrorCode.MS_FM_ERR_SUCCESS) Then
                edtBarcodeData.Text = cBarcodeResult.GetBarcodeData()
            Else
                edtBarcodeData.Text = GetErrorString(errResult)
            End If
        End Sub
        ''' <summary>
        ''' Refreshes the shared m_objDeviceStatus in place and pushes it to the status dialog only
        ''' when the read succeeds. On failure nothing is displayed and no error is reported.
        ''' </summary>
        Private Sub CallbackProcDeviceStatus()
            If (m_objDriverControl Is Nothing) Then
                Return
            End If

            Dim nRet = m_objDriverControl.GetDeviceStatusFunction(m_objDeviceStatus)
            If (nRet = ErrorCode.MS_FM_ERR_SUCCESS) Then
                Me.m_DeviceStatusDlg.DisplayDeviceStatus(m_objDeviceStatus)
            End If
        End Sub
        ''' <summary>
        ''' Same as the device-status callback, but for ink. The refreshed m_objInkStatus is also
        ''' what the Device Status button redisplays when it opens the dialog.
        ''' </summary>
        Private Sub CallbackProcInkStatus()
            If (m_objDriverControl Is Nothing) Then
                Return
            End If

            Dim nRet = m_objDriverControl.GetInkStatusFunction(m_objInkStatus)
            If (nRet = ErrorCode.MS_FM_ERR_SUCCESS) Then
                Me.m_DeviceStatusDlg.DisplayInkStatus(m_objInkStatus)
            End If
        End Sub

        ''' <summary>
        ''' Starts a scan of a check (media index 0) or a card (media index 1); any other media
        ''' value starts nothing. The previous results are cleared first because the new ones arrive
        ''' later through the image, MICR and barcode callbacks, not from this handler. Only a
        ''' failure to start is handled here: the error is shown, then CancelError is sent.
        ''' </summary>
        Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (m_objDriverControl Is Nothing) Then
                Exit Sub
            End If

            ' ClearImage disposes the displayed bitmaps and drops their caches, so images from the
            ' previous scan are not shown alongside the new ones.
            ClearImage()
            edtMicrText.Text = ""
            edtBarcodeData.Text = ""

            If (m_objConfigData.nRadio_ScanningMedia = 0) Then
                ' Results are not read here; after a successful start they come in through the
                ' callbacks registered in InitializeDriver.
                Dim errResult = m_objDriverControl.ScanCheck()
                If (errResult <> ErrorCode.MS_FM_ERR_SUCCESS) Then
                    ShowErrorMessage(errResult)
                    'Cancel processing when ScanCheck or ScanCard fails
                    m_objDriverControl.CancelError()
                    Return
                End If
            ElseIf (m_objConfigData.nRadio_ScanningMedia = 1) Then
                Dim errResult = m_objDriverControl.ScanCard()
                If (errResult <> ErrorCode.MS_FM_ERR_SUCCESS) Then
                    ShowErrorMessage(errResult)
                    ' Cancel processing when ScanCheck or ScanCard fails
                    m_objDriverControl.CancelError()
                    Return
                End If
            End If
        End Sub

        ''' <summary>
        ''' Exit always closes the form. ExitDevice is attempted only when a driver object exists,
        ''' and its failure is reported but does not stop the close.
        ''' </summary>
        Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim errResult As ErrorCode
            If (m_objDriverControl Is Nothing) Then
                Me.Close()
                Exit Sub
            End If

            errResult = m_objDriverControl.ExitDevice()
            If (errResult <> ErrorCode.MS_FM_ERR_SUCCESS) Then
                ShowErrorMessage(errResult)
            End If
            Me.Close()
        End Sub

        ''' <summary>
        ''' Asks the driver to stop a running scan. The flag is set before the error is shown so
        ''' that, for MS_FM_ERR_WITHOUT_CB, ShowErrorMessageImpl picks the "scanner is not in
        ''' operation" wording. That branch clears the flag again; any other failure code leaves it
        ''' set until a later WITHOUT_CB message consumes it.
        ''' </summary>
        Private Sub btnScanCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (m_objDriverControl Is Nothing) Then
                Exit Sub
            End If

            Dim errResult = m_objDriverControl.CancelScan()
            If (errResult <> ErrorCode.MS_FM_ERR_SUCCESS) Then
                m_bScanCancelError = True
                ShowErrorMessage(errResult)
                'Cancel processing when CancelScan fails
                m_objDriverControl.CancelError()
            End If
        End Sub

        ''' <summary>
        ''' Opens the configuration dialog on the shared record. Only on OK is the edited record
        ''' copied back and sent to the driver as four parameter groups, in scan, MICR, barcode,
        ''' option order; Cancel skips the copy-back and all driver updates. The conversions run
        ''' even without a driver object, and only the Set calls are skipped.
        ''' </summary>
        Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim cOptionDlg As ConfigureForm = New ConfigureForm
            cOptionDlg.SetConfigData(m_objConfigData)
            If cOptionDlg.ShowDialog(Me) = DialogResult.OK Then
                cOptionDlg.GetConfigData(m_objConfigData)

                '  Convert current configure setting to scan parameters and set the scan parameters into dll.
                Dim scanParam As CScanParam = New CScanParam
                ConvertConfigDataToScanParam(m_objConfigData, scanParam)
                If (Not (m_objDriverControl Is Nothing)) Then
                    m_objDriverControl.SetScanParam(scanParam)
                End If

                '  Convert current configure setting to MICR parameters and set the MICR parameters into dll.
                Dim micrParam As CMicrParam = New CMicrParam
                ConvertConfigDataToMicrParam(m_objConfigData, micrParam)
                If (Not (m_objDriverControl Is Nothing)) Then
                    m_objDriverControl.SetMicrParam(micrParam)
                End If

                '  Convert current configure setting to Barcode parameters and set the Barcode parameters into dll.
                Dim barcodeParam As CBarcodeParam = New CBarcodeParam
                ConvertConfigDataToBarcodeParam(m_objConfigData, barcodeParam)
                If (Not (m_objDriverControl Is Nothing)) Then
                    m_objDriverControl.SetBarcodeParam(barcodeParam)
                End If

                '  Convert current configure setting to Option parameters and set the Option parameters into dll.
                Dim optionParam As COptionParam = New COptionParam
                ConvertConfigDataToOptionParam(m_objConfigData, optionParam)
                If (Not (m_objDriverControl Is Nothing)) Then
                    m_objDriverControl.SetOptionParam(optionParam)
                End If

                ' The light-source choice may have switched between the two-picture and
                ' four-picture layouts, so the visible boxes are reset to match.
                UpdateControls()
            End If
        End Sub

        Private Sub btnMicrCleaning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (m_objDriverControl Is Nothing) Then
                Exit Sub
            End If

            ' On a failed start the error is shown and then cancelled, the same handling the scan
            ' button uses.
            Dim errResult = m_objDriverControl.CleaningMicr()
            If (errResult <> ErrorCode.MS_FM_ERR_SUCCESS) Then
                ShowErrorMessage(errResult)
                'Cancel processing when CleaningMicr fails
                m_objDriverControl.CancelError()
            End If
        End Sub

        ''' <summary>
        ''' Toggles the status dialog. Before showing it, the handler redisplays the cached status
        ''' and ink objects, which the status callbacks keep current, so no driver call is made
        ''' here.
        ''' </summary>
        Private Sub btnDeviceStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (m_DeviceStatusDlg Is Nothing) Then
                Exit Sub
            End If

            If (m_DeviceStatusDlg.Visible = False) Then
                Me.m_DeviceStatusDlg.DisplayDeviceStatus(m_objDeviceStatus)
                Me.m_DeviceStatusDlg.DisplayInkStatus(m_objInkStatus)
                Me.m_DeviceStatusDlg.Show()
            Else
                m_DeviceStatusDlg.Hide()
            End If
        End Sub

        ''' <summary>
        ''' Toggles the device info dialog. Each time it is opened, the device info and the
        ''' maintenance counter are fetched fresh. If either call fails, the error is shown,
        ''' CancelError is sent, and the dialog is not shown.
        ''' </summary>
        Private Sub btnDeviceInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (m_DeviceInfoDlg Is Nothing) Then
                Exit Sub
            End If
            If (m_DeviceInfoDlg.Visible = False) Then
                Dim nRet As ErrorCode
                Dim objDeviceInfo As CDeviceInfo = New CDeviceInfo
                nRet = m_objDriverControl.GetDeviceInfo(objDeviceInfo)
                If (nRet = ErrorCode.MS_FM_ERR_SUCCESS) Then
                    m_DeviceInfoDlg.DisplayDeviceInfo(objDeviceInfo)
                Else
                    ShowErrorMessage(nRet)
                    'Cancel processing when DeviceInfo fails
                    m_objDriverControl.CancelError()
                    Exit Sub
                End If

                Dim objCounter As CMaintenanceCounter = New CMaintenanceCounter
                nRet = m_objDriverControl.GetMaintenanceCounter(objCounter)
                If (nRet = ErrorCode.MS_FM_ERR_SUCCESS) Then
                    m_DeviceInfoDlg.DisplayMaintenanceCounter(objCounter)
                Else
                    ShowErrorMessage(nRet)
                    'Cancel processing when MaintenanceCounter fails
                    m_objDriverControl.CancelError()
                    Exit Sub
                End If
                m_DeviceInfoDlg.Show()
            Else
                m_DeviceInfoDlg.Hide()
            End If
        End Sub

        ''' <summary>
        ''' Opens the device, retrying for as long as the user clicks OK, then registers the
        ''' callbacks and fills the cached state. Callbacks are registered only after InitDevice has
        ''' succeeded. Returns False when there is no driver object or the user cancels a retry
        ''' prompt.
        ''' </summary>
        Private Function InitializeDriver() As Boolean
            If (m_objDriverControl Is Nothing) Then
                Return False
            End If

            Dim errRet As ErrorCode
            Dim eMbox As DialogResult
            Dim errMsg As String = Nothing
            eMbox = DialogResult.None
            errRet = m_objDriverControl.InitDevice()
            ' Each failed InitDevice shows one prompt. A module-load failure gets the
            ' driver-installation text; any other code gets the connection text with the code's
            ' label as the caption. OK retries and Cancel returns False.
            Do While (errRet <> ErrorCode.MS_FM_ERR_SUCCESS)
                If (errRet = ErrorCode.ERR_LOAD_MODULE) Then
                    eMbox = ShowMessage("Failed to load a module." & ControlChars.NewLine + "Please make sure the driver is installed.", "Fail to Load Module", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                Else
                    errMsg = GetErrorString(errRet)
                    eMbox = ShowMessage("Cannot communicate with the scanner." & ControlChars.NewLine + "Make sure the scanner is connected and is powered on.", errMsg, MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                End If

                If (eMbox = DialogResult.OK) Then
                    errRet = m_objDriverControl.InitDevice()
                Else
                    Return False
                End If
            Loop


            'Callback Setting 
            m_objDriverControl.SetProcessErrorCallback(AddressOf CallbackProcProcessError)
            ' These registered methods are the driver's way back into this form. Each one returns
            ' early when the driver object is Nothing, and the image, MICR, barcode and error
            ' callbacks route their UI work through the delegate fields.
            m_objDriverControl.SetImageCallback(AddressOf CallbackProcImage)
            m_objDriverControl.SetMicrCallback(AddressOf CallbackProcMicr)
            m_objDriverControl.SetBarcodeCallback(AddressOf CallbackProcBarcode)
            m_objDriverControl.SetDeviceStatusCallback(AddressOf CallbackProcDeviceStatus)
            m_objDriverControl.SetInkStatusCallback(AddressOf CallbackProcInkStatus)

            ' Stored in the config record, which ConfigureForm receives through SetConfigData
            ' along with the other settings.
            m_objConfigData.bIsScanningCardIR1PassSupported = m_objDriverControl.IsScanningCardIR1PassSupported()

            ' Initial reads fill the shared status objects that Load then passes to the status
            ' dialog; their return codes are not checked.
            m_objDriverControl.GetDeviceStatusFunction(m_objDeviceStatus)
            m_objDriverControl.GetInkStatusFunction(m_objInkStatus)
            Return True
        End Function 'InitializeDriver
        ''' <summary>
        ''' Returns the ExitDevice result unchanged, or MS_FM_ERR_NO_MEMORY when there is no driver
        ''' object.
        ''' </summary>
        Private Function TerminateDriver() As ErrorCode
            Dim errResult As ErrorCode
            If (m_objDriverControl Is Nothing) Then
                Return ErrorCode.MS_FM_ERR_NO_MEMORY
            End If

            errResult = m_objDriverControl.ExitDevice()
            If (errResult <> ErrorCode.MS_FM_ERR_SUCCESS) Then
                Return errResult
            End If
            Return errResult
        End Function

        ''' <summary>
        ''' Message box wrapper usable from any thread. Off the UI thread it uses the blocking
        ''' Invoke, not BeginInvoke, because the caller needs the DialogResult. The calling thread
        ''' therefore waits until the user closes the box, which is what lets the error callback
        ''' poll status only after OK.
        ''' </summary>
        Private Function ShowMessageImpl(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            ' Make sure the form is not disposed while thread is execute this.
            If (InvokeRequired) Then
                ' CType unwraps the Object returned by Invoke back into the DialogResult produced
                ' by the UI-thread call.
                Return CType(Invoke(ShowMessage, text, caption, buttons, icon), DialogResult)
            End If
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function
        ''' <summary>
        ''' Turns a driver error code into a warning box with fixed text and a caption naming the
        ''' code. It also uses the blocking Invoke, so callers that send CancelError afterwards do
        ''' so only once the box is closed. Codes with no case fall back to the enum's ToString as
        ''' the text, with the caption ERR.
        ''' </summary>
        Private Sub ShowErrorMessageImpl(ByVal errResult As ErrorCode)
            ' Make sure the form is not disposed while thread is execute this.
            If (InvokeRequired) Then
                Invoke(ShowErrorMessage, errResult)
                Return
            End If

            Select Case (errResult)
                Case ErrorCode.MS_FM_ERR_TYPE
                    MessageBox.Show("Undefined parameter.", "ERR_TYPE (-10)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_OPENED
                    MessageBox.Show("The port is already used by the other application." & ControlChars.NewLine + " Close the application.", "ERR_OPENED (-20)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_NO_PRINTER
                    MessageBox.Show("Device is powered off or is not connected.." & ControlChars.NewLine + " Check the device status.", "ERR_NO_PRINTER (-30)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_NO_TARGET
                    MessageBox.Show("The installed USB driver is not supported." & ControlChars.NewLine + "Install the correct driver.", "ERR_NO_TARGET(-40)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_NO_MEMORY
                    MessageBox.Show("Insufficient memory." & ControlChars.NewLine + " Close other applications or add more memory.", "ERR_NO_MEMORY (-50)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_HANDLE
                    MessageBox.Show("The handle parameter is incorrect." & ControlChars.NewLine + " Ensure the handle parameter is the return value of BiOpenMonPrinter.", "ERR_HANDLE (-60)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_TIMEOUT
                    MessageBox.Show("API is not finished correctly." & ControlChars.NewLine + " Check the device status.", "ERR_TIMEOUT (-70)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_ACCESS
                    MessageBox.Show("Accessing device is not possible." & ControlChars.NewLine + " The device is used by another application." & ControlChars.NewLine + "Close other applications and try again.", "ERR_ACCESS (-80)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PARAM
                    MessageBox.Show("Incorrect parameter.", "ERR_PARAM (-90)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_NOT_SUPPORT
                    MessageBox.Show("This API is not available." & ControlChars.NewLine + " Ensure BiESCNEnable is called.", "ERR_NOT_SUPPORT (-100)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_OFF_LINE
                    MessageBox.Show("The device is offline." & ControlChars.NewLine + " Check the device status and try again.", "ERR_OFFLINE (-110)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_NOT_EPSON
                    MessageBox.Show("The device is not EPSON product.", "ERR_NOT_EPSON (-120)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_WITHOUT_CB
                    ' The same code has two wordings here. m_bScanCancelError, set by the Cancel
                    ' button, selects which one is shown, and this branch clears the flag after
                    ' using it.
                    If (m_bScanCancelError) Then
                        MessageBox.Show("The scanner is not in operation." & ControlChars.NewLine + " Call it while the scanner is scanning.", "ERR_WITHOUT_CB (-130)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        m_bScanCancelError = False
                    Else
                        MessageBox.Show("The callback is not registered.", "ERR_WITHOUT_CB (-130)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                Case ErrorCode.MS_FM_ERR_BUFFER_OVER_FLOW
                    MessageBox.Show("Insufficient memory.", "ERR_BUFFER_OVER_FLOW (-140)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_REGISTRY
                    MessageBox.Show("Incorrect registry information.. " & ControlChars.NewLine + "Reinstall the driver.", "ERR_REGISTRY (-150)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PROCESS_TIMEOUT
                    MessageBox.Show("Paper insertion timeout." & ControlChars.NewLine + "Insert the paper and try again.", "ERR_PAPERINSERT_TIMEOUT (-300)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_ANOTHER_FUNCTION
                    MessageBox.Show("Another API is running." & ControlChars.NewLine + " Retry after it completed.", "ERR_EXEC_FUNCTION (-310) ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_ANOTHER_MICR
                    MessageBox.Show("Cannot execute because MICR reading is in progress." & ControlChars.NewLine + "Try again when it is completed.", "ERR_EXEC_MICR (-320)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_ANOTHER_SCAN
                    MessageBox.Show("Cannot execute because scanning is in progress." & ControlChars.NewLine + "Try again when it is completed.", "ERR_EXEC_SCAN (-330)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_RESET
                    MessageBox.Show("The device is being reset." & ControlChars.NewLine + " Try again after the reset is completed.", "ERR_RESET(-400)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_ABORT
                    MessageBox.Show("Reading operation is canceled.", "ERR_ABORT (-430)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_MICR_FAILED
                    MessageBox.Show("MICR reading failed.", "ERR_MICR (-440)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_SCAN_FAILED
                    MessageBox.Show("Image scanning failed.", "ERR_SCAN (-450)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_LINE
                    MessageBox.Show("Too many lines to print. " & ControlChars.NewLine + " Reduce the lines.", "ERR_LINE_OVERFLOW (-460)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PAPERPILED
                    MessageBox.Show("Double feed is detected.", "ERR_PAPER_PILED(-1010)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PAPERJAM
                    MessageBox.Show("Paper jam occurred." & ControlChars.NewLine + " Operation is canceled.", "ERR_PAPER_JAM(-1020)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_COVEROPEN
                    MessageBox.Show("Cover open." & ControlChars.NewLine + " Operation is canceled.", "ERR_COVER_OPEN(-1030)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PAPERNODATA
                    MessageBox.Show("No MICR data.", "ERR_MICR_NODATA(-1040)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PAPERBADDATA
                    MessageBox.Show("MICR data is incorrect.", "ERR_MICR_BADDATA(-1050)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_NOISE
                    MessageBox.Show("External noise error.", "ERR_MICR_NOISE(-1070)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_SCN_COMPRES
                    MessageBox.Show("Image compressing error." & ControlChars.NewLine + "Processing is canceled.", "ERR_SCN_COMPRESS(-1080)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PAPER_EXIST
                    MessageBox.Show("Paper exists on the feed path. " & ControlChars.NewLine + "Remove the paper.", "ERR_PAPER_EXIST(-1090)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PAPER_INSERT_FAIL
                    MessageBox.Show("Paper insertion error.", "ERR_PAPER_INSERT(-1100)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_EXEC_SCAN_CHECK_CONTINUOUS
                    MessageBox.Show("Cannot execute because continuous scanning is in progress." & ControlChars.NewLine + " Try again when it is completed.", "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_EXEC_SCAN_CHECK_ONEBYONE
                    MessageBox.Show("Cannot execute because one by one scanning is in progress." & ControlChars.NewLine + "Try again when it is completed.", "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_EXEC_SCAN_IDCARD
                    MessageBox.Show("Cannot execute because card scanning is in progress." & ControlChars.NewLine + " Try again when it is completed.", "ERR_EXEC_SCAN_IDCARD (-2020)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_EXEC_PRINT_ROLLPAPER
                    MessageBox.Show("Cannot execute because another application is printing on roll paper." & ControlChars.NewLine + " Try again after printing is completed.", "ERR_EXEC_PRINT_ROLLPAPER (-2030)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_EXEC_PRINT_VALIDATION
                    MessageBox.Show("Cannot execute because another application is printing on cut sheet paper." & ControlChars.NewLine + " Try again after printing is completed.", "ERR_EXEC_PRINT_VALIDATION (-2040)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_THREAD
                    MessageBox.Show("Failed to start a thread.", "ERR_THREAD (-420)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_FILE_OPEN
                    MessageBox.Show("Failed to open a file." & ControlChars.NewLine + "Check file path or authority.", "ERR_IMAGE_FILEOPEN(-230)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_UNKNOWN_FORMAT
                    MessageBox.Show("Specified file format is incorrect." & ControlChars.NewLine + "Set correct file format.", "ERR_IMAGE_UNKNOWNFORMAT(-240)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_SIZE
                    MessageBox.Show("Cannot print in specified size." & ControlChars.NewLine + "Set printing area correctly.", "ERR_SIZE(-1000)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_NOT_FOUND
                    MessageBox.Show("Data not found.", "ERR_NOT_FOUND (-220)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_NOT_EXEC
                    MessageBox.Show("Scanning is not started." & ControlChars.NewLine + " Try again.", "ERR_NOT_EXEC (-470)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_NODATA
                    MessageBox.Show("Failed to detect barcode.", "ERR_BARCODE_NODATA(-1130)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_MICR_PARSE
                    MessageBox.Show("Failed to parse the MICR strings.", "ERR_MICR_PARSE(-1060)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_SCN_IQA
                    MessageBox.Show("It did not pass in IQA test.", "ERR_SCN_IQA(-1120)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PRINT_DATA_LENGTH_EXCEED
                    MessageBox.Show("Printing data length exceeds the paper size.", "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_PRINT_DATA_UNRECEIVE
                    MessageBox.Show("Printing data is not received.", "ERR_PRINT_DATA_UNRECEIVE(-1190)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_INK_STATUS
                    MessageBox.Show("Ink is low." & ControlChars.Lf & "Replace the ink cartridge.", "ERR_INK_STATUS(-1200)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case ErrorCode.MS_FM_ERR_IMAGE_READ_FILE
                    MessageBox.Show("Image file read error.", "ERR_IMAGE_FILEREAD(-290)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' For a value not defined in ErrorCode, ToString yields its number, so the user
                ' still sees a code they can look up.
                Case Else
                    MessageBox.Show(errResult.ToString(), "ERR", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Select

        End Sub

        ''' <summary>
        ''' Returns a short label for an error code, matching the captions in ShowErrorMessageImpl.
        ''' It is used in the MICR and barcode boxes, in the init retry caption and in the saved
        ''' MICR file. Unlike the message box it has a SUCCESS entry, which SaveMicrText relies on
        ''' when the MICR result code is success. Unknown codes return the enum's ToString.
        ''' </summary>
        Private Function GetErrorString(ByVal errResultCode As ErrorCode) As String
            Select Case errResultCode
                Case ErrorCode.MS_FM_ERR_SUCCESS
                    Return "SUCCESS"
                Case ErrorCode.MS_FM_ERR_TYPE
                    Return "ERR_TYPE (-10)"
                Case ErrorCode.MS_FM_ERR_OPENED
                    Return "ERR_OPENED (-20)"
                Case ErrorCode.MS_FM_ERR_NO_PRINTER
                    Return "ERR_NO_PRINTER (-30)"
                Case ErrorCode.MS_FM_ERR_NO_TARGET
                    Return "ERR_NO_TARGET(-40)"
                Case ErrorCode.MS_FM_ERR_NO_MEMORY
                    Return "ERR_NO_MEMORY (-50)"
                Case ErrorCode.MS_FM_ERR_HANDLE
                    Return "ERR_HANDLE (-60)"
                Case ErrorCode.MS_FM_ERR_TIMEOUT
                    Return "ERR_TIMEOUT (-70)"
                Case ErrorCode.MS_FM_ERR_ACCESS
                    Return "ERR_ACCESS (-80)"
                Case ErrorCode.MS_FM_ERR_PARAM
                    Return "ERR_PARAM (-90)"
                Case ErrorCode.MS_FM_ERR_NOT_SUPPORT
                    Return "ERR_NOT_SUPPORT (-100)"
                Case ErrorCode.MS_FM_ERR_OFF_LINE
                    Return "ERR_OFFLINE (-110)"
                Case ErrorCode.MS_FM_ERR_NOT_EPSON
                    Return "ERR_NOT_EPSON (-120)"
                Case ErrorCode.MS_FM_ERR_WITHOUT_CB
                    Return "ERR_WITHOUT_CB (-130)"
                Case ErrorCode.MS_FM_ERR_BUFFER_OVER_FLOW
                    Return "ERR_BUFFER_OVER_FLOW (-140)"
                Case ErrorCode.MS_FM_ERR_REGISTRY
                    Return "ERR_REGISTRY (-150)"
                Case ErrorCode.MS_FM_ERR_PROCESS_TIMEOUT
                    Return "ERR_PAPERINSERT_TIMEOUT (-300)"
                Case ErrorCode.MS_FM_ERR_ANOTHER_FUNCTION
                    Return "ERR_EXEC_FUNCTION (-310) "

                Case ErrorCode.MS_FM_ERR_ANOTHER_MICR
                    Return "ERR_EXEC_MICR (-320)"
                Case ErrorCode.MS_FM_ERR_ANOTHER_SCAN
                    Return "ERR_EXEC_SCAN (-330)"
                Case ErrorCode.MS_FM_ERR_RESET
                    Return "ERR_RESET(-400)"
                Case ErrorCode.MS_FM_ERR_ABORT
                    Return "ERR_ABORT (-430)"
                Case ErrorCode.MS_FM_ERR_MICR_FAILED
                    Return "ERR_MICR (-440)"
                Case ErrorCode.MS_FM_ERR_SCAN_FAILED
                    Return "ERR_SCAN (-450)"
                Case ErrorCode.MS_FM_ERR_LINE
                    Return "ERR_LINE_OVERFLOW (-460)"

                Case ErrorCode.MS_FM_ERR_PAPERPILED
                    Return "ERR_PAPER_PILED(-1010)"
                Case ErrorCode.MS_FM_ERR_PAPERJAM
                    Return "ERR_PAPER_JAM(-1020)"
                Case ErrorCode.MS_FM_ERR_COVEROPEN
                    Return "ERR_COVER_OPEN(-1030)"
                Case ErrorCode.MS_FM_ERR_PAPERNODATA
                    Return "ERR_MICR_NODATA(-1040)"
                Case ErrorCode.MS_FM_ERR_PAPERBADDATA
                    Return "ERR_MICR_BADDATA(-1050)"
                Case ErrorCode.MS_FM_ERR_NOISE
                    Return "ERR_MICR_NOISE(-1070)"
                Case ErrorCode.MS_FM_ERR_SCN_COMPRES
                    Return "ERR_SCN_COMPRESS(-1080)"
                Case ErrorCode.MS_FM_ERR_PAPER_EXIST
                    Return "ERR_PAPER_EXIST(-1090)"
                Case ErrorCode.MS_FM_ERR_PAPER_INSERT_FAIL
                    Return "ERR_PAPER_INSERT(-1100)"
                Case ErrorCode.MS_FM_ERR_EXEC_SCAN_CHECK_CONTINUOUS
                    Return "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)"
                Case ErrorCode.MS_FM_ERR_EXEC_SCAN_CHECK_ONEBYONE
                    Return "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)"
                Case ErrorCode.MS_FM_ERR_EXEC_SCAN_IDCARD
                    Return "ERR_EXEC_SCAN_IDCARD (-2020)"
                Case ErrorCode.MS_FM_ERR_EXEC_PRINT_ROLLPAPER
                    Return "ERR_EXEC_PRINT_ROLLPAPER (-2030)"
                Case ErrorCode.MS_FM_ERR_EXEC_PRINT_VALIDATION
                    Return "ERR_EXEC_PRINT_VALIDATION (-2040)"
                Case ErrorCode.MS_FM_ERR_THREAD
                    Return "ERR_THREAD (-420)"
                Case ErrorCode.MS_FM_ERR_FILE_OPEN
                    Return "ERR_IMAGE_FILEOPEN(-230)"
                Case ErrorCode.MS_FM_ERR_UNKNOWN_FORMAT
                    Return "ERR_IMAGE_UNKNOWNFORMAT(-240)"
                Case ErrorCode.MS_FM_ERR_SIZE
                    Return "ERR_SIZE(-1000)"
                Case ErrorCode.MS_FM_ERR_NOT_FOUND
                    Return "ERR_NOT_FOUND (-220)"
                Case ErrorCode.MS_FM_ERR_NOT_EXEC
                    Return "ERR_NOT_EXEC (-470)"
                Case ErrorCode.MS_FM_ERR_NODATA
                    Return "ERR_BARCODE_NODATA(-1130)"
                Case ErrorCode.MS_FM_ERR_MICR_PARSE
                    Return "ERR_MICR_PARSE(-1060)"
                Case ErrorCode.MS_FM_ERR_SCN_IQA
                    Return "ERR_SCN_IQA(-1120)"
                Case ErrorCode.MS_FM_ERR_PRINT_DATA_LENGTH_EXCEED
                    Return "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)"
                Case ErrorCode.MS_FM_ERR_PRINT_DATA_UNRECEIVE
                    Return "ERR_PRINT_DATA_UNRECEIVE(-1190)"
                Case ErrorCode.MS_FM_ERR_INK_STATUS
                    Return "ERR_INK_STATUS(-1200)"
                Case ErrorCode.MS_FM_ERR_IMAGE_READ_FILE
                    Return "ERR_IMAGE_FILEREAD(-290)"
                Case Else
                    Return errResultCode.ToString()
            End Select

        End Function

        ''' <summary>
        ''' Seeds the config record from the driver's current parameters, one group at a time. Each
        ''' group is read into a fresh parameter object and converted into the record's radio, combo
        ''' and checkbox fields. It relies on InitializeDriver having succeeded, since it calls the
        ''' driver without testing it for Nothing.
        ''' </summary>
        Private Sub InitializeConfigData()

            Dim objScanParam As CScanParam
            Dim objMicrParam As CMicrParam
            Dim objBarcodeParam As CBarcodeParam
            Dim objOptionParam As COptionParam

            If (m_objConfigData Is Nothing) Then
                Exit Sub
            End If

            '  Get scan parameters and load these to configure data
            objScanParam = New CScanParam
            m_objDriverControl.GetScanParam(objScanParam)

            ConvertScanParamToConfigData(objScanParam, m_objConfigData)

            '  Get MICR parameters and load these to configure data
            objMicrParam = New CMicrParam
            m_objDriverControl.GetMicrParam(objMicrParam)

            ConvertMicrParamToConfigData(objMicrParam, m_objConfigData)

            '  Get Barcode Type
            objBarcodeParam = New CBarcodeParam
            m_objDriverControl.GetBarcodeParam(objBarcodeParam)

            ConvertBarcodeParamToConfigData(objBarcodeParam, m_objConfigData)

            '  Get Option
            objOptionParam = New COptionParam
            m_objDriverControl.GetOptionParam(objOptionParam)

            ConvertOptionParamToConfigData(objOptionParam, m_objConfigData)
        End Sub 'InitializeConfigData

        ''' <summary>
        ''' Sets fixed English captions on the form and its buttons and labels at startup, replacing
        ''' whatever text the designer assigned.
        ''' </summary>
        Private Sub LoadResourceString()
            Me.Text = "TM-S Sample Program"
            Me.btnScan.Text = "Scan"
            Me.btnScanCancel.Text = "Cancel"
            Me.btnExit.Text = "Exit"
            Me.btnConfig.Text = "Configuration"
            Me.stMicrText.Text = "MICR"
            Me.btnMicrCleaning.Text = "MICR Cleaning"
            Me.stBarcodeData.Text = "Barcode"
            Me.btnDeviceStatus.Text = "Device Status"
            Me.btnDeviceInfo.Text = "Device Info"
        End Sub

        ''' <summary>
        ''' Switches between the two-picture layout (light source 0 or 1, one image per side) and
        ''' the four-picture layout (light source 2, RGB and IR per side). Only visibility changes;
        ''' the images stay cached, and DisplayImageData still fills the hidden boxes.
        ''' </summary>
        Private Sub UpdateControls()
            If (m_objConfigData.nRadio_LightSourceToScan = 2) Then
                stImage2Front.Visible = False
                stImage2Back.Visible = False
                stImage4RGBFront.Visible = True
                stImage4RGBBack.Visible = True
                stImage4IRBack.Visible = True
                stImage4IRFront.Visible = True
            Else
                stImage2Front.Visible = True
                stImage2Back.Visible = True
                stImage4RGBFront.Visible = False
                stImage4RGBBack.Visible = False
                stImage4IRBack.Visible = False
                stImage4IRFront.Visible = False
            End If
        End Sub

        ''' <summary>
        ''' Both dialogs are created once in Load and only shown or hidden afterwards. The Nothing
        ''' checks in the toggle buttons cover a Load that closed before creating them.
        ''' </summary>
        Private m_DeviceStatusDlg As DeviceStatusForm
        Private m_DeviceInfoDlg As DeviceInfoForm
#Region "Configure parameter"

        ''' <summary>
        ''' Translates the config record's indexes into scan settings. The light-source choice also
        ''' depends on the RGB depth index: light source 0 with RGB depth 1 (gray) gives RGB_IR1,
        ''' while depth 0 gives plain RGB. Light source 2 likewise picks ALL or ALL_IR1. Any index
        ''' outside its known range leaves that setting as the new CScanParam had it.
        ''' </summary>
        Private Sub ConvertConfigDataToScanParam(ByVal objConfigData As StructByStep, ByRef objScanParam As CScanParam)
            If objScanParam Is Nothing Then Exit Sub
            If objConfigData Is Nothing Then Exit Sub

            ' Media index 0 is check and 1 is card; any other value skips SetScanMedia.
            Select Case objConfigData.nRadio_ScanningMedia
                Case 0
                    objScanParam.SetScanMedia(ScanUnit.Check)
                Case 1
                    objScanParam.SetScanMedia(ScanUnit.Card)
                Case Else
            End Select

            Select Case objConfigData.nRadio_LightSourceToScan
                Case 0
                    If (objConfigData.nRadio_RGBColorDepth = 0) Then
                        objScanParam.SetLightSourceToScan(ImageTypeOption.RGB)
                    Else
                        objScanParam.SetLightSourceToScan(ImageTypeOption.RGB_IR1)
                    End If
                Case 1
                    objScanParam.SetLightSourceToScan(ImageTypeOption.IR1)
                Case 2
                    If (objConfigData.nRadio_RGBColorDepth = 0) Then
                        objScanParam.SetLightSourceToScan(ImageTypeOption.ALL)
                    Else
                        objScanParam.SetLightSourceToScan(ImageTypeOption.ALL_IR1)
                    End If

                Case Else
            End Select

            ' The RGB depth indexes run 24-bit, gray 8-bit, 1-bit, while IR has only gray 8-bit
            ' and 1-bit. The same index number therefore means different depths for the two light
            ' sources.
            Select Case objConfigData.nRadio_RGBColorDepth
                Case 0
                    objScanParam.SetRGBColorDepth(ColorDepth.RGB24bit)
                Case 1
                    objScanParam.SetRGBColorDepth(ColorDepth.Gray8bit)
                Case 2
                    objScanParam.SetRGBColorDepth(ColorDepth.Bit1)
                Case Else
            End Select

            Select Case objConfigData.nRadio_IRColorDepth
                Case 0
                    objScanParam.SetIRColorDepth(ColorDepth.Gray8bit)
                Case 1
                    objScanParam.SetIRColorDepth(ColorDepth.Bit1)
                Case Else
            End Select

            ' Maps the combo index to a resolution, highest first: index 0 is 600 dpi and index 5
            ' is 100 dpi. For example, index 3 selects DPI_200.
            Select Case objConfigData.nCombo_Resolution
                Case 0
                    objScanParam.SetResolution(MfScanDpi.DPI_600)
                Case 1
                    objScanParam.SetResolution(MfScanDpi.DPI_300)
                Case 2
                    objScanParam.SetResolution(MfScanDpi.DPI_240)
                Case 3
                    objScanParam.SetResolution(MfScanDpi.DPI_200)
                Case 4
                    objScanParam.SetResolution(MfScanDpi.DPI_120)
                Case 5
                    objScanParam.SetResolution(MfScanDpi.DPI_100)
                Case Else
            End Select

            ' Copied without a range check; whatever count the record holds is passed to the
            ' driver.
            objScanParam.SetNumberOfDocuments(objConfigData.byNumeric_NumberOfDocuments)
        End Sub

        ''' <summary>
        ''' Sets the MICR font (0 is E13B, 1 is CMC7), clear-space and parsing. Parsing follows the
        ''' save-to-file checkbox, so it is on exactly when SaveMicrText will write MICR results.
        ''' </summary>
        Private Sub ConvertConfigDataToMicrParam(ByVal objConfigData As StructByStep, ByRef objMicrParam As CMicrParam)
            If objMicrParam Is Nothing Then Exit Sub
            If objConfigData Is Nothing Then Exit Sub

            Select Case objConfigData.nRadio_MICRFont
                Case 0
                    objMicrParam.SetFont(MfMicrFont.MF_MICR_FONT_E13B)
                Case 1
                    objMicrParam.SetFont(MfMicrFont.MF_MICR_FONT_CMC7)
                Case Else
            End Select

            If (objConfigData.bCheck_MICR_ClearSpace = False) Then
                objMicrParam.SetClearSpace(False)
            ElseIf (objConfigData.bCheck_MICR_ClearSpace = True) Then
                objMicrParam.SetClearSpace(True)
            End If

            If (objConfigData.bCheck_MICR_SaveFile = False) Then
                objMicrParam.SetParsing(False)
            ElseIf (objConfigData.bCheck_MICR_SaveFile = True) Then
                objMicrParam.SetParsing(True)
            End If

        End Sub

        ''' <summary>
        ''' Reverse of ConvertConfigDataToScanParam, but lossy: several driver light-source options
        ''' collapse onto index 0 or 2. For example, RGB_GRAY reads back as index 0. After the
        ''' dialog is confirmed, it is written out as RGB or RGB_IR1 depending on the RGB depth
        ''' index. Values with no case leave the record's field unchanged.
        ''' </summary>
        Private Sub ConvertScanParamToConfigData(ByVal objScanParam As CScanParam, ByRef objConfigData As StructByStep)
            If objScanParam Is Nothing Then Exit Sub
            If objConfigData Is Nothing Then Exit Sub

            Select Case objScanParam.GetScanMedia()
                Case ScanUnit.Check
                    objConfigData.nRadio_ScanningMedia = 0
                Case ScanUnit.Card
                    objConfigData.nRadio_ScanningMedia = 1
                Case Else
            End Select

            Select Case objScanParam.GetLightSourceToScan()
                Case ImageTypeOption.RGB, ImageTypeOption.RGB_GRAY, _
                     ImageTypeOption.ERR_DIFFUSION, ImageTypeOption.NO_MSF, _
                     ImageTypeOption.RGB_IR1
                    objConfigData.nRadio_LightSourceToScan = 0
                Case ImageTypeOption.IR1
                    objConfigData.nRadio_LightSourceToScan = 1
                Case ImageTypeOption.ALL, ImageTypeOption.ALL_LINE, _
                     ImageTypeOption.DOCB3, ImageTypeOption.DOCB3_SIDE, _
                     ImageTypeOption.ALL_IR1
                    objConfigData.nRadio_LightSourceToScan = 2
                Case Else
            End Select

            Dim nRGBColorDepth As ColorDepth = objScanParam.GetRGBColorDepth()
            Select Case nRGBColorDepth
                Case ColorDepth.RGB24bit
                    objConfigData.nRadio_RGBColorDepth = 0
                Case ColorDepth.Gray8bit
                    objConfigData.nRadio_RGBColorDepth = 1
                Case ColorDepth.Bit1
                    objConfigData.nRadio_RGBColorDepth = 2
                Case Else
            End Select

            Dim nIRColorDepth As ColorDepth = objScanParam.GetIRColorDepth()
            Select Case nIRColorDepth
                Case ColorDepth.Gray8bit
                    objConfigData.nRadio_IRColorDepth = 0
                Case ColorDepth.Bit1
                    objConfigData.nRadio_IRColorDepth = 1
                Case Else
            End Select

            Dim nScanDpi As MfScanDpi = objScanParam.GetResolution()
            Select Case nScanDpi
                Case MfScanDpi.DPI_600
                    objConfigData.nCombo_Resolution = 0
                Case MfScanDpi.DPI_300
                    objConfigData.nCombo_Resolution = 1
                Case MfScanDpi.DPI_240
                    objConfigData.nCombo_Resolution = 2
                Case MfScanDpi.DPI_200
                    objConfigData.nCombo_Resolution = 3
                Case MfScanDpi.DPI_120
                    objConfigData.nCombo_Resolution = 4
                Case MfScanDpi.DPI_100
                    objConfigData.nCombo_Resolution = 5
                Case Else
            End Select

            ' The document count is taken straight from the driver, so the dialog starts from the
            ' device's current value.
            objConfigData.byNumeric_NumberOfDocuments = objScanParam.GetNumberOfDocuments()
        End Sub

        ''' <summary>
        ''' Reads back only the font and clear-space. The save-to-file checkbox is left as it is,
        ''' even though it drives parsing when parameters are written.
        ''' </summary>
        Private Sub ConvertMicrParamToConfigData(ByVal objMicrParam As CMicrParam, ByRef objConfigData As StructByStep)
            If objMicrParam Is Nothing Then Exit Sub
            If objConfigData Is Nothing Then Exit Sub

            Select Case objMicrParam.GetFont()
                Case MfMicrFont.MF_MICR_FONT_E13B
                    objConfigData.nRadio_MICRFont = 0
                Case MfMicrFont.MF_MICR_FONT_CMC7
                    objConfigData.nRadio_MICRFont = 1
                Case Else
            End Select

            If (objMicrParam.GetClearSpace()) Then
                objConfigData.bCheck_MICR_ClearSpace = True
            Else
                objConfigData.bCheck_MICR_ClearSpace = False
            End If
        End Sub

#End Region

#Region "Save file"


        ''' <summary>
        ''' Returns the ScanResult folder under the process's current directory, creating it if
        ''' needed. CreateDirectory does nothing when the folder already exists and throws on
        ''' failure, which the callers catch.
        ''' </summary>
        Private Function PrepareFolder() As String
            Dim szPath As String
            szPath = System.IO.Path.Combine(System.IO.Directory.GetCurrentDirectory, "ScanResult")

            System.IO.Directory.CreateDirectory(szPath)
            Return szPath
        End Function


        ''' <summary>
        ''' Fetches one side and light source from the driver, keeps a full-size copy in the ByRef
        ''' cache field for display, and optionally saves a file. The image is requested twice:
        ''' first as BITMAP for the screen, then, if saving, in a file format, TIFF for 1-bit depth
        ''' and JPEG otherwise. A failed fetch is reported and leaves the cache field as it was.
        ''' </summary>
        Private Sub UpdateImageData(ByVal eFace As ScanSide, ByVal eLightSource As ImageType, _
        ByVal eResolution As MfScanDpi, ByVal eColorDepth As ColorDepth, ByRef Image As Bitmap, ByVal bSave As Boolean)
            If m_objDriverControl Is Nothing Then
                Exit Sub
            End If

            Dim cImageResult As CImageResult = New CImageResult
            cImageResult.SetFace(eFace)
            cImageResult.SetLightSource(eLightSource)
            cImageResult.SetResolution(eResolution)
            cImageResult.SetColorDepth(eColorDepth)
            cImageResult.SetFormat(Format.BITMAP)

            Dim nRet As ErrorCode = m_objDriverControl.GetScanImage(cImageResult)
            If (nRet <> ErrorCode.MS_FM_ERR_SUCCESS) Then
                ShowErrorMessage(nRet)
                Return
            End If
            ' New Bitmap makes a separate copy of the driver's image, and that copy is what
            ' DrawImage later scales.
            Image = New Bitmap(cImageResult.GetBitmapImage())

            ' Saving happens after the display copy is made, so a save failure still leaves the
            ' image on screen.
            If bSave Then
                Dim szExtension As String
                If (eColorDepth = ColorDepth.Bit1) Then
                    cImageResult.SetFormat(Format.TIFF)
                    szExtension = "tif"
                Else
                    cImageResult.SetFormat(Format.JPEG)
                    szExtension = "jpg"
                End If

                nRet = m_objDriverControl.GetScanImage(cImageResult)

                If (nRet <> ErrorCode.MS_FM_ERR_SUCCESS) Then
                    ShowErrorMessage(nRet)
                    Return
                End If

                Try
                    If (Not cImageResult.GetImageData() Is Nothing) Then
                        Dim nTransactionNumber As Integer = cImageResult.GetTransactionNumber()

                        Dim szPath As String = PrepareFolder()
                        ' With transaction 7, IR light, back side and 1-bit depth, the name is
                        ' 007_Image_IR_Back.tif. An RGB front image at 24-bit becomes
                        ' 007_Image_Front.jpg. The format 000 pads to three digits but does not
                        ' shorten larger numbers.
                        szPath = System.IO.Path.Combine(szPath, nTransactionNumber.ToString("000") + "_Image_" + (If(cImageResult.GetLightSource() = ImageType.IR1, "IR_", "")) + (If(cImageResult.GetFace() = ScanSide.BACK, "Back", "Front")) + "." + szExtension)
                        Using fs As New System.IO.FileStream(szPath, System.IO.FileMode.Create)
                            Dim b As Byte()
                            ' The buffer length comes from GetImageSize. FileMode.Create
                            ' overwrites an existing file of the same name, so a repeated
                            ' transaction number replaces the earlier file.
                            ReDim b(cImageResult.GetImageSize - 1)
                            cImageResult.GetImageData.Read(b, 0, b.Length)
                            fs.Write(b, 0, b.Length)
                            cImageResult.GetImageData.Close()
                        End Using

                    End If

                Catch
                    ' Any exception from folder creation or from writing ends here with this one
                    ' message, and the caller goes on to the next side.
                    ShowMessage("Cannot create a folder.", "Fail to Create Folder", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

        End Sub

        '  Clear images
        Private Sub ClearImage()

            ' Each box is disposed and emptied only if it currently shows something, and its cache
            ' field is dropped in the same step, so the next DisplayImageData does not redraw the
            ' old pixels.
            If Not stImage2Front.Image Is Nothing Then
                stImage2Front.Image.Dispose()
                stImage2Front.Image = Nothing
                m_Image2Front = Nothing
            End If

            If Not stImage2Back.Image Is Nothing Then
                stImage2Back.Image.Dispose()
                stImage2Back.Image = Nothing
                m_Image2Back = Nothing
            End If

            If Not stImage4RGBFront.Image Is Nothing Then
                stImage4RGBFront.Image.Dispose()
                stImage4RGBFront.Image = Nothing
                m_Image4RGBFront = Nothing
            End If
            If Not stImage4RGBBack.Image Is Nothing Then
                stImage4RGBBack.Image.Dispose()
                stImage4RGBBack.Image = Nothing
                m_Image4RGBBack = Nothing
            End If
            If Not stImage4IRBack.Image Is Nothing Then
                stImage4IRBack.Image.Dispose()
                stImage4IRBack.Image = Nothing
                m_Image4IrBack = Nothing
            End If
            If Not stImage4IRFront.Image Is Nothing Then
                stImage4IRFront.Image.Dispose()
                stImage4IRFront.Image = Nothing
                m_Image4IrFront = Nothing
            End If

        End Sub

        '  Draw image in Bitmap
        Private Sub DrawImage(ByVal stImage As PictureBox, ByVal biImage As Bitmap)
            ' The previous scaled copy is disposed before a new one replaces it, since each call
            ' creates a fresh Bitmap for the box.
            If Not stImage.Image Is Nothing Then
                stImage.Image.Dispose()
            End If

            If biImage Is Nothing Then Exit Sub

            Dim nWidth As Integer = 0
            Dim nHeight As Integer = 0
            ' Fits the image inside the box with its aspect ratio kept, comparing by
            ' cross-multiplication instead of division. For a 600x1200 image in a 300x200 box,
            ' 600*200 < 300*1200, so the height is fixed at 200 and the width becomes 200*600\1200
            ' = 100. A 1200x600 image instead gets width 300 and height 300*600\1200 = 150, with
            ' integer division truncating.
            If (biImage.Width * stImage.Height < stImage.Width * biImage.Height) Then
                nWidth = (stImage.Height * biImage.Width) \ biImage.Height
                stImage.Image = New Bitmap(biImage, nWidth, stImage.Height)
            Else
                nHeight = (stImage.Width * biImage.Height) \ biImage.Width
                stImage.Image = New Bitmap(biImage, stImage.Width, nHeight)
            End If

        End Sub

        ''' <summary>
        ''' Full-size bitmaps from the last scan, filled by UpdateImageData and scaled into the
        ''' boxes by DrawImage. The 2 fields serve the two-picture layout and the 4 fields serve the
        ''' four-picture one.
        ''' </summary>
        Private m_Image2Front As Bitmap = Nothing
        Private m_Image2Back As Bitmap = Nothing
        Private m_Image4RGBFront As Bitmap = Nothing
        Private m_Image4RGBBack As Bitmap = Nothing
        Private m_Image4IrFront As Bitmap = Nothing
        Private m_Image4IrBack As Bitmap = Nothing

#Region "Save MICR and data "
        ''' <summary>
        ''' Writes one MICR result as a text file named by transaction number in the ScanResult
        ''' folder, for example 007.Micr.txt for transaction 7. A non-success read code is shown as
        ''' an error and nothing is written. Null string fields are written as empty values, and
        ''' StreamWriter replaces any existing file of the same name.
        ''' </summary>
        Private Sub SaveMicrText(ByVal errResult As ErrorCode, ByVal cMicrResult As CMicrResult)


            If (m_objDriverControl Is Nothing) Then
                Exit Sub
            End If

            ' The transaction number is read before the error check but is used only for the file
            ' name and the header line.
            Dim nTransactionNumber As Integer = cMicrResult.GetTransactionNumber()

            If (errResult <> ErrorCode.MS_FM_ERR_SUCCESS) Then       ' If error occurs, Error message should be shown and need not to save data
                ShowErrorMessage(errResult)
                Exit Sub
            End If

            Try
                Dim szPath As String = PrepareFolder()

                szPath = System.IO.Path.Combine(szPath, nTransactionNumber.ToString("000") + ".Micr.txt")
                Using fs As New System.IO.StreamWriter(szPath)
                    fs.WriteLine("# General Transaction Information:")
                    fs.WriteLine("TransactionNumber = " + nTransactionNumber.ToString())

                    fs.WriteLine("")
                    fs.WriteLine("# Magnetic Character Results:")
                    fs.WriteLine("Status = " + cMicrResult.GetStatus().ToString())
                    fs.WriteLine("Detail = " + cMicrResult.GetDetail().ToString())
                    ' The result code goes through GetErrorString, so a successful read is written
                    ' as SUCCESS rather than as an enum name.
                    fs.WriteLine("MicrResult = " + GetErrorString(cMicrResult.GetResult()))
                    fs.WriteLine("MicrString = " + If(cMicrResult.GetMicrStr() IsNot Nothing, cMicrResult.GetMicrStr(), ""))
                    fs.WriteLine("MicrAccountNumber = " + If(cMicrResult.GetAccountNumber() IsNot Nothing, cMicrResult.GetAccountNumber(), ""))
                    fs.WriteLine("MicrAmount        = " + If(cMicrResult.GetAmount() IsNot Nothing, cMicrResult.GetAmount(), ""))
                    fs.WriteLine("MicrBankNumber    = " + If(cMicrResult.GetBankNumber() IsNot Nothing, cMicrResult.GetBankNumber(), ""))
                    fs.WriteLine("MicrSerialNumber  = " + If(cMicrResult.GetSerialNumber() IsNot Nothing, cMicrResult.GetSerialNumber(), ""))
                    fs.WriteLine("MicrEPC           = " + If(cMicrResult.GetEPC() IsNot Nothing, cMicrResult.GetEPC(), ""))
                    fs.WriteLine("MicrTransitNumber = " + If(cMicrResult.GetTransitNumber() IsNot Nothing, cMicrResult.GetTransitNumber(), ""))
                    fs.WriteLine("MicrCheckType     = " + cMicrResult.GetCheckType().ToString())
                    fs.WriteLine("MicrCountryCode     = " + cMicrResult.GetCountryCode().ToString())
                    fs.WriteLine("MicrOnUSField = " + If(cMicrResult.GetOnUSField() IsNot Nothing, cMicrResult.GetOnUSField(), ""))
                    fs.WriteLine("MicrAuxiliatyOnUSField = " + If(cMicrResult.GetAuxiliatyOnUSField() IsNot Nothing, cMicrResult.GetAuxiliatyOnUSField(), ""))

                End Using

            Catch
                ' Any exception while preparing the folder or writing the lines is reported with
                ' this single message; the callback then returns normally.
                ShowMessage("Cannot create a file.", "Fail to Create File", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End Sub

        ''' <summary>
        ''' Set by the Cancel button when CancelScan fails; read and cleared by the WITHOUT_CB case
        ''' of ShowErrorMessageImpl.
        ''' </summary>
        Private m_bScanCancelError As Boolean = False

#End Region
#End Region

        ''' <summary>
        ''' Builds the symbology mask by OR-ing in one flag per checked box, starting from zero. For
        ''' example, Codabar and EAN checked give SYMBOL_CODABAR Or SYMBLO_EAN, and nothing checked
        ''' gives a zero mask. Detect and cancel are passed as 0 or 1, and eject index 0 or 1
        ''' selects the first or third pocket.
        ''' </summary>
        Private Sub ConvertConfigDataToBarcodeParam(ByVal objConfigData As StructByStep, ByRef objBarcodeParam As CBarcodeParam)
            If objBarcodeParam Is Nothing Then Exit Sub
            If objConfigData Is Nothing Then Exit Sub

            Dim nBarcodeTypeMask As MfBarcodeSymbol = CType(0, MfBarcodeSymbol)

            If (objConfigData.bCheck_BT_SymbolCodabar = True) Then
                nBarcodeTypeMask = nBarcodeTypeMask Or MfBarcodeSymbol.SYMBOL_CODABAR
            End If
            If (objConfigData.bCheck_BT_SymbolCode128 = True) Then
                nBarcodeTypeMask = nBarcodeTypeMask Or MfBarcodeSymbol.SYMBLO_CODE128
            End If
            If (objConfigData.bCheck_BT_SymbolCode39 = True) Then
                nBarcodeTypeMask = nBarcodeTypeMask Or MfBarcodeSymbol.SYMBLO_CODE39
            End If
            If (objConfigData.bCheck_BT_SymbolITF = True) Then
                nBarcodeTypeMask = nBarcodeTypeMask Or MfBarcodeSymbol.SYMBLO_ITF
            End If
            If (objConfigData.bCheck_BT_SymbolEAN = True) Then
                nBarcodeTypeMask = nBarcodeTypeMask Or MfBarcodeSymbol.SYMBLO_EAN
            End If
            If (objConfigData.bCheck_BT_SymbolUPCA = True) Then
                nBarcodeTypeMask = nBarcodeTypeMask Or MfBarcodeSymbol.SYMBLO_UPC_A
            End If
            If (objConfigData.bCheck_BT_SymbolUPCE = True) Then
                nBarcodeTypeMask = nBarcodeTypeMask Or MfBarcodeSymbol.SYMBLO_UPC_E
            End If

            objBarcodeParam.SetBarcodeTypeMask(nBarcodeTypeMask)

            ' Each checkbox is sent as the integer 0 or 1; the reverse conversion reads the result
            ' back as MfErrorSelect and MfCancel values.
            If (objConfigData.bCheck_BA_Detect = False) Then
                objBarcodeParam.SetBarcodeDetect(0)
            ElseIf (objConfigData.bCheck_BA_Detect = True) Then
                objBarcodeParam.SetBarcodeDetect(1)
            End If

            If (objConfigData.bCheck_BA_Cancel = False) Then
                objBarcodeParam.SetBarcodeCancel(0)
            ElseIf (objConfigData.bCheck_BA_Cancel = True) Then
                objBarcodeParam.SetBarcodeCancel(1)
            End If

            Select Case objConfigData.nCombo_BA_EjectPocket
                Case 0
                    objBarcodeParam.SetBarcodeEject(MfEject.EJECT_1STPOCKET)
                Case 1
                    objBarcodeParam.SetBarcodeEject(MfEject.EJECT_3RDPOCKET)
                Case Else
            End Select

        End Sub

        ''' <summary>
        ''' Applies the same detect, cancel and eject-pocket pattern to five abnormal-document cases
        ''' in turn: paper mis-insertion, noise, double feed, no data and bad data. Each checkbox
        ''' becomes 0 or 1. Each eject index 0 or 1 picks the first or third pocket, and any other
        ''' index leaves that eject setting untouched.
        ''' </summary>
        Private Sub ConvertConfigDataToOptionParam(ByVal objConfigData As StructByStep, ByRef objOptionParam As COptionParam)

            If objOptionParam Is Nothing Then Exit Sub
            If objConfigData Is Nothing Then Exit Sub

            If (objConfigData.bCheck_PI_Detect = False) Then
                objOptionParam.SetPaperMisInsertionDetect(0)
            ElseIf (objConfigData.bCheck_PI_Detect = True) Then
                objOptionParam.SetPaperMisInsertionDetect(1)
            End If

            If (objConfigData.bCheck_PI_Cancel = False) Then
                objOptionParam.SetPaperMisInsertionCancel(0)
            ElseIf (objConfigData.bCheck_PI_Cancel = True) Then
                objOptionParam.SetPaperMisInsertionCancel(1)
            End If

            Select Case objConfigData.nCombo_PI_EjectPocket
                Case 0
                    objOptionParam.SetPaperMisInsertionEject(MfEject.EJECT_1STPOCKET)
                Case 1
                    objOptionParam.SetPaperMisInsertionEject(MfEject.EJECT_3RDPOCKET)
                Case Else
            End Select

            If (objConfigData.bCheck_NO_Detect = False) Then
                objOptionParam.SetNoiseDetect(0)
            ElseIf (objConfigData.bCheck_NO_Detect = True) Then
                objOptionParam.SetNoiseDetect(1)
            End If

            If (objConfigData.bCheck_NO_Cancel = False) Then
                objOptionParam.SetNoiseCancel(0)
            ElseIf (objConfigData.bCheck_NO_Cancel = True) Then
                objOptionParam.SetNoiseCancel(1)
            End If

            Select Case objConfigData.nCombo_NO_EjectPocket
                Case 0
                    objOptionParam.SetNoiseEject(MfEject.EJECT_1STPOCKET)
                Case 1
                    objOptionParam.SetNoiseEject(MfEject.EJECT_3RDPOCKET)
                Case Else
            End Select

            If (objConfigData.bCheck_DF_Detect = False) Then
                objOptionParam.SetDoubleFeedDetect(0)
            ElseIf (objConfigData.bCheck_DF_Detect = True) Then
                objOptionParam.SetDoubleFeedDetect(1)
            End If

            If (objConfigData.bCheck_DF_Cancel = False) Then
                objOptionParam.SetDoubleFeedCancel(0)
            ElseIf (objConfigData.bCheck_DF_Cancel = True) Then
                objOptionParam.SetDoubleFeedCancel(1)
            End If

            Select Case objConfigData.nCombo_DF_EjectPocket
                Case 0
                    objOptionParam.SetDoubleFeedEject(MfEject.EJECT_1STPOCKET)
                Case 1
                    objOptionParam.SetDoubleFeedEject(MfEject.EJECT_3RDPOCKET)
                Case Else
            End Select


            If (objConfigData.bCheck_ND_Detect = False) Then
                objOptionParam.SetNodataDetect(0)
            ElseIf (objConfigData.bCheck_ND_Detect = True) Then
                objOptionParam.SetNodataDetect(1)
            End If

            If (objConfigData.bCheck_ND_Cancel = False) Then
                objOptionParam.SetNodataCancel(0)
            ElseIf (objConfigData.bCheck_ND_Cancel = True) Then
                objOptionParam.SetNodataCancel(1)
            End If

            Select Case objConfigData.nCombo_ND_EjectPocket
                Case 0
                    objOptionParam.SetNodataEject(MfEject.EJECT_1STPOCKET)
                Case 1
                    objOptionParam.SetNodataEject(MfEject.EJECT_3RDPOCKET)
                Case Else
            End Select

            If (objConfigData.bCheck_BD_Detect = False) Then
                objOptionParam.SetBaddataDetect(0)
            ElseIf (objConfigData.bCheck_BD_Detect = True) Then
                objOptionParam.SetBaddataDetect(1)
            End If

            If (objConfigData.bCheck_BD_Cancel = False) Then
                objOptionParam.SetBaddataCancel(0)
            ElseIf (objConfigData.bCheck_BD_Cancel = True) Then
                objOptionParam.SetBaddataCancel(1)
            End If

            Select Case objConfigData.nCombo_BD_EjectPocket
                Case 0
                    objOptionParam.SetBaddataEject(MfEject.EJECT_1STPOCKET)
                Case 1
                    objOptionParam.SetBaddataEject(MfEject.EJECT_3RDPOCKET)
                Case Else
            End Select

        End Sub

        ''' <summary>
        ''' Sets each symbology checkbox by testing its flag in the driver's mask, then maps detect,
        ''' cancel and eject back. Cancel reads inverted: MF_CANCEL_ENABLED clears the checkbox and
        ''' MF_CANCEL_DISABLED sets it. Detect maps MF_CONSIDERED_AS_ERROR to unchecked and
        ''' MF_OUTPUT_WITHOUT_DUMMY to checked. Values matching no case leave the field unchanged.
        ''' </summary>
        Private Sub ConvertBarcodeParamToConfigData(ByVal objBarcodeParam As CBarcodeParam, ByRef objConfigData As StructByStep)
            If objBarcodeParam Is Nothing Then Exit Sub
            If objConfigData Is Nothing Then Exit Sub

            ' The mask is fetched again for each flag, and a flag counts as set only when all of
            ' its bits are present in the mask.
            If ((CInt(objBarcodeParam.GetBarcodeTypeMask()) And CInt(MfBarcodeSymbol.SYMBOL_CODABAR)) = CInt(MfBarcodeSymbol.SYMBOL_CODABAR)) Then
                objConfigData.bCheck_BT_SymbolCodabar = True
            Else
                objConfigData.bCheck_BT_SymbolCodabar = False
            End If

            If ((CInt(objBarcodeParam.GetBarcodeTypeMask()) And CInt(MfBarcodeSymbol.SYMBLO_CODE128)) = CInt(MfBarcodeSymbol.SYMBLO_CODE128)) Then
                objConfigData.bCheck_BT_SymbolCode128 = True
            Else
                objConfigData.bCheck_BT_SymbolCode128 = False
            End If

            If ((CInt(objBarcodeParam.GetBarcodeTypeMask()) And CInt(MfBarcodeSymbol.SYMBLO_CODE39)) = CInt(MfBarcodeSymbol.SYMBLO_CODE39)) Then
                objConfigData.bCheck_BT_SymbolCode39 = True
            Else
                objConfigData.bCheck_BT_SymbolCode39 = False
            End If

            If ((CInt(objBarcodeParam.GetBarcodeTypeMask()) And CInt(MfBarcodeSymbol.SYMBLO_ITF)) = CInt(MfBarcodeSymbol.SYMBLO_ITF)) Then
                objConfigData.bCheck_BT_SymbolITF = True
            Else
                objConfigData.bCheck_BT_SymbolITF = False
            End If

            If ((CInt(objBarcodeParam.GetBarcodeTypeMask()) And CInt(MfBarcodeSymbol.SYMBLO_EAN)) = CInt(MfBarcodeSymbol.SYMBLO_EAN)) Then
                objConfigData.bCheck_BT_SymbolEAN = True
            Else
                objConfigData.bCheck_BT_SymbolEAN = False
            End If

            If ((CInt(objBarcodeParam.GetBarcodeTypeMask()) And CInt(MfBarcodeSymbol.SYMBLO_UPC_A)) = CInt(MfBarcodeSymbol.SYMBLO_UPC_A)) Then
                objConfigData.bCheck_BT_SymbolUPCA = True
            Else
                objConfigData.bCheck_BT_SymbolUPCA = False
            End If

            If ((CInt(objBarcodeParam.GetBarcodeTypeMask()) And CInt(MfBarcodeSymbol.SYMBLO_UPC_E)) = CInt(MfBarcodeSymbol.SYMBLO_UPC_E)) Then
                objConfigData.bCheck_BT_SymbolUPCE = True
            Else
                objConfigData.bCheck_BT_SymbolUPCE = False
            End If

            Select Case objBarcodeParam.GetBarcodeDetect()
                Case MfErrorSelect.MF_CONSIDERED_AS_ERROR
                    objConfigData.bCheck_BA_Detect = False
                Case MfErrorSelect.MF_OUTPUT_WITHOUT_DUMMY
                    objConfigData.bCheck_BA_Detect = True
                Case Else
            End Select

            Select Case objBarcodeParam.GetBarcodeCancel()
                Case MfCancel.MF_CANCEL_ENABLED
                    objConfigData.bCheck_BA_Cancel = False
                Case MfCancel.MF_CANCEL_DISABLED
                    objConfigData.bCheck_BA_Cancel = True
                Case Else
            End Select

            Select Case objBarcodeParam.GetBarcodeEject()
                Case MfEject.EJECT_1STPOCKET
                    objConfigData.nCombo_BA_EjectPocket = 0
                Case MfEject.EJECT_3RDPOCKET
                    objConfigData.nCombo_BA_EjectPocket = 1
                Case Else
            End Select

        End Sub

        ''' <summary>
        ''' Reverse of ConvertConfigDataToOptionParam for the five cases, with the same inverted
        ''' cancel reading as the barcode conversion. Paper mis-insertion detect is checked on
        ''' MF_CONSIDERED_AS_NORMAL, while the other four detect settings are checked on
        ''' MF_OUTPUT_WITHOUT_DUMMY. Any other value leaves the checkbox as it was.
        ''' </summary>
        Private Sub ConvertOptionParamToConfigData(ByVal objOptionParam As COptionParam, ByRef objConfigData As StructByStep)
            If objOptionParam Is Nothing Then Exit Sub
            If objConfigData Is Nothing Then Exit Sub

            Select Case objOptionParam.GetPaperMisInsertionDetect()
                Case MfErrorSelect.MF_CONSIDERED_AS_ERROR
                    objConfigData.bCheck_PI_Detect = False
                Case MfErrorSelect.MF_CONSIDERED_AS_NORMAL
                    objConfigData.bCheck_PI_Detect = True
                Case Else
            End Select

            Select Case objOptionParam.GetPaperMisInsertionCancel()
                Case MfCancel.MF_CANCEL_ENABLED
                    objConfigData.bCheck_PI_Cancel = False
                Case MfCancel.MF_CANCEL_DISABLED
                    objConfigData.bCheck_PI_Cancel = True
                Case Else
            End Select

            Select Case objOptionParam.GetPaperMisInsertionEject()
                Case MfEject.EJECT_1STPOCKET
                    objConfigData.nCombo_PI_EjectPocket = 0
                Case MfEject.EJECT_3RDPOCKET
                    objConfigData.nCombo_PI_EjectPocket = 1
                Case Else
            End Select

            Select Case objOptionParam.GetNoiseDetect()
                Case MfErrorSelect.MF_CONSIDERED_AS_ERROR
                    objConfigData.bCheck_NO_Detect = False
                Case MfErrorSelect.MF_OUTPUT_WITHOUT_DUMMY
                    objConfigData.bCheck_NO_Detect = True
                Case Else
            End Select

            Select Case objOptionParam.GetNoiseCancel()
                Case MfCancel.MF_CANCEL_ENABLED
                    objConfigData.bCheck_NO_Cancel = False
                Case MfCancel.MF_CANCEL_DISABLED
                    objConfigData.bCheck_NO_Cancel = True
                Case Else
            End Select

            Select Case objOptionParam.GetNoiseEject()
                Case MfEject.EJECT_1STPOCKET
                    objConfigData.nCombo_NO_EjectPocket = 0
                Case MfEject.EJECT_3RDPOCKET
                    objConfigData.nCombo_NO_EjectPocket = 1
                Case Else
            End Select

            Select Case objOptionParam.GetDoubleFeedDetect()
                Case MfErrorSelect.MF_CONSIDERED_AS_ERROR
                    objConfigData.bCheck_DF_Detect = False
                Case MfErrorSelect.MF_OUTPUT_WITHOUT_DUMMY
                    objConfigData.bCheck_DF_Detect = True
                Case Else
            End Select

            Select Case objOptionParam.GetDoubleFeedCancel()
                Case MfCancel.MF_CANCEL_ENABLED
                    objConfigData.bCheck_DF_Cancel = False
                Case MfCancel.MF_CANCEL_DISABLED
                    objConfigData.bCheck_DF_Cancel = True
                Case Else
            End Select


            Select Case objOptionParam.GetDoubleFeedEject()
                Case MfEject.EJECT_1STPOCKET
                    objConfigData.nCombo_DF_EjectPocket = 0
                Case MfEject.EJECT_3RDPOCKET
                    objConfigData.nCombo_DF_EjectPocket = 1
                Case Else
            End Select
            Select Case objOptionParam.GetNodataDetect()
                Case MfErrorSelect.MF_CONSIDERED_AS_ERROR
                    objConfigData.bCheck_ND_Detect = False
                Case MfErrorSelect.MF_OUTPUT_WITHOUT_DUMMY
                    objConfigData.bCheck_ND_Detect = True
                Case Else
            End Select

            Select Case objOptionParam.GetNodataCancel()
                Case MfCancel.MF_CANCEL_ENABLED
                    objConfigData.bCheck_ND_Cancel = False
                Case MfCancel.MF_CANCEL_DISABLED
                    objConfigData.bCheck_ND_Cancel = True
                Case Else
            End Select

            Select Case objOptionParam.GetNodataEject()
                Case MfEject.EJECT_1STPOCKET
                    objConfigData.nCombo_ND_EjectPocket = 0
                Case MfEject.EJECT_3RDPOCKET
                    objConfigData.nCombo_ND_EjectPocket = 1
                Case Else
            End Select

            Select Case objOptionParam.GetBaddataDetect()
                Case MfErrorSelect.MF_CONSIDERED_AS_ERROR
                    objConfigData.bCheck_BD_Detect = False
                Case MfErrorSelect.MF_OUTPUT_WITHOUT_DUMMY
                    objConfigData.bCheck_BD_Detect = True
                Case Else
            End Select

            Select Case objOptionParam.GetBaddataCancel()
                Case MfCancel.MF_CANCEL_ENABLED
                    objConfigData.bCheck_BD_Cancel = False
                Case MfCancel.MF_CANCEL_DISABLED
                    objConfigData.bCheck_BD_Cancel = True
                Case Else
            End Select

            Select Case objOptionParam.GetBaddataEject()
                Case MfEject.EJECT_1STPOCKET
                    objConfigData.nCombo_BD_EjectPocket = 0
                Case MfEject.EJECT_3RDPOCKET
                    objConfigData.nCombo_BD_EjectPocket = 1
                Case Else
            End Select

        End Sub

        'Display function delegate
        Private Delegate Sub DisplayImageDataType()
        ''' <summary>
        ''' These delegate types match the Impl methods, so each Impl can pass its own delegate
        ''' field, with its arguments, back to Invoke or BeginInvoke.
        ''' </summary>
        Private Delegate Sub DisplayMicrTextType(ByVal errResult As ErrorCode, ByVal objMicrResult As CMicrResult)
        Private Delegate Sub DisplayBarcodeTextType(ByVal errResult As ErrorCode, ByVal objBarcodeResult As CBarcodeResult)
        Private Delegate Sub ShowErrorMessageType(ByVal errResult As ErrorCode)
        Private Delegate Function ShowMessageType(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult

        ' Function delegates
        Private ShowMessage As ShowMessageType = Nothing
        ''' <summary>
        ''' Bound in Load and called from driver callbacks and from handlers alike. They stay
        ''' Nothing until Load binds them, so nothing may call them earlier.
        ''' </summary>
        Private ShowErrorMessage As ShowErrorMessageType = Nothing
        Private DisplayImageData As DisplayImageDataType = Nothing
        Private DisplayMicrText As DisplayMicrTextType = Nothing
        Private DisplayBarcodeText As DisplayBarcodeTextType = Nothing

        ''' <summary>
        ''' The single driver object, assigned only in Load; most handlers and callbacks return
        ''' early when it is Nothing.
        ''' </summary>
        Private m_objDriverControl As CApp = Nothing
        ''' <summary>
        ''' Shared settings record: filled from the driver at load, edited in place by
        ''' ConfigureForm, and read by the callbacks to choose media, light source and saving.
        ''' </summary>
        Private m_objConfigData As StructByStep = Nothing
        ''' <summary>
        ''' Status objects refreshed in place by the status callbacks and shown by the status dialog
        ''' whenever it is displayed.
        ''' </summary>
        Private m_objDeviceStatus As CDeviceStatus
        Private m_objInkStatus As CInkStatus

    End Class 'TMS_SampleForm

End Namespace 'TMS_Sample.TMS_Sample
