Imports System.IO
Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
    ''' <summary>
    ''' Main form. It starts the driver, routes the driver's callbacks back to the UI thread, and
    ''' moves settings between the configuration dialog's indices and the driver's parameter
    ''' objects.
    ''' </summary>
    Public Class TMS_SampleForm
        'Call CApp.InitDevice, run ConfirmationForm, Call CApp.Confirmation and callback functions
        'Call CApp.ExitDevice
        'Variable
        Private m_objDriverControl As CApp = Nothing
        ''' <summary>
        ''' This holds the dialog's radio, combo and checkbox indices; the Convert methods translate
        ''' them to and from driver parameters.
        ''' </summary>
        Private m_objConfigData As StructByStep = Nothing
        ''' <summary>
        ''' These are called from driver callbacks. Each one re-enters itself on the UI thread
        ''' through the form's InvokeRequired check.
        ''' </summary>
        Private ShowMessage As ShowMessageType = Nothing
        ''' <summary>
        ''' Button handlers also call ShowErrorMessage on the UI thread. In that case InvokeRequired
        ''' is False and the Impl method shows its message box directly.
        ''' </summary>
        Private ShowErrorMessage As ShowErrorMessageType = Nothing
        ''' <summary>
        ''' This is assigned in Load before InitializeDriver registers any callback, so it is set by
        ''' the time CallbackProcImage calls it.
        ''' </summary>
        Private DisplayImageData As DisplayImageDataType = Nothing
        ''' <summary>
        ''' Unlike the parameterless delegates, this one carries the MICR result and the error code.
        ''' BeginInvoke therefore has to be given them in an object array.
        ''' </summary>
        Private DisplayMicrText As DisplayMicrTextType = Nothing
        ''' <summary>
        ''' This is called with Invoke, not BeginInvoke, so the callback that calls it waits for the
        ''' whole confirmation exchange.
        ''' </summary>
        Private DisplayConfirmationDialog As DisplayConfirmationDialogType = Nothing

        ''' <summary>
        ''' This is set when CancelScan fails, and it changes the text shown for ERR_WITHOUT_CB.
        ''' </summary>
        Private m_bScanCancelError As Boolean = False

        ' "Image2" is loaded at front and back
        Private m_Image2Front As Bitmap = Nothing
        ''' <summary>
        ''' The Image2 pair is filled by CallbackProcImage when the light source index is 0 or 1.
        ''' DisplayImageDataImpl reads it to draw, and ClearImage sets it to Nothing before each
        ''' scan.
        ''' </summary>
        Private m_Image2Back As Bitmap = Nothing

        ' "Image4" is loaded at front and back
        Private m_Image4RGBFront As Bitmap = Nothing
        ''' <summary>
        ''' The RGB pair is filled only when the light source index is 2, together with the IR pair
        ''' below.
        ''' </summary>
        Private m_Image4RGBBack As Bitmap = Nothing
        ' "Image4" is loaded at front and back
        Private m_Image4IrFront As Bitmap = Nothing
        ''' <summary>
        ''' The IR pair uses the IR colour depth and the mono image type, and is filled only for
        ''' light source index 2.
        ''' </summary>
        Private m_Image4IrBack As Bitmap = Nothing

        ' IQA Result Dialog
        Private m_IqaResultDlg As IqaResultForm

        'Delegate
        Private Delegate Sub ShowErrorMessageType(ByVal errResult As ErrorCode)
        ''' <summary>
        ''' It returns the button the user pressed. InitializeDriver uses that result to decide
        ''' between retrying InitDevice and giving up.
        ''' </summary>
        Private Delegate Function ShowMessageType(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        ''' <summary>
        ''' The confirmation and image delegates take no arguments because their Impl methods read
        ''' everything from form fields.
        ''' </summary>
        Private Delegate Sub DisplayConfirmationDialogType()
        Private Delegate Sub DisplayImageDataType()
        ''' <summary>
        ''' The parameter list must match DisplayMicrTextImpl exactly, because the object array
        ''' given to BeginInvoke is unpacked against this signature.
        ''' </summary>
        Private Delegate Sub DisplayMicrTextType(ByVal errResult As ErrorCode, ByVal objMicrResult As CMicrResult)

        ''' <summary>
        ''' InitializeComponent must run before anything touches the controls. All driver setup is
        ''' deferred to Load.
        ''' </summary>
        Public Sub New()
            'Do not change
            'This sequence must be put within this sequence
            InitializeComponent()
        End Sub

#Region "Fixed source"

        ''' <summary>
        ''' Load runs its steps in a fixed order. The delegates come first because InitializeDriver
        ''' reports failures through ShowMessage. The config object comes next because
        ''' InitializeDriver writes into it. The IQA dialog is created before UpdateControls, which
        ''' passes IQA settings to it.
        ''' </summary>
        Private Sub TMS_SampleForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Any exception thrown while the driver starts, the defaults are read or the dialogs
            ' are built lands in the Catch below. It is shown as a message and the form is then
            ' closed, so a half-initialised form is never left open.
            Try
                'Create Delegate
                Me.ShowMessage = New ShowMessageType(AddressOf Me.ShowMessageImpl)
                ' Every delegate points at the matching Impl method on this form. When called from
                ' another thread, each Impl method passes the same delegate back to Invoke or
                ' BeginInvoke.
                Me.ShowErrorMessage = New ShowErrorMessageType(AddressOf Me.ShowErrorMessageImpl)
                Me.DisplayImageData = New DisplayImageDataType(AddressOf Me.DisplayImageDataImpl)
                Me.DisplayMicrText = New DisplayMicrTextType(AddressOf Me.DisplayMicrTextImpl)
                Me.DisplayConfirmationDialog = New DisplayConfirmationDialogType(AddressOf Me.DisplayConfirmationDialogImpl)
                'InitializeDriver
                m_objDriverControl = New CApp()
                ' The config object has to exist before InitializeDriver runs. On success that
                ' method stores the card IR support flag in it.
                m_objConfigData = New StructByStep()
                ' A failed or cancelled InitializeDriver closes the form and returns at once. No
                ' config data, resource strings or IQA dialog are set up on that path.
                If (Not InitializeDriver()) Then
                    ' Closing from inside Load only requests the close. The Return is what stops
                    ' InitializeConfigData, LoadResourceString and UpdateControls from running
                    ' against a driver that did not start.
                    Me.Close()
                    Return
                End If
                'InitializeConfigData
                InitializeConfigData()
                'LoadResourceString
                LoadResourceString()
                ' Create IQA Result Dialog
                m_IqaResultDlg = New IqaResultForm
                m_IqaResultDlg.Owner = Me
                m_IqaResultDlg.Show()
                ' Showing and then hiding creates the dialog's window without leaving it on
                ' screen. UpdateControls and the IQA callback can then use it before the user
                ' first opens it. Owner keeps it above this form and closes it with this form.
                m_IqaResultDlg.Hide()
                'UpdateControls
                UpdateControls()
            Catch excError As Exception
                ' This runs on the UI thread inside Load, so ShowMessageImpl calls MessageBox.Show
                ' directly and does not marshal.
                ShowMessage(excError.Message, "Fail to Load Module", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The form closes whichever step threw, including a failure after the driver had
                ' already started.
                Me.Close()
            End Try
        End Sub

#End Region

#Region "Callback"
        'Create callback functions
        Private Sub CallbackProcProcessError(ByVal errResult As ErrorCode)
            ' The callbacks can fire after the driver is gone, so each one returns early when
            ' m_objDriverControl is Nothing.
            If m_objDriverControl Is Nothing Then
                Return
            End If
            ' The status value is created once and refreshed by GetDeviceStatus on each pass of
            ' the loops below. Its flags are tested with a bitwise And.
            Dim objDeviceStatus As ASB = New ASB()
            ' Most branches end with CancelError after the user has acknowledged the problem. The
            ' MICR, print-data and IQA branches do not call it.
            Select Case errResult
                Case ErrorCode.ERR_COVER_OPEN  ' -1030
                    ' The message is always shown at least once. Because ShowMessage is
                    ' synchronous, the status is re-read only after the user clicks OK, and the
                    ' loop repeats while the cover-open bit is still set.
                    Do
                        ShowMessage("Cover is open." + vbCrLf + "Close the cover and then click OK.", "Cover Open", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' The status is read only after the message box returns, so the user has
                        ' had a chance to close the cover before the bit is tested.
                        m_objDriverControl.GetDeviceStatus(objDeviceStatus)
                    Loop While (objDeviceStatus And ASB.ASB_COVER_OPEN) = ASB.ASB_COVER_OPEN
                    ' CancelError is reached only once the cover-open bit reads clear.
                    m_objDriverControl.CancelError()
                Case ErrorCode.ERR_PAPER_JAM  ' -1020
                    ' For scanning media index 0 the code waits on three sensor bits. For any
                    ' other media index one message is shown and the error is cancelled straight
                    ' away.
                    If (m_objConfigData.nRadio_ScanningMedia = 0) Then
                        Do
                            ShowMessage("Paper jam occurred." + vbCrLf + "Remove jammed paper and then click OK.", "Paper Jam Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' The loop ends only when SENSOR_WORK, SENSOR1 and SENSOR2 are all
                            ' non-zero. For example, if SENSOR2 still reads zero, the combined And
                            ' is False, Not makes it True, and the message appears again.
                            m_objDriverControl.GetDeviceStatus(objDeviceStatus)
                        Loop While Not (((objDeviceStatus And ASB.ASB_SENSOR_WORK) <> 0) And ((objDeviceStatus And ASB.ASB_SENSOR1) <> 0) And ((objDeviceStatus And ASB.ASB_SENSOR2) <> 0))
                        m_objDriverControl.CancelError()
                    Else
                        ' A single acknowledgement is enough here; no sensor bits are read for
                        ' this media.
                        ShowMessage("Paper jam occurred." + vbCrLf + "Remove jammed paper and then click OK.", "Paper Jam Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        m_objDriverControl.CancelError()
                    End If
                ' This branch has the same effect as Case Else, since the error text is shown and
                ' then the error is cancelled.
                Case ErrorCode.ERR_ACCESS  ' -80
                    ShowErrorMessage(errResult)
                    m_objDriverControl.CancelError()
                ' These codes produce no dialog and no CancelError here.
                Case ErrorCode.ERR_MICR_BADDATA, ErrorCode.ERR_MICR_NODATA, ErrorCode.ERR_PRINT_DATA_UNRECEIVE
                    'Do nothing
                Case ErrorCode.ERR_SCN_IQA
                    ' IQA failures get a fixed message through ShowMessage and no CancelError.
                    ' Details of which tests failed reach the IQA dialog through CallbackProcIqa.
                    ShowMessage("It did not pass in IQA test.", "ERR_SCN_IQA(-1120)", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    ' ShowErrorMessage uses Invoke when called from a driver thread. CancelError
                    ' therefore runs only after the user has closed the message box.
                    ShowErrorMessage(errResult)
                    m_objDriverControl.CancelError()
            End Select
        End Sub

        ''' <summary>
        ''' This draws the six source bitmaps into their picture boxes. Boxes whose field is Nothing
        ''' end up with their previous scaled copy disposed.
        ''' </summary>
        Private Sub DisplayImageDataImpl()
            If Me.InvokeRequired Then
                ' BeginInvoke does not wait, so the driver thread carries on while the pictures
                ' are drawn. The drawing reads the m_Image fields at that later moment, not at the
                ' moment of the call.
                Me.BeginInvoke(Me.DisplayImageData)
            Else
                'Display
                DrawImage(stImage2Front, m_Image2Front)
                ' DrawImage scales each bitmap to fit its box and keeps the aspect ratio. Only the
                ' boxes that UpdateControls made visible are seen, although all six are redrawn.
                DrawImage(stImage2Back, m_Image2Back)
                DrawImage(stImage4RGBFront, m_Image4RGBFront)
                DrawImage(stImage4RGBBack, m_Image4RGBBack)
                DrawImage(stImage4IRFront, m_Image4IrFront)
                DrawImage(stImage4IRBack, m_Image4IrBack)

                ' Refresh repaints the form and its children at once instead of waiting for the
                ' next paint message.
                Me.Refresh()
            End If
        End Sub

        ''' <summary>
        ''' The image callback reads the current scan settings, fetches each needed side through
        ''' UpdateImageData, which also saves when asked, and then redraws. Each fetch writes its
        ''' bitmap back into a form field through ByRef.
        ''' </summary>
        Private Sub CallbackProcImage() ' this callback for setting image data to Global Variable and saving image to file.
            ' The save flag is read once, so every side fetched in this callback uses the same
            ' setting.
            Dim bSave As Boolean

            ' The field is only Nothing if Load created no driver object, so this is the first
            ' guard before any driver call.
            If m_objDriverControl Is Nothing Then
                Return
            End If

            'Get param
            bSave = m_objConfigData.bCheck_Scan_SaveFile
            ' Get Scan Parameter
            Dim objScanParam = New CScanParam()
            ' The resolution and colour depths passed to UpdateImageData come from the driver's
            ' current scan settings, not from the dialog indices. They therefore match the scan
            ' that produced these images.
            m_objDriverControl.GetScanParam(objScanParam)

            ' Index 0 fetches colour and index 1 fetches IR, both into the Image2 pair; index 2
            ' fetches both kinds into the four Image4 fields. Any other index fetches nothing but
            ' still redraws.
            If (m_objConfigData.nRadio_LightSourceToScan = 0) Then
                ' Front/Back
                UpdateImageData(ScanSide.SCAN_FACE, ImageType.IMG_TYPE_COLOR _
                        , objScanParam.GetResolution(), objScanParam.GetRGBColorDepth(), m_Image2Front, bSave)
                ' The back side uses the same resolution and depth as the front, read from the
                ' same parameter object.
                UpdateImageData(ScanSide.SCAN_BACK, ImageType.IMG_TYPE_COLOR _
                        , objScanParam.GetResolution(), objScanParam.GetRGBColorDepth(), m_Image2Back, bSave)
            ElseIf (m_objConfigData.nRadio_LightSourceToScan = 1) Then
                ' Front/Back
                UpdateImageData(ScanSide.SCAN_FACE, ImageType.IMG_TYPE_MONO _
                        , objScanParam.GetResolution(), objScanParam.GetIRColorDepth(), m_Image2Front, bSave)
                ' Index 1 puts the IR images into the Image2 fields. This is why Image2 is shown
                ' for both index 0 and index 1.
                UpdateImageData(ScanSide.SCAN_BACK, ImageType.IMG_TYPE_MONO _
                        , objScanParam.GetResolution(), objScanParam.GetIRColorDepth(), m_Image2Back, bSave)
            ElseIf (m_objConfigData.nRadio_LightSourceToScan = 2) Then
                'RGB
                ' Front/Back
                UpdateImageData(ScanSide.SCAN_FACE, ImageType.IMG_TYPE_COLOR _
                        , objScanParam.GetResolution(), objScanParam.GetRGBColorDepth(), m_Image4RGBFront, bSave)
                ' The RGB pair is fetched before the IR pair. A fetch error shows a dialog for
                ' that side only and the remaining sides are still requested.
                UpdateImageData(ScanSide.SCAN_BACK, ImageType.IMG_TYPE_COLOR _
                        , objScanParam.GetResolution(), objScanParam.GetRGBColorDepth(), m_Image4RGBBack, bSave)
                'IR
                ' Front/Back
                UpdateImageData(ScanSide.SCAN_FACE, ImageType.IMG_TYPE_MONO _
                        , objScanParam.GetResolution(), objScanParam.GetIRColorDepth(), m_Image4IrFront, bSave)
                ' Four fetches happen for index 2. With saving on, each one is requested again in
                ' a file format inside UpdateImageData.
                UpdateImageData(ScanSide.SCAN_BACK, ImageType.IMG_TYPE_MONO _
                        , objScanParam.GetResolution(), objScanParam.GetIRColorDepth(), m_Image4IrBack, bSave)
            End If

            ' The redraw happens only after every requested side has been fetched, and saved when
            ' saving is on.
            DisplayImageData()
        End Sub

        Private Sub CallbackProcMicr()
            ' Callbacks that arrive when no driver object exists are ignored.
            If m_objDriverControl Is Nothing Then
                Return
            End If

            'Get param
            Dim objMicrResult As CMicrResult = New CMicrResult()
            ' The MICR text is shown whatever the result. Saving depends only on the checkbox, and
            ' SaveMicrText handles a failed result itself.
            Dim result As ErrorCode = m_objDriverControl.GetMicr(objMicrResult)
            'Display MICR string
            DisplayMicrText(result, objMicrResult)
            'Save micr text
            If (m_objConfigData.bCheck_MICR_SaveFile) Then
                ' SaveMicrText is called on the callback's own thread. Its dialogs marshal
                ' themselves through the ShowMessage and ShowErrorMessage delegates.
                SaveMicrText(result, objMicrResult)
            End If
        End Sub

        ''' <summary>
        ''' This puts the MICR characters or the error name in the text box, always on the UI
        ''' thread.
        ''' </summary>
        Private Sub DisplayMicrTextImpl(ByVal errResult As ErrorCode, ByVal objMicrResult As CMicrResult)
            If Me.InvokeRequired Then
                ' The arguments are packed into the array at call time, so the UI thread receives
                ' the values as they were when the callback fired.
                Me.BeginInvoke(Me.DisplayMicrText, New Object() {errResult, objMicrResult})
            Else
                ' On failure the text box shows the error name, for example
                ' "ERR_MICR_NODATA(-1040)", instead of MICR characters.
                If errResult = ErrorCode.SUCCESS Then
                    ' The text box is changed only inside this Else branch, so it is always
                    ' touched from the UI thread.
                    edtMicrText.Text = objMicrResult.GetMicrStr()
                Else
                    ' GetErrorString returns the enum's ToString for codes that have no case of
                    ' their own.
                    edtMicrText.Text = GetErrorString(errResult)
                End If
            End If
        End Sub

        ''' <summary>
        ''' The IQA callback fetches the IQA result and hands it to the IQA dialog. Failures are
        ''' reported through ShowErrorMessage.
        ''' </summary>
        Private Sub CallbackProcIqa()
            ' IQA results are fetched only when IQA detection is enabled in the config data.
            If m_objDriverControl Is Nothing OrElse m_objConfigData.bCheck_IQA_Detect = False Then
                Return
            End If

            ' A fresh result object is used for each callback, so results from earlier documents
            ' are not carried over.
            Dim objIqaResult = New CIqaResult()

            ' Get current IQA result
            Dim nRet As ErrorCode = m_objDriverControl.GetIqaResult(objIqaResult)
            If nRet = ErrorCode.SUCCESS Then
                ' The dialog receives the result whether or not it is currently visible. The IQA
                ' button only toggles its visibility.
                m_IqaResultDlg.DisplayIqaResult(objIqaResult)
            Else
                ' A failed fetch shows the error but does not call CancelError.
                ShowErrorMessage(nRet)
            End If
        End Sub

        ''' <summary>
        ''' This only forwards to the delegate. All the work, including the thread switch, is in
        ''' DisplayConfirmationDialogImpl.
        ''' </summary>
        Private Sub CallbackProcConfirmation()
            DisplayConfirmationDialog()
        End Sub

        'We need to combine CallbackProcConformation and ConfirmationFunction just only one for waterfall
        'If we separae CallbackProcConformation and ConfirmationFunction, we will need to keep waterfall number to use in ConfirmationFunction
        Private Sub DisplayConfirmationDialogImpl()
            ' On a driver thread, Invoke hands the same delegate to the UI thread, and this method
            ' runs again there with InvokeRequired False.
            If Me.InvokeRequired Then
                ' Invoke rather than BeginInvoke: the driver's confirmation callback blocks until
                ' the user has closed the dialog and ConfirmationFunction has returned. The
                ' confirmation step therefore runs before the callback hands control back.
                Me.Invoke(Me.DisplayConfirmationDialog)
            Else
                If m_objDriverControl Is Nothing Then
                    ' The guard is inside the Else, so it is checked on the UI thread just before
                    ' the driver is used.
                    Return
                End If
                'In case of Id style, don't display confirmation dialog to avoid complexity in sample code
                If m_objConfigData.bCheck_ConfirmationByUser Then

                    ' Only waterfall index 0 shows the dialog. For indices 1 and 2 the callback
                    ' returns without calling SetConfirmationParam or ConfirmationFunction.
                    If m_objConfigData.nCombo_WaterfallMode = 0 Then
                        'CallbackProcConformation
                        Dim pForm As ConfirmationForm = New ConfirmationForm()
                        ' The dialog is created fresh each time and shown modally over this form,
                        ' so each confirmation starts from its own defaults.
                        pForm.StartPosition = FormStartPosition.CenterParent
                        ' Cancelling the dialog skips SetConfirmationParam and
                        ' ConfirmationFunction entirely.
                        If pForm.ShowDialog(Me) = DialogResult.OK Then
                            Dim objOptionParam = New COptionParam()
                            ' The result starts as SUCCESS but is always overwritten by
                            ' ConfirmationFunction below.
                            Dim result As ErrorCode = ErrorCode.SUCCESS
                            Dim objConfirmationData = New ConfirmationData

                            'Get default values
                            objOptionParam.SetConfirmationEject(MfEject.EJT_HOLD_INOUT)
                            ' These defaults stay in place when the dialog returns an eject index
                            ' other than 0 or 1, because the converter only overwrites the values
                            ' it recognises.
                            objOptionParam.SetConfirmationCancel(MfProcessContinue.PROCONT_UNEXECUTED)
                            'Retrun user settings
                            pForm.GetConfirmationData(objConfirmationData)
                            'Convert user settings to option params
                            ConvertConfirmationDataToOptionParam(objConfirmationData, objOptionParam)

                            'Set new parameters
                            m_objDriverControl.SetConfirmationParam(objOptionParam)
                            'Execute confirmation
                            result = m_objDriverControl.ConfirmationFunction()
                            ' Only failures are reported. A successful confirmation shows nothing.
                            If result <> ErrorCode.SUCCESS Then
                                ShowErrorMessage(result)
                            End If
                        End If
                    End If
                End If
            End If
        End Sub

#End Region

#Region "Button Click"
        ''' <summary>
        ''' Clicking Scan clears the previous output and then starts a cheque or card scan. Images,
        ''' MICR text and IQA results arrive later through the registered callbacks.
        ''' </summary>
        Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
            ' With no driver object the previous images and MICR text are left as they are,
            ' because this check comes before ClearImage.
            If m_objDriverControl Is Nothing Then
                Return
            End If

            'Clear image
            ClearImage()

            'Clear MICR text
            edtMicrText.Text = ""

            ' Index 0 scans a cheque and index 1 scans a card. Any other index clears the form and
            ' then does nothing.
            If (m_objConfigData.nRadio_ScanningMedia = 0) Then
                ' The scan result reported here covers only the start of the operation. Errors
                ' during transport come through CallbackProcProcessError.
                Dim result As ErrorCode = m_objDriverControl.ScanCheck()
                If result <> ErrorCode.SUCCESS Then
                    ShowErrorMessage(result)
                    ' CancelError follows the error dialog, and the synchronous dialog makes the
                    ' user acknowledge it first.
                    m_objDriverControl.CancelError()
                End If
            ElseIf (m_objConfigData.nRadio_ScanningMedia = 1) Then
                ' Card scanning follows the same error handling as cheque scanning.
                Dim result As ErrorCode = m_objDriverControl.ScanCard()
                If result <> ErrorCode.SUCCESS Then
                    ShowErrorMessage(result)
                    m_objDriverControl.CancelError()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Clicking Exit shuts the device down when a driver object exists and then closes the form
        ''' in every case.
        ''' </summary>
        Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
            If m_objDriverControl Is Nothing Then
                ' When there is no driver object the form closes without calling ExitDevice.
                Me.Close()
                Return
            End If

            ' When the form closes, Dispose later calls TerminateDriver whenever
            ' m_objDriverControl is still set.
            Dim result As ErrorCode = m_objDriverControl.ExitDevice()
            ' The error is shown but the form still closes.
            If result <> ErrorCode.SUCCESS Then
                ShowErrorMessage(result)
            End If
            Me.Close()
        End Sub

        ''' <summary>
        ''' The cancel request goes straight to the driver. On failure the cancel flag changes how
        ''' ERR_WITHOUT_CB is worded.
        ''' </summary>
        Private Sub btnScanCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScanCancel.Click
            If m_objDriverControl Is Nothing Then
                Return
            End If

            ' This runs on the UI thread while a scan may still be delivering callbacks on the
            ' driver's thread.
            Dim result As ErrorCode = m_objDriverControl.CancelScan()
            If result <> ErrorCode.SUCCESS Then
                ' The flag is set before the error dialog, so that an ERR_WITHOUT_CB result is
                ' shown with the "scanner is not in operation" text.
                m_bScanCancelError = True
                ShowErrorMessage(result)
                ' CancelError follows the message for every failed CancelScan, not only for
                ' ERR_WITHOUT_CB.
                m_objDriverControl.CancelError()
            End If
        End Sub

        ''' <summary>
        ''' The configuration dialog edits the shared config data. After OK, the dialog indices are
        ''' converted into four parameter objects and each is sent to the driver.
        ''' </summary>
        Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
            ' A new dialog is built for each click. Its controls are filled from m_objConfigData
            ' rather than from an earlier dialog.
            Dim pConfigureDialog As ConfigureForm = New ConfigureForm()

            ' The current indices are passed in before ShowDialog so the dialog opens showing the
            ' present settings.
            pConfigureDialog.SetConfigData(m_objConfigData)

            ' Nothing is sent to the driver unless the dialog returns OK. The config data is
            ' copied back before any conversion.
            If pConfigureDialog.ShowDialog(Me) = DialogResult.OK Then
                ' Get configured data from dialog
                pConfigureDialog.GetConfigData(m_objConfigData)

                'Scan Parameter
                Dim objScanParam = New CScanParam
                ' Conversion runs even without a driver object. Only the Set calls below are
                ' skipped, so m_objConfigData is always updated after OK.
                ConvertConfigDataToScanParam(m_objConfigData, objScanParam)
                If m_objDriverControl IsNot Nothing Then
                    ' SetScanParam receives the converted object. The image callback later reads
                    ' these settings back through GetScanParam.
                    m_objDriverControl.SetScanParam(objScanParam)
                End If
                'MICR Parameter
                Dim objMicrParam = New CMicrParam
                ' The MICR save checkbox feeds both SaveMicrText and the parsing switch set in
                ' this conversion.
                ConvertConfigDataToMicrParam(m_objConfigData, objMicrParam)
                If m_objDriverControl IsNot Nothing Then
                    m_objDriverControl.SetMicrParam(objMicrParam)
                End If
                'Transport Parameter
                Dim objTransportParam = New COptionParam
                ' The waterfall and activation settings go in an option parameter object. The
                ' confirmation settings use a separate option object in
                ' DisplayConfirmationDialogImpl.
                ConvertConfigDataToOptionParam(m_objConfigData, objTransportParam)
                If m_objDriverControl IsNot Nothing Then
                    m_objDriverControl.SetOptionParam(objTransportParam)
                End If
                'IQA Parameter
                Dim objIqaParam = New CIqaParam
                ' The IQA parameters are sent before UpdateControls, so the IQA dialog reads back
                ' the new values through GetIqaParam.
                ConvertConfigDataToIqaParam(m_objConfigData, objIqaParam)
                If m_objDriverControl IsNot Nothing Then
                    m_objDriverControl.SetIqaParam(objIqaParam)
                End If
                'Update form
                UpdateControls()
            End If
        End Sub

        ''' <summary>
        ''' MICR cleaning is a single driver call. Failures follow the show-then-cancel pattern used
        ''' by the scan buttons.
        ''' </summary>
        Private Sub btnMicrCleaning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMicrCleaning.Click
            If m_objDriverControl Is Nothing Then
                Return
            End If

            ' This runs synchronously on the UI thread, so the form does not respond to input
            ' until the call returns.
            Dim result As ErrorCode = m_objDriverControl.CleaningMicr()
            If result <> ErrorCode.SUCCESS Then
                ShowErrorMessage(result)
                m_objDriverControl.CancelError()
            End If
        End Sub

        Private Sub btnIqaResult_Click(sender As System.Object, e As System.EventArgs) Handles btnIqaResult.Click
            ' The IQA dialog stays Nothing when Load stopped early, which is why this guard is
            ' needed.
            If m_IqaResultDlg Is Nothing Then
                Return
            End If

            ' Each click toggles the dialog, and its position is recalculated only when it is
            ' about to be shown.
            If m_IqaResultDlg.Visible = False Then
                ' Calculate the appropriate position of the child form
                m_IqaResultDlg.StartPosition = FormStartPosition.Manual
                ' The dialog's left edge is placed at this form's right edge, so the two sit side
                ' by side.
                m_IqaResultDlg.Left = Me.Right
                ' The dialog is placed against the right edge of this form and centred vertically.
                ' Example: a form height of 520 and a dialog height of 300 give Top + 110, using
                ' integer division.
                m_IqaResultDlg.Top = Me.Top + (Me.Height - m_IqaResultDlg.Height) \ 2
                ' Show dialog
                m_IqaResultDlg.Show()
            Else
                ' Hiding keeps the dialog and its latest IQA result, so the next show displays the
                ' same data.
                m_IqaResultDlg.Hide()
            End If
        End Sub

#End Region

#Region "Common Function"

        ''' <summary>
        ''' Starting the driver means retrying InitDevice until it succeeds or the user gives up,
        ''' then registering the five callbacks and recording card IR support. True means the driver
        ''' is ready; False means the user cancelled or no driver object exists.
        ''' </summary>
        Private Function InitializeDriver() As Boolean
            If m_objDriverControl Is Nothing Then
                Return False
            End If

            ' These locals hold the latest InitDevice result, the button the user chose and the
            ' error name shown as the message caption.
            Dim result As ErrorCode = ErrorCode.SUCCESS
            Dim resultShow As DialogResult = DialogResult.None
            Dim strMsg As String = Nothing

            'Initialize Driver 
            result = m_objDriverControl.InitDevice()

            ' The loop repeats until InitDevice succeeds or the user picks Cancel. Only a result
            ' of -9999 gets the driver-not-installed text, and every other failure gets the
            ' connection text with the error name as the caption.
            While result <> ErrorCode.SUCCESS
                ' The not-installed case gets its own text. Every other failure is treated as a
                ' connection problem.
                If (result = ErrorCode.ERR_EPSONTMS_IMAGESCAN_NOT_INSTALLED) Then
                    resultShow = ShowMessage("Failed to load a module." + vbCrLf + "Please make sure the driver is installed.", "Fail to Load Module", _
                                             MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                Else
                    ' The error name becomes the caption of the message box, so the user can see
                    ' which failure occurred.
                    strMsg = GetErrorString(result)
                    ' OKCancel lets the user choose between retrying and giving up.
                    resultShow = ShowMessage("Cannot communicate with the scanner." + vbCrLf + _
                             "Make sure the scanner is connected and is powered on.", strMsg, _
                             MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                End If
                If resultShow = DialogResult.OK Then
                    ' A retry calls InitDevice again. The loop condition then re-checks the new
                    ' result, and the message may change between attempts if the error does.
                    result = m_objDriverControl.InitDevice()
                Else
                    ' Cancelling returns False before any callback is registered, so the driver
                    ' never calls into this form.
                    Return False
                End If
            End While

            'Set callback
            m_objDriverControl.SetProcessErrorCallback(New CApp.CallbackProcProcessError(AddressOf CallbackProcProcessError))
            ' Callbacks are registered only after InitDevice has succeeded. Every handler is a
            ' method of this form and checks m_objDriverControl itself.
            m_objDriverControl.SetImageCallback(New CApp.CallbackProcImage(AddressOf CallbackProcImage))
            m_objDriverControl.SetMicrCallback(New CApp.CallbackProcMicr(AddressOf CallbackProcMicr))
            m_objDriverControl.SetIqaCallback(New CApp.CallbackProcIqa(AddressOf CallbackProcIqa))
            ' The confirmation callback is the one that blocks the driver's thread, because its
            ' Impl method uses Invoke and may show a modal dialog.
            m_objDriverControl.SetConfirmationCallback(New CApp.CallbackProcConfirmation(AddressOf CallbackProcConfirmation))

            ' This is read from the driver only after initialisation, and it is stored for the
            ' configuration dialog.
            m_objConfigData.bIsScanningCardIR1PassSupported = m_objDriverControl.IsScanningCardIR1PassSupported()
            ' Load goes on to read defaults from the driver only after this True.
            Return True
        End Function

        ''' <summary>
        ''' TerminateDriver returns ExitDevice's result, or ERR_NO_MEMORY when there is no driver
        ''' object.
        ''' </summary>
        Private Function TerminateDriver() As ErrorCode
            If m_objDriverControl Is Nothing Then
                ' A missing driver object is reported as ERR_NO_MEMORY.
                Return ErrorCode.ERR_NO_MEMORY
            End If
            ' Both paths after this call return the same value, so the outcome is just
            ' ExitDevice's result.
            Dim result = m_objDriverControl.ExitDevice()
            If (result <> ErrorCode.SUCCESS) Then
                Return result
            End If
            Return result
        End Function

        ''' <summary>
        ''' The MessageBox call is marshalled to the UI thread when needed and the chosen button is
        ''' returned to any caller thread.
        ''' </summary>
        Private Function ShowMessageImpl(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            If Me.InvokeRequired Then
                ' Invoke, not BeginInvoke, because the caller needs the DialogResult. A driver
                ' thread calling this blocks until the user answers.
                Return CType(Me.Invoke(Me.ShowMessage, New Object() {text, caption, buttons, icon}), DialogResult)
            Else
                ' MessageBox.Show is modal and returns only when the user presses a button.
                Return MessageBox.Show(text, caption, buttons, icon)
            End If
        End Function

        Private Sub ShowErrorMessageImpl(ByVal errResult As ErrorCode)
            If Me.InvokeRequired Then
                ' Invoke blocks the calling thread until the user dismisses the box. The callback
                ' steps that follow, such as CancelError, therefore wait for the user.
                Me.Invoke(Me.ShowErrorMessage, New Object() {errResult})
            Else
                ' Each known code maps to fixed text and a caption. The caption strings match the
                ' names returned by GetErrorString.
                Select Case errResult
                    ' Unlisted codes fall to Case Else.
                    Case ErrorCode.ERR_TYPE
                        MessageBox.Show("Undefined parameter.", "ERR_TYPE (-10)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_OPENED
                        MessageBox.Show("The port is already used by the other application." + vbCrLf + " Close the application.", "ERR_OPENED (-20)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_NO_PRINTER
                        MessageBox.Show("Device is powered off or is not connected.." + vbCrLf + " Check the device status.", "ERR_NO_PRINTER (-30)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_NO_TARGET
                        MessageBox.Show("The installed USB driver is not supported." + vbCrLf + "Install the correct driver.", "ERR_NO_TARGET(-40)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_NO_MEMORY
                        MessageBox.Show("Insufficient memory." + vbCrLf + " Close other applications or add more memory.", "ERR_NO_MEMORY (-50)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_HANDLE
                        ' The message texts are shown exactly as written, including any wording or
                        ' punctuation in the string.
                        MessageBox.Show("The handle parameter is incorrect." + vbCrLf + " Ensure the handle parameter is the return value of BiOpenMonPrinter.", "ERR_HANDLE (-60)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_TIMEOUT
                        MessageBox.Show("API is not finished correctly." + vbCrLf + " Check the device status.", "ERR_TIMEOUT (-70)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_ACCESS
                        MessageBox.Show("Accessing device is not possible." + vbCrLf + " The device is used by another application." + vbCrLf + "Close other applications and try again.", "ERR_ACCESS (-80)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_PARAM
                        MessageBox.Show("Incorrect parameter.", "ERR_PARAM (-90)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_NOT_SUPPORT
                        MessageBox.Show("This API is not available." + vbCrLf + " Ensure BiESCNEnable is called.", "ERR_NOT_SUPPORT (-100)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_OFFLINE
                        MessageBox.Show("The device is offline." + vbCrLf + " Check the device status and try again.", "ERR_OFFLINE (-110)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_NOT_EPSON
                        MessageBox.Show("The device is not EPSON product.", "ERR_NOT_EPSON (-120)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' The same code gets two different texts, chosen by whether the last
                    ' CancelScan failed.
                    Case ErrorCode.ERR_WITHOUT_CB
                        ' The flag is cleared only here, after the cancel-specific text has been
                        ' shown once.
                        If (m_bScanCancelError) Then
                            MessageBox.Show("The scanner is not in operation." + vbCrLf + " Call it while the scanner is scanning.", "ERR_WITHOUT_CB (-130)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ' Without this reset, a later ERR_WITHOUT_CB coming from somewhere
                            ' other than a cancel would show the cancel text.
                            m_bScanCancelError = False
                        Else
                            ' This is the text used for ERR_WITHOUT_CB when m_bScanCancelError is
                            ' False.
                            MessageBox.Show("The callback is not registered.", "ERR_WITHOUT_CB (-130)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    Case ErrorCode.ERR_BUFFER_OVER_FLOW
                        MessageBox.Show("Insufficient memory.", "ERR_BUFFER_OVER_FLOW (-140)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_REGISTRY
                        MessageBox.Show("Incorrect registry information.. " + vbCrLf + "Reinstall the driver.", "ERR_REGISTRY (-150)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_PAPERINSERT_TIMEOUT
                        MessageBox.Show("Paper insertion timeout." + vbCrLf + "Insert the paper and try again.", "ERR_PAPERINSERT_TIMEOUT (-300)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_EXEC_FUNCTION
                        MessageBox.Show("Another API is running." + vbCrLf + " Retry after it completed.", "ERR_EXEC_FUNCTION (-310) ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_EXEC_MICR
                        MessageBox.Show("Cannot execute because MICR reading is in progress." + vbCrLf + "Try again when it is completed.", "ERR_EXEC_MICR (-320)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_EXEC_SCAN
                        MessageBox.Show("Cannot execute because scanning is in progress." + vbCrLf + "Try again when it is completed.", "ERR_EXEC_SCAN (-330)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_RESET
                        MessageBox.Show("The device is being reset." + vbCrLf + " Try again after the reset is completed.", "ERR_RESET(-400)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_ABORT
                        MessageBox.Show("Reading operation is canceled.", "ERR_ABORT (-430)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_MICR
                        MessageBox.Show("MICR reading failed.", "ERR_MICR (-440)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_SCAN
                        MessageBox.Show("Image scanning failed.", "ERR_SCAN (-450)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_LINE_OVERFLOW
                        MessageBox.Show("Too many lines to print. " + vbCrLf + " Reduce the lines.", "ERR_LINE_OVERFLOW (-460)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_PAPER_PILED
                        MessageBox.Show("Double feed is detected.", "ERR_PAPER_PILED(-1010)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_PAPER_JAM
                        ' This text appears when ShowErrorMessage is called for a paper jam. The
                        ' paper-jam branch of CallbackProcProcessError uses ShowMessage with its
                        ' own wording instead.
                        MessageBox.Show("Paper jam occurred." + vbCrLf + " Operation is canceled.", "ERR_PAPER_JAM(-1020)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_COVER_OPEN
                        MessageBox.Show("Cover open." + vbCrLf + " Operation is canceled.", "ERR_COVER_OPEN(-1030)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_MICR_NODATA
                        MessageBox.Show("No MICR data.", "ERR_MICR_NODATA(-1040)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_MICR_BADDATA
                        MessageBox.Show("MICR data is incorrect.", "ERR_MICR_BADDATA(-1050)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_MICR_NOISE
                        MessageBox.Show("External noise error.", "ERR_MICR_NOISE(-1070)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_SCN_COMPRESS
                        MessageBox.Show("Image compressing error." + vbCrLf + "Processing is canceled.", "ERR_SCN_COMPRESS(-1080)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_PAPER_EXIST
                        MessageBox.Show("Paper exists on the feed path. " + vbCrLf + "Remove the paper.", "ERR_PAPER_EXIST(-1090)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_PAPER_INSERT
                        MessageBox.Show("Paper insertion error.", "ERR_PAPER_INSERT(-1100)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_EXEC_SCAN_CHECK_CONTINUOUS
                        MessageBox.Show("Cannot execute because continuous scanning is in progress." + vbCrLf + " Try again when it is completed.", "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_EXEC_SCAN_CHECK_ONEBYONE
                        MessageBox.Show("Cannot execute because one by one scanning is in progress." + vbCrLf + "Try again when it is completed.", "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_EXEC_SCAN_IDCARD
                        MessageBox.Show("Cannot execute because card scanning is in progress." + vbCrLf + " Try again when it is completed.", "ERR_EXEC_SCAN_IDCARD (-2020)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_EXEC_PRINT_ROLLPAPER
                        MessageBox.Show("Cannot execute because another application is printing on roll paper." + vbCrLf + " Try again after printing is completed.", "ERR_EXEC_PRINT_ROLLPAPER (-2030)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_EXEC_PRINT_VALIDATION
                        MessageBox.Show("Cannot execute because another application is printing on cut sheet paper." + vbCrLf + " Try again after printing is completed.", "ERR_EXEC_PRINT_VALIDATION (-2040)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_THREAD
                        MessageBox.Show("Failed to start a thread.", "ERR_THREAD (-420)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_IMAGE_FILEOPEN
                        MessageBox.Show("Failed to open a file." + vbCrLf + "Check file path or authority.", "ERR_IMAGE_FILEOPEN(-230)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_IMAGE_UNKNOWNFORMAT
                        MessageBox.Show("Specified file format is incorrect." + vbCrLf + "Set correct file format.", "ERR_IMAGE_UNKNOWNFORMAT(-240)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_SIZE
                        MessageBox.Show("Cannot print in specified size." + vbCrLf + "Set printing area correctly.", "ERR_SIZE(-1000)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_NOT_FOUND
                        MessageBox.Show("Data not found.", "ERR_NOT_FOUND (-220)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_NOT_EXEC
                        MessageBox.Show("Scanning is not started." + vbCrLf + " Try again.", "ERR_NOT_EXEC (-470)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_BARCODE_NODATA
                        MessageBox.Show("Failed to detect barcode.", "ERR_BARCODE_NODATA(-1130)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_MICR_PARSE
                        MessageBox.Show("Failed to parse the MICR strings.", "ERR_MICR_PARSE(-1060)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_SCN_IQA
                        ' The IQA branch of CallbackProcProcessError uses ShowMessage with an
                        ' Error icon. This case is reached only from other paths, such as a failed
                        ' scan start.
                        MessageBox.Show("It did not pass in IQA test.", "ERR_SCN_IQA(-1120)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_PRINT_DATA_LENGTH_EXCEED
                        MessageBox.Show("Printing data length exceeds the paper size.", "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_PRINT_DATA_UNRECEIVE
                        MessageBox.Show("Printing data is not received.", "ERR_PRINT_DATA_UNRECEIVE(-1190)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_INK_STATUS
                        MessageBox.Show("Ink is low." + vbLf + "Replace the ink cartridge.", "ERR_INK_STATUS(-1200)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case ErrorCode.ERR_IMAGE_FILEREAD
                        MessageBox.Show("Image file read error.", "ERR_IMAGE_FILEREAD(-290)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case Else
                        ' Enum ToString gives the member name for a defined value and the numeric
                        ' text for an undefined one, so every code still produces some message.
                        MessageBox.Show(errResult.ToString(), "ERR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Select
            End If
        End Sub

        ''' <summary>
        ''' GetErrorString turns an error code into the name and number text used for captions, the
        ''' MICR text box and the saved MICR file. Its strings must stay in step with the captions
        ''' in ShowErrorMessageImpl.
        ''' </summary>
        Private Function GetErrorString(ByVal errResultCode As ErrorCode) As String
            Select Case errResultCode
                ' SUCCESS has its own case because SaveMicrText passes the MICR result code here,
                ' which can be a success value.
                Case ErrorCode.SUCCESS
                    Return "SUCCESS"
                Case ErrorCode.ERR_TYPE
                    Return "ERR_TYPE (-10)"
                Case ErrorCode.ERR_OPENED
                    Return "ERR_OPENED (-20)"
                Case ErrorCode.ERR_NO_PRINTER
                    Return "ERR_NO_PRINTER (-30)"
                Case ErrorCode.ERR_NO_TARGET
                    Return "ERR_NO_TARGET(-40)"
                Case ErrorCode.ERR_NO_MEMORY
                    Return "ERR_NO_MEMORY (-50)"
                Case ErrorCode.ERR_HANDLE
                    Return "ERR_HANDLE (-60)"
                Case ErrorCode.ERR_TIMEOUT
                    Return "ERR_TIMEOUT (-70)"
                Case ErrorCode.ERR_ACCESS
                    Return "ERR_ACCESS (-80)"
                Case ErrorCode.ERR_PARAM
                    Return "ERR_PARAM (-90)"
                Case ErrorCode.ERR_NOT_SUPPORT
                    Return "ERR_NOT_SUPPORT (-100)"
                Case ErrorCode.ERR_OFFLINE
                    Return "ERR_OFFLINE (-110)"
                Case ErrorCode.ERR_NOT_EPSON
                    Return "ERR_NOT_EPSON (-120)"
                Case ErrorCode.ERR_WITHOUT_CB
                    Return "ERR_WITHOUT_CB (-130)"
                Case ErrorCode.ERR_BUFFER_OVER_FLOW
                    Return "ERR_BUFFER_OVER_FLOW (-140)"
                Case ErrorCode.ERR_REGISTRY
                    Return "ERR_REGISTRY (-150)"
                Case ErrorCode.ERR_PAPERINSERT_TIMEOUT
                    Return "ERR_PAPERINSERT_TIMEOUT (-300)"
                Case ErrorCode.ERR_EXEC_FUNCTION
                    ' The returned text is used verbatim, including the trailing space inside the
                    ' quotes.
                    Return "ERR_EXEC_FUNCTION (-310) "
                Case ErrorCode.ERR_EXEC_MICR
                    Return "ERR_EXEC_MICR (-320)"
                Case ErrorCode.ERR_EXEC_SCAN
                    Return "ERR_EXEC_SCAN (-330)"
                Case ErrorCode.ERR_RESET
                    Return "ERR_RESET(-400)"
                Case ErrorCode.ERR_ABORT
                    Return "ERR_ABORT (-430)"
                Case ErrorCode.ERR_MICR
                    Return "ERR_MICR (-440)"
                Case ErrorCode.ERR_SCAN
                    Return "ERR_SCAN (-450)"
                Case ErrorCode.ERR_LINE_OVERFLOW
                    Return "ERR_LINE_OVERFLOW (-460)"
                Case ErrorCode.ERR_PAPER_PILED
                    Return "ERR_PAPER_PILED(-1010)"
                Case ErrorCode.ERR_PAPER_JAM
                    Return "ERR_PAPER_JAM(-1020)"
                Case ErrorCode.ERR_COVER_OPEN
                    Return "ERR_COVER_OPEN(-1030)"
                Case ErrorCode.ERR_MICR_NODATA
                    Return "ERR_MICR_NODATA(-1040)"
                Case ErrorCode.ERR_MICR_BADDATA
                    Return "ERR_MICR_BADDATA(-1050)"
                Case ErrorCode.ERR_MICR_NOISE
                    Return "ERR_MICR_NOISE(-1070)"
                Case ErrorCode.ERR_SCN_COMPRESS
                    Return "ERR_SCN_COMPRESS(-1080)"
                Case ErrorCode.ERR_PAPER_EXIST
                    Return "ERR_PAPER_EXIST(-1090)"
                Case ErrorCode.ERR_PAPER_INSERT
                    Return "ERR_PAPER_INSERT(-1100)"
                Case ErrorCode.ERR_EXEC_SCAN_CHECK_CONTINUOUS
                    Return "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)"
                Case ErrorCode.ERR_EXEC_SCAN_CHECK_ONEBYONE
                    Return "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)"
                Case ErrorCode.ERR_EXEC_SCAN_IDCARD
                    Return "ERR_EXEC_SCAN_IDCARD (-2020)"
                Case ErrorCode.ERR_EXEC_PRINT_ROLLPAPER
                    Return "ERR_EXEC_PRINT_ROLLPAPER (-2030)"
                Case ErrorCode.ERR_EXEC_PRINT_VALIDATION
                    Return "ERR_EXEC_PRINT_VALIDATION (-2040)"
                Case ErrorCode.ERR_THREAD
                    Return "ERR_THREAD (-420)"
                Case ErrorCode.ERR_IMAGE_FILEOPEN
                    Return "ERR_IMAGE_FILEOPEN(-230)"
                Case ErrorCode.ERR_IMAGE_UNKNOWNFORMAT
                    Return "ERR_IMAGE_UNKNOWNFORMAT(-240)"
                Case ErrorCode.ERR_SIZE
                    Return "ERR_SIZE(-1000)"
                Case ErrorCode.ERR_NOT_FOUND
                    Return "ERR_NOT_FOUND (-220)"
                Case ErrorCode.ERR_NOT_EXEC
                    Return "ERR_NOT_EXEC (-470)"
                Case ErrorCode.ERR_BARCODE_NODATA
                    Return "ERR_BARCODE_NODATA(-1130)"
                Case ErrorCode.ERR_MICR_PARSE
                    Return "ERR_MICR_PARSE(-1060)"
                Case ErrorCode.ERR_SCN_IQA
                    Return "ERR_SCN_IQA(-1120)"
                Case ErrorCode.ERR_PRINT_DATA_LENGTH_EXCEED
                    Return "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)"
                Case ErrorCode.ERR_PRINT_DATA_UNRECEIVE
                    Return "ERR_PRINT_DATA_UNRECEIVE(-1190)"
                Case ErrorCode.ERR_INK_STATUS
                    Return "ERR_INK_STATUS(-1200)"
                Case ErrorCode.ERR_IMAGE_FILEREAD
                    Return "ERR_IMAGE_FILEREAD(-290)"
                Case Else
                    ' Codes without a case fall back to the enum's own ToString.
                    Return errResultCode.ToString()
            End Select

        End Function

#End Region

#Region "Configure dialog"

        ''' <summary>
        ''' The scan, MICR and IQA defaults are loaded from the driver here.
        ''' </summary>
        Private Sub InitializeConfigData()
            'Get default value
            If (m_objConfigData Is Nothing) Then
                ' Load creates the config object before InitializeDriver runs, so this guard
                ' matters only if that order changes.
                Return
            End If
            'Get Scan parameter (default)
            Dim objScanParam = New CScanParam
            ' This is called only after InitializeDriver has succeeded, which is why
            ' m_objDriverControl is not checked again.
            m_objDriverControl.GetScanParam(objScanParam)
            ' The driver's scan defaults become the dialog indices. Values that no Select case
            ' matches leave the existing index unchanged.
            Call ConvertScanParamToConfigData(objScanParam, m_objConfigData)
            'Get MICR parameter (default)
            Dim objMicrParam = New CMicrParam
            ' The MICR defaults fill only the font and clear-space fields. The MICR save checkbox
            ' keeps whatever value it already had.
            m_objDriverControl.GetMicrParam(objMicrParam)
            Call ConvertMicrParamToConfigData(objMicrParam, m_objConfigData)
            'Get IQA parameter (default)
            Dim objIqaParam = New CIqaParam
            m_objDriverControl.GetIqaParam(objIqaParam)
            ' The IQA defaults include the detect flag, and CallbackProcIqa checks that flag
            ' before fetching results.
            Call ConvertIqaParamToConfigData(objIqaParam, m_objConfigData)
        End Sub

        ''' <summary>
        ''' The captions are set in code after the designer has run, so they override whatever the
        ''' designer assigned.
        ''' </summary>
        Private Sub LoadResourceString()
            ' The window title is set here as well, after the driver has started successfully.
            Me.Text = "TM-S Sample Program"
            btnScan.Text = "Scan"
            ' These texts replace the designer's captions, for example "ScanCancel" becomes
            ' "Cancel".
            btnScanCancel.Text = "Cancel"
            btnExit.Text = "Exit"
            btnConfig.Text = "Configuration"
            stMicrText.Text = "MICR"
            btnMicrCleaning.Text = "MICR Cleaning"
        End Sub

        ''' <summary>
        ''' The picture boxes are switched between the two-box and four-box layouts, and the IQA
        ''' dialog's controls are refreshed from the driver. The method runs at the end of Load and
        ''' after every confirmed configuration change.
        ''' </summary>
        Private Sub UpdateControls()
            ' Index 2 shows the four half-size boxes (colour and IR, front and back). Every other
            ' index shows only the two full-width boxes.
            If (m_objConfigData.nRadio_LightSourceToScan = 2) Then
                ' The two full-width boxes are hidden but not cleared. Their images stay until
                ' ClearImage or the next DrawImage.
                stImage2Front.Visible = False
                stImage2Back.Visible = False
                stImage4RGBFront.Visible = True
                stImage4RGBBack.Visible = True
                stImage4IRBack.Visible = True
                stImage4IRFront.Visible = True
            Else
                ' For any index other than 2, including an unrecognised one, the two-box layout is
                ' used.
                stImage2Front.Visible = True
                stImage2Back.Visible = True
                stImage4RGBFront.Visible = False
                stImage4RGBBack.Visible = False
                stImage4IRBack.Visible = False
                stImage4IRFront.Visible = False
            End If

            ' With no driver the IQA dialog keeps its previous settings.
            If m_objDriverControl IsNot Nothing Then
                Dim objIqaParam = New CIqaParam
                m_objDriverControl.GetIqaParam(objIqaParam)
                ' The IQA dialog is created in Load before UpdateControls is first called, so it
                ' exists here.
                Me.m_IqaResultDlg.UpdateControls(objIqaParam)
            End If
        End Sub

        ''' <summary>
        ''' The dialog indices are turned into scan parameters. For an index with no Case the setter
        ''' is not called and the new object keeps its own default. ByRef on an object only lets the
        ''' caller's reference be replaced; this code changes the object through its setters.
        ''' </summary>
        Private Sub ConvertConfigDataToScanParam(ByVal objConfigData As StructByStep, _
            ByRef objScanParam As CScanParam)

            ' Either null argument ends the conversion with nothing set.
            If objScanParam Is Nothing Then
                Return
            End If
            If (objConfigData Is Nothing) Then
                Return
            End If

            ' Scanning Unit
            Select Case (objConfigData.nRadio_ScanningMedia)
                Case 0
                    ' Media index 0 is the cheque path and index 1 the card path, the same meaning
                    ' btnScan_Click gives these indices.
                    objScanParam.SetScanMedia(ScanUnit.UNIT_DEVICE0)
                Case 1
                    objScanParam.SetScanMedia(ScanUnit.UNIT_DEVICE1)
            End Select
            ' Light source to scan
            Select Case (objConfigData.nRadio_LightSourceToScan)
                ' Light source index 0 is colour only, 1 is IR only and 2 is both.
                ' CallbackProcImage and UpdateControls use the same three indices.
                Case 0
                    ' RGB depth index 0 selects 24-bit colour. Both 1 and 2 select the grey
                    ' variant of the light source, and the exact depth is set separately below.
                    If (objConfigData.nRadio_RGBColorDepth = 0) Then
                        objScanParam.SetLightSourceToScan(ImageTypeOption.IMG_OPT_COLOR_24)
                    Else
                        objScanParam.SetLightSourceToScan(ImageTypeOption.IMG_OPT_COLOR_GRAY)
                    End If
                Case 1
                    objScanParam.SetLightSourceToScan(ImageTypeOption.IMG_OPT_MONO)
                ' For index 2 the choice between the two combined types follows the same RGB depth
                ' test as index 0.
                Case 2
                    If (objConfigData.nRadio_RGBColorDepth = 0) Then
                        objScanParam.SetLightSourceToScan(ImageTypeOption.IMG_OPT_COLOR_24_MONO)
                    Else
                        objScanParam.SetLightSourceToScan(ImageTypeOption.IMG_OPT_COLOR_GRAY_MONO)
                    End If
            End Select
            ' RGB color depth
            Select Case (objConfigData.nRadio_RGBColorDepth)
                ' Depth indices 0, 1 and 2 map to 24-bit, 8-bit grey and 1-bit.
                ' ConvertScanParamToConfigData maps them back the same way.
                Case 0
                    objScanParam.SetRGBColorDepth(ColorDepth.CD_COLOR_24)
                Case 1
                    objScanParam.SetRGBColorDepth(ColorDepth.CD_COLOR_8_GRAYSCALE)
                Case 2
                    objScanParam.SetRGBColorDepth(ColorDepth.CD_COLOR_1_MONOCHROME)
            End Select
            ' IR color depth
            Select Case (objConfigData.nRadio_IRColorDepth)
                ' IR has two depth choices only: index 0 is 8-bit grey and index 1 is 1-bit.
                Case 0
                    objScanParam.SetIRColorDepth(ColorDepth.CD_COLOR_8_GRAYSCALE)
                Case 1
                    objScanParam.SetIRColorDepth(ColorDepth.CD_COLOR_1_MONOCHROME)
            End Select
            ' Resolution
            Select Case (objConfigData.nCombo_Resolution)
                ' The index order must match the resolution combo box: 0=600, 1=300, 2=240, 3=200,
                ' 4=120, 5=100 dpi.
                Case 0
                    ' A resolution index outside 0 to 5 leaves the resolution at the new object's
                    ' default.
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
            End Select
            ' Number of documents to scan (for OneByOne)
            objScanParam.SetNumberOfDocuments(objConfigData.byNumeric_NumberOfDocuments)
        End Sub

        ''' <summary>
        ''' The font, clear-space and parsing settings are copied into the MICR parameter object.
        ''' </summary>
        Private Sub ConvertConfigDataToMicrParam(ByVal objConfigData As StructByStep, _
            ByRef objMicrParam As CMicrParam)
            If objMicrParam Is Nothing Then
                Return
            End If
            If (objConfigData Is Nothing) Then
                Return
            End If

            ' MICR font
            Select Case (objConfigData.nRadio_MICRFont)
                Case 0
                    ' Index 0 selects E13B and index 1 selects CMC7. ConvertMicrParamToConfigData
                    ' uses the same pairing.
                    objMicrParam.SetFont(MfMicrFont.MICR_FNT_E13B)
                Case 1
                    objMicrParam.SetFont(MfMicrFont.MICR_FNT_CMC7)
            End Select
            ' Clear Space
            Select Case (objConfigData.bCheck_MICR_ClearSpace)
                ' Both cases pass the checkbox value straight through.
                Case True
                    objMicrParam.SetClearSpace(True)
                Case False
                    objMicrParam.SetClearSpace(False)
            End Select

            ' do parsing
            Select Case (objConfigData.bCheck_MICR_SaveFile)
                ' Parsing is switched by the MICR save checkbox, not by a checkbox of its own, so
                ' turning saving on also turns parsing on.
                Case True
                    objMicrParam.SetParsing(True)
                Case False
                    objMicrParam.SetParsing(False)
            End Select
        End Sub

        ''' <summary>
        ''' Only the waterfall and activation settings are written here. The confirmation fields of
        ''' the option object are left at their defaults.
        ''' </summary>
        Private Sub ConvertConfigDataToOptionParam(ByVal objConfigData As StructByStep, _
            ByRef objOptionParam As COptionParam)

            If objOptionParam Is Nothing Then
                Return
            End If
            If (objConfigData Is Nothing) Then
                Return
            End If

            ' Waterfall
            Select Case (objConfigData.nCombo_WaterfallMode)
                ' Waterfall index 0 disables automatic waterfall, and it is also the only index
                ' for which DisplayConfirmationDialogImpl shows the confirmation dialog.
                Case 0
                    objOptionParam.SetWaterfall(WaterfallMode.WATERFALL_AUTO_DISABLED)
                Case 1
                    objOptionParam.SetWaterfall(WaterfallMode.WATERFALL_MICR)
                Case 2
                    objOptionParam.SetWaterfall(WaterfallMode.WATERFALL_BARCODE)
            End Select
            ' Activation
            Select Case (objConfigData.nRadio_ActivationMode)
                ' Activation index 0 is automatic and index 1 is manual.
                Case 0
                    objOptionParam.SetActivation(MfActivateMode.ACT_AUTO)
                Case 1
                    objOptionParam.SetActivation(MfActivateMode.ACT_MANUAL)
            End Select
        End Sub

        ''' <summary>
        ''' The driver's scan settings are turned back into dialog indices. A driver value that
        ''' matches no Case leaves the old index in place.
        ''' </summary>
        Private Sub ConvertScanParamToConfigData(ByVal objScanParam As CScanParam, _
            ByRef objConfigData As StructByStep)

            If objScanParam Is Nothing Then
                Return
            End If
            If (objConfigData Is Nothing) Then
                Return
            End If

            ' Scanning Unit
            Select Case (objScanParam.GetScanMedia)
                ' Only the two known scan units are mapped. Any other unit keeps the previous
                ' media index.
                Case ScanUnit.UNIT_DEVICE0
                    objConfigData.nRadio_ScanningMedia = 0
                Case ScanUnit.UNIT_DEVICE1
                    objConfigData.nRadio_ScanningMedia = 1
            End Select
            ' Light Source to Scan
            Select Case (objScanParam.GetLightSourceToScan)
                ' Several driver image types collapse into one index. Writing the config back
                ' sends COLOR_24 or COLOR_GRAY for index 0 and COLOR_24_MONO or COLOR_GRAY_MONO
                ' for index 2, so MONO_RED and the other variants do not survive the round trip.
                Case ImageTypeOption.IMG_OPT_COLOR_24, _
                    ImageTypeOption.IMG_OPT_COLOR_GRAY, _
                    ImageTypeOption.IMG_OPT_MONO_RED, _
                    ImageTypeOption.IMG_OPT_MONO_GREEN, _
                    ImageTypeOption.IMG_OPT_COLOR_GRAY_MONO_RED
                    ' All five colour-only variants listed above show as index 0 in the dialog.
                    objConfigData.nRadio_LightSourceToScan = 0
                Case ImageTypeOption.IMG_OPT_MONO
                    ' Plain mono is the only type that maps to index 1.
                    objConfigData.nRadio_LightSourceToScan = 1
                Case ImageTypeOption.IMG_OPT_COLOR_24_MONO, _
                    ImageTypeOption.IMG_OPT_COLOR_GRAY_MONO, ImageTypeOption.IMG_OPT_MONO_RED_MONO, _
                    ImageTypeOption.IMG_OPT_MONO_GREEN_MONO, ImageTypeOption.IMG_OPT_MONO_RED_GREEN_MONO
                    ' All five combined variants listed above show as index 2.
                    objConfigData.nRadio_LightSourceToScan = 2
            End Select
            ' RGB Color depth
            Select Case (objScanParam.GetRGBColorDepth)
                ' This reverses the depth mapping used in ConvertConfigDataToScanParam, so an
                ' unchanged round trip keeps the same index.
                Case ColorDepth.CD_COLOR_24
                    objConfigData.nRadio_RGBColorDepth = 0
                Case ColorDepth.CD_COLOR_8_GRAYSCALE
                    objConfigData.nRadio_RGBColorDepth = 1
                Case ColorDepth.CD_COLOR_1_MONOCHROME
                    objConfigData.nRadio_RGBColorDepth = 2
            End Select
            ' IR Color depth
            Select Case (objScanParam.GetIRColorDepth)
                ' An RGB-only depth such as 24-bit has no IR index, so the IR index keeps its
                ' previous value.
                Case ColorDepth.CD_COLOR_8_GRAYSCALE
                    objConfigData.nRadio_IRColorDepth = 0
                Case ColorDepth.CD_COLOR_1_MONOCHROME
                    objConfigData.nRadio_IRColorDepth = 1
            End Select
            ' Resolution
            Select Case (objScanParam.GetResolution)
                ' The indices here must match the resolution order used in
                ' ConvertConfigDataToScanParam.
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
            End Select
            ' Number of Documents
            objConfigData.byNumeric_NumberOfDocuments = objScanParam.GetNumberOfDocuments

        End Sub

        ''' <summary>
        ''' The MICR font and clear-space flag are copied into the config. Parsing is not read back.
        ''' </summary>
        Private Sub ConvertMicrParamToConfigData(ByVal objMicrParam As CMicrParam, _
            ByRef objConfigData As StructByStep)

            If objMicrParam Is Nothing Then
                Return
            End If
            If (objConfigData Is Nothing) Then
                Return
            End If

            ' MICR Font
            Select Case (objMicrParam.GetFont)
                ' A font other than the two known ones keeps the previous font index.
                Case MfMicrFont.MICR_FNT_E13B
                    objConfigData.nRadio_MICRFont = 0
                Case MfMicrFont.MICR_FNT_CMC7
                    objConfigData.nRadio_MICRFont = 1
            End Select
            ' Clear Space
            If (objMicrParam.GetClearSpace) Then
                ' The clear-space check is a plain boolean, so one of the two branches always
                ' runs.
                objConfigData.bCheck_MICR_ClearSpace = True
            Else
                objConfigData.bCheck_MICR_ClearSpace = False
            End If
        End Sub

        ''' <summary>
        ''' Each IQA setting from the driver is copied into its checkbox flag or combo index. Values
        ''' that match no Case leave the current flag or index unchanged.
        ''' </summary>
        Private Sub ConvertIqaParamToConfigData(ByVal objIqaParam As CIqaParam, _
            ByRef objConfigData As StructByStep)
            If objIqaParam Is Nothing Then
                Return
            End If
            If (objConfigData Is Nothing) Then
                Return
            End If

            ' IqaDetect
            Select Case (objIqaParam.GetIqaDetect())
                ' This flag is read in CallbackProcIqa to decide whether results are fetched at
                ' all.
                Case MfErrorSelect.ES_DISABLE
                    objConfigData.bCheck_IQA_Detect = False
                Case MfErrorSelect.ES_ENABLE
                    objConfigData.bCheck_IQA_Detect = True
            End Select
            ' IqaCancel
            Select Case (objIqaParam.GetIqaCancel())
                Case MfCancel.CNC_DISABLE
                    objConfigData.bCheck_IQA_Cancel = False
                Case MfCancel.CNC_ENABLE
                    objConfigData.bCheck_IQA_Cancel = True
            End Select
            ' IqaEjectPocket
            Select Case (objIqaParam.GetIqaEjectPocket())
                ' Indices 0 to 2 must stay in step with ConvertConfigDataToIqaParam and with the
                ' order of the eject pocket combo box.
                Case MfEject.EJT_HOLD_INOUT
                    objConfigData.nCombo_IqaEjectPocket = 0
                Case MfEject.EJT_INHG_INOUT
                    objConfigData.nCombo_IqaEjectPocket = 1
                Case MfEject.EJT_REJECT_INOUT
                    objConfigData.nCombo_IqaEjectPocket = 2
            End Select

            ' IqaUnderSize
            Select Case (objIqaParam.GetUnderSize())
                ' Each IQA test from here to the end follows the same pattern: DISABLE gives
                ' False, ENABLE gives True, and any other value leaves the flag unchanged.
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_UnderSize = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_UnderSize = True
            End Select
            ' IqaOverSize
            Select Case (objIqaParam.GetOverSize())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_OverSize = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_OverSize = True
            End Select
            ' IqaMinCompressed
            Select Case (objIqaParam.GetMinCompressed())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_MinCompressed = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_MinCompressed = True
            End Select
            ' IqaMaxCompressed
            Select Case (objIqaParam.GetMaxCompressed())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_MaxCompressed = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_MaxCompressed = True
            End Select
            ' IqaFrontRearMismatch
            Select Case (objIqaParam.GetFrontRearImageMismatch())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_FrontRearMismatch = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_FrontRearMismatch = True
            End Select
            ' IqaTooLight
            Select Case (objIqaParam.GetImageTooLight())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_TooLight = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_TooLight = True
            End Select
            ' IqaTooDark
            Select Case (objIqaParam.GetImageTooDark())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_TooDark = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_TooDark = True
            End Select
            ' IqaHorizontalStreaks
            Select Case (objIqaParam.GetHorizontalStreaksPresent())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_HorizontalStreaks = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_HorizontalStreaks = True
            End Select
            ' IqaSpotNoise
            Select Case (objIqaParam.GetSpotNoise())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_SpotNoise = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_SpotNoise = True
            End Select
            ' IqaOutOfFocus
            Select Case (objIqaParam.GetOutOfFocus())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_OutOfFocus = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_OutOfFocus = True
            End Select
            ' IqaDocCorners
            Select Case (objIqaParam.GetFoldedTornCorner())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_DocCorners = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_DocCorners = True
            End Select
            ' IqaDocEdges
            Select Case (objIqaParam.GetFoldedTornEdge())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_DocEdges = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_DocEdges = True
            End Select
            ' IqaFramingError
            Select Case (objIqaParam.GetFramingError())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_FramingError = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_FramingError = True
            End Select
            ' IqaSkew
            Select Case (objIqaParam.GetExcessiveSkew())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_Skew = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_Skew = True
            End Select
            ' IqaCarbonStrip
            Select Case (objIqaParam.GetCarbonStripDetection())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_CarbonStrip = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_CarbonStrip = True
            End Select
            ' IqaPiggyback
            Select Case (objIqaParam.GetPiggyback())
                Case MfIqaTest.IQA_DISABLE
                    objConfigData.bCheck_IQA_Piggyback = False
                Case MfIqaTest.IQA_ENABLE
                    objConfigData.bCheck_IQA_Piggyback = True
            End Select
        End Sub

        ''' <summary>
        ''' The checkbox and combo values are turned back into driver IQA values. This is the mirror
        ''' of ConvertIqaParamToConfigData, and every pair must use the same values.
        ''' </summary>
        Public Sub ConvertConfigDataToIqaParam(ByVal objConfigData As StructByStep, _
            ByRef objIqaParam As CIqaParam)
            If objIqaParam Is Nothing Then
                Return
            End If
            If (objConfigData Is Nothing) Then
                Return
            End If

            ' IqaDetect
            Select Case (objConfigData.bCheck_IQA_Detect)
                ' A Boolean selector always matches one of the two cases, so each boolean setting
                ' is always written.
                Case False
                    objIqaParam.SetIqaDetect(MfErrorSelect.ES_DISABLE)
                Case True
                    objIqaParam.SetIqaDetect(MfErrorSelect.ES_ENABLE)
            End Select
            ' IqaCancel
            Select Case (objConfigData.bCheck_IQA_Cancel)
                Case False
                    objIqaParam.SetIqaCancel(MfCancel.CNC_DISABLE)
                Case True
                    objIqaParam.SetIqaCancel(MfCancel.CNC_ENABLE)
            End Select
            ' IqaEjectPocket
            Select Case (objConfigData.nCombo_IqaEjectPocket)
                ' An eject index outside 0 to 2 leaves the eject pocket at the new object's
                ' default.
                Case 0
                    objIqaParam.SetIqaEjectPocket(MfEject.EJT_HOLD_INOUT)
                Case 1
                    objIqaParam.SetIqaEjectPocket(MfEject.EJT_INHG_INOUT)
                Case 2
                    objIqaParam.SetIqaEjectPocket(MfEject.EJT_REJECT_INOUT)
            End Select

            ' IqaUnderSize
            Select Case (objConfigData.bCheck_IQA_UnderSize)
                ' The remaining tests each map False to DISABLE and True to ENABLE.
                Case False
                    objIqaParam.SetUnderSize(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetUnderSize(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaOverSize
            Select Case (objConfigData.bCheck_IQA_OverSize)
                Case False
                    objIqaParam.SetOverSize(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetOverSize(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaMinCompressed
            Select Case (objConfigData.bCheck_IQA_MinCompressed)
                Case False
                    objIqaParam.SetMinCompressed(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetMinCompressed(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaMaxCompressed
            Select Case (objConfigData.bCheck_IQA_MaxCompressed)
                Case False
                    objIqaParam.SetMaxCompressed(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetMaxCompressed(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaFrontRearMismatch
            Select Case (objConfigData.bCheck_IQA_FrontRearMismatch)
                Case False
                    objIqaParam.SetFrontRearImageMismatch(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetFrontRearImageMismatch(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaTooLight
            Select Case (objConfigData.bCheck_IQA_TooLight)
                Case False
                    objIqaParam.SetImageTooLight(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetImageTooLight(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaTooDark
            Select Case (objConfigData.bCheck_IQA_TooDark)
                Case False
                    objIqaParam.SetImageTooDark(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetImageTooDark(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaHorizontalStreaks
            Select Case (objConfigData.bCheck_IQA_HorizontalStreaks)
                Case False
                    objIqaParam.SetHorizontalStreaksPresent(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetHorizontalStreaksPresent(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaSpotNoise
            Select Case (objConfigData.bCheck_IQA_SpotNoise)
                Case False
                    objIqaParam.SetSpotNoise(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetSpotNoise(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaOutOfFocus
            Select Case (objConfigData.bCheck_IQA_OutOfFocus)
                Case False
                    objIqaParam.SetOutOfFocus(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetOutOfFocus(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaDocCorners
            Select Case (objConfigData.bCheck_IQA_DocCorners)
                Case False
                    objIqaParam.SetFoldedTornCorner(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetFoldedTornCorner(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaDocEdges
            Select Case (objConfigData.bCheck_IQA_DocEdges)
                Case False
                    objIqaParam.SetFoldedTornEdge(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetFoldedTornEdge(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaFramingError
            Select Case (objConfigData.bCheck_IQA_FramingError)
                Case False
                    objIqaParam.SetFramingError(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetFramingError(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaSkew
            Select Case (objConfigData.bCheck_IQA_Skew)
                Case False
                    objIqaParam.SetExcessiveSkew(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetExcessiveSkew(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaCarbonStrip
            Select Case (objConfigData.bCheck_IQA_CarbonStrip)
                Case False
                    objIqaParam.SetCarbonStripDetection(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetCarbonStripDetection(MfIqaTest.IQA_ENABLE)
            End Select
            ' IqaPiggyback
            Select Case (objConfigData.bCheck_IQA_Piggyback)
                Case False
                    objIqaParam.SetPiggyback(MfIqaTest.IQA_DISABLE)
                Case True
                    objIqaParam.SetPiggyback(MfIqaTest.IQA_ENABLE)
            End Select
        End Sub

#End Region

#Region "Confirmation dialog"

        ''' <summary>
        ''' The confirmation dialog's choices are copied into the option parameter over the defaults
        ''' set by the caller.
        ''' </summary>
        Private Sub ConvertConfirmationDataToOptionParam(ByVal objConfirmationData As ConfirmationData, _
           ByRef objOptionParam As COptionParam)

            If objConfirmationData Is Nothing Then
                Return
            End If
            If objOptionParam Is Nothing Then
                Return
            End If

            ' Confirmation Eject
            Select Case (objConfirmationData.nRadio_Confirmation_EjectPocket)
                ' Only indices 0 and 1 exist here. The reject pocket offered for IQA eject has no
                ' confirmation equivalent.
                Case 0
                    objOptionParam.SetConfirmationEject(MfEject.EJT_HOLD_INOUT)
                Case 1
                    objOptionParam.SetConfirmationEject(MfEject.EJT_INHG_INOUT)
            End Select
            ' Conrimation Cancel 
            Select Case (objConfirmationData.bCheck_Confirmation_Cancel)
                ' An unchecked cancel box keeps the same value the caller set as the default.
                Case False
                    objOptionParam.SetConfirmationCancel(MfProcessContinue.PROCONT_UNEXECUTED)
                Case True
                    objOptionParam.SetConfirmationCancel(MfProcessContinue.PROCONT_EXECUTED)
            End Select
        End Sub

#End Region

#Region "File"
        ''' <summary>
        ''' The result is the full path of the ScanResult folder. Both image and MICR saving call
        ''' this before writing a file.
        ''' </summary>
        Private Function PrepareFolder() As String
            ' The folder is relative to the current working directory, not to the executable's
            ' location. CreateDirectory does nothing if the folder already exists.
            Dim directoryPath As String = System.IO.Path.Combine(System.IO.Directory.GetCurrentDirectory(), "ScanResult")
            ' CreateDirectory throws if the folder cannot be created. Both callers catch that and
            ' show their own message.
            System.IO.Directory.CreateDirectory(directoryPath)
            Return directoryPath
        End Function

        ''' <summary>
        ''' One side of one image type is fetched as a bitmap for display and, when bSave is set,
        ''' fetched again in a file format and written to ScanResult. The bitmap is returned through
        ''' the ByRef Image argument, which callers pass as one of the m_Image fields.
        ''' </summary>
        Private Sub UpdateImageData(ByVal eFace As ScanSide, ByVal eLightSource As ImageType, ByVal eResolution As MfScanDpi, ByVal eColorDepth As ColorDepth, _
            ByRef Image As Bitmap, ByVal bSave As Boolean)
            If (m_objDriverControl Is Nothing) Then
                Return
            End If
            ' Get the image
            Dim objImageResult = New CImageResult()
            ' The face, light source, resolution and depth passed in select which stored image the
            ' driver returns. The format is set to bitmap first for display.
            objImageResult.SetFace(eFace)
            objImageResult.SetLightSource(eLightSource)
            objImageResult.SetResolution(eResolution)
            objImageResult.SetColorDepth(eColorDepth)
            objImageResult.SetFormat(Format.FORMAT_BITMAP)
            ' The same result object is reused for the file-format request, with only the format
            ' changed.
            Dim result As ErrorCode = m_objDriverControl.GetScanImage(objImageResult)
            If (result <> ErrorCode.SUCCESS) Then
                ' A failed display fetch shows the error and skips saving for this side.
                ShowErrorMessage(result)
                Return
            End If
            ' A copy is made so the displayed bitmap does not depend on the driver's result
            ' object. On a failed fetch the method returns earlier and the ByRef field keeps its
            ' previous value.
            Image = New Bitmap(objImageResult.GetBitmapImage())

            ' When saving is off, only the display bitmap is produced.
            If (bSave = False) Then
                Return
            End If
            ' The image is fetched a second time in a file format. 1-bit images go to TIFF and
            ' everything else to JPEG, and the extension chosen below must match this choice.
            If (eColorDepth = ColorDepth.CD_COLOR_1_MONOCHROME) Then
                'Black/White
                objImageResult.SetFormat(Format.FORMAT_TIFF)
            Else
                ' Every depth other than 1-bit, including 8-bit grey, is saved as JPEG.
                objImageResult.SetFormat(Format.FORMAT_JPEG)
            End If
            ' A second error dialog can appear here even though the display fetch succeeded.
            result = m_objDriverControl.GetScanImage(objImageResult)
            If (result <> ErrorCode.SUCCESS) Then
                ShowErrorMessage(result)
                Return
            End If
            ' Any exception in this block, whether from creating the folder, opening the file or
            ' writing it, shows the same "Cannot create a folder" message.
            Try
                ' When the driver returns no data stream, no file is written and no message is
                ' shown.
                If objImageResult.GetImageData IsNot Nothing Then
                    ' The transaction number is the same for all sides of one document, so the
                    ' names are told apart only by face and light source.
                    Dim transactionNumber As Integer = objImageResult.GetTransactionNumber()

                    'Create folder
                    Dim directoryPath As String = PrepareFolder()
                    ' The extension is chosen by the same depth test as the file format above.
                    Dim filePath As String
                    Dim fileExtension As String
                    If eColorDepth = ColorDepth.CD_COLOR_1_MONOCHROME Then
                        fileExtension = "tif"
                    Else
                        fileExtension = "jpg"
                    End If
                    ' Example: transaction 7 with an IR back image gives "007_Image_IR_Back.jpg",
                    ' and with a colour front image gives "007_Image_Front.jpg". The "000" format
                    ' only pads, so 1234 stays "1234".
                    filePath = System.IO.Path.Combine(directoryPath, String.Concat(transactionNumber.ToString("000") _
                        , "_Image_", If(objImageResult.GetLightSource() = ImageType.IMG_TYPE_MONO, "IR_", "") _
                        , If(objImageResult.GetFace() = ScanSide.SCAN_BACK, "Back", "Front") _
                        , ".", fileExtension))

                    ' Save Image to folder
                    Using newFStream As New FileStream(filePath, FileMode.Create)
                        ' The buffer length comes from GetImageSize. For example, a size of 1000
                        ' gives indices 0 to 999, so Read and Write both use 1000 bytes.
                        Dim buffer(objImageResult.GetImageSize() - 1) As Byte
                        ' The stream from GetImageData is read once into the buffer and written in
                        ' one call.
                        objImageResult.GetImageData().Read(buffer, 0, buffer.Length)
                        newFStream.Write(buffer, 0, buffer.Length)
                        ' The image stream is closed inside the Using block, after the bytes have
                        ' been written to the file.
                        objImageResult.GetImageData().Close()
                    End Using

                End If
            Catch
                ' The message is shown through the delegate because this code can run on the
                ' driver's callback thread.
                ShowMessage("Cannot create a folder.", "Fail to Create Folder", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' The picture boxes and the bitmap fields are emptied in pairs. A field is cleared only
        ''' when its box currently holds an image.
        ''' </summary>
        Private Sub ClearImage()
            ' Each field is dropped together with its picture. A side that fails to fetch on the
            ' next scan then stays blank instead of showing the previous document.
            If stImage2Front.Image IsNot Nothing Then
                ' The box's scaled copy is disposed before the reference is dropped, so its GDI
                ' resources are released at once.
                stImage2Front.Image.Dispose()
                stImage2Front.Image = Nothing
                m_Image2Front = Nothing
            End If

            If stImage2Back.Image IsNot Nothing Then
                stImage2Back.Image.Dispose()
                stImage2Back.Image = Nothing
                m_Image2Back = Nothing
            End If

            If stImage4RGBFront.Image IsNot Nothing Then
                stImage4RGBFront.Image.Dispose()
                stImage4RGBFront.Image = Nothing
                m_Image4RGBFront = Nothing
            End If

            If stImage4RGBBack.Image IsNot Nothing Then
                stImage4RGBBack.Image.Dispose()
                stImage4RGBBack.Image = Nothing
                m_Image4RGBBack = Nothing
            End If

            If stImage4IRBack.Image IsNot Nothing Then
                stImage4IRBack.Image.Dispose()
                stImage4IRBack.Image = Nothing
                m_Image4IrBack = Nothing
            End If

            If stImage4IRFront.Image IsNot Nothing Then
                stImage4IRFront.Image.Dispose()
                stImage4IRFront.Image = Nothing
                m_Image4IrFront = Nothing
            End If
        End Sub

        ''' <summary>
        ''' A scaled copy of biImage that fits the picture box is made while keeping the aspect
        ''' ratio, and the box is given that copy. The source bitmap itself is not changed.
        ''' </summary>
        Private Sub DrawImage(ByVal stImage As PictureBox, ByVal biImage As Bitmap)
            ' The previous scaled copy is always disposed first. The picture box owns only these
            ' copies, never the m_Image source bitmaps.
            If stImage.Image IsNot Nothing Then
                stImage.Image.Dispose()
            End If

            ' A side that was not fetched passes Nothing. Its box then gets no new copy.
            If biImage Is Nothing Then
                Return
            End If

            ' Only one of these two values is calculated. The other side of the new bitmap is
            ' taken directly from the box size.
            Dim nPicHeight As Integer = 0
            Dim nPicWidth As Integer = 0

            ' The two aspect ratios are compared by cross-multiplying, so no division happens
            ' before the choice is made. Example: a 580x200 box and a 1600x600 image give 320000 <
            ' 348000, so the image fits the height and the width becomes 200*1600\600 = 533.
            If biImage.Width * stImage.Height < stImage.Width * biImage.Height Then
                ' Calculation width according the height rate
                nPicWidth = stImage.Height * biImage.Width \ biImage.Height
                ' The width is calculated with integer division, so any fraction is dropped.
                stImage.Image = New Bitmap(biImage, nPicWidth, stImage.Height)
            Else
                ' Calculation height according to the width rate
                nPicHeight = stImage.Width * biImage.Height \ biImage.Width
                ' Example: a 580x200 box and a 1600x400 image give 320000, which is not less than
                ' 232000. The width therefore fits, and the height becomes 580*400\1600 = 145.
                stImage.Image = New Bitmap(biImage, stImage.Width, nPicHeight)
            End If
        End Sub

        ''' <summary>
        ''' A failed MICR read is reported with a dialog. A successful one writes a text file of the
        ''' MICR fields to ScanResult, named after the transaction number.
        ''' </summary>
        Private Sub SaveMicrText(ByVal errResult As ErrorCode, ByVal objMicrResult As CMicrResult)
            If m_objDriverControl Is Nothing Then
                Return
            End If

            ' The number is read before the error check; on failure an error dialog is shown and
            ' no file is written. The text box has already shown the error name by then.
            Dim transactionNumber As Integer = objMicrResult.GetTransactionNumber()
            ' The error dialog appears here as well as in the text box, because saving is on.
            If errResult <> ErrorCode.SUCCESS Then
                ShowErrorMessage(errResult)
                Return
            End If

            ' Any exception while creating the folder or writing the file shows one message and is
            ' then swallowed.
            Try
                'Create file
                Dim filePath As String = PrepareFolder()
                ' Example: transaction 7 gives "007.Micr.txt". A repeated number overwrites the
                ' earlier file.
                filePath = System.IO.Path.Combine(filePath, transactionNumber.ToString("000") + ".Micr.txt")
                ' StreamWriter with only a path opens the file for overwrite and writes UTF-8
                ' text.
                Using writer As New System.IO.StreamWriter(filePath)
                    writer.WriteLine("# General Transaction Information:")
                    writer.WriteLine("TransactionNumber = " + transactionNumber.ToString())
                    writer.WriteLine("")
                    writer.WriteLine("# Magnetic Character Results:")
                    ' Status and detail are written with ToString, so their format is whatever
                    ' those types produce.
                    writer.WriteLine("Status = " + objMicrResult.GetStatus().ToString())
                    writer.WriteLine("Detail = " + objMicrResult.GetDetail().ToString())
                    ' The result code goes through GetErrorString, so it is written as a name such
                    ' as "SUCCESS" rather than a bare number.
                    writer.WriteLine("MicrResult = " + GetErrorString(objMicrResult.GetResult()))
                    ' Null strings from the driver are written as empty values, so every key line
                    ' is always present.
                    writer.WriteLine("MicrString = " + (If(objMicrResult.GetMicrStr() IsNot Nothing, objMicrResult.GetMicrStr(), "")))
                    writer.WriteLine("MicrAccountNumber = " + (If(objMicrResult.GetAccountNumber() IsNot Nothing, objMicrResult.GetAccountNumber(), "")))
                    writer.WriteLine("MicrAmount        = " + (If(objMicrResult.GetAmount() IsNot Nothing, objMicrResult.GetAmount(), "")))
                    writer.WriteLine("MicrBankNumber    = " + (If(objMicrResult.GetBankNumber() IsNot Nothing, objMicrResult.GetBankNumber(), "")))
                    writer.WriteLine("MicrSerialNumber  = " + (If(objMicrResult.GetSerialNumber() IsNot Nothing, objMicrResult.GetSerialNumber(), "")))
                    writer.WriteLine("MicrEPC           = " + (If(objMicrResult.GetEPC() IsNot Nothing, objMicrResult.GetEPC(), "")))
                    writer.WriteLine("MicrTransitNumber = " + (If(objMicrResult.GetTransitNumber() IsNot Nothing, objMicrResult.GetTransitNumber(), "")))
                    ' The check type and country code are written with ToString and have no null
                    ' guard, unlike the string fields.
                    writer.WriteLine("MicrCheckType     = " + objMicrResult.GetCheckType().ToString())
                    writer.WriteLine("MicrCountryCode     = " + objMicrResult.GetCountryCode().ToString())
                    writer.WriteLine("MicrOnUSField = " + (If(objMicrResult.GetOnUSField() IsNot Nothing, objMicrResult.GetOnUSField(), "")))
                    writer.WriteLine("MicrAuxiliatyOnUSField = " + (If(objMicrResult.GetAuxiliatyOnUSField() IsNot Nothing, objMicrResult.GetAuxiliatyOnUSField(), "")))
                End Using
            Catch
                ' This goes through the delegate because SaveMicrText runs from the MICR callback
                ' thread.
                ShowMessage("Cannot create a file.", "Fail to Create File", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

#End Region

    End Class


End Namespace
