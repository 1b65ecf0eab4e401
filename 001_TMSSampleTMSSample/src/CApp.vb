Imports Driver = com.epson.bank.driver

''' <summary>
''' CApp drives the bank driver's device for TMS_SampleForm. It opens and closes the device,
''' hands the parameters to it, starts and cancels scans, and passes the device's events on to
''' the form's callbacks, which run on the device's worker thread.
''' </summary>
Public Class CApp
    ''' <summary>
    ''' The error callback receives the ErrorCode carried by the device event. The other three take
    ''' no arguments, so a handler reads its result through GetMicr, GetScanImage or
    ''' GetOcrABFunction, which use the transaction number that OnDeviceEvent stored.
    ''' </summary>
    Public Delegate Sub CallbackProcProcessError(ByVal errResult As Driver.ErrorCode)
    Public Delegate Sub CallbackProcImage()
    Public Delegate Sub CallbackProcMicr()
    Public Delegate Sub CallbackProcOcrAB()

    ''' <summary>
    ''' The open device, or Nothing before InitDevice succeeds and after ExitDevice.
    ''' </summary>
    Private m_objDevice As Driver.MFDevice = Nothing

    ''' <summary>
    ''' The Set...Callback methods store these four delegates and OnDeviceEvent reads them. A
    ''' callback left at Nothing means that kind of event is dropped without any other effect.
    ''' </summary>
    Private m_cbProcessError As CallbackProcProcessError = Nothing
    Private m_cbImage As CallbackProcImage = Nothing
    Private m_cbMicr As CallbackProcMicr = Nothing
    Private m_cbOcrAB As CallbackProcOcrAB = Nothing

    ''' <summary>
    ''' The document whose results the Get methods read; set by each document event.
    ''' </summary>
    Private m_nTransactionNumber As Integer = 0

    ''' <summary>
    ''' Opens the device. ERR_LOAD_MODULE means the driver could not be loaded; the call can be
    ''' repeated after any failure.
    ''' </summary>
    Public Function InitDevice() As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice
        Dim errResult As Driver.ErrorCode

        ' A second call while a device is open returns ERR_OPENED and leaves that device and its
        ' callback registration untouched.
        If m_objDevice IsNot Nothing Then
            Return Driver.ErrorCode.ERR_OPENED
        End If

        ' Any exception from the constructor, of whatever type, is reported as ERR_LOAD_MODULE,
        ' and nothing is stored.
        Try
            objDevice = New Driver.MFDevice()
        Catch
            Return Driver.ErrorCode.ERR_LOAD_MODULE
        End Try

        ' On failure objDevice is not stored in m_objDevice, so every other method keeps returning
        ' ERR_HANDLE (or False) as before.
        errResult = objDevice.OpenDevice()
        If errResult <> Driver.ErrorCode.SUCCESS Then
            Return errResult
        End If

        ' The event callback is registered before the device is published in m_objDevice. As a
        ' result, no scan can be started through this class before events are routed to
        ' OnDeviceEvent.
        objDevice.SetEventCallback(AddressOf OnDeviceEvent)
        m_objDevice = objDevice
        Return Driver.ErrorCode.SUCCESS
    End Function

    ''' <summary>
    ''' Closes the device; no callback is raised after it returns. Without an open device it
    ''' does nothing and returns SUCCESS, so it can be called twice.
    ''' </summary>
    Public Function ExitDevice() As Driver.ErrorCode
        ' The field is copied to a local and cleared before CloseDevice runs. Calls made during or
        ' after the close therefore see Nothing and return ERR_HANDLE. The field is cleared even
        ' when CloseDevice returns an error, and that error is only passed back.
        Dim objDevice As Driver.MFDevice = m_objDevice

        If objDevice Is Nothing Then
            Return Driver.ErrorCode.SUCCESS
        End If

        m_objDevice = Nothing
        Return objDevice.CloseDevice()
    End Function

    ''' <summary>
    ''' Each Set...Callback method only stores the delegate and returns SUCCESS. Passing Nothing
    ''' turns that event off. The stored delegate is later invoked on the device's worker thread,
    ''' not on the thread that set it.
    ''' </summary>
    Public Function SetProcessErrorCallback(ByVal cbProcessError As CallbackProcProcessError) As Driver.ErrorCode
        m_cbProcessError = cbProcessError
        Return Driver.ErrorCode.SUCCESS
    End Function

    Public Function SetImageCallback(ByVal cbImage As CallbackProcImage) As Driver.ErrorCode
        m_cbImage = cbImage
        Return Driver.ErrorCode.SUCCESS
    End Function

    Public Function SetMicrCallback(ByVal cbMicr As CallbackProcMicr) As Driver.ErrorCode
        m_cbMicr = cbMicr
        Return Driver.ErrorCode.SUCCESS
    End Function

    Public Function SetOcrABCallback(ByVal cbOcrAB As CallbackProcOcrAB) As Driver.ErrorCode
        m_cbOcrAB = cbOcrAB
        Return Driver.ErrorCode.SUCCESS
    End Function

    ''' <summary>
    ''' Runs on the device's worker thread for each event of a scan.
    ''' </summary>
    Private Sub OnDeviceEvent(ByVal eKind As Driver.MFEvent, ByVal nTransactionNumber As Integer, ByVal errResult As Driver.ErrorCode)
        ' A zero transaction number leaves the previous one in place. For example, after a Micr
        ' event for document 5, an event carrying 0 keeps the Get methods reading document 5.
        If nTransactionNumber <> 0 Then
            m_nTransactionNumber = nTransactionNumber
        End If

        ' Each event calls at most one callback, and event kinds not listed here are ignored. Only
        ' the error callback is given errResult; the others must fetch their data themselves.
        Select Case eKind
            Case Driver.MFEvent.Micr
                If m_cbMicr IsNot Nothing Then m_cbMicr()
            Case Driver.MFEvent.Image
                If m_cbImage IsNot Nothing Then m_cbImage()
            Case Driver.MFEvent.OcrAb
                If m_cbOcrAB IsNot Nothing Then m_cbOcrAB()
            Case Driver.MFEvent.Error
                If m_cbProcessError IsNot Nothing Then m_cbProcessError(errResult)
        End Select
    End Sub

    Public Function IsScanningCardIR1PassSupported() As Boolean
        ' Each method reads m_objDevice once into a local. The null check and the driver call then
        ' use the same object even if ExitDevice clears the field in between. With no open device
        ' this returns False, since the result is a Boolean rather than an ErrorCode.
        Dim objDevice As Driver.MFDevice = m_objDevice
        Return objDevice IsNot Nothing AndAlso objDevice.IsCardIR1PassSupported
    End Function

    ''' <summary>
    ''' Writes the device's current status bits into enAsb.
    ''' </summary>
    Public Function GetDeviceStatus(ByRef enAsb As Driver.ASB) As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice

        ' On ERR_HANDLE, enAsb is left as the caller passed it.
        If objDevice Is Nothing Then
            Return Driver.ErrorCode.ERR_HANDLE
        End If

        enAsb = objDevice.Status
        Return Driver.ErrorCode.SUCCESS
    End Function

    Public Function CancelError() As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        ' The driver's result is passed through unchanged; ERR_HANDLE is returned when no device
        ' is open.
        Return If(objDevice Is Nothing, Driver.ErrorCode.ERR_HANDLE, objDevice.SCNCancelError())
    End Function

    ''' <summary>
    ''' Starts scanning checks with the parameters set last and returns at once.
    ''' </summary>
    Public Function ScanCheck() As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        ' The unit argument is the only difference from ScanCard. Results arrive later through the
        ' callbacks, not through the return value.
        Return If(objDevice Is Nothing, Driver.ErrorCode.ERR_HANDLE, objDevice.SCNStartScan(Driver.ScanUnit.UNIT_USE_CHECK))
    End Function

    Public Function ScanCard() As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        Return If(objDevice Is Nothing, Driver.ErrorCode.ERR_HANDLE, objDevice.SCNStartScan(Driver.ScanUnit.UNIT_USE_CARD))
    End Function

    ''' <summary>
    ''' Stops a running scan, which then ends with ERR_ABORT; ERR_WITHOUT_CB when none is running.
    ''' </summary>
    Public Function CancelScan() As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        Return If(objDevice Is Nothing, Driver.ErrorCode.ERR_HANDLE, objDevice.SCNCancelScan())
    End Function

    Public Function CleaningMicr() As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        ' The driver's result is passed through unchanged; ERR_HANDLE is returned when no device
        ' is open.
        Return If(objDevice Is Nothing, Driver.ErrorCode.ERR_HANDLE, objDevice.SCNCleaning())
    End Function

    ''' <summary>
    ''' Reads the device's current settings into objSettings (FT_SET).
    ''' </summary>
    Private Function ReadSettings(ByVal objSettings As Object) As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        ' One call serves every settings object. Callers pass MFScan, MFMicr, MFOcrAb, MFBuzzer or
        ' MFOption as Object, and only the FunctionType argument differs from WriteSettings.
        Return If(objDevice Is Nothing, Driver.ErrorCode.ERR_HANDLE, objDevice.SCNMICRFunctionContinuously(objSettings, Driver.FunctionType.FT_SET))
    End Function

    ''' <summary>
    ''' Hands objSettings to the device for the next scan (FT_MEAS).
    ''' </summary>
    Private Function WriteSettings(ByVal objSettings As Object) As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        Return If(objDevice Is Nothing, Driver.ErrorCode.ERR_HANDLE, objDevice.SCNMICRFunctionContinuously(objSettings, Driver.FunctionType.FT_MEAS))
    End Function

    Public Function GetScanParam(ByRef objScanParam As CScanParam) As Driver.ErrorCode
        Dim objScan As New Driver.MFScan()
        ' On success all six values are copied; on failure objScanParam is left unchanged. CByte
        ' throws OverflowException if the device's document count is outside 0 to 255.
        Dim errResult As Driver.ErrorCode = ReadSettings(objScan)

        If errResult = Driver.ErrorCode.SUCCESS Then
            objScanParam.SetScanMedia(objScan.Unit)
            objScanParam.SetLightSourceToScan(objScan.ImageType)
            objScanParam.SetRGBColorDepth(objScan.RGBColorDepth)
            objScanParam.SetIRColorDepth(objScan.IRColorDepth)
            objScanParam.SetResolution(objScan.Resolution)
            objScanParam.SetNumberOfDocuments(CByte(objScan.NumberOfDocuments))
        End If
        Return errResult
    End Function

    Public Function SetScanParam(ByVal objScanParam As CScanParam) As Driver.ErrorCode
        Dim objScan As New Driver.MFScan()
        ' This is a read-modify-write. The current settings are read first, so any member of
        ' MFScan that CScanParam does not carry keeps the device's value. A failed read returns
        ' before anything is written, leaving the device as it was.
        Dim errResult As Driver.ErrorCode = ReadSettings(objScan)

        If errResult <> Driver.ErrorCode.SUCCESS Then
            Return errResult
        End If
        objScan.Unit = objScanParam.GetScanMedia()
        objScan.ImageType = objScanParam.GetLightSourceToScan()
        objScan.RGBColorDepth = objScanParam.GetRGBColorDepth()
        objScan.IRColorDepth = objScanParam.GetIRColorDepth()
        objScan.Resolution = objScanParam.GetResolution()
        objScan.NumberOfDocuments = objScanParam.GetNumberOfDocuments()
        Return WriteSettings(objScan)
    End Function

    Public Function GetMicrParam(ByRef objMicrParam As CMicrParam) As Driver.ErrorCode
        Dim objMicr As New Driver.MFMicr()
        ' Same pattern as GetScanParam: the three values are copied only when the read succeeds.
        Dim errResult As Driver.ErrorCode = ReadSettings(objMicr)

        If errResult = Driver.ErrorCode.SUCCESS Then
            objMicrParam.SetFont(objMicr.Font)
            objMicrParam.SetClearSpace(objMicr.SpaceRemove)
            objMicrParam.SetParsing(objMicr.Parsing)
        End If
        Return errResult
    End Function

    Public Function SetMicrParam(ByVal objMicrParam As CMicrParam) As Driver.ErrorCode
        Dim objMicr As New Driver.MFMicr()
        ' Same read-modify-write as SetScanParam. ClearSpace is written to the driver's
        ' SpaceRemove member.
        Dim errResult As Driver.ErrorCode = ReadSettings(objMicr)

        If errResult <> Driver.ErrorCode.SUCCESS Then
            Return errResult
        End If
        objMicr.Font = objMicrParam.GetFont()
        objMicr.SpaceRemove = objMicrParam.GetClearSpace()
        objMicr.Parsing = objMicrParam.GetParsing()
        Return WriteSettings(objMicr)
    End Function

    Public Function GetOcrABParam(ByRef objOcrABParam As COcrABParam) As Driver.ErrorCode
        Dim objOcrAb As New Driver.MFOcrAb()
        ' The font is read from OcrType and the on/off flag from Detect, and both are copied only
        ' on success.
        Dim errResult As Driver.ErrorCode = ReadSettings(objOcrAb)

        If errResult = Driver.ErrorCode.SUCCESS Then
            objOcrABParam.SetOcrABFont(objOcrAb.OcrType)
            objOcrABParam.SetOcrABDetect(objOcrAb.Detect)
        End If
        Return errResult
    End Function

    Public Function SetOcrABParam(ByVal objOcrABParam As COcrABParam) As Driver.ErrorCode
        Dim objOcrAb As New Driver.MFOcrAb()
        ' Same read-modify-write as SetScanParam, covering OcrType and Detect.
        Dim errResult As Driver.ErrorCode = ReadSettings(objOcrAb)

        If errResult <> Driver.ErrorCode.SUCCESS Then
            Return errResult
        End If
        objOcrAb.OcrType = objOcrABParam.GetOcrABFont()
        objOcrAb.Detect = objOcrABParam.GetOcrABDetect()
        Return WriteSettings(objOcrAb)
    End Function

    Public Function GetBuzzerParam(ByRef objBuzzerParam As CBuzzerParam) As Driver.ErrorCode
        Dim objBuzzer As New Driver.MFBuzzer()
        ' The three buzzer flags are copied only when the read succeeds.
        Dim errResult As Driver.ErrorCode = ReadSettings(objBuzzer)

        If errResult = Driver.ErrorCode.SUCCESS Then
            objBuzzerParam.SetBuzzerSuccess(objBuzzer.Success)
            objBuzzerParam.SetBuzzerDoubleFeed(objBuzzer.DoubleFeed)
            objBuzzerParam.SetBuzzerError(objBuzzer.Error)
        End If
        Return errResult
    End Function

    Public Function SetBuzzerParam(ByVal objBuzzerParam As CBuzzerParam) As Driver.ErrorCode
        Dim objBuzzer As New Driver.MFBuzzer()
        ' Same read-modify-write as SetScanParam, covering all three buzzer flags.
        Dim errResult As Driver.ErrorCode = ReadSettings(objBuzzer)

        If errResult <> Driver.ErrorCode.SUCCESS Then
            Return errResult
        End If
        objBuzzer.Success = objBuzzerParam.GetBuzzerSuccess()
        objBuzzer.DoubleFeed = objBuzzerParam.GetBuzzerDoubleFeed()
        objBuzzer.Error = objBuzzerParam.GetBuzzerError()
        Return WriteSettings(objBuzzer)
    End Function

    Public Function SetOptionParam(ByVal objOptionParam As COptionParam) As Driver.ErrorCode
        Dim objOption As New Driver.MFOption()
        ' Only the Detect member of each of the five option entries is overwritten. Every other
        ' member of those entries keeps the value just read from the device.
        Dim errResult As Driver.ErrorCode = ReadSettings(objOption)

        If errResult <> Driver.ErrorCode.SUCCESS Then
            Return errResult
        End If
        objOption.DoubleFeed.Detect = objOptionParam.GetDoubleFeedDetect()
        objOption.BadData.Detect = objOptionParam.GetBaddataDetect()
        objOption.NoData.Detect = objOptionParam.GetNodataDetect()
        objOption.Noise.Detect = objOptionParam.GetNoiseDetect()
        objOption.PaperMisInsertion.Detect = objOptionParam.GetPaperMisInsertionDetect()
        Return WriteSettings(objOption)
    End Function

    ''' <summary>
    ''' MICR result of the current document.
    ''' </summary>
    Public Function GetMicr(ByRef objMicrResult As CMicrResult) As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        Dim objMicr As New Driver.MFMicr()
        ' The transaction number is copied once, so the driver request and the stored result name
        ' the same document even if a new event on the worker thread changes m_nTransactionNumber
        ' during the call.
        Dim nTransactionNumber As Integer = m_nTransactionNumber
        Dim errResult As Driver.ErrorCode

        If objDevice Is Nothing Then
            Return Driver.ErrorCode.ERR_HANDLE
        End If
        errResult = objDevice.GetMicrData(nTransactionNumber, objMicr)
        ' The result object is filled even when GetMicrData fails, so the caller also sees the
        ' error code through CMicrResult.GetResult. GetScanImage, by contrast, fills its result
        ' only on success.
        objMicrResult.SetMicrData(nTransactionNumber, errResult, objMicr)
        Return errResult
    End Function

    ''' <summary>
    ''' OCR-A/OCR-B result of the current document; repeated calls give the same result.
    ''' </summary>
    Public Function GetOcrABFunction(ByRef objOcrABResult As COcrABResult) As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        Dim objOcrAb As New Driver.MFOcrAb()
        Dim nTransactionNumber As Integer = m_nTransactionNumber
        Dim errResult As Driver.ErrorCode

        If objDevice Is Nothing Then
            Return Driver.ErrorCode.ERR_HANDLE
        End If
        errResult = objDevice.GetOcrAbData(nTransactionNumber, objOcrAb)
        objOcrABResult.SetOcrABData(nTransactionNumber, errResult, objOcrAb)
        Return errResult
    End Function

    ''' <summary>
    ''' The image of the current document that objImageResult asks for.
    ''' </summary>
    Public Function GetScanImage(ByRef objImageResult As CImageResult) As Driver.ErrorCode
        Dim objDevice As Driver.MFDevice = m_objDevice
        Dim objImage As New Driver.MFImage()
        Dim nTransactionNumber As Integer = m_nTransactionNumber
        Dim errResult As Driver.ErrorCode

        If objDevice Is Nothing Then
            Return Driver.ErrorCode.ERR_HANDLE
        End If
        ' The request is built from the caller's choices: side, light source, resolution, colour
        ' depth and format, all taken from objImageResult.
        objImage.Side = objImageResult.GetFace()
        objImage.Light = objImageResult.GetLightSource()
        objImage.Resolution = objImageResult.GetResolution()
        objImage.ColorDepth = objImageResult.GetColorDepth()
        objImage.Format = objImageResult.GetFormat()
        errResult = objDevice.GetImageData(nTransactionNumber, objImage)
        ' On failure, objImageResult keeps its earlier bitmap, data and transaction number, so the
        ' return value is the only sign that the request failed.
        If errResult = Driver.ErrorCode.SUCCESS Then
            objImageResult.SetImageData(nTransactionNumber, objImage.Bitmap, objImage.Data)
        End If
        Return errResult
    End Function
End Class
