Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
''' <summary>
''' CApp drives the bank driver's device for TMS_SampleForm. It opens and closes the device,
''' hands the parameters to it, starts and cancels scans, reads results, status, identity and
''' counters, and passes the device's events on to the form's callbacks, which run on the
''' device's worker thread. Barcodes go through CBarcode and the device information through
''' CInfo, both reading the device from the CProperty they share with this class. It is Friend
''' because the barcode parameter and result classes are.
''' </summary>
Friend Class CApp
    ''' <summary>
    ''' Signature of the error callback, which OnDeviceEvent calls with the code that came with an
    ''' Error event. The other five callbacks take no arguments, so when called the form fetches the
    ''' data itself with GetMicr, GetScanImage, GetBarcode or the status methods.
    ''' </summary>
    Public Delegate Sub CallbackProcProcessError(ByVal errResult As ErrorCode)
    Public Delegate Sub CallbackProcImage()
    Public Delegate Sub CallbackProcMicr()
    Public Delegate Sub CallbackProcBarcode()
    Public Delegate Sub CallbackProcDeviceStatus()
    Public Delegate Sub CallbackProcInkStatus()

    ''' <summary>
    ''' The open device, or Nothing before InitDevice succeeds and after ExitDevice.
    ''' </summary>
    Private m_objDevice As MFDevice = Nothing

    ''' <summary>
    ''' Shared with CInfo and CBarcode through their Init calls in InitDevice. It holds the device
    ''' they use, the barcode settings that SetBarcodeParam stores, and the transaction number that
    ''' OnDeviceEvent records. ExitDevice does not clear it.
    ''' </summary>
    Private m_objProperty As CProperty = New CProperty()
    ''' <summary>
    ''' Sends the barcode settings kept in m_objProperty to the device and reads barcode results for
    ''' InitDevice, SetBarcodeParam and GetBarcode.
    ''' </summary>
    Private m_objBarcode As CBarcode = New CBarcode()
    ''' <summary>
    ''' Answers GetDeviceInfo, GetMaintenanceCounter, GetDeviceStatusFunction and
    ''' GetInkStatusFunction, using the device held in m_objProperty.
    ''' </summary>
    Private m_objInfo As CInfo = New CInfo()

    ''' <summary>
    ''' One field per event kind, where Nothing means OnDeviceEvent drops that kind. They are read
    ''' when each event arrives, so a Set...Callback call takes effect from the next event whether
    ''' it is made before or after InitDevice.
    ''' </summary>
    Private m_cbProcessError As CallbackProcProcessError = Nothing
    Private m_cbImage As CallbackProcImage = Nothing
    Private m_cbMicr As CallbackProcMicr = Nothing
    Private m_cbBarcode As CallbackProcBarcode = Nothing
    Private m_cbDeviceStatus As CallbackProcDeviceStatus = Nothing
    Private m_cbInkStatus As CallbackProcInkStatus = Nothing

    ''' <summary>
    ''' Opens the device, and sends the barcode settings held in CProperty so that barcodes are
    ''' read from the first scan. -9999 (ERR_LOAD_MODULE) means the driver could not be loaded;
    ''' the call can be repeated after any failure.
    ''' </summary>
    Public Function InitDevice() As ErrorCode
        Dim objDevice As MFDevice
        Dim errResult As ErrorCode

        ' A second call while open fails with MS_FM_ERR_OPENED and leaves the open device and its
        ' settings untouched.
        If m_objDevice IsNot Nothing Then
            Return ErrorCode.MS_FM_ERR_OPENED
        End If

        ' Any exception from the constructor is reported as ERR_LOAD_MODULE instead of being
        ' thrown to the caller.
        Try
            objDevice = New MFDevice()
        Catch
            Return ErrorCode.ERR_LOAD_MODULE
        End Try

        ' Nothing has been stored yet, so on failure m_objDevice stays Nothing.
        errResult = objDevice.OpenDevice()
        If errResult <> ErrorCode.MS_FM_ERR_SUCCESS Then
            Return errResult
        End If

        ' The device goes into m_objProperty before CInfo and CBarcode are initialised, because
        ' both read it from there and SetBarcodeSetting needs it to reach the device.
        m_objProperty.SetMfDevice(objDevice)
        m_objInfo.Init(m_objProperty)
        m_objBarcode.Init(m_objProperty)
        ' The barcode settings kept in m_objProperty are sent on every open, so values stored by
        ' an earlier SetBarcodeParam carry over a close and reopen.
        errResult = m_objBarcode.SetBarcodeSetting()
        If errResult <> ErrorCode.MS_FM_ERR_SUCCESS Then
            ' The device is closed and m_objDevice is not set, so the other methods keep returning
            ' MS_FM_ERR_HANDLE.
            objDevice.CloseDevice()
            Return errResult
        End If

        ' The event callback is registered and m_objDevice set only after every setup step
        ' succeeded, so no event handler or public method works with a half-initialised device.
        objDevice.SetEventCallback(AddressOf OnDeviceEvent)
        m_objDevice = objDevice
        Return ErrorCode.MS_FM_ERR_SUCCESS
    End Function

    ''' <summary>
    ''' Closes the device; no callback is raised after it returns. Without an open device it
    ''' does nothing and returns success, so it can be called twice.
    ''' </summary>
    Public Function ExitDevice() As ErrorCode
        ' Copied to a local so the field can be cleared before the device is closed.
        Dim objDevice As MFDevice = m_objDevice

        If objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_SUCCESS
        End If

        ' Cleared first, so later calls return MS_FM_ERR_HANDLE even if CloseDevice fails. The
        ' caller gets CloseDevice's result.
        m_objDevice = Nothing
        Return objDevice.CloseDevice()
    End Function

    ''' <summary>
    ''' Replaces any earlier error callback, and passing Nothing switches it off. This setter always
    ''' returns success, as do the five below.
    ''' </summary>
    Public Function SetProcessErrorCallback(ByVal cbProcessError As CallbackProcProcessError) As ErrorCode
        m_cbProcessError = cbProcessError
        Return ErrorCode.MS_FM_ERR_SUCCESS
    End Function

    Public Function SetImageCallback(ByVal cbImage As CallbackProcImage) As ErrorCode
        m_cbImage = cbImage
        Return ErrorCode.MS_FM_ERR_SUCCESS
    End Function

    Public Function SetMicrCallback(ByVal cbMicr As CallbackProcMicr) As ErrorCode
        m_cbMicr = cbMicr
        Return ErrorCode.MS_FM_ERR_SUCCESS
    End Function

    Public Function SetBarcodeCallback(ByVal cbBarcode As CallbackProcBarcode) As ErrorCode
        m_cbBarcode = cbBarcode
        Return ErrorCode.MS_FM_ERR_SUCCESS
    End Function

    Public Function SetDeviceStatusCallback(ByVal cbDeviceStatus As CallbackProcDeviceStatus) As ErrorCode
        m_cbDeviceStatus = cbDeviceStatus
        Return ErrorCode.MS_FM_ERR_SUCCESS
    End Function

    Public Function SetInkStatusCallback(ByVal cbInkStatus As CallbackProcInkStatus) As ErrorCode
        m_cbInkStatus = cbInkStatus
        Return ErrorCode.MS_FM_ERR_SUCCESS
    End Function

    ''' <summary>
    ''' Runs on the device's worker thread for each event of a scan, and when the status or the
    ''' ink status changes.
    ''' </summary>
    Private Sub OnDeviceEvent(ByVal eKind As MFEvent, ByVal nTransactionNumber As Integer, ByVal errResult As ErrorCode)
        ' A zero number leaves the stored one in place, so GetMicr and GetScanImage keep using the
        ' last recorded transaction. A non-zero number is stored before the callback runs, so the
        ' callback can fetch that document's data.
        If nTransactionNumber <> 0 Then
            m_objProperty.SetTransactionNumber(nTransactionNumber)
        End If

        ' Only these six kinds are forwarded. Any other kind, or a kind with no callback set, is
        ' ignored, and errResult reaches the form only for Error events.
        Select Case eKind
            Case MFEvent.Micr
                If m_cbMicr IsNot Nothing Then m_cbMicr()
            Case MFEvent.Image
                If m_cbImage IsNot Nothing Then m_cbImage()
            Case MFEvent.Barcode
                If m_cbBarcode IsNot Nothing Then m_cbBarcode()
            Case MFEvent.Status
                If m_cbDeviceStatus IsNot Nothing Then m_cbDeviceStatus()
            Case MFEvent.InkStatus
                If m_cbInkStatus IsNot Nothing Then m_cbInkStatus()
            Case MFEvent.Error
                If m_cbProcessError IsNot Nothing Then m_cbProcessError(errResult)
        End Select
    End Sub

    Public Function IsScanningCardIR1PassSupported() As Boolean
        ' Returns False when no device is open instead of giving an error code.
        Dim objDevice As MFDevice = m_objDevice
        Return objDevice IsNot Nothing AndAlso objDevice.IsCardIR1PassSupported
    End Function

    ''' <summary>
    ''' Writes the device's current status bits into enAsb.
    ''' </summary>
    Public Function GetDeviceStatus(ByRef enAsb As ASB) As ErrorCode
        ' Each device method reads m_objDevice once into a local, so the Nothing check and the
        ' driver call use the same reference even if ExitDevice clears the field in between.
        Dim objDevice As MFDevice = m_objDevice

        If objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_HANDLE
        End If

        ' enAsb is written only on success. With no open device it keeps the caller's value.
        enAsb = objDevice.Status
        Return ErrorCode.MS_FM_ERR_SUCCESS
    End Function

    Public Function CancelError() As ErrorCode
        Dim objDevice As MFDevice = m_objDevice
        ' With no open device this returns MS_FM_ERR_HANDLE, as the other device methods do.
        ' Otherwise the driver's result is passed through unchanged.
        Return If(objDevice Is Nothing, ErrorCode.MS_FM_ERR_HANDLE, objDevice.SCNCancelError())
    End Function

    ''' <summary>
    ''' Starts scanning checks with the parameters set last and returns at once.
    ''' </summary>
    Public Function ScanCheck() As ErrorCode
        Dim objDevice As MFDevice = m_objDevice
        Return If(objDevice Is Nothing, ErrorCode.MS_FM_ERR_HANDLE, objDevice.SCNStartScan(ScanUnit.Check))
    End Function

    Public Function ScanCard() As ErrorCode
        Dim objDevice As MFDevice = m_objDevice
        ' Same as ScanCheck, but starts the card unit.
        Return If(objDevice Is Nothing, ErrorCode.MS_FM_ERR_HANDLE, objDevice.SCNStartScan(ScanUnit.Card))
    End Function

    ''' <summary>
    ''' Stops a running scan, which then ends with MS_FM_ERR_ABORT; MS_FM_ERR_WITHOUT_CB when none
    ''' is running.
    ''' </summary>
    Public Function CancelScan() As ErrorCode
        Dim objDevice As MFDevice = m_objDevice
        Return If(objDevice Is Nothing, ErrorCode.MS_FM_ERR_HANDLE, objDevice.SCNCancelScan())
    End Function

    Public Function CleaningMicr() As ErrorCode
        Dim objDevice As MFDevice = m_objDevice
        Return If(objDevice Is Nothing, ErrorCode.MS_FM_ERR_HANDLE, objDevice.SCNCleaning())
    End Function

    ''' <summary>
    ''' Reads the device's current settings into objSettings (FT_SET).
    ''' </summary>
    Private Function ReadSettings(ByVal objSettings As Object) As ErrorCode
        Dim objDevice As MFDevice = m_objDevice
        Return If(objDevice Is Nothing, ErrorCode.MS_FM_ERR_HANDLE, objDevice.SCNMICRFunctionContinuously(objSettings, FunctionType.FT_SET))
    End Function

    ''' <summary>
    ''' Hands objSettings to the device for the next scan (FT_MEAS).
    ''' </summary>
    Private Function WriteSettings(ByVal objSettings As Object) As ErrorCode
        Dim objDevice As MFDevice = m_objDevice
        Return If(objDevice Is Nothing, ErrorCode.MS_FM_ERR_HANDLE, objDevice.SCNMICRFunctionContinuously(objSettings, FunctionType.FT_MEAS))
    End Function

    Public Function GetScanParam(ByRef objScanParam As CScanParam) As ErrorCode
        ' objScanParam must be an existing instance, since only its values are set. They are set
        ' only when the read succeeds, so on failure it keeps what it held.
        Dim objScan As New MFScan()
        Dim errResult As ErrorCode = ReadSettings(objScan)

        If errResult = ErrorCode.MS_FM_ERR_SUCCESS Then
            objScanParam.SetScanMedia(objScan.Unit)
            objScanParam.SetLightSourceToScan(objScan.ImageType)
            objScanParam.SetRGBColorDepth(objScan.RGBColorDepth)
            objScanParam.SetIRColorDepth(objScan.IRColorDepth)
            objScanParam.SetResolution(objScan.Resolution)
            ' Narrowed to Byte, the type CScanParam keeps the count in.
            objScanParam.SetNumberOfDocuments(CByte(objScan.NumberOfDocuments))
        End If
        Return errResult
    End Function

    Public Function SetScanParam(ByVal objScanParam As CScanParam) As ErrorCode
        Dim objScan As New MFScan()
        ' The current settings are read first so that any MFScan fields CScanParam does not carry
        ' are written back with the device's own values. If the read fails, nothing is written.
        Dim errResult As ErrorCode = ReadSettings(objScan)

        If errResult <> ErrorCode.MS_FM_ERR_SUCCESS Then
            Return errResult
        End If
        objScan.Unit = objScanParam.GetScanMedia()
        objScan.ImageType = objScanParam.GetLightSourceToScan()
        objScan.RGBColorDepth = objScanParam.GetRGBColorDepth()
        objScan.IRColorDepth = objScanParam.GetIRColorDepth()
        objScan.Resolution = objScanParam.GetResolution()
        objScan.NumberOfDocuments = objScanParam.GetNumberOfDocuments()
        ' The six values from objScanParam replace the ones just read, then the whole object goes
        ' back to the device.
        Return WriteSettings(objScan)
    End Function

    Public Function GetMicrParam(ByRef objMicrParam As CMicrParam) As ErrorCode
        ' Same pattern as GetScanParam: objMicrParam is filled only when the read succeeds.
        Dim objMicr As New MFMicr()
        Dim errResult As ErrorCode = ReadSettings(objMicr)

        If errResult = ErrorCode.MS_FM_ERR_SUCCESS Then
            objMicrParam.SetFont(objMicr.Font)
            objMicrParam.SetClearSpace(objMicr.SpaceRemove)
            objMicrParam.SetParsing(objMicr.Parsing)
        End If
        Return errResult
    End Function

    Public Function SetMicrParam(ByVal objMicrParam As CMicrParam) As ErrorCode
        Dim objMicr As New MFMicr()
        ' Read-modify-write as in SetScanParam, changing only the font, space removal and parsing.
        Dim errResult As ErrorCode = ReadSettings(objMicr)

        If errResult <> ErrorCode.MS_FM_ERR_SUCCESS Then
            Return errResult
        End If
        objMicr.Font = objMicrParam.GetFont()
        objMicr.SpaceRemove = objMicrParam.GetClearSpace()
        objMicr.Parsing = objMicrParam.GetParsing()
        Return WriteSettings(objMicr)
    End Function

    ''' <summary>
    ''' Reads what the device reports, not the barcode values kept in m_objProperty.
    ''' </summary>
    Public Function GetBarcodeParam(ByRef objBarcodeParam As CBarcodeParam) As ErrorCode
        Dim objBarcode As New MFBarcode()
        Dim errResult As ErrorCode = ReadSettings(objBarcode)

        If errResult = ErrorCode.MS_FM_ERR_SUCCESS Then
            ' Only the symbol mask of the first Info entry is reported.
            objBarcodeParam.SetBarcodeTypeMask(objBarcode.Info(0).SymbolMask)
            objBarcodeParam.SetBarcodeDetect(objBarcode.ErrorSelect)
            objBarcodeParam.SetBarcodeEject(objBarcode.ErrorEject)
            objBarcodeParam.SetBarcodeCancel(objBarcode.Cancel)
        End If
        Return errResult
    End Function

    ''' <summary>
    ''' Keeps the settings in CProperty, and CBarcode sends them to the device.
    ''' </summary>
    Public Function SetBarcodeParam(ByVal objBarcodeParam As CBarcodeParam) As ErrorCode
        ' Checked before anything is stored, so with no open device m_objProperty keeps its
        ' previous barcode values.
        If m_objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_HANDLE
        End If
        m_objProperty.SetBarcodeTypeMask(objBarcodeParam.GetBarcodeTypeMask())
        m_objProperty.SetBarcodeDetect(objBarcodeParam.GetBarcodeDetect())
        m_objProperty.SetBarcodeEject(objBarcodeParam.GetBarcodeEject())
        m_objProperty.SetBarcodeCancel(objBarcodeParam.GetBarcodeCancel())
        ' The new values stay in m_objProperty even if this send fails, and InitDevice sends them
        ' again on the next open.
        Return m_objBarcode.SetBarcodeSetting()
    End Function

    Public Function GetOptionParam(ByRef objOptionParam As COptionParam) As ErrorCode
        Dim objOption As New MFOption()
        ' Filled only on success. Each of the five fault kinds maps to its own set of detect,
        ' cancel and eject values.
        Dim errResult As ErrorCode = ReadSettings(objOption)

        If errResult = ErrorCode.MS_FM_ERR_SUCCESS Then
            objOptionParam.SetPaperMisInsertionDetect(objOption.PaperMisInsertion.Detect)
            objOptionParam.SetPaperMisInsertionCancel(objOption.PaperMisInsertion.Cancel)
            objOptionParam.SetPaperMisInsertionEject(objOption.PaperMisInsertion.Eject)
            objOptionParam.SetNoiseDetect(objOption.Noise.Detect)
            objOptionParam.SetNoiseCancel(objOption.Noise.Cancel)
            objOptionParam.SetNoiseEject(objOption.Noise.Eject)
            objOptionParam.SetDoubleFeedDetect(objOption.DoubleFeed.Detect)
            objOptionParam.SetDoubleFeedCancel(objOption.DoubleFeed.Cancel)
            objOptionParam.SetDoubleFeedEject(objOption.DoubleFeed.Eject)
            objOptionParam.SetNodataDetect(objOption.NoData.Detect)
            objOptionParam.SetNodataCancel(objOption.NoData.Cancel)
            objOptionParam.SetNodataEject(objOption.NoData.Eject)
            objOptionParam.SetBaddataDetect(objOption.BadData.Detect)
            objOptionParam.SetBaddataCancel(objOption.BadData.Cancel)
            objOptionParam.SetBaddataEject(objOption.BadData.Eject)
        End If
        Return errResult
    End Function

    Public Function SetOptionParam(ByVal objOptionParam As COptionParam) As ErrorCode
        Dim objOption As New MFOption()
        ' Read-modify-write as in SetScanParam, with all fifteen values replaced from
        ' objOptionParam.
        Dim errResult As ErrorCode = ReadSettings(objOption)

        If errResult <> ErrorCode.MS_FM_ERR_SUCCESS Then
            Return errResult
        End If
        objOption.PaperMisInsertion.Detect = objOptionParam.GetPaperMisInsertionDetect()
        objOption.PaperMisInsertion.Cancel = objOptionParam.GetPaperMisInsertionCancel()
        objOption.PaperMisInsertion.Eject = objOptionParam.GetPaperMisInsertionEject()
        objOption.Noise.Detect = objOptionParam.GetNoiseDetect()
        objOption.Noise.Cancel = objOptionParam.GetNoiseCancel()
        objOption.Noise.Eject = objOptionParam.GetNoiseEject()
        objOption.DoubleFeed.Detect = objOptionParam.GetDoubleFeedDetect()
        objOption.DoubleFeed.Cancel = objOptionParam.GetDoubleFeedCancel()
        objOption.DoubleFeed.Eject = objOptionParam.GetDoubleFeedEject()
        objOption.NoData.Detect = objOptionParam.GetNodataDetect()
        objOption.NoData.Cancel = objOptionParam.GetNodataCancel()
        objOption.NoData.Eject = objOptionParam.GetNodataEject()
        objOption.BadData.Detect = objOptionParam.GetBaddataDetect()
        objOption.BadData.Cancel = objOptionParam.GetBaddataCancel()
        objOption.BadData.Eject = objOptionParam.GetBaddataEject()
        Return WriteSettings(objOption)
    End Function

    ''' <summary>
    ''' MICR result of the current document.
    ''' </summary>
    Public Function GetMicr(ByRef objMicrResult As CMicrResult) As ErrorCode
        Dim objDevice As MFDevice = m_objDevice
        Dim objMicr As New MFMicr()
        ' The number stored by the last event that carried a non-zero transaction number.
        Dim nTransactionNumber As Integer = m_objProperty.GetTransactionNumber()
        Dim errResult As ErrorCode

        If objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_HANDLE
        End If
        errResult = objDevice.GetMicrData(nTransactionNumber, objMicr)
        ' Stored together with its error code even when the read fails, so the caller can see the
        ' failure in objMicrResult. GetScanImage, by contrast, stores its result only on success.
        objMicrResult.SetMicrData(nTransactionNumber, errResult, objMicr)
        Return errResult
    End Function

    ''' <summary>
    ''' The image of the current document that objImageResult asks for.
    ''' </summary>
    Public Function GetScanImage(ByRef objImageResult As CImageResult) As ErrorCode
        Dim objDevice As MFDevice = m_objDevice
        Dim objImage As New MFImage()
        Dim nTransactionNumber As Integer = m_objProperty.GetTransactionNumber()
        Dim errResult As ErrorCode

        If objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_HANDLE
        End If
        ' The face, light source, resolution, colour depth and format are copied from
        ' objImageResult and select which image the driver returns.
        objImage.Side = objImageResult.GetFace()
        objImage.Light = objImageResult.GetLightSource()
        objImage.Resolution = objImageResult.GetResolution()
        objImage.ColorDepth = objImageResult.GetColorDepth()
        objImage.Format = objImageResult.GetFormat()
        errResult = objDevice.GetImageData(nTransactionNumber, objImage)
        If errResult = ErrorCode.MS_FM_ERR_SUCCESS Then
            ' On failure objImageResult is left as it was.
            objImageResult.SetImageData(nTransactionNumber, objImage.Bitmap, objImage.Data)
        End If
        Return errResult
    End Function

    ''' <summary>
    ''' Barcode text of the current document, through CBarcode.
    ''' </summary>
    Public Function GetBarcode(ByRef objBarcodeResult As CBarcodeResult) As ErrorCode
        ' m_objProperty still holds the device after ExitDevice, so without this guard CBarcode
        ' would use a closed device. The same check comes before each CInfo call below.
        If m_objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_HANDLE
        End If
        Return m_objBarcode.GetBarcode(objBarcodeResult)
    End Function

    Public Function GetDeviceInfo(ByRef objDeviceInfo As CDeviceInfo) As ErrorCode
        If m_objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_HANDLE
        End If
        Return m_objInfo.GetDeviceInfoFunction(objDeviceInfo)
    End Function

    Public Function GetMaintenanceCounter(ByRef objMaintenanceCounter As CMaintenanceCounter) As ErrorCode
        If m_objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_HANDLE
        End If
        Return m_objInfo.GetMaintenanceCounterFunction(objMaintenanceCounter)
    End Function

    Public Function GetDeviceStatusFunction(ByRef objDeviceStatus As CDeviceStatus) As ErrorCode
        If m_objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_HANDLE
        End If
        Return m_objInfo.GetDeviceStatusFunction(objDeviceStatus)
    End Function

    Public Function GetInkStatusFunction(ByRef objInkStatus As CInkStatus) As ErrorCode
        If m_objDevice Is Nothing Then
            Return ErrorCode.MS_FM_ERR_HANDLE
        End If
        Return m_objInfo.GetInkStatusFunction(objInkStatus)
    End Function
End Class
End Namespace
