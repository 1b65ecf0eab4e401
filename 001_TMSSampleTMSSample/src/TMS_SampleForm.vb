Imports Driver =com.epson.bank.driver


''' <summary>
''' TMS_SampleForm is the main form of TMS_Sample.
''' </summary>
''' <remarks>
''' TMS_SampleForm calls the EPSON Bank Driver in order to
''' do reading operation.
''' </remarks>
''' <seealso cref="CApp" />
Public Class TMS_SampleForm
    '//=== Private Const variables ==================================================================

    ''' <summary>
    ''' The type of the delegate to show message box to user.
    ''' </summary>
    ''' <param name="strText">The text message of the dialog.</param>
    ''' <param name="caption">The text cpation of the dialog.</param>
    ''' <param name="buttons">One of the MessageBoxButtons values that 
    ''' specifies which buttons to display in the dialog.</param>
    ''' <param name="msgIcon">One of the MessageBoxIcon values that specifies 
    ''' which icon to display in the dialog.</param>
    ''' <returns>One of the DialogResult values.</returns>
    Private Delegate Function ShowMessageType _
        (ByVal strText As String, _
         ByVal caption As String, _
         ByVal buttons As System.Windows.Forms.MessageBoxButtons, _
         ByVal msgIcon As System.Windows.Forms.MessageBoxIcon) _
        As System.Windows.Forms.DialogResult

    ''' <summary>
    ''' The type of the delegate to show error message box to user.
    ''' </summary>
    ''' <param name="errResult">Error code.</param>
    Private Delegate Sub ShowErrorMessageType _
        (ByVal errResult As Driver.ErrorCode)

    ''' <summary>
    ''' The type of the delegate to display image data to screen.
    ''' </summary>
    Private Delegate Sub DisplayImageDataType()

    ''' <summary>
    ''' The type of the delegate to display MICR text to screen.
    ''' </summary>
    ''' <param name="errResult">Error code.</param>
    ''' <param name="objMicrResult">MICR result.</param>
    Private Delegate Sub DisplayMicrTextType _
        (ByVal errResult As Driver.ErrorCode, _
         ByVal objMicrResult As CMicrResult)

    ''' <summary>
    ''' The type of the delegate to display OCR-AB text to screen.
    ''' </summary>
    ''' <param name="errResult">Error code.</param>
    ''' <param name="objOcrABResult">OCR-AB result.</param>
    Private Delegate Sub DisplayOcrABTextType _
        (ByVal errResult As Driver.ErrorCode, _
         ByVal objOcrABResult As COcrABResult)

    '//=== Private variables =========================================================================

    ''' <summary>
    ''' Represents the current instance of the CApp class.
    ''' </summary>
    Private m_objDriverControl As CApp = Nothing

    ''' <summary>
    ''' Represents the current configuration data of the TMS_Sample application.
    ''' </summary>
    Private m_objConfigData As StructByStep = Nothing

    ''' <summary>
    ''' Delegate method to show message box to user.
    ''' </summary>
    Private ShowMessage As ShowMessageType = Nothing

    ''' <summary>
    ''' Delegate method to show error message box to user.
    ''' </summary>
    Private ShowErrorMessage As ShowErrorMessageType = Nothing
 
    ''' <summary>
    ''' Delegate method to display image data to screen.
    ''' </summary>
    Private DisplayImageData As DisplayImageDataType = Nothing
 
    ''' <summary>
    ''' Delegate method to display MICR text to screen.
    ''' </summary>
    Private DisplayMicrText As DisplayMicrTextType = Nothing

    ''' <summary>
    ''' Delegate method to display OCR-AB text to screen.
    ''' </summary>
    Private DisplayOcrABText As DisplayOcrABTextType = Nothing
 
    ''' <summary>
    ''' Indicates that canceling the scan has failed or not.
    ''' </summary>
    Private m_bScanCancelError As Boolean = False

    ''' <summary>
    ''' Represents the image of front 2 color.
    ''' </summary>
    Private m_Image2Front As Bitmap = Nothing

    ''' <summary>
    ''' Represents the image of back 2 color.
    ''' </summary>
    Private m_Image2Back As Bitmap = Nothing

    ''' <summary>
    ''' Represents the image of front 4 color with RGB light source.
    ''' </summary>
    Private m_Image4RGBFront As Bitmap = Nothing

    ''' <summary>
    ''' Represents the image of back 4 color with RGB light source.
    ''' </summary>
    Private m_Image4RGBBack As Bitmap = Nothing

    ''' <summary>
    ''' Represents the image of front 4 color with IR light source.
    ''' </summary>
    Private m_Image4IrFront As Bitmap = Nothing

    ''' <summary>
    ''' Represents the image of back 4 color with IR light source.
    ''' </summary>
    Private m_Image4IrBack As Bitmap = Nothing

    '//=== Methods ==================================================================================

    ''' <summary>
    ''' Initializes a new instance of the TMS_SampleForm class.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    '//*******************************************************************************
 
    ''' <summary>
    ''' TMS_SampleForm_Load is called when the TMS_SampleForm is loaded. 
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The System.EventArgs that contains the event data.</param> 
    Private Sub TMS_SampleForm_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            '//-----------------------------------------------------------------------
            '//  Allocates memory.
            '
            ShowMessage = New ShowMessageType(AddressOf ShowMessageImpl)
            ' Each Impl method passes its own delegate field to Invoke or BeginInvoke when it is
            ' called off the UI thread. These fields must therefore be set before InitializeDriver
            ' shows a message or registers callbacks.
            ShowErrorMessage = New ShowErrorMessageType(AddressOf ShowErrorMessageImpl)
            DisplayImageData = New DisplayImageDataType(AddressOf DisplayImageDataImpl)
            DisplayMicrText = New DisplayMicrTextType(AddressOf DisplayMicrTextImpl)
            DisplayOcrABText = New DisplayOcrABTextType(AddressOf DisplayOcrABTextImpl)

            '//-----------------------------------------------------------------------
            '//  Creates the driver control and the configuration data.
            m_objDriverControl = New CApp()
            ' The configuration object must exist before InitializeDriver, which writes
            ' bIsScanningCardIR1PassSupported into it.
            m_objConfigData = New StructByStep()

            '//-----------------------------------------------------------------------
            '//  Initializes the driver.
            '
            If Not InitializeDriver() Then
                '//-------------------------------------------------------------------
                '//  If failed to initialize the driver, exit the program.
                '
                Close()
                ' Exit Sub keeps the remaining steps, which read settings from the driver and
                ' configuration, from running after a failed or cancelled initialisation.
                Exit Sub
            End If

            '//-----------------------------------------------------------------------
            '//  Initializes the data.
            '
            InitializeConfigData()

            '//-----------------------------------------------------------------------
            '//  Loads the resource strings
            '
            LoadResourceString()

            '//-----------------------------------------------------------------------
            '//  UpdateControls  
            '
            UpdateControls()

        Catch ex As Exception
            ' Any exception during loading ends here, including one from a driver call, and the
            ' form is closed.
            ShowMessage(ex.Message, "Fail to Load Module", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
        End Try

    End Sub


    '//*******************************************************************************

    ' <summary>
    ' If any error happends, the CApp class calls back this method.
    ' </summary>
    ' <param name="errResult">Error code.</param>
    Private Sub CallbackProcProcessError(ByVal errResult As Driver.ErrorCode)
        Dim errCode As Driver.ErrorCode
        Dim enAsb As Driver.ASB = 0

        ' A callback that arrives without a driver control does nothing.
        If m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        errCode = errResult

        '//-------------------------------------------------------------------------------
        '//  The process depends on an error code.
        Select Case errCode
            ' Each pass waits for OK on the synchronous message box and then reads the ASB. The
            ' loop repeats as long as the cover-open bit is still set, and CancelError runs only
            ' once that bit is clear.
            Case Driver.ErrorCode.ERR_COVER_OPEN
                '//-----------------------------------------------------------------------
                '//  When the error occurs, retry to check the status before cancelling
                '//  error. If the reading operation is canceled before the cover is
                '//  closed, the retrying process of feeding will be ended.
                '
                Do
                    '//-------------------------------------------------------------------
                    '//  Display an error message to specify the cause of an error.
                    ShowMessage(
                                   "Cover is open." & vbCrLf & _
                                   "Close the cover and then click OK.", _
                                   "Cover Open", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    '//-------------------------------------------------------------------
                    '//  Get the device status (ASB).
                    m_objDriverControl.GetDeviceStatus(enAsb)

                    '//-------------------------------------------------------------------
                    '//  Retry 
                    '
                    '//  The loop breaks when the cover is closed.
                Loop While (enAsb And Driver.ASB.ASB_ERRCVROPEN) = Driver.ASB.ASB_ERRCVROPEN

                '//-------------------------------------------------------------------
                '//  Cancel the error.
                m_objDriverControl.CancelError()
 
            ' For checks (media 0), the loop below repeats while any one of PAPERJAM, BUSY or
            ' PAPPIS is missing from the ASB. It ends only when all three bits are set together.
            ' For cards, the message is shown once and the error is cancelled without reading the
            ' status.
            Case Driver.ErrorCode.ERR_PAPER_JAM
                If m_objConfigData.nRadio_ScanningMedia = 0 Then
                    '//-----------------------------------------------------------------------
                    '//  When the error occurs, retry to check the status before cancelling
                    '//  error.
                    '
                    Do
                        '//-------------------------------------------------------------------
                        '//  Display an error message to specify the cause of an error.
                        ShowMessage( _
                                       "Paper jam occurred." & vbCrLf & _
                                       "Remove jammed paper and then click OK.", _
                                       "Paper Jam Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        '//-------------------------------------------------------------------
                        '//  Get the device status (ASB).
                        m_objDriverControl.GetDeviceStatus(enAsb)

                        '//-------------------------------------------------------------------
                        '//  Retry

                    Loop While ((enAsb And Driver.ASB.ASB_ERRPAPERJAM) <> Driver.ASB.ASB_ERRPAPERJAM) OrElse _
                               ((enAsb And Driver.ASB.ASB_BUSY) <> Driver.ASB.ASB_BUSY) OrElse _
                               ((enAsb And Driver.ASB.ASB_PAPPIS) <> Driver.ASB.ASB_PAPPIS)

                    '//-------------------------------------------------------------------
                    '//  Cancel the error.
                    m_objDriverControl.CancelError()

                Else
                    '//-------------------------------------------------------------------
                    '//  Display an error message to specify the cause of an error.
                    ShowMessage(
                                   "Paper jam occurred." & vbCrLf & _
                                   "Remove jammed paper and then click OK.", _
                                   "Paper Jam Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    '//-------------------------------------------------------------------
                    '//  Cancel the error.
                    m_objDriverControl.CancelError()
                End If

            ' ERR_ACCESS gets the same handling as Case Else: a message from ShowErrorMessage,
            ' then CancelError.
            Case Driver.ErrorCode.ERR_ACCESS

                '//-------------------------------------------------------------------
                '//  Display an error message to specify the cause of an error.
                ShowErrorMessage(errResult)

                '//-------------------------------------------------------------------
                '//  Cancel the error.
                m_objDriverControl.CancelError()

            ' These three codes are matched only to keep them out of Case Else. For them, no
            ' message box is shown and CancelError is not called here.
            Case Driver.ErrorCode.ERR_MICR_BADDATA, Driver.ErrorCode.ERR_MICR_NODATA, Driver.ErrorCode.ERR_PRINT_DATA_UNRECEIVE
            Case Else      ' Other error.

                '//-------------------------------------------------------------------
                '//  Display an error message to specify the cause of an error.
                ShowErrorMessage(errResult)

                '//-------------------------------------------------------------------
                '//  Cancel the error.
                m_objDriverControl.CancelError()
        End Select

    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Invokes a specified delegate to display image data to screen.
    ' </summary>
    Private Sub DisplayImageDataImpl()
        If Me.InvokeRequired Then
            ' Off the UI thread this posts the same delegate and returns at once, so the driver
            ' callback thread does not wait for drawing. The m_Image fields are read when the
            ' posted call runs, not when it is posted.
            Me.BeginInvoke(DisplayImageData)
            Exit Sub
        End If

        Me.DrawImage(Me.stImage2Front, Me.m_Image2Front)
        Me.DrawImage(Me.stImage2Back, Me.m_Image2Back)
        Me.DrawImage(Me.stImage4RGBFront, Me.m_Image4RGBFront)
        Me.DrawImage(Me.stImage4RGBBack, Me.m_Image4RGBBack)
        Me.DrawImage(Me.stImage4IRFront, Me.m_Image4IrFront)
        Me.DrawImage(Me.stImage4IRBack, Me.m_Image4IrBack)
        ' Refresh repaints all boxes at once after the six draws.
        Me.Refresh()
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' ImageCallBack is called when a callback event occurs from the CApp.
    ' </summary>
    Private Sub CallbackProcImage()

        Dim bIsNeedToBeSaved As Boolean
        Dim objScanParam As CScanParam

        If Me.m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        ' The save option is read once per image callback and applies to every image fetched
        ' below.
        bIsNeedToBeSaved = Me.m_objConfigData.bCheck_Scan_SaveFile

        '   Gets Scan parameter.
        objScanParam = New CScanParam()
        Me.m_objDriverControl.GetScanParam(objScanParam)
        ' Light source index 0 fills the two large boxes with colour images. Index 1 fills the
        ' same boxes with IR images. Index 2 fills the four small boxes with colour and IR images
        ' for both sides. Any other index fetches nothing but still redraws. Colour and IR use the
        ' same resolution and differ only in colour depth.
        If Me.m_objConfigData.nRadio_LightSourceToScan = 0 Then
            '   Updates the image of front 2 color.
            Me.UpdateImageData(Driver.ScanSide.SIDE_FRONT, Driver.ImageType.IMAGETYPE_TRUECOLOR, objScanParam.GetResolution(), objScanParam.GetRGBColorDepth(), Me.m_Image2Front, bIsNeedToBeSaved)
            '   Updates the image of back 2 color.
            Me.UpdateImageData(Driver.ScanSide.SIDE_BACK, Driver.ImageType.IMAGETYPE_TRUECOLOR, objScanParam.GetResolution(), objScanParam.GetRGBColorDepth(), Me.m_Image2Back, bIsNeedToBeSaved)
        ElseIf Me.m_objConfigData.nRadio_LightSourceToScan = 1 Then
            '   Updates the image of front 2 color.
            Me.UpdateImageData(Driver.ScanSide.SIDE_FRONT, Driver.ImageType.IMAGETYPE_IR, objScanParam.GetResolution(), objScanParam.GetIRColorDepth(), Me.m_Image2Front, bIsNeedToBeSaved)
            '   Updates the image of back 2 color.
            Me.UpdateImageData(Driver.ScanSide.SIDE_BACK, Driver.ImageType.IMAGETYPE_IR, objScanParam.GetResolution(), objScanParam.GetIRColorDepth(), Me.m_Image2Back, bIsNeedToBeSaved)
        ElseIf Me.m_objConfigData.nRadio_LightSourceToScan = 2 Then
            '   Updates the image of front and back 4 color.
            Me.UpdateImageData(Driver.ScanSide.SIDE_FRONT, Driver.ImageType.IMAGETYPE_TRUECOLOR, objScanParam.GetResolution(), objScanParam.GetRGBColorDepth(), Me.m_Image4RGBFront, bIsNeedToBeSaved)
            Me.UpdateImageData(Driver.ScanSide.SIDE_BACK, Driver.ImageType.IMAGETYPE_TRUECOLOR, objScanParam.GetResolution(), objScanParam.GetRGBColorDepth(), Me.m_Image4RGBBack, bIsNeedToBeSaved)
            ' In four-image mode, each callback makes four GetScanImage calls, or eight when
            ' saving is on.
            Me.UpdateImageData(Driver.ScanSide.SIDE_FRONT, Driver.ImageType.IMAGETYPE_IR, objScanParam.GetResolution(), objScanParam.GetIRColorDepth(), Me.m_Image4IrFront, bIsNeedToBeSaved)
            Me.UpdateImageData(Driver.ScanSide.SIDE_BACK, Driver.ImageType.IMAGETYPE_IR, objScanParam.GetResolution(), objScanParam.GetIRColorDepth(), Me.m_Image4IrBack, bIsNeedToBeSaved)
        Else

        End If

        '   Displays the images.
        Me.DisplayImageData()
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' MicrCallBack is called when a callback event occurs from the CApp.
    ' </summary>
    Private Sub CallbackProcMicr()
        If Me.m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        Dim cMicrRet As CMicrResult = New CMicrResult()
        Dim errcode As Driver.ErrorCode

        '//-----------------------------------------------------------------------
        '//  Gets the MICR information.
        errcode = Me.m_objDriverControl.GetMicr(cMicrRet)

        ' The display is posted to the UI thread, while the saving below runs on the callback
        ' thread. The file can therefore be written before the text box shows the result.
        Me.DisplayMicrText(errcode, cMicrRet)

        '//-----------------------------------------------------------------------
        '//  Saves the MICR text.
        '
        If Me.m_objConfigData.bCheck_MICR_SaveFile Then
            ' An error result gives a synchronous error box and no file, in addition to the error
            ' text posted to the MICR box.
            SaveMicrText(errcode, cMicrRet)
        End If
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Invokes a specified delegate to display MICR text to screen.
    ' </summary>
    ' <param name="errResult">Error code.</param>
    ' <param name="objMicrResult">MICR result.</param>
    Private Sub DisplayMicrTextImpl(ByVal errResult As Driver.ErrorCode, _
                                    ByVal objMicrResult As CMicrResult)

        If Me.InvokeRequired Then
            ' The MICR result object is handed to the UI thread and read there later.
            ' CallbackProcMicr creates a new CMicrResult for every callback, so each posted call
            ' sees its own object.
            Me.BeginInvoke(DisplayMicrText, errResult, objMicrResult)
            Exit Sub
        End If


        ' 0 is SUCCESS. Any other code shows its GetErrorString text in place of the MICR line,
        ' for example "ERR_MICR_NODATA(-1040)".
        If errResult = Driver.ErrorCode.SUCCESS Then
            '//--------------------------------------------------------------------------------------
            '//   Returns the 'MICR data, Amount, Bank number, and Serial number' which is detected 
            '//   from the document.
            Me.edtMicrText.Text = objMicrResult.GetMicrStr
        Else
            Me.edtMicrText.Text = GetErrorString(errResult)
        End If
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' OcrABCallback is called when a callback event occurs from the CApp.
    ' </summary>
    Private Sub CallbackProcOcrAB()
        If Me.m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        Dim ocrABRet As COcrABResult = New COcrABResult()
        Dim errcode As Driver.ErrorCode

        '//-----------------------------------------------------------------------
        '//  Gets the OCR-A or OCR-B information.
        errcode = Me.m_objDriverControl.GetOcrABFunction(ocrABRet)

        '//-----------------------------------------------------------------------
        '//  Displays OCRAB strings and reliability.
           
        Me.DisplayOcrABText(errcode, ocrABRet)

        '//-----------------------------------------------------------------------
        '//  Saves the OCR-AB text.
        '
        If Me.m_objConfigData.bCheck_OcrAB_SaveFile Then
            ' Saving does not use ocrABRet; SaveOcrABData fetches its own copy of the result.
            SaveOcrABData()
        End If
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Invokes a specified delegate to display OCR-AB text to screen.
    ' </summary>
    ' <param name="errResult">Error code.</param>
    ' <param name="objOcrABResult">OCR-AB result.</param>
    Private Sub DisplayOcrABTextImpl(ByVal errResult As Driver.ErrorCode, _
                                     ByVal objOcrABResult As COcrABResult)

        If Me.InvokeRequired Then
            ' Same asynchronous hand-off as the MICR text. Each callback builds its own
            ' COcrABResult.
            Me.BeginInvoke(DisplayOcrABText, errResult, objOcrABResult)
            Exit Sub
        End If

        If errResult = Driver.ErrorCode.SUCCESS Then
            '//--------------------------------------------------------------------------------------
            '//   Returns the 'OCR-AB strings' which is detected from the document.
            Me.edtOcrABText.Text = objOcrABResult.GetOcrStr
        Else
            ' The prefix follows the configured font index, not the result. Index 0 gives, for
            ' example, "OCRA: (ERR_SCAN (-450))"; any other index gives "OCRB: (...)".
            If (Me.m_objConfigData.nRadio_OcrABFont = 0) Then
                Me.edtOcrABText.Text = "OCRA: (" & GetErrorString(errResult) & ")"
            Else
                Me.edtOcrABText.Text = "OCRB: (" & GetErrorString(errResult) & ")"
            End If
        End If

    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Perform reading operation of Scan(Check or Card).
    ' </summary>
    ' <param name="sender">The source of the event.</param>
    ' <param name="e">The System.EventArgs that contains the event data.</param> 
    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim enRet As Driver.ErrorCode

        If Me.m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        '//-----------------------------------------------------------------------
        '//  Clears images.
        '
        ClearImage()

        '//-----------------------------------------------------------------------
        '//  Clears MICR and OCR-AB string.
        '
        Me.edtMicrText.Text = ""
        ' Both text boxes and all images are cleared before the scan starts, so results from the
        ' previous document are not shown next to the new one.
        Me.edtOcrABText.Text = ""

        '//----------------------------------------------------------------------
        '//  The executed function depends on the scan media.
        '
        If m_objConfigData.nRadio_ScanningMedia = 0 Then
            '//-------------------------------------------------------------------
            '//  m_objConfigData.nRadio_ScanningMedia equals 0 means that a Check is selected.
            '//  Perform reading operation of the Check when the m_objConfigData.nRadio_ScanningMedia equals 0.
            '//  Document information such as MICR, OCR-AB and images are obtained in a callback function upon
            '//  completion of scanning.
            '
            enRet = Me.m_objDriverControl.ScanCheck()
            ' A non-SUCCESS return means the scan did not start; the error is shown and then
            ' CancelError is called. Results of a started scan arrive only through the callbacks
            ' registered in InitializeDriver.
            If Not enRet = Driver.ErrorCode.SUCCESS Then
                '   Displays the error.
                ShowErrorMessage(enRet)

                '   Error Cancels.
                Me.m_objDriverControl.CancelError()

                Exit Sub
            End If

        ElseIf Me.m_objConfigData.nRadio_ScanningMedia = 1 Then
            '//-------------------------------------------------------------------
            '//  m_objConfigData.nRadio_ScanningMedia equals 1 means that a Card is selected.
            '//  Perform reading operation of the Card when the m_objConfigData.nRadio_ScanningMedia equals 1
            '//  Document information such as MICR, OCR-AB and images are obtained in a callback function upon
            '//  completion of scanning.
            '
            enRet = Me.m_objDriverControl.ScanCard()
            If Not enRet = Driver.ErrorCode.SUCCESS Then
                '   Displays the error.
                ShowErrorMessage(enRet)

                '   Error Cancels.
                Me.m_objDriverControl.CancelError()

                ' Media indexes other than 0 or 1 clear the display and start nothing.
                Exit Sub
            End If
        Else

        End If

    End Sub


    '//*******************************************************************************
 
    ' <summary>
    ' Close the TMS_SampleForm.
    ' </summary>
    ' <param name="sender">The source of the event.</param>
    ' <param name="e">The System.EventArgs that contains the event data.</param> 
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim enRet As Driver.ErrorCode

        If Me.m_objDriverControl Is Nothing Then
            Me.Close()
            Exit Sub
        End If

        '//-----------------------------------------------------------------------
        '//  Exit the driver.
        '
        enRet = Me.m_objDriverControl.ExitDevice()
        ' A failed ExitDevice is reported, but the form still closes.
        If Not enRet = Driver.ErrorCode.SUCCESS Then
            '   Displays the error.
            ShowErrorMessage(enRet)
        End If

        ' ExitDevice has already run at this point. Close then leads to Dispose, which calls
        ' TerminateDriver and so ExitDevice a second time, because m_objDriverControl stays set.
        Me.Close()
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Cancel the Scan(check and card)
    ' </summary>
    ' <param name="sender">The source of the event.</param>
    ' <param name="e">The System.EventArgs that contains the event data.</param> 
    Private Sub btnScanCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim enRet As Driver.ErrorCode

        If Me.m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        '//-------------------------------------------------------------------
        '//  Cancels the scanning.
        enRet = Me.m_objDriverControl.CancelScan()

        If Not enRet = Driver.ErrorCode.SUCCESS Then
            ' The flag is set before ShowErrorMessage so that ERR_WITHOUT_CB is explained as
            ' "scanner not in operation" rather than "callback not registered".
            ' ShowErrorMessageImpl clears it only in that branch, so after any other error code it
            ' stays True until the next ERR_WITHOUT_CB.
            Me.m_bScanCancelError = True
            '   Displays the error.
            ShowErrorMessage(enRet)

            '   Error Cancels.
            Me.m_objDriverControl.CancelError()
            Exit Sub
        End If

    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Display ConfigureForm and changes configuration reflect to EPSON Bank Driver
    ' </summary>
    ' <param name="sender">The source of the event.</param>
    ' <param name="e">The System.EventArgs that contains the event data.</param>
    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim dlgConfig As ConfigureForm = New ConfigureForm()
        Dim enRet As System.Windows.Forms.DialogResult
        Dim objScanParam As CScanParam
        Dim objMicrParam As CMicrParam
        Dim objOcrABParam As COcrABParam
        Dim objBuzzerParam As CBuzzerParam
        Dim objOptionParam As COptionParam

        '///--------------------------------------------------------------------
        '///     Sets configuration data to ConfigureForm
        '///--------------------------------------------------------------------
        dlgConfig.SetConfigData(Me.m_objConfigData)

        '///--------------------------------------------------------------------
        '///     Shows the ConfigureForm
        '///--------------------------------------------------------------------
        enRet = dlgConfig.ShowDialog(Me)

        '//------------------------------------------------------------------
        '// When OK is clicked
        '//------------------------------------------------------------------
        If enRet = Windows.Forms.DialogResult.OK Then
            '//------------------------------------------------------------------
            '// Gets configuration data from ConfigureForm
            '//------------------------------------------------------------------
            dlgConfig.GetConfigData(Me.m_objConfigData)

            '//------------------------------------------------------------------
            '// Loads the Scanning Parameters
            '//------------------------------------------------------------------
            objScanParam = New CScanParam()
            ' The parameter objects are built from the updated m_objConfigData even when there is
            ' no driver control. They reach the driver only when one exists. When the dialog is
            ' cancelled, nothing is read back and the driver keeps its settings.
            ConvertConfigDataToScanParam(Me.m_objConfigData, objScanParam)

            If Me.m_objDriverControl IsNot Nothing Then
                '//------------------------------------------------------------------
                '// Sets Scan Parameters to CApp class 
                '
                Me.m_objDriverControl.SetScanParam(objScanParam)
            End If

            '///--------------------------------------------------------------------
            '///     Loads the MICR parameters.
            '///--------------------------------------------------------------------
            objMicrParam = New CMicrParam()
            ConvertConfigDataToMicrParam(Me.m_objConfigData, objMicrParam)

            '//------------------------------------------------------------------
            '// Sets MICR parameters to CApp class 
            '//------------------------------------------------------------------
            If Me.m_objDriverControl IsNot Nothing Then
                Me.m_objDriverControl.SetMicrParam(objMicrParam)
            End If

            '///--------------------------------------------------------------------
            '///     Loads the OCRAB parameters.
            '///--------------------------------------------------------------------
            objOcrABParam = New COcrABParam()
            ConvertConfigDataToOcrABParam(Me.m_objConfigData, objOcrABParam)

            '//------------------------------------------------------------------
            '// Sets OCR-AB parameters to CApp class 
            '//------------------------------------------------------------------
            If Me.m_objDriverControl IsNot Nothing Then
                Me.m_objDriverControl.SetOcrABParam(objOcrABParam)
            End If

            '///--------------------------------------------------------------------
            '///     Loads the buzzer parameters.
            '///--------------------------------------------------------------------
            objBuzzerParam = New CBuzzerParam()
            ConvertConfigDataToBuzzerParam(Me.m_objConfigData, objBuzzerParam)

            '//------------------------------------------------------------------
            '// Sets buzzer parameters to CApp class 
            '//------------------------------------------------------------------
            If Me.m_objDriverControl IsNot Nothing Then
                Me.m_objDriverControl.SetBuzzerParam(objBuzzerParam)
            End If

            '///--------------------------------------------------------------------
            '///     Loads the option parameters.
            '///--------------------------------------------------------------------
            objOptionParam = New COptionParam()
            ConvertConfigDataToOptionParam(Me.m_objConfigData, objOptionParam)

            '//------------------------------------------------------------------
            '// Sets option parameters to CApp class 
            '//------------------------------------------------------------------
            If Me.m_objDriverControl IsNot Nothing Then
                ' Option parameters are only ever sent to the driver here. InitializeConfigData
                ' does not read them back, so the driver's own option settings stay in effect
                ' until the first OK in the dialog. UpdateControls runs after all of this so that
                ' box visibility follows a changed light source.
                Me.m_objDriverControl.SetOptionParam(objOptionParam)
            End If

            '//------------------------------------------------------------------
            '// Update controls
            '//------------------------------------------------------------------
            UpdateControls()
        End If

    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Perform reading operation of MICR cleaning behaviors removing  
    ' dirt such as "dust" or "ink" which may adhere the surface of the MICR head
    ' </summary>
    ' <param name="sender">The source of the event.</param>
    ' <param name="e">The System.EventArgs that contains the event data.</param> 
    Private Sub btnMicrCleaning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim enRet As Driver.ErrorCode
        If Me.m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        '//-----------------------------------------------------------------------
        '//  Cleans the MICR device.
        '
        enRet = Me.m_objDriverControl.CleaningMicr()

        If Not enRet = Driver.ErrorCode.SUCCESS Then
            '   Displays the error.
            ShowErrorMessage(enRet)

            '   Error Cancels.
            Me.m_objDriverControl.CancelError()

            Exit Sub
        End If

    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Initializes the Epson Bank Driver. 
    ' </summary>
    Private Function InitializeDriver() As Boolean

        Dim enRet As Driver.ErrorCode = Driver.ErrorCode.SUCCESS
        Dim result As DialogResult = DialogResult.None
        Dim strCaption As String = Nothing

        '///--------------------------------------------------------------------
        '///    InitDevice
        '///--------------------------------------------------------------------
        If Me.m_objDriverControl Is Nothing Then
            '   Not initialized yet.
            Return False
        End If

        ' InitDevice is retried as long as it fails and the user clicks OK. Cancel returns False
        ' without registering callbacks, and Load then closes the form.
        enRet = Me.m_objDriverControl.InitDevice()

        If enRet = Driver.ErrorCode.SUCCESS Then
            '   Registration has been succeeded.
        Else
            '   Error.
            '   Initialization has been failed.
            Do While enRet <> Driver.ErrorCode.SUCCESS
                ' The code is checked again on every pass because a retry can fail with a
                ' different code.
                If Driver.ErrorCode.ERR_LOAD_MODULE = enRet Then
                    '   Error is the Load Module.
                    result = ShowMessage( _
                                   "Failed to load a module." & vbCrLf & _
                                   "Please make sure the driver is installed.", _
                                   "Fail to Load Module", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                Else
                    '   Other errors.
                    strCaption = GetErrorString(enRet)
                    ' The caption is the GetErrorString text of the failing code, for example
                    ' "ERR_NO_PRINTER (-30)".
                    result = ShowMessage( _
                                   "Cannot communicate with the scanner." & vbCrLf & _
                                   "Make sure the scanner is connected and is powered on.", _
                                   strCaption, MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                End If

                If result = DialogResult.OK Then
                    enRet = Me.m_objDriverControl.InitDevice()
                Else  ' User gives a command to cancel
                    '   The initialization has been failed.
                    Return False
                End If
            Loop
        End If

        ' Callbacks are registered only after InitDevice has succeeded.
        m_objDriverControl.SetProcessErrorCallback(New CApp.CallbackProcProcessError(AddressOf CallbackProcProcessError))
        m_objDriverControl.SetImageCallback(New CApp.CallbackProcImage(AddressOf CallbackProcImage))
        m_objDriverControl.SetMicrCallback(New CApp.CallbackProcMicr(AddressOf CallbackProcMicr))
        m_objDriverControl.SetOcrABCallback(New CApp.CallbackProcOcrAB(AddressOf CallbackProcOcrAB))

        ' The card IR one-pass flag is copied from the driver after InitDevice succeeds. It is set
        ' here, not in InitializeConfigData.
        m_objConfigData.bIsScanningCardIR1PassSupported = m_objDriverControl.IsScanningCardIR1PassSupported
        '   The initialization succeeds.
        Return True
    End Function


    '//*******************************************************************************

    ' <summary>
    ' TerminateDriver
    ' </summary>
    Private Function TerminateDriver() As Driver.ErrorCode

        Dim enRet As Driver.ErrorCode

        '//-----------------------------------------------------------------------------
        '//   ExitDevice
        '//-----------------------------------------------------------------------------
        If m_objDriverControl Is Nothing Then
            ' Without a driver control this returns ERR_NO_MEMORY, which ShowErrorMessage reports
            ' as "Insufficient memory".
            Return Driver.ErrorCode.ERR_NO_MEMORY
        Else
            enRet = m_objDriverControl.ExitDevice()
            If Not enRet = Driver.ErrorCode.SUCCESS Then
                Return enRet
            End If
        End If

        Return enRet
    End Function


    '//*******************************************************************************

    ' <summary>
    ' Show a MessageBox.
    ' </summary>
    ' <param name="strText">The text message of the dialog.</param>
    ' <param name="caption">The text cpation of the dialog.</param>
    ' <param name="buttons">One of the MessageBoxButtons values that 
    ' specifies which buttons to display in the dialog.</param>
    ' <param name="msgIcon">One of the MessageBoxIcon values that specifies 
    ' which icon to display in the dialog.</param>
    ' <returns>One of the DialogResult values.</returns>
    Private Function ShowMessageImpl _
        (ByVal strText As String, _
         ByVal caption As String, _
         ByVal buttons As System.Windows.Forms.MessageBoxButtons, _
         ByVal msgIcon As System.Windows.Forms.MessageBoxIcon) _
        As System.Windows.Forms.DialogResult
        If Me.InvokeRequired Then
            ' Invoke is used rather than BeginInvoke because the caller needs the button the user
            ' clicked. The calling thread is blocked until the dialog closes.
            ' CallbackProcProcessError relies on this: it reads the device status only after the
            ' user has clicked OK.
            Return CType(Me.Invoke(Me.ShowMessage, _
                                   strText, _
                                   caption, _
                                   buttons, _
                                   msgIcon), _
                         System.Windows.Forms.DialogResult)
        Else
            Return System.Windows.Forms.MessageBox.Show(strText, caption, buttons, msgIcon)
        End If
    End Function

    '//*******************************************************************************

    ' <summary>
    ' Show a error MessageBox.
    ' </summary>
    ' <param name="errResult">Error code.</param>
    Private Sub ShowErrorMessageImpl _
        (ByVal errResult As Driver.ErrorCode)
        If Me.InvokeRequired = True Then
            ' Error boxes are shown synchronously as well. A caller that shows an error and then
            ' calls CancelError cancels only after the user has closed the box.
            Me.Invoke(Me.ShowErrorMessage, errResult)
            Exit Sub
        End If
        ' Every listed code shows a Warning box whose caption is the same text GetErrorString
        ' returns for that code.
        Select Case errResult
            '///--------------------------------------------------------------------
            '///     from general status
            '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_TYPE
                '   Undefined parameter.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Undefined parameter.", _
                                                      "ERR_TYPE (-10)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_OPENED
                '   The port is already used by the other application.
                System.Windows.Forms.MessageBox.Show( _
                                                      "The port is already used by the other application." & vbCrLf & _
                                                      " Close the application.", _
                                                      "ERR_OPENED (-20)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_NO_PRINTER
                '   Device is powered off or is not connected.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Device is powered off or is not connected.." & vbCrLf & _
                                                      " Check the device status.", _
                                                      "ERR_NO_PRINTER (-30)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_NO_TARGET
                '   The installed USB driver is not supported.
                System.Windows.Forms.MessageBox.Show( _
                                                      "The installed USB driver is not supported." & vbCrLf & _
                                                      "Install the correct driver.", _
                                                      "ERR_NO_TARGET(-40)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_NO_MEMORY
                '   Insufficient memory.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Insufficient memory." & vbCrLf & _
                                                      " Close other applications or add more memory.", _
                                                      "ERR_NO_MEMORY (-50)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_HANDLE
                '   The handle parameter is incorrect.
                System.Windows.Forms.MessageBox.Show( _
                                                      "The handle parameter is incorrect." & vbCrLf & _
                                                      " Ensure the handle parameter is the return value of BiOpenMonPrinter.", _
                                                      "ERR_HANDLE (-60)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_TIMEOUT
                '   If API cannot be completed correctly, it becomes timeout.
                System.Windows.Forms.MessageBox.Show( _
                                                      "API is not finished correctly." & vbCrLf & _
                                                      " Check the device status.", _
                                                      "ERR_TIMEOUT (-70)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_ACCESS
                '   The device is used by another application.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Accessing device is not possible." & vbCrLf & _
                                                      " The device is used by another application." & vbCrLf & _
                                                      "Close other applications and try again.", _
                                                      "ERR_ACCESS (-80)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_PARAM
                '   Incorrect parameter.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Incorrect parameter.", _
                                                      "ERR_PARAM (-90)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_NOT_SUPPORT
                '   The ESC/N mode has not yet been enabled. 
                System.Windows.Forms.MessageBox.Show( _
                                                      "This API is not available." & vbCrLf & _
                                                      " Ensure BiESCNEnable is called.", _
                                                      "ERR_NOT_SUPPORT (-100)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)


            Case Driver.ErrorCode.ERR_OFFLINE
                '   The device is offline.
                System.Windows.Forms.MessageBox.Show( _
                                                      "The device is offline." & vbCrLf & _
                                                      " Check the device status and try again.", _
                                                      "ERR_OFFLINE (-110)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_NOT_EPSON
                '   The device is not Epson product
                System.Windows.Forms.MessageBox.Show( _
                                                      "The device is not EPSON product.", _
                                                      "ERR_NOT_EPSON (-120)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_WITHOUT_CB
                '   The scan is canceled while the scanner is not in operation.
                If m_bScanCancelError Then
                    System.Windows.Forms.MessageBox.Show( _
                                                        "The scanner is not in operation." & vbCrLf & _
                                                        " Call it while the scanner is scanning.", _
                                                        "ERR_WITHOUT_CB (-130)", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Warning)
                    m_bScanCancelError = False
                    ' Exit Select skips the second, callback-not-registered message.
                    Exit Select

                End If

                '   Callback is not set for the API which requires a callback routine.
                System.Windows.Forms.MessageBox.Show( _
                                                      "The callback is not registered.", _
                                                      "ERR_WITHOUT_CB (-130)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_BUFFER_OVER_FLOW
                '   Insufficient memory.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Insufficient memory.", _
                                                      "ERR_BUFFER_OVER_FLOW (-140)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_REGISTRY
                '   Incorrect registry information.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Incorrect registry information.. " & vbCrLf & _
                                                      "Reinstall the driver.", _
                                                      "ERR_REGISTRY (-150)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
                '///--------------------------------------------------------------------
                '///     from Money/Doc status
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_PAPERINSERT_TIMEOUT
                '   If paper is not inserted within time-out period at inserting, it becomes timeout.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Paper insertion timeout." & vbCrLf & _
                                                      "Insert the paper and try again.", _
                                                      "ERR_PAPERINSERT_TIMEOUT (-300)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_EXEC_FUNCTION
                '   When API's of which simultaneous execution has been prohibited are performed at the same time.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Another API is running." & vbCrLf & _
                                                      " Retry after it completed.", _
                                                      "ERR_EXEC_FUNCTION (-310) ", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_EXEC_MICR
                '   When it is going to perform the BiScanCheck or the BiScanCard while the BiReadMicr is executing
                System.Windows.Forms.MessageBox.Show( _
                                                      "Cannot execute because MICR reading is in progress." & vbCrLf & _
                                                      "Try again when it is completed.", _
                                                      "ERR_EXEC_MICR (-320)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_EXEC_SCAN
                '   When it is going to perform the BiReadMicr while the BiScanCheck or the BiScanCard is executing
                System.Windows.Forms.MessageBox.Show( _
                                                      "Cannot execute because scanning is in progress." & vbCrLf & _
                                                      "Try again when it is completed.", _
                                                      "ERR_EXEC_SCAN (-330)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_RESET
                '   The reset is executing while the API is executing
                System.Windows.Forms.MessageBox.Show( _
                                                      "The device is being reset." & vbCrLf & _
                                                      " Try again after the reset is completed.", _
                                                      "ERR_RESET(-400)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_ABORT
                '   The reading operation is canceled.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Reading operation is canceled.", _
                                                      "ERR_ABORT (-430)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_MICR
                '   When because of for analyzing the MICR line from the paper was failed, no Magnetic character can be read.
                System.Windows.Forms.MessageBox.Show( _
                                                      "MICR reading failed.", _
                                                      "ERR_MICR (-440)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_SCAN
                '   Image scanning failed.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Image scanning failed.", _
                                                      "ERR_SCAN (-450)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_LINE_OVERFLOW
                '   The documents exceeded the maximum value of printing.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Too many lines to print. " & vbCrLf & _
                                                      " Reduce the lines.", _
                                                      "ERR_LINE_OVERFLOW (-460)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

                '///--------------------------------------------------------------------
                '///     from Error flag status of BiLeadConfEvent
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_PAPER_PILED
                '   Double feed is detected.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Double feed is detected.", _
                                                      "ERR_PAPER_PILED(-1010)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_PAPER_JAM
                '   When paper jam has occurred, the error status is returned.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Paper jam occurred." & vbCrLf & _
                                                      " Operation is canceled.", _
                                                      "ERR_PAPER_JAM(-1020)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_COVER_OPEN
                '   The reading operation failed because the printer detected an open cover
                System.Windows.Forms.MessageBox.Show( _
                                                      "Cover open." & vbCrLf & _
                                                      " Operation is canceled.", _
                                                      "ERR_COVER_OPEN(-1030)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_MICR_NODATA
                '   Because of the MICR line is not detected from the paper, the MICR data cannot be returned.
                System.Windows.Forms.MessageBox.Show( _
                                                      "No MICR data.", _
                                                      "ERR_MICR_NODATA(-1040)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_MICR_BADDATA
                '   Because of the MICR line might not be properly detected from the paper, the MICR data could be incorrect..
                System.Windows.Forms.MessageBox.Show( _
                                                      "MICR data is incorrect.", _
                                                      "ERR_MICR_BADDATA(-1050)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_MICR_NOISE
                '   Maybe there is noise existing
                System.Windows.Forms.MessageBox.Show( _
                                                      "External noise error.", _
                                                      "ERR_MICR_NOISE(-1070)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_SCN_COMPRESS
                '   Image compressing error.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Image compressing error." & vbCrLf & _
                                                      "Processing is canceled.", _
                                                      "ERR_SCN_COMPRESS(-1080)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_PAPER_EXIST
                '   Paper exists on the feed path.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Paper exists on the feed path. " & vbCrLf & _
                                                      "Remove the paper.", _
                                                      "ERR_PAPER_EXIST(-1090)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)


            Case Driver.ErrorCode.ERR_PAPER_INSERT
                '   During presence detection time, the presence was not recognized and failed to detect "paper insert"
                System.Windows.Forms.MessageBox.Show( _
                                                      "Paper insertion error.", _
                                                      "ERR_PAPER_INSERT(-1100)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_EXEC_SCAN_CHECK_CONTINUOUS
                '   When it is going to perform the scan check, the scan card, or the print memory file while  BiScanCheckContinuous is executing
                System.Windows.Forms.MessageBox.Show( _
                                                      "Cannot execute because continuous scanning is in progress." & vbCrLf & _
                                                      " Try again when it is completed.", _
                                                      "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_EXEC_SCAN_CHECK_ONEBYONE
                '   When it is going to perform another scan while BiScanCheckOneByOne is executing
                System.Windows.Forms.MessageBox.Show( _
                                                      "Cannot execute because one by one scanning is in progress." & vbCrLf & _
                                                      "Try again when it is completed.", _
                                                      "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_EXEC_SCAN_IDCARD
                '   When it is going to perform another scan while BiScanIDCard is executing
                System.Windows.Forms.MessageBox.Show( _
                                                      "Cannot execute because card scanning is in progress." & vbCrLf & _
                                                      " Try again when it is completed.", _
                                                      "ERR_EXEC_SCAN_IDCARD (-2020)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_EXEC_PRINT_ROLLPAPER
                '   When it is going to perform the scan check while roll paper printing is executing
                System.Windows.Forms.MessageBox.Show( _
                                                      "Cannot execute because another application is printing on roll paper." & vbCrLf & _
                                                      " Try again after printing is completed.", _
                                                      "ERR_EXEC_PRINT_ROLLPAPER (-2030)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_EXEC_PRINT_VALIDATION
                '   When it is going to perform the scan check while validation printing is executing
                System.Windows.Forms.MessageBox.Show( _
                                                      "Cannot execute because another application is printing on cut sheet paper." & vbCrLf & _
                                                      " Try again after printing is completed.", _
                                                      "ERR_EXEC_PRINT_VALIDATION (-2040)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
                '///--------------------------------------------------------------------
                '///    Thread
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_THREAD
                System.Windows.Forms.MessageBox.Show( _
                                                      "Failed to start a thread.", _
                                                      "ERR_THREAD (-420)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
           
                '///--------------------------------------------------------------------
                '///    Image File
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_IMAGE_FILEOPEN
                '   Failed to open a file.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Failed to open a file." & vbCrLf & _
                                                      "Check file path or authority.", _
                                                      "ERR_IMAGE_FILEOPEN(-230)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_IMAGE_UNKNOWNFORMAT
                '   The specified file format is not supported.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Specified file format is incorrect." & vbCrLf & _
                                                      "Set correct file format.", _
                                                      "ERR_IMAGE_UNKNOWNFORMAT(-240)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_SIZE
                '   The acceptable printing area is exceeded.
                System.Windows.Forms.MessageBox.Show( _
                                                     "Cannot print in specified size." & vbCrLf & _
                                                     "Set printing area correctly.", _
                                                     "ERR_SIZE(-1000)", _
                                                     MessageBoxButtons.OK, _
                                                     MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_NOT_FOUND
                '   The specified data is not found.
                System.Windows.Forms.MessageBox.Show( _
                                                     "Data not found.", _
                                                     "ERR_NOT_FOUND (-220)", _
                                                     MessageBoxButtons.OK, _
                                                     MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_NOT_EXEC
                '   Scanning has not been started.
                System.Windows.Forms.MessageBox.Show( _
                                                     "Scanning is not started." & vbCrLf & _
                                                     " Try again." _
                                                     , "ERR_NOT_EXEC (-470)", _
                                                     MessageBoxButtons.OK, _
                                                     MessageBoxIcon.Warning)


           
                '///--------------------------------------------------------------------
                '///    Barcode
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_BARCODE_NODATA
                '   If barcode could not be read during reading a card 
                System.Windows.Forms.MessageBox.Show( _
                                                      "Failed to detect barcode.", _
                                                        "ERR_BARCODE_NODATA(-1130)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

                '///--------------------------------------------------------------------
                '///    MICR parsing
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_MICR_PARSE
                '   If the MICR strings could not be parsed
                System.Windows.Forms.MessageBox.Show( _
                                                      "Failed to parse the MICR strings.", _
                                                        "ERR_MICR_PARSE(-1060)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

                '///--------------------------------------------------------------------
                '///    IQA
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_SCAN_IQA
                '   If the image did not pass the IQA test
                System.Windows.Forms.MessageBox.Show( _
                                                      "It did not pass in IQA test.", _
                                                        "ERR_SCN_IQA(-1120)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_PRINT_DATA_LENGTH_EXCEED
                '   If the data length of the specified printing data exceeds the possible paper size, this error occurs. 
                System.Windows.Forms.MessageBox.Show( _
                                                      "Printing data length exceeds the paper size.", _
                                                        "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)

            Case Driver.ErrorCode.ERR_PRINT_DATA_UNRECEIVE
                '   If the paper has not been received after BiValPrint , this error occurs.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Printing data is not received.", _
                                                        "ERR_PRINT_DATA_UNRECEIVE(-1190)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_INK_STATUS
                '   Ink is low.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Ink is low." & vbLf & "Replace the ink cartridge.", _
                                                        "ERR_INK_STATUS(-1200)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            Case Driver.ErrorCode.ERR_IMAGE_FILEREAD
                '   Image file read error.
                System.Windows.Forms.MessageBox.Show( _
                                                      "Image file read error.", _
                                                        "ERR_IMAGE_FILEREAD(-290)", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
            ' The same Enum.ToString fallback as GetErrorString, shown with the caption "ERR".
            Case Else
                '   Other error
                System.Windows.Forms.MessageBox.Show( _
                                                      errResult.ToString(), _
                                                      "ERR", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Warning)
        End Select
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Get error message.
    ' </summary>
    ' <param name="errResultCode">Error code.</param>
    ' <returns>Error message.</returns>
    Private Function GetErrorString _
        (ByVal errResultCode As Driver.ErrorCode) _
        As String
        ' The text is the code name with its number, matching the captions in
        ' ShowErrorMessageImpl. It is used in the MICR and OCR-AB boxes, in the retry dialog
        ' caption and in the saved files, so both lists must gain any new code together.
        Select Case errResultCode
            '///--------------------------------------------------------------------
            '///    from general status
            '///--------------------------------------------------------------------
            Case Driver.ErrorCode.SUCCESS
                ' SUCCESS shows up as the result line in saved files.
                Return "SUCCESS"
            Case Driver.ErrorCode.ERR_TYPE
                Return "ERR_TYPE (-10)"
            Case Driver.ErrorCode.ERR_OPENED
                Return "ERR_OPENED (-20)"
            Case Driver.ErrorCode.ERR_NO_PRINTER
                Return "ERR_NO_PRINTER (-30)"
            Case Driver.ErrorCode.ERR_NO_TARGET
                Return "ERR_NO_TARGET(-40)"
            Case Driver.ErrorCode.ERR_NO_MEMORY
                Return "ERR_NO_MEMORY (-50)"
            Case Driver.ErrorCode.ERR_HANDLE
                Return "ERR_HANDLE (-60)"
            Case Driver.ErrorCode.ERR_TIMEOUT
                Return "ERR_TIMEOUT (-70)"
            Case Driver.ErrorCode.ERR_ACCESS
                Return "ERR_ACCESS (-80)"
            Case Driver.ErrorCode.ERR_PARAM
                Return "ERR_PARAM (-90)"
            Case Driver.ErrorCode.ERR_NOT_SUPPORT
                Return "ERR_NOT_SUPPORT (-100)"
            Case Driver.ErrorCode.ERR_OFFLINE
                Return "ERR_OFFLINE (-110)"
            Case Driver.ErrorCode.ERR_NOT_EPSON
                Return "ERR_NOT_EPSON (-120)"
            Case Driver.ErrorCode.ERR_WITHOUT_CB
                Return "ERR_WITHOUT_CB (-130)"
            Case Driver.ErrorCode.ERR_BUFFER_OVER_FLOW
                Return "ERR_BUFFER_OVER_FLOW (-140)"
            Case Driver.ErrorCode.ERR_REGISTRY
                Return "ERR_REGISTRY (-150)"

                '///--------------------------------------------------------------------
                '///    from Money/Doc status
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_PAPERINSERT_TIMEOUT
                Return "ERR_PAPERINSERT_TIMEOUT (-300)"
            Case Driver.ErrorCode.ERR_EXEC_FUNCTION
                Return "ERR_EXEC_FUNCTION (-310) "
            Case Driver.ErrorCode.ERR_EXEC_MICR
                Return "ERR_EXEC_MICR (-320)"
            Case Driver.ErrorCode.ERR_EXEC_SCAN
                Return "ERR_EXEC_SCAN (-330)"
            Case Driver.ErrorCode.ERR_RESET
                Return "ERR_RESET(-400)"

            Case Driver.ErrorCode.ERR_ABORT
                Return "ERR_ABORT (-430)"
            Case Driver.ErrorCode.ERR_MICR
                Return "ERR_MICR (-440)"
            Case Driver.ErrorCode.ERR_SCAN
                Return "ERR_SCAN (-450)"
            Case Driver.ErrorCode.ERR_LINE_OVERFLOW
                Return "ERR_LINE_OVERFLOW (-460)"

                '///--------------------------------------------------------------------
                '///    from Error flag status of BiLeadConfEvent
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_PAPER_PILED
                Return "ERR_PAPER_PILED(-1010)"

            Case Driver.ErrorCode.ERR_PAPER_JAM
                Return "ERR_PAPER_JAM(-1020)"
            Case Driver.ErrorCode.ERR_COVER_OPEN
                Return "ERR_COVER_OPEN(-1030)"
            Case Driver.ErrorCode.ERR_MICR_NODATA
                Return "ERR_MICR_NODATA(-1040)"
            Case Driver.ErrorCode.ERR_MICR_BADDATA
                Return "ERR_MICR_BADDATA(-1050)"

            Case Driver.ErrorCode.ERR_MICR_NOISE
                Return "ERR_MICR_NOISE(-1070)"

            Case Driver.ErrorCode.ERR_SCN_COMPRESS
                Return "ERR_SCN_COMPRESS(-1080)"
            Case Driver.ErrorCode.ERR_PAPER_EXIST
                Return "ERR_PAPER_EXIST(-1090)"
            Case Driver.ErrorCode.ERR_PAPER_INSERT
                Return "ERR_PAPER_INSERT(-1100)"

            Case Driver.ErrorCode.ERR_EXEC_SCAN_CHECK_CONTINUOUS
                Return "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)"
            Case Driver.ErrorCode.ERR_EXEC_SCAN_CHECK_ONEBYONE
                Return "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)"
            Case Driver.ErrorCode.ERR_EXEC_SCAN_IDCARD
                Return "ERR_EXEC_SCAN_IDCARD (-2020)"
            Case Driver.ErrorCode.ERR_EXEC_PRINT_ROLLPAPER
                Return "ERR_EXEC_PRINT_ROLLPAPER (-2030)"
            Case Driver.ErrorCode.ERR_EXEC_PRINT_VALIDATION
                Return "ERR_EXEC_PRINT_VALIDATION (-2040)"

                '///--------------------------------------------------------------------
                '///    Thread
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_THREAD
                Return "ERR_THREAD (-420)"

                '///--------------------------------------------------------------------
                '///    Image File
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_IMAGE_FILEOPEN
                Return "ERR_IMAGE_FILEOPEN(-230)"
            Case Driver.ErrorCode.ERR_IMAGE_UNKNOWNFORMAT
                Return "ERR_IMAGE_UNKNOWNFORMAT(-240)"

            Case Driver.ErrorCode.ERR_SIZE
                Return "ERR_SIZE(-1000)"
            Case Driver.ErrorCode.ERR_NOT_FOUND
                Return "ERR_NOT_FOUND (-220)"

            Case Driver.ErrorCode.ERR_NOT_EXEC
                Return "ERR_NOT_EXEC (-470)"

                '///--------------------------------------------------------------------
                '///    Barcode
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_BARCODE_NODATA
                Return "ERR_BARCODE_NODATA(-1130)"
            Case Driver.ErrorCode.ERR_MICR_PARSE
                Return "ERR_MICR_PARSE(-1060)"
                '///--------------------------------------------------------------------
                '///    IQA
                '///--------------------------------------------------------------------
            Case Driver.ErrorCode.ERR_SCAN_IQA
                Return "ERR_SCN_IQA(-1120)"
            Case Driver.ErrorCode.ERR_PRINT_DATA_LENGTH_EXCEED
                Return "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)"
            Case Driver.ErrorCode.ERR_PRINT_DATA_UNRECEIVE
                Return "ERR_PRINT_DATA_UNRECEIVE(-1190)"
            Case Driver.ErrorCode.ERR_INK_STATUS
                Return "ERR_INK_STATUS(-1200)"
            Case Driver.ErrorCode.ERR_IMAGE_FILEREAD
                Return "ERR_IMAGE_FILEREAD(-290)"
            Case Else
                ' Codes not listed fall back to Enum.ToString, which gives the member name, or the
                ' number for a value the enum does not define.
                Return errResultCode.ToString()
        End Select
    End Function


    '//*******************************************************************************

    ' <summary>
    ' Initializes the ConfigData to TMS_Sample configuration data.
    ' </summary>
    Private Sub InitializeConfigData()
        Dim objScanParam As CScanParam
        Dim objMicrParam As CMicrParam
        Dim objBuzzerParam As CBuzzerParam 
        Dim objOcrABParam As COcrABParam
 
        ' Only scan, MICR, buzzer and OCR-AB settings are read back from the driver. Option
        ' settings and the save-file flags keep whatever StructByStep starts with.
        If Me.m_objConfigData Is Nothing Then
            Exit Sub
        End If

        '///--------------------------------------------------------------------
        '///     Loads the Scanning Parameters
        '///--------------------------------------------------------------------
        objScanParam = New CScanParam()
        ' m_objDriverControl is used without a check here. This method is only reached after
        ' InitializeDriver returned True, which requires the driver control to be set.
        Me.m_objDriverControl.GetScanParam(objScanParam)

        ConvertScanParamToConfigData(objScanParam, Me.m_objConfigData)

        '///--------------------------------------------------------------------
        '///     Loads the MICR parameters.
        '///--------------------------------------------------------------------
        objMicrParam = New CMicrParam()
        Me.m_objDriverControl.GetMicrParam(objMicrParam)
        ConvertMicrParamToConfigData(objMicrParam, Me.m_objConfigData)
 
        '///--------------------------------------------------------------------
        '///     Loads the buzzer parameters.
        '///--------------------------------------------------------------------
        objBuzzerParam = New CBuzzerParam()
        Me.m_objDriverControl.GetBuzzerParam(objBuzzerParam)
        ConvertBuzzerParamToConfigData(objBuzzerParam, Me.m_objConfigData)

        '///--------------------------------------------------------------------
        '///     Loads the OCRAB parameters.
        '///--------------------------------------------------------------------
        objOcrABParam = New COcrABParam()
        Me.m_objDriverControl.GetOcrABParam(objOcrABParam)
        ConvertOcrABParamToConfigData(objOcrABParam, Me.m_objConfigData)
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Sets the text of the components according to the resource strings.
    ' </summary>
    Private Sub LoadResourceString()
        Me.Text = "TM-S Sample Program"

        '//-----------------------------------------------------------------------------------
        '//   Sets the texts of the controls
        '//-----------------------------------------------------------------------------------
        Me.btnScan.Text = "Scan"
        Me.btnScanCancel.Text = "Cancel"
        Me.btnExit.Text = "Exit"
        Me.btnConfig.Text = "Configuration"
        Me.stMicrText.Text = "MICR"
        Me.btnMicrCleaning.Text = "MICR Cleaning"
        Me.stOcrABText.Text = "OCR-AB"
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' UpdateControls 
    ' </summary>
    Private Sub UpdateControls()

        ' The four small boxes occupy the same area as the two large ones, so exactly one set is
        ' made visible: the four for index 2, the two for any other index.
        If m_objConfigData.nRadio_LightSourceToScan = 2 Then
            Me.stImage2Front.Visible = False
            Me.stImage2Back.Visible = False
            Me.stImage4RGBFront.Visible = True
            Me.stImage4RGBBack.Visible = True
            Me.stImage4IRBack.Visible = True
            Me.stImage4IRFront.Visible = True
        Else
            Me.stImage2Front.Visible = True
            Me.stImage2Back.Visible = True
            Me.stImage4RGBFront.Visible = False
            Me.stImage4RGBBack.Visible = False
            Me.stImage4IRBack.Visible = False
            Me.stImage4IRFront.Visible = False
        End If

        ' The OCR-AB label and text box are greyed out when OCR-AB detection is off.
        If m_objConfigData.bCheck_OcrAB_OcrAB Then
            Me.stOcrABText.Enabled = True
            Me.edtOcrABText.Enabled = True
        Else
            Me.stOcrABText.Enabled = False
            Me.edtOcrABText.Enabled = False
        End If


    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Convert TMS_Sample configuration to scan parameters.
    ' </summary>
    ' <param name="objConfigData">TMS_Sample configration.</param>
    ' <param name="objScanParam">Scanning parameters.</param>
    Private Sub ConvertConfigDataToScanParam(ByVal objConfigData As StructByStep, _
                                             ByRef objScanParam As CScanParam)
        If objScanParam Is Nothing OrElse objConfigData Is Nothing Then
            Exit Sub
        End If

        ' For this and every Select below, an index with no matching Case leaves the value
        ' CScanParam already holds.
        Select Case objConfigData.nRadio_ScanningMedia
            '   If ScanningMedia is Check,
            Case 0
                objScanParam.SetScanMedia(Driver.ScanUnit.UNIT_USE_CHECK)
            Case 1
                objScanParam.SetScanMedia(Driver.ScanUnit.UNIT_USE_CARD)
        End Select

        ' Light source and RGB depth combine. Index 0 with depth 0 gives TRUECOLOR, and with depth
        ' 1 or 2 gives GRAYSCALE. Index 1 gives IR whatever the depth. Index 2 gives IR_TRUECOLOR
        ' or IR_GRAYSCALE by the same depth test.
        Select Case objConfigData.nRadio_LightSourceToScan
            Case 0
                If (objConfigData.nRadio_RGBColorDepth = 0) Then
                    objScanParam.SetLightSourceToScan(Driver.ImageTypeOption.IMAGETYPEOPT_TRUECOLOR)
                Else
                    objScanParam.SetLightSourceToScan(Driver.ImageTypeOption.IMAGETYPEOPT_GRAYSCALE)
                End If
            Case 1
                objScanParam.SetLightSourceToScan(Driver.ImageTypeOption.IMAGETYPEOPT_IR)
            Case 2
                If (objConfigData.nRadio_RGBColorDepth = 0) Then
                    objScanParam.SetLightSourceToScan(Driver.ImageTypeOption.IMAGETYPEOPT_IR_TRUECOLOR)
                Else
                    objScanParam.SetLightSourceToScan(Driver.ImageTypeOption.IMAGETYPEOPT_IR_GRAYSCALE)
                End If
        End Select

        ' RGB depth indexes 0, 1 and 2 map to 24-bit colour, 8-bit gray and 1-tone. IR depth has
        ' only 8-bit gray (0) and 1-tone (1).
        Select Case objConfigData.nRadio_RGBColorDepth
            Case 0
                objScanParam.SetRGBColorDepth(Driver.ColorDepth.CLR_24_FULL_COLOR)
            Case 1
                objScanParam.SetRGBColorDepth(Driver.ColorDepth.CLR_8_GRAY)
            Case 2
                objScanParam.SetRGBColorDepth(Driver.ColorDepth.CLR_1_TONE)
        End Select

        Select Case objConfigData.nRadio_IRColorDepth
            Case 0
                objScanParam.SetIRColorDepth(Driver.ColorDepth.CLR_8_GRAY)
            Case 1
                objScanParam.SetIRColorDepth(Driver.ColorDepth.CLR_1_TONE)
        End Select

        ' The resolution index order 600, 300, 240, 200, 120, 100 dpi must stay identical to the
        ' reverse mapping in ConvertScanParamToConfigData.
        Select Case objConfigData.nCombo_Resolution
            Case 0
                objScanParam.SetResolution(Driver.MfScanDpi.SCN_DPI_600)
            Case 1
                objScanParam.SetResolution(Driver.MfScanDpi.SCN_DPI_300)
            Case 2
                objScanParam.SetResolution(Driver.MfScanDpi.SCN_DPI_240)
            Case 3
                objScanParam.SetResolution(Driver.MfScanDpi.SCN_DPI_200)
            Case 4
                objScanParam.SetResolution(Driver.MfScanDpi.SCN_DPI_120)
            Case 5
                objScanParam.SetResolution(Driver.MfScanDpi.SCN_DPI_100)

        End Select

        ' The number of documents is passed through unchanged.
        objScanParam.SetNumberOfDocuments(objConfigData.byNumeric_NumberOfDocuments)
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Convert TMS_Sample configuration to MICR parameters
    ' </summary>
    ' <param name="objConfigData">TMS_Sample configration.</param> 
    ' <param name="objMicrParam">MICR parameters.</param>
    Private Sub ConvertConfigDataToMicrParam(ByVal objConfigData As StructByStep, _
                                             ByRef objMicrParam As CMicrParam)
        Dim bClearSpace As Boolean = True

        If objMicrParam Is Nothing OrElse objConfigData Is Nothing Then
            Exit Sub
        End If

        Select Case objConfigData.nRadio_MICRFont
            Case 0
                objMicrParam.SetFont(Driver.MfMicrFont.MICRFONT_15CPI)
            Case 1
                objMicrParam.SetFont(Driver.MfMicrFont.MICRFONT_12CPI)
        End Select

        ' Case bClearSpace acts as the True branch because bClearSpace is always True. The same
        ' variable serves as the True case for parsing below.
        Select Case objConfigData.bCheck_MICR_ClearSpace
            Case False
                objMicrParam.SetClearSpace(False)
            Case bClearSpace
                objMicrParam.SetClearSpace(True)
        End Select

        ' MICR parsing follows the MICR save-file option rather than a setting of its own.
        Select Case objConfigData.bCheck_MICR_SaveFile
            Case False
                objMicrParam.SetParsing(False)
            Case bClearSpace
                objMicrParam.SetParsing(True)
        End Select

    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Convert TMS_Sample configuration to OCR-AB parameters.
    ' </summary>
    ' <param name="objConfigData">TMS_Sample configration.</param>
    ' <param name="objOcrABParam">OCR-AB parameters.</param>
    Private Sub ConvertConfigDataToOcrABParam(ByVal objConfigData As StructByStep, _
                                              ByRef objOcrABParam As COcrABParam)
        Dim bEnable As Boolean = True 'Enable = True, Disable = False

        If objOcrABParam Is Nothing OrElse objConfigData Is Nothing Then
            Exit Sub
        End If


        '   If ocrABEnable is true, then BiOcrABEnable is true.
        '   If ocrABEnable is false, then BiOcrABEnable is false.
        Select Case objConfigData.nRadio_OcrABFont
            ' The forward mapping sets the _RELIABILITY font variants.
            Case 0
                objOcrABParam.SetOcrABFont(Driver.MfOcrType.OCRTYPE_OCR_A_RELIABILITY)
            Case 1
                objOcrABParam.SetOcrABFont(Driver.MfOcrType.OCRTYPE_OCR_B_RELIABILITY)
        End Select

        Select Case objConfigData.bCheck_OcrAB_OcrAB
            Case False
                objOcrABParam.SetOcrABDetect(False)
            Case bEnable
                objOcrABParam.SetOcrABDetect(True)
        End Select
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Convert TMS_Sample configuration to Buzzer parameters.
    ' </summary>
    ' <param name="objConfigData">TMS_Sample configration.</param>
    ' <param name="objBuzzerParam">Buzzer parameters.</param>
    Private Sub ConvertConfigDataToBuzzerParam(ByVal objConfigData As StructByStep, _
                                               ByRef objBuzzerParam As CBuzzerParam)

        Dim bEnable As Boolean = True 'Enable = True, Disable = False

        If objBuzzerParam Is Nothing OrElse objConfigData Is Nothing Then
            Exit Sub
        End If

        '   If buzzsuccessEnable is true, then successBuzzer is on.
        '   If buzzdoubleEnable is true, then doubleBuzzer is on.
        '   If buzzErrorEnable is true, then errorBuzzer is on.
        '   Otherwise above values are turned off.
        Select Case objConfigData.bCheck_Buzzer_Success
            Case False
                objBuzzerParam.SetBuzzerSuccess(False)
            Case bEnable
                objBuzzerParam.SetBuzzerSuccess(True)
        End Select

        Select Case objConfigData.bCheck_Buzzer_DoubleFeed
            Case False
                objBuzzerParam.SetBuzzerDoubleFeed(False)
            Case bEnable
                objBuzzerParam.SetBuzzerDoubleFeed(True)
        End Select

        Select Case objConfigData.bCheck_Buzzer_Error
            Case False
                objBuzzerParam.SetBuzzerError(False)
            Case bEnable
                objBuzzerParam.SetBuzzerError(True)
        End Select
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Convert TMS_Sample configuration to Option parameters.
    ' </summary>
    ' <param name="objConfigData">TMS_Sample configration.</param>
    ' <param name="objOptionParam">Option parameters.</param>
    Private Sub ConvertConfigDataToOptionParam(ByVal objConfigData As StructByStep, _
                                               ByRef objOptionParam As COptionParam)

        Dim bEnable As Boolean = True 'Enable = True, Disable = False

        If objOptionParam Is Nothing OrElse objConfigData Is Nothing Then
            Exit Sub
        End If

        ' Double-feed detection follows the double-feed buzzer checkbox.
        Select Case objConfigData.bCheck_Buzzer_DoubleFeed
            '   Enables or disables the detection of double feed.
            Case False
                objOptionParam.SetDoubleFeedDetect(Driver.MfErrorSelect.OPT_DISABLE)
            Case bEnable
                objOptionParam.SetDoubleFeedDetect(Driver.MfErrorSelect.OPT_ENABLE)
        End Select

        ' Bad-data, no-data, noise and mis-insertion detection all follow the single error-buzzer
        ' checkbox, so they are switched on and off together.
        Select Case objConfigData.bCheck_Buzzer_Error
            '   Enables or disables the detection of bad MICR data.
            Case False
                objOptionParam.SetBaddataDetect(Driver.MfErrorSelect.OPT_DISABLE)
            Case bEnable
                objOptionParam.SetBaddataDetect(Driver.MfErrorSelect.OPT_ENABLE)
        End Select

        Select Case objConfigData.bCheck_Buzzer_Error
            '   Enables or disables the detection of no MICR data.
            Case False
                objOptionParam.SetNodataDetect(Driver.MfErrorSelect.OPT_DISABLE)
            Case bEnable
                objOptionParam.SetNodataDetect(Driver.MfErrorSelect.OPT_ENABLE)
        End Select

        Select Case objConfigData.bCheck_Buzzer_Error
            '   Enables or disables the detection of external noise.
            Case False
                objOptionParam.SetNoiseDetect(Driver.MfErrorSelect.OPT_DISABLE)
            Case bEnable
                objOptionParam.SetNoiseDetect(Driver.MfErrorSelect.OPT_ENABLE)
        End Select

        Select Case objConfigData.bCheck_Buzzer_Error
            '   Limit that the card is inserted at the middle or inserted diagonally, it detects the abnormal insertion. 
            Case False
                objOptionParam.SetPaperMisInsertionDetect(Driver.MfErrorSelect.OPT_DISABLE)
            Case bEnable
                objOptionParam.SetPaperMisInsertionDetect(Driver.MfErrorSelect.OPT_ENABLE)
        End Select


    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Convert scan parameters to TMS_Sample configuration.
    ' </summary>
    ' <param name="objScanParam">Scanning parameters.</param>
    ' <param name="objConfigData">TMS_Sample configration.</param> 
    Private Sub ConvertScanParamToConfigData(ByVal objScanParam As CScanParam, _
                                             ByRef objConfigData As StructByStep)
        If objScanParam Is Nothing OrElse objConfigData Is Nothing Then
            Exit Sub
        End If

        Select Case objScanParam.GetScanMedia
            '   If ScanningMedia is EX_CHECK,
            Case Driver.ScanUnit.UNIT_USE_CHECK
                objConfigData.nRadio_ScanningMedia = 0
            Case Driver.ScanUnit.UNIT_USE_CARD
                '   If ScanningMedia is EX_CARD,
                objConfigData.nRadio_ScanningMedia = 1
        End Select

        ' Several driver values collapse onto one index: five map to 0 and five map to 2,
        ' including BINARY. ConvertConfigDataToScanParam writes index 0 back as TRUECOLOR or
        ' GRAYSCALE, and index 2 as IR_TRUECOLOR or IR_GRAYSCALE. A driver value such as
        ' BX2_FRONT_IR is therefore replaced after the next OK in the configuration dialog. A
        ' value matching no case leaves the index as it was.
        Select Case objScanParam.GetLightSourceToScan
            '   Front 2 Color images is scanned.
            Case Driver.ImageTypeOption.IMAGETYPEOPT_BX2_FRONT_RGB1, Driver.ImageTypeOption.IMAGETYPEOPT_BX2_FRONT_GRAY4, Driver.ImageTypeOption.IMAGETYPEOPT_TRUECOLOR, Driver.ImageTypeOption.IMAGETYPEOPT_GRAYSCALE, Driver.ImageTypeOption.IMAGETYPEOPT_BX2_FRONT_IR
                objConfigData.nRadio_LightSourceToScan = 0
            Case Driver.ImageTypeOption.IMAGETYPEOPT_IR
                '   Front 4 Color IR light source images is scanned.
                objConfigData.nRadio_LightSourceToScan = 1
            Case Driver.ImageTypeOption.IMAGETYPEOPT_FRONTIR_TRUECOLOR, Driver.ImageTypeOption.IMAGETYPEOPT_FRONTIR_GRAYSCALE, Driver.ImageTypeOption.IMAGETYPEOPT_IR_TRUECOLOR, Driver.ImageTypeOption.IMAGETYPEOPT_IR_GRAYSCALE, Driver.ImageTypeOption.IMAGETYPEOPT_BINARY 'Front and back 4 Color IR light source images is scanned.
                objConfigData.nRadio_LightSourceToScan = 2
        End Select

        Select Case objScanParam.GetRGBColorDepth
            Case Driver.ColorDepth.CLR_24_FULL_COLOR               '   RGB 4 color
                objConfigData.nRadio_RGBColorDepth = 0
            Case Driver.ColorDepth.CLR_8_GRAY                      '   RGB Gray
                objConfigData.nRadio_RGBColorDepth = 1
            Case Driver.ColorDepth.CLR_1_TONE                      '   RGB 2 color
                objConfigData.nRadio_RGBColorDepth = 2
        End Select

        Select Case objScanParam.GetIRColorDepth
            Case Driver.ColorDepth.CLR_8_GRAY
                objConfigData.nRadio_IRColorDepth = 0
            Case Driver.ColorDepth.CLR_1_TONE
                objConfigData.nRadio_IRColorDepth = 1
        End Select

        ' Reverse of the resolution table in ConvertConfigDataToScanParam. A resolution not listed
        ' keeps the previous index.
        Select Case objScanParam.GetResolution
            Case Driver.MfScanDpi.SCN_DPI_600
                objConfigData.nCombo_Resolution = 0
            Case Driver.MfScanDpi.SCN_DPI_300
                objConfigData.nCombo_Resolution = 1
            Case Driver.MfScanDpi.SCN_DPI_240
                objConfigData.nCombo_Resolution = 2
            Case Driver.MfScanDpi.SCN_DPI_200
                objConfigData.nCombo_Resolution = 3
            Case Driver.MfScanDpi.SCN_DPI_120
                objConfigData.nCombo_Resolution = 4
            Case Driver.MfScanDpi.SCN_DPI_100
                objConfigData.nCombo_Resolution = 5
        End Select

        objConfigData.byNumeric_NumberOfDocuments = objScanParam.GetNumberOfDocuments()
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Convert MICR parameters to TMS_Sample configuration.
    ' </summary>
    ' <param name="objMicrParam">MICR parameters.</param>
    ' <param name="objConfigData">TMS_Sample configration.</param>
    Private Sub ConvertMicrParamToConfigData(ByVal objMicrParam As CMicrParam, _
                                             ByRef objConfigData As StructByStep)

        If objMicrParam Is Nothing OrElse objConfigData Is Nothing Then
            Exit Sub
        End If

        ' A font other than 15 CPI or 12 CPI leaves nRadio_MICRFont unchanged.
        Select Case objMicrParam.GetFont
            Case Driver.MfMicrFont.MICRFONT_15CPI
                objConfigData.nRadio_MICRFont = 0
            Case Driver.MfMicrFont.MICRFONT_12CPI
                objConfigData.nRadio_MICRFont = 1
        End Select


        '   MICR ClearSpace
        If (objMicrParam.GetClearSpace) Then
            objConfigData.bCheck_MICR_ClearSpace = True
        Else
            objConfigData.bCheck_MICR_ClearSpace = False
        End If

    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Convert OCR-AB parameters to TMS_Sample configuration.
    ' </summary>
    ' <param name="objOcrABParam">OCR-AB parameters.</param>
    ' <param name="objConfigData">TMS_Sample configration.</param> 
    Private Sub ConvertOcrABParamToConfigData(ByVal objOcrABParam As COcrABParam, _
                                              ByRef objConfigData As StructByStep)
        If objOcrABParam Is Nothing OrElse objConfigData Is Nothing Then
            Exit Sub
        End If

        Select Case objOcrABParam.GetOcrABFont
            ' Only plain OCR_A and OCR_B are matched. Any other value, including the _RELIABILITY
            ' variants, leaves nRadio_OcrABFont unchanged.
            Case Driver.MfOcrType.OCRTYPE_OCR_A
                '   Output of read OCR data is returned as the OCR-A. 
                objConfigData.nRadio_OcrABFont = 0
            Case Driver.MfOcrType.OCRTYPE_OCR_B
                '   Output of read OCR data is returned as the OCR-B. 
                objConfigData.nRadio_OcrABFont = 1
        End Select

        '   If BiOcrABEnable is true, then ocrABEnable is true.
        '   If BiOcrABEnable is false, then ocrABEnable is false.
        If (objOcrABParam.GetOcrABDetect()) Then
            objConfigData.bCheck_OcrAB_OcrAB = True
        Else
            objConfigData.bCheck_OcrAB_OcrAB = False
        End If
    End Sub


    '//*******************************************************************************
 
    ' <summary>
    ' Convert buzzer parameters to TMS_Sample configuration.
    ' </summary>
    ' <param name="objBuzzerParam">Buzzer parameters.</param>
    ' <param name="objConfigData">TMS_Sample configration.</param> 
    Private Sub ConvertBuzzerParamToConfigData(ByVal objBuzzerParam As CBuzzerParam, _
                                               ByRef objConfigData As StructByStep)

        If objBuzzerParam Is Nothing OrElse objConfigData Is Nothing Then
            Exit Sub
        End If

        ' If BiBuzzSuccessEnable  is true, then buzzsuccessEnable  is true.
        '  If BiBuzzSuccessEnable  is false, then buzzsuccessEnable  is false.
        If (objBuzzerParam.GetBuzzerSuccess()) Then
            objConfigData.bCheck_Buzzer_Success = True
        Else
            objConfigData.bCheck_Buzzer_Success = False
        End If

        If (objBuzzerParam.GetBuzzerDoubleFeed()) Then
            objConfigData.bCheck_Buzzer_DoubleFeed = True
        Else
            objConfigData.bCheck_Buzzer_DoubleFeed = False
        End If

        If (objBuzzerParam.GetBuzzerError()) Then
            objConfigData.bCheck_Buzzer_Error = True
        Else
            objConfigData.bCheck_Buzzer_Error = False
        End If
    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Returns a path of a temporary folder to save files.
    ' </summary>
    ' <returns>A full path of a temporary folder.</returns>
    Private Function PrepareFolder() As String
        ' The folder is built under the process's current directory, which is not necessarily the
        ' executable's folder.
        Dim folderPath As String

        '   Gets the current directory.
        folderPath = System.IO.Directory.GetCurrentDirectory()

        '   Creates the folder "ScanResult" into the current directory.
        folderPath = System.IO.Path.Combine(folderPath, "ScanResult")

        '   If the folder exists, do nothing.
        System.IO.Directory.CreateDirectory(folderPath)

        '   Returns the path.
        Return folderPath
    End Function
 

    '//*******************************************************************************

    ' <summary>
    ' Update the image data that are obtained from the driver.
    ' </summary>
    ' <param name="eFace">The face type of the image to update.</param>
    ' <param name="eLightSource">The light source of the image to update.</param>
    ' <param name="eResolution">The resolution of the image to update.</param>
    ' <param name="eColorDepth">The color depth of the image to update.</param>
    ' <param name="Image">The updated image data.</param>
    ' <param name="bSave">A boolean value indicating if the image need 
    ' to be saved or not.</param>
    Private Sub UpdateImageData(ByVal eFace As Driver.ScanSide, _
                                ByVal eLightSource As Driver.ImageType, _
                                ByVal eResolution As Driver.MfScanDpi, _
                                ByVal eColorDepth As Driver.ColorDepth, _
                                ByRef Image As Bitmap, _
                                ByVal bSave As Boolean)

        If Me.m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        Dim retCode As Driver.ErrorCode
        Dim objImageResult As CImageResult
        Dim saveExtension As String
        Dim savePath As String

        '   Sets the conditions of the image to get.
        objImageResult = New CImageResult()
        objImageResult.SetFace(eFace)
        objImageResult.SetLightSource(eLightSource)
        objImageResult.SetResolution(eResolution)
        objImageResult.SetColorDepth(eColorDepth)
        ' The display copy is always requested as a bitmap first. The save format is requested
        ' afterwards, so saving costs a second GetScanImage call per image.
        objImageResult.SetFormat(Driver.Format.EPS_BI_SCN_BITMAP)

        retCode = Me.m_objDriverControl.GetScanImage(objImageResult)
        If Not retCode = Driver.ErrorCode.SUCCESS Then
            '   Displays the error.
            ShowErrorMessage(retCode)

            Exit Sub
        End If

        ' The display image is copied into a new Bitmap and stored through the ByRef parameter,
        ' which writes straight into the m_Image field the caller passed. When GetScanImage fails,
        ' the field keeps its previous value, which is Nothing after ClearImage.
        Image = New Bitmap(objImageResult.GetBitmapImage())

        If bSave = True Then
            '   Gets the image from the driver.
            If eColorDepth = Driver.ColorDepth.CLR_1_TONE Then
                ' Only 1-tone images are saved as TIFF; every other depth is saved as high-quality
                ' JPEG. The same CImageResult is reused with only the format changed, so face,
                ' light source, resolution and depth stay as requested for display.
                objImageResult.SetFormat(Driver.Format.EPS_BI_SCN_TIFF)
                saveExtension = "tif"
            Else
                objImageResult.SetFormat(Driver.Format.EPS_BI_SCN_JPEGHIGH)
                saveExtension = "jpg"
            End If
            retCode = Me.m_objDriverControl.GetScanImage(objImageResult)
            If Not retCode = Driver.ErrorCode.SUCCESS Then
                '   Displays the error.
                ShowErrorMessage(retCode)

                Exit Sub
            End If

            '   Saves the image into a file named with the current transaction number.
            Try
                If Not objImageResult.GetImageData() Is Nothing Then
                    Dim transactionNumber As Integer = objImageResult.GetTransactionNumber()

                    savePath = PrepareFolder()
                    ' Name pattern: three-digit transaction number, "_Image_", "IR_" for the IR
                    ' light source, then the side and the extension. Transaction 7, IR back in
                    ' 8-bit gray gives "007_Image_IR_Back.jpg". Transaction 12, front in 1-tone
                    ' gives "012_Image_Front.tif". In the two-box IR mode the name also carries
                    ' "IR_".
                    savePath = System.IO.Path.Combine(savePath, _
                                                      transactionNumber.ToString("000") & "_Image_" & _
                                                      If(objImageResult.GetLightSource() = Driver.ImageType.IMAGETYPE_IR, "IR_", "") & _
                                                      If(objImageResult.GetFace() = Driver.ScanSide.SIDE_BACK, "Back", "Front") & _
                                                      "." & saveExtension)

                    ' FileMode.Create truncates an existing file, so a repeated transaction number
                    ' replaces the earlier image.
                    Using fs As New System.IO.FileStream(savePath, System.IO.FileMode.Create)
                        '   Reads the stream data and writes to file.
                        Dim buffer(objImageResult.GetImageSize() - 1) As Byte
                        objImageResult.GetImageData().Read(buffer, 0, buffer.Length)
                        fs.Write(buffer, 0, buffer.Length)
                        objImageResult.GetImageData().Close()
                    End Using
                End If
            Catch
                ' Any exception in this Try shows this same message, including a failure to open
                ' or write the file.
                ShowMessage("Cannot create a folder.", "Fail to Create Folder", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub


    '//*******************************************************************************

    ' <summary>
    ' Clear the images displayed in picture boxes.
    ' </summary>
    Private Sub ClearImage()

        '   Clears the front 2 color image if it is displayed.
        If Not Me.stImage2Front.Image Is Nothing Then
            ' Only the box's scaled copy is disposed; the m_Image reference is dropped, not
            ' disposed. A field is cleared only when its box is currently showing an image.
            Me.stImage2Front.Image.Dispose()
            Me.stImage2Front.Image = Nothing
            Me.m_Image2Front = Nothing
        End If

        '   Clears the back 2 color image if it is displayed.
        If Not Me.stImage2Back.Image Is Nothing Then
            Me.stImage2Back.Image.Dispose()
            Me.stImage2Back.Image = Nothing
            Me.m_Image2Back = Nothing
        End If

        '   Clears the front 4 color with RGB light source image if it is displayed.
        If Not Me.stImage4RGBFront.Image Is Nothing Then
            Me.stImage4RGBFront.Image.Dispose()
            Me.stImage4RGBFront.Image = Nothing
            Me.m_Image4RGBFront = Nothing
        End If

        '   Clears the back 4 color with RGB light source image if it is displayed.
        If Not Me.stImage4RGBBack.Image Is Nothing Then
            Me.stImage4RGBBack.Image.Dispose()
            Me.stImage4RGBBack.Image = Nothing
            Me.m_Image4RGBBack = Nothing
        End If

        '   Clears the back 4 color with IR light source image if it is displayed.
        If Not Me.stImage4IRBack.Image Is Nothing Then
            Me.stImage4IRBack.Image.Dispose()
            Me.stImage4IRBack.Image = Nothing
            Me.m_Image4IrBack = Nothing
        End If

        '   Clears the front 4 color with IR light source image if it is displayed.
        If Not Me.stImage4IRFront.Image Is Nothing Then
            Me.stImage4IRFront.Image.Dispose()
            Me.stImage4IRFront.Image = Nothing
            Me.m_Image4IrFront = Nothing
        End If

    End Sub
 
    ''' <summary>
    ''' Draw the provided image to the PictureBox.
    ''' </summary>
    ''' <param name="stImage">The PictureBox onto which image
    ''' will be drawn.</param>
    ''' <param name="biImage">The image to be drawn onto 
    ''' PictureBox.</param>
    Private Sub DrawImage(ByVal stImage As PictureBox, _
                          ByVal biImage As Bitmap)
        '   If the image is displayed, clears it.
        If (stImage.Image IsNot Nothing) Then
            ' The box image is always a scaled copy made below, never the m_Image bitmap itself.
            ' Disposing it leaves the m_Image field usable for a later redraw.
            stImage.Image.Dispose()
        End If

        If (biImage Is Nothing) Then
            Exit Sub
        End If

        Dim imgBmp As Bitmap = biImage
        Dim dispWidth As Integer = 0
        Dim dispHeight As Integer = 0

        ' The aspect ratios are compared by cross-multiplying, with no floating point. If the
        ' image is relatively taller than the box, the height is fitted and the width scaled;
        ' otherwise the width is fitted. For a 1200x500 image in a 290x120 box, 144000 < 145000,
        ' so the width is 120 * 1200 \ 500 = 288 at height 120.
        If (imgBmp.Width * stImage.Height < stImage.Width * imgBmp.Height) Then
            dispWidth = (stImage.Height * imgBmp.Width) _
                            \ imgBmp.Height
            stImage.Image = New Bitmap(imgBmp, _
                                       dispWidth, _
                                       stImage.Height)
        Else
            ' For a 2000x500 image in a 580x200 box, 400000 >= 290000, so the height is 580 * 500
            ' \ 2000 = 145 at width 580. Integer division drops any fraction.
            dispHeight = (stImage.Width * imgBmp.Height) _
                             \ imgBmp.Width
            stImage.Image = New Bitmap(imgBmp, _
                                       stImage.Width, dispHeight)
        End If

    End Sub


    '//*******************************************************************************
 
    ' <summary>
    ' Save the MICR text to a file.
    ' </summary>
    ' <param name="errResult">Error code.</param>
    ' <param name="objMicrResult">MICR Result</param>
    Private Sub SaveMicrText(ByVal errResult As Driver.ErrorCode, _
                                ByVal objMicrResult As CMicrResult)
        Dim filePath As String
        Dim scTransactionNumber As Integer

        If Me.m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        '   Gets the transaction number.
        scTransactionNumber = objMicrResult.GetTransactionNumber()

        '   Checks error.
        '   There is an error, displays a message and exit.
        If Not errResult = Driver.ErrorCode.SUCCESS Then
            '   Displays the error.
            ShowErrorMessage(errResult)

            Exit Sub
        End If

        '   Saves the MICR information.
        Try
            filePath = PrepareFolder()
            ' Same naming rule as the OCR-AB file. Transaction 42 writes "042.Micr.txt" and
            ' replaces an earlier file of that name.
            filePath = System.IO.Path.Combine(filePath, scTransactionNumber.ToString("000") & ".Micr.txt")
            Using sw As New System.IO.StreamWriter(filePath)
                sw.WriteLine("# General Transaction Information:")
                sw.WriteLine("TransactionNumber = " & scTransactionNumber.ToString())
                sw.WriteLine("")

                sw.WriteLine("# Magnetic Character Results:")
                sw.WriteLine("Status = " & objMicrResult.GetStatus().ToString())
                sw.WriteLine("Detail = " & objMicrResult.GetDetail().ToString())
                ' The result is written as GetErrorString text, for example
                ' "ERR_MICR_NODATA(-1040)", not as a raw number.
                sw.WriteLine("MicrResult = " & GetErrorString(objMicrResult.GetResult()))

                ' Parsed fields that come back as Nothing are written as empty values, so every
                ' key line is always present. Parsing is switched on by
                ' ConvertConfigDataToMicrParam from the same MICR save-file option.
                sw.WriteLine("MicrString = " & If(objMicrResult.GetMicrStr() IsNot Nothing, objMicrResult.GetMicrStr(), ""))
                sw.WriteLine("MicrAccountNumber = " & If(objMicrResult.GetAccountNumber() IsNot Nothing, objMicrResult.GetAccountNumber(), ""))
                sw.WriteLine("MicrAmount        = " & If(objMicrResult.GetAmount() IsNot Nothing, objMicrResult.GetAmount(), ""))
                sw.WriteLine("MicrBankNumber    = " & If(objMicrResult.GetBankNumber() IsNot Nothing, objMicrResult.GetBankNumber(), ""))
                sw.WriteLine("MicrSerialNumber  = " & If(objMicrResult.GetSerialNumber() IsNot Nothing, objMicrResult.GetSerialNumber(), ""))
                sw.WriteLine("MicrEPC           = " & If(objMicrResult.GetEPC() IsNot Nothing, objMicrResult.GetEPC(), ""))
                sw.WriteLine("MicrTransitNumber = " & If(objMicrResult.GetTransitNumber() IsNot Nothing, objMicrResult.GetTransitNumber(), ""))
                sw.WriteLine("MicrCheckType     = " & objMicrResult.GetCheckType().ToString())
                sw.WriteLine("MicrCountryCode     = " & objMicrResult.GetCountryCode().ToString())
                sw.WriteLine("MicrOnUSField = " & If(objMicrResult.GetOnUSField() IsNot Nothing, objMicrResult.GetOnUSField(), ""))

                sw.WriteLine("MicrAuxiliatyOnUSField = " & If(objMicrResult.GetAuxiliatyOnUSField() IsNot Nothing, objMicrResult.GetAuxiliatyOnUSField(), ""))
            End Using
        Catch
            ShowMessage("Cannot create a file.", "Fail to Create File", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
 

    '//*******************************************************************************
    ''' <summary>
    ''' Save OCR-AB Data to a file.
    ''' </summary>
    Private Sub SaveOcrABData()
        Dim filePath As String
        Dim scTransactionNumber As Integer
        Dim OcrAbStr As String
        If Me.m_objDriverControl Is Nothing Then
            Exit Sub
        End If

        '   gets the information of OCR-AB
        Dim ocrABInfo As New COcrABResult()
        ' The OCR-AB result is fetched from the driver again instead of being taken from
        ' CallbackProcOcrAB, so the file holds whatever GetOcrABFunction returns at this moment.
        ' On a failed fetch only the error box is shown and no file is written.
        Dim retCode As Driver.ErrorCode = _
            Me.m_objDriverControl.GetOcrABFunction(ocrABInfo)
        If Not retCode = Driver.ErrorCode.SUCCESS Then
            '   Displays the error.
            ShowErrorMessage(retCode)
            Exit Sub
        End If

        '   Gets the transaction number.
        scTransactionNumber = ocrABInfo.GetTransactionNumber()

        '   Saves the OCR-AB information.
        Try
            filePath = PrepareFolder()
            ' Transaction 7 gives "007.OcrAB.txt". The "000" format pads to at least three digits
            ' but does not cut longer numbers, so 1234 gives "1234.OcrAB.txt". StreamWriter
            ' replaces an existing file of the same name.
            filePath = System.IO.Path.Combine(filePath, scTransactionNumber.ToString("000") & ".OcrAB.txt")
            Using sw As New System.IO.StreamWriter(filePath)
                sw.WriteLine("# General Transaction Information:")
                sw.WriteLine("TransactionNumber = " & scTransactionNumber.ToString())
                sw.WriteLine("OcrAbResult = " & GetErrorString(ocrABInfo.GetResult()))

                OcrAbStr = ocrABInfo.GetOcrStr()

                ' Exit Sub inside the Using block still disposes the writer. The file is therefore
                ' closed holding the transaction number, the result and an empty OcrAbString line.
                ' A Nothing string makes Length throw, and the Catch below then shows the file
                ' creation message.
                If (OcrAbStr.Length <= 0) Then
                    sw.WriteLine("OcrAbString = " & ControlChars.Lf)
                    Exit Sub
                Else
                    sw.WriteLine("OcrAbString = " & OcrAbStr)
                End If

                '////--------------------------------------------------------
                '////        OcrReliableInfo class
                '////--------------------------------------------------------
                '////      First highest percentage character
                '////      First lowest percentage character
                '////      Second highest percentage character
                '////      Second lowest percentage character

                Dim objOcrInfo As Driver.MFOcrAb.OcrReliableInfoClass = ocrABInfo.GetOcrReliableInfo()

                Dim i As Integer
                Dim percentage As System.Int32
                ' highPer starts below and lowPer above any percentage from 0 to 100, so the first
                ' counted character sets both. With percentages 90, 80 and 100 they end at 100 and
                ' 80.
                Dim highPer As Integer = 0
                Dim lowPer As Integer = 100
                Dim totalPer As Integer = 0
                Dim indexMain As Integer = 0
                Dim avePer As Double

                'avepercentage for single stroke-engraved
                For indexMain = 0 To OcrAbStr.Length - 1

                    ' The loop stops at the first NullChar in FirstSelectString, or after
                    ' OcrAbStr.Length characters, whichever comes first. In both cases indexMain
                    ' ends up equal to the number of characters counted. A For counter that runs
                    ' to the end is left one past OcrAbStr.Length - 1, and Exit For leaves it at
                    ' the index of the NullChar.
                    If (objOcrInfo.FirstSelectString(indexMain) = ControlChars.NullChar) Then Exit For

                    percentage = objOcrInfo.FirstSelectPercentage(indexMain)

                    'highest percentage-single stroke
                    If (highPer < percentage) Then
                        highPer = percentage
                    End If

                    'lowest percentage-single stroke
                    If (lowPer > percentage) Then
                        lowPer = percentage
                    End If

                    totalPer = totalPer + percentage

                Next indexMain

                'avepercentage-single stroke
                avePer = 0
                ' indexMain is zero when the very first primary character is NullChar. The average
                ' then stays 0, highPer stays 0 and lowPer stays at its starting 100. "/" divides
                ' as Double, so percentages 90, 80 and 100 give 270 / 3 = 90, written as "90.00"
                ' by F2; two characters totalling 91 give "45.50".
                If (indexMain <> 0) Then
                    avePer = totalPer / indexMain
                End If

                ' The count written is the string length, not indexMain. It is larger than the
                ' number of characters used for the statistics when a NullChar ended the loop
                ' early.
                sw.WriteLine("NumberOfCharacters = " & OcrAbStr.Length.ToString())
                sw.WriteLine("HighestPercentage  = " & highPer.ToString())
                sw.WriteLine("LowestPercentage   = " & lowPer.ToString())
                sw.WriteLine("AveragePercentage  = " & avePer.ToString("F2"))
                sw.WriteLine("")

                ' Lists data.
                Dim firstSelect As Char
                Dim secondSelect As Char
                ' Only the characters counted by the loop above are listed. A primary or secondary
                ' choice that is NullChar writes no lines for that choice, but the blank separator
                ' line is still written.
                For i = 0 To indexMain - 1

                    firstSelect = objOcrInfo.FirstSelectString(i)
                    'First select data.
                    If (firstSelect <> ControlChars.NullChar) Then
                        sw.WriteLine("OcrPrimaryCharacter    = '" & firstSelect.ToString & "'")
                        sw.WriteLine("OcrPrimaryPercentage   = " & objOcrInfo.FirstSelectPercentage(i).ToString())
                    End If

                    secondSelect = objOcrInfo.SecondSelectString(i)
                    'Second select data.
                    If (secondSelect <> ControlChars.NullChar) Then
                        sw.WriteLine("OcrSecondaryCharacter  = '" & secondSelect.ToString & "'")
                        sw.WriteLine("OcrSecondaryPercentage = " & objOcrInfo.SecondSelectPercentage(i).ToString())
                    End If

                    sw.WriteLine("")
                Next i

            End Using
        Catch
            ShowMessage("Cannot create a file.", "Fail to Create File", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
  
End Class
