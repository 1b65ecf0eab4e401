Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
    ''' <summary>
    ''' CApp drives the bank driver's device for TMS_SampleForm. It opens and closes the device,
    ''' hands the parameters to it (the IQA ones through CIqa), starts and cancels scans, and passes
    ''' the device's events on to the form's callbacks, which run on the device's worker thread.
    ''' </summary>
    Public Class CApp
        Public Delegate Sub CallbackProcProcessError(ByVal errResult As ErrorCode)
        Public Delegate Sub CallbackProcImage()
        Public Delegate Sub CallbackProcMicr()
        Public Delegate Sub CallbackProcIqa()
        Public Delegate Sub CallbackProcConfirmation()

        ''' <summary>
        ''' The open device, or Nothing before InitDevice succeeds and after ExitDevice.
        ''' </summary>
        Private m_objDevice As MFDevice = Nothing

        ''' <summary>
        ''' The device, the IQA objects, the current transaction and the user's IQA choices, shared
        ''' with m_objIqa.
        ''' </summary>
        Private m_objProperty As CProperty = Nothing
        Private m_objIqa As CIqa = Nothing

        Private m_cbProcessError As CallbackProcProcessError = Nothing
        Private m_cbImage As CallbackProcImage = Nothing
        Private m_cbMicr As CallbackProcMicr = Nothing
        Private m_cbIqa As CallbackProcIqa = Nothing
        Private m_cbConfirmation As CallbackProcConfirmation = Nothing

        ''' <summary>
        ''' The pocket and the continue/stop choice that ConfirmationFunction sends.
        ''' </summary>
        Private m_eConfirmationEject As MfEject = MfEject.EJT_HOLD_INOUT
        Private m_eConfirmationCancel As MfProcessContinue = MfProcessContinue.PROCONT_UNEXECUTED

        ''' <summary>
        ''' Opens the device and prepares the CProperty and CIqa. -9999 means the driver could not
        ''' be loaded; the call can be repeated after any failure.
        ''' </summary>
        Public Function InitDevice() As ErrorCode
            Dim objDevice As MFDevice
            Dim objProperty As CProperty
            Dim objIqa As CIqa
            Dim objScan As New MFScan()
            Dim errResult As ErrorCode

            If m_objDevice IsNot Nothing Then
                Return ErrorCode.ERR_OPENED
            End If

            Try
                objDevice = New MFDevice()
            Catch
                Return ErrorCode.ERR_EPSONTMS_IMAGESCAN_NOT_INSTALLED
            End Try

            errResult = objDevice.OpenDevice()
            If errResult <> ErrorCode.SUCCESS Then
                Return errResult
            End If

            objProperty = New CProperty(objDevice)
            objDevice.SCNMICRFunctionContinuously(objScan, FunctionType.FT_SET)
            objProperty.SetResolution(objScan.Resolution)
            objIqa = New CIqa()
            objIqa.Init(objProperty)

            m_objProperty = objProperty
            m_objIqa = objIqa
            objDevice.SetEventCallback(AddressOf OnDeviceEvent)
            m_objDevice = objDevice
            Return ErrorCode.SUCCESS
        End Function

        ''' <summary>
        ''' Closes the device; no callback is raised after it returns. Without an open device it
        ''' does nothing and returns SUCCESS, so it can be called twice.
        ''' </summary>
        Public Function ExitDevice() As ErrorCode
            Dim objDevice As MFDevice = m_objDevice

            If objDevice Is Nothing Then
                Return ErrorCode.SUCCESS
            End If

            m_objDevice = Nothing
            Return objDevice.CloseDevice()
        End Function

        Public Function SetProcessErrorCallback(ByVal cbProcessError As CallbackProcProcessError) As ErrorCode
            m_cbProcessError = cbProcessError
            Return ErrorCode.SUCCESS
        End Function

        Public Function SetImageCallback(ByVal cbImage As CallbackProcImage) As ErrorCode
            m_cbImage = cbImage
            Return ErrorCode.SUCCESS
        End Function

        Public Function SetMicrCallback(ByVal cbMicr As CallbackProcMicr) As ErrorCode
            m_cbMicr = cbMicr
            Return ErrorCode.SUCCESS
        End Function

        Public Function SetIqaCallback(ByVal cbIqa As CallbackProcIqa) As ErrorCode
            m_cbIqa = cbIqa
            Return ErrorCode.SUCCESS
        End Function

        Public Function SetConfirmationCallback(ByVal cbConfirmation As CallbackProcConfirmation) As ErrorCode
            m_cbConfirmation = cbConfirmation
            Return ErrorCode.SUCCESS
        End Function

        ''' <summary>
        ''' Runs on the device's worker thread for each event of a scan: per document MICR, image,
        ''' IQA (while IQA detection is on) and confirmation, and an error that ends the run.
        ''' </summary>
        Private Sub OnDeviceEvent(ByVal eKind As MFEvent, ByVal nTransactionNumber As Integer, ByVal errResult As ErrorCode)
            If nTransactionNumber <> 0 Then
                m_objProperty.SetTransactionNumber(nTransactionNumber)
            End If

            Select Case eKind
                Case MFEvent.Micr
                    If m_cbMicr IsNot Nothing Then m_cbMicr()
                Case MFEvent.Image
                    If m_cbImage IsNot Nothing Then m_cbImage()
                Case MFEvent.Iqa
                    If m_cbIqa IsNot Nothing Then m_cbIqa()
                Case MFEvent.Confirmation
                    ' Without a ConfirmationFunction call during this callback the device chooses
                    ' the pocket itself.
                    If m_cbConfirmation IsNot Nothing Then m_cbConfirmation()
                Case MFEvent.Error
                    If m_cbProcessError IsNot Nothing Then m_cbProcessError(errResult)
            End Select
        End Sub

        Public Function IsScanningCardIR1PassSupported() As Boolean
            Dim objDevice As MFDevice = m_objDevice
            Return objDevice IsNot Nothing AndAlso objDevice.IsCardIR1PassSupported
        End Function

        ''' <summary>
        ''' Writes the device's current status bits into eAsb.
        ''' </summary>
        Public Function GetDeviceStatus(ByRef eAsb As ASB) As ErrorCode
            Dim objDevice As MFDevice = m_objDevice

            If objDevice Is Nothing Then
                Return ErrorCode.ERR_HANDLE
            End If

            eAsb = objDevice.Status
            Return ErrorCode.SUCCESS
        End Function

        Public Function CancelError() As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Return If(objDevice Is Nothing, ErrorCode.ERR_HANDLE, objDevice.SCNCancelError())
        End Function

        ''' <summary>
        ''' Starts scanning checks with the parameters set last and returns at once.
        ''' </summary>
        Public Function ScanCheck() As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Return If(objDevice Is Nothing, ErrorCode.ERR_HANDLE, objDevice.SCNStartScan(ScanUnit.UNIT_DEVICE0))
        End Function

        Public Function ScanCard() As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Return If(objDevice Is Nothing, ErrorCode.ERR_HANDLE, objDevice.SCNStartScan(ScanUnit.UNIT_DEVICE1))
        End Function

        ''' <summary>
        ''' Stops a running scan, which then ends with ERR_ABORT; ERR_WITHOUT_CB when none is running.
        ''' </summary>
        Public Function CancelScan() As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Return If(objDevice Is Nothing, ErrorCode.ERR_HANDLE, objDevice.SCNCancelScan())
        End Function

        Public Function CleaningMicr() As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Return If(objDevice Is Nothing, ErrorCode.ERR_HANDLE, objDevice.SCNCleaning())
        End Function

        ''' <summary>
        ''' Reads the device's current settings into objSettings (FT_SET).
        ''' </summary>
        Private Function ReadSettings(ByVal objSettings As Object) As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Return If(objDevice Is Nothing, ErrorCode.ERR_HANDLE, objDevice.SCNMICRFunctionContinuously(objSettings, FunctionType.FT_SET))
        End Function

        ''' <summary>
        ''' Hands objSettings to the device for the next scan (FT_MEAS).
        ''' </summary>
        Private Function WriteSettings(ByVal objSettings As Object) As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Return If(objDevice Is Nothing, ErrorCode.ERR_HANDLE, objDevice.SCNMICRFunctionContinuously(objSettings, FunctionType.FT_MEAS))
        End Function

        Public Function GetScanParam(ByRef objScanParam As CScanParam) As ErrorCode
            Dim objScan As New MFScan()
            Dim errResult As ErrorCode = ReadSettings(objScan)

            If errResult = ErrorCode.SUCCESS Then
                objScanParam.SetScanMedia(objScan.Unit)
                objScanParam.SetLightSourceToScan(objScan.ImageType)
                objScanParam.SetRGBColorDepth(objScan.RGBColorDepth)
                objScanParam.SetIRColorDepth(objScan.IRColorDepth)
                objScanParam.SetResolution(objScan.Resolution)
                objScanParam.SetNumberOfDocuments(CByte(objScan.NumberOfDocuments))
            End If
            Return errResult
        End Function

        ''' <summary>
        ''' Stores the scan settings for the next scan; the resolution also becomes the IQA one.
        ''' </summary>
        Public Function SetScanParam(ByVal objScanParam As CScanParam) As ErrorCode
            Dim objScan As New MFScan()
            Dim errResult As ErrorCode = ReadSettings(objScan)

            If errResult <> ErrorCode.SUCCESS Then
                Return errResult
            End If
            objScan.Unit = objScanParam.GetScanMedia()
            objScan.ImageType = objScanParam.GetLightSourceToScan()
            objScan.RGBColorDepth = objScanParam.GetRGBColorDepth()
            objScan.IRColorDepth = objScanParam.GetIRColorDepth()
            objScan.Resolution = objScanParam.GetResolution()
            objScan.NumberOfDocuments = objScanParam.GetNumberOfDocuments()
            m_objProperty.SetResolution(objScan.Resolution)
            Return WriteSettings(objScan)
        End Function

        Public Function GetMicrParam(ByRef objMicrParam As CMicrParam) As ErrorCode
            Dim objMicr As New MFMicr()
            Dim errResult As ErrorCode = ReadSettings(objMicr)

            If errResult = ErrorCode.SUCCESS Then
                objMicrParam.SetFont(objMicr.Font)
                objMicrParam.SetClearSpace(objMicr.SpaceRemove)
                objMicrParam.SetParsing(objMicr.Parsing)
            End If
            Return errResult
        End Function

        Public Function SetMicrParam(ByVal objMicrParam As CMicrParam) As ErrorCode
            Dim objMicr As New MFMicr()
            Dim errResult As ErrorCode = ReadSettings(objMicr)

            If errResult <> ErrorCode.SUCCESS Then
                Return errResult
            End If
            objMicr.Font = objMicrParam.GetFont()
            objMicr.SpaceRemove = objMicrParam.GetClearSpace()
            objMicr.Parsing = objMicrParam.GetParsing()
            Return WriteSettings(objMicr)
        End Function

        ''' <summary>
        ''' Stores the waterfall and activation modes.
        ''' </summary>
        Public Function SetOptionParam(ByVal objOptionParam As COptionParam) As ErrorCode
            Dim objOption As New MFOption()
            Dim errResult As ErrorCode = ReadSettings(objOption)

            If errResult <> ErrorCode.SUCCESS Then
                Return errResult
            End If
            objOption.Waterfall = objOptionParam.GetWaterfall()
            objOption.Activation = objOptionParam.GetActivation()
            Return WriteSettings(objOption)
        End Function

        ''' <summary>
        ''' The user's IQA choices as SetIqaParam stored them.
        ''' </summary>
        Public Function GetIqaParam(ByRef objIqaParam As CIqaParam) As ErrorCode
            If m_objDevice Is Nothing Then
                Return ErrorCode.ERR_HANDLE
            End If
            CopyIqaParam(m_objProperty, objIqaParam)
            Return ErrorCode.SUCCESS
        End Function

        ''' <summary>
        ''' Stores the user's IQA choices in the CProperty and has CIqa send them to the device.
        ''' </summary>
        Public Function SetIqaParam(ByVal objIqaParam As CIqaParam) As ErrorCode
            If m_objDevice Is Nothing Then
                Return ErrorCode.ERR_HANDLE
            End If
            CopyIqaParam(objIqaParam, m_objProperty)
            Return m_objIqa.SetIqaSetting()
        End Function

        Private Shared Sub CopyIqaParam(ByVal objFrom As CIqaParam, ByVal objTo As CIqaParam)
            objTo.SetIqaDetect(objFrom.GetIqaDetect())
            objTo.SetIqaColorDepth(objFrom.GetIqaColorDepth())
            objTo.SetIqaCancel(objFrom.GetIqaCancel())
            objTo.SetIqaEjectPocket(objFrom.GetIqaEjectPocket())
            objTo.SetUnderSize(objFrom.GetUnderSize())
            objTo.SetOverSize(objFrom.GetOverSize())
            objTo.SetMinCompressed(objFrom.GetMinCompressed())
            objTo.SetMaxCompressed(objFrom.GetMaxCompressed())
            objTo.SetFrontRearImageMismatch(objFrom.GetFrontRearImageMismatch())
            objTo.SetImageTooLight(objFrom.GetImageTooLight())
            objTo.SetImageTooDark(objFrom.GetImageTooDark())
            objTo.SetHorizontalStreaksPresent(objFrom.GetHorizontalStreaksPresent())
            objTo.SetSpotNoise(objFrom.GetSpotNoise())
            objTo.SetOutOfFocus(objFrom.GetOutOfFocus())
            objTo.SetFoldedTornCorner(objFrom.GetFoldedTornCorner())
            objTo.SetFoldedTornEdge(objFrom.GetFoldedTornEdge())
            objTo.SetFramingError(objFrom.GetFramingError())
            objTo.SetExcessiveSkew(objFrom.GetExcessiveSkew())
            objTo.SetCarbonStripDetection(objFrom.GetCarbonStripDetection())
            objTo.SetPiggyback(objFrom.GetPiggyback())
        End Sub

        ''' <summary>
        ''' MICR result of the current document.
        ''' </summary>
        Public Function GetMicr(ByRef objMicrResult As CMicrResult) As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Dim objMicr As New MFMicr()
            Dim nTransactionNumber As Integer
            Dim errResult As ErrorCode

            If objDevice Is Nothing Then
                Return ErrorCode.ERR_HANDLE
            End If
            nTransactionNumber = m_objProperty.GetTransactionNumber()
            errResult = objDevice.GetMicrData(nTransactionNumber, objMicr)
            objMicrResult.SetMicrData(nTransactionNumber, errResult, objMicr)
            Return errResult
        End Function

        ''' <summary>
        ''' The image of the current document that objImageResult asks for.
        ''' </summary>
        Public Function GetScanImage(ByRef objImageResult As CImageResult) As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Dim objImage As New MFImage()
            Dim nTransactionNumber As Integer
            Dim errResult As ErrorCode

            If objDevice Is Nothing Then
                Return ErrorCode.ERR_HANDLE
            End If
            nTransactionNumber = m_objProperty.GetTransactionNumber()
            objImage.Side = objImageResult.GetFace()
            objImage.Light = objImageResult.GetLightSource()
            objImage.Resolution = objImageResult.GetResolution()
            objImage.ColorDepth = objImageResult.GetColorDepth()
            objImage.Format = objImageResult.GetFormat()
            errResult = objDevice.GetImageData(nTransactionNumber, objImage)
            If errResult = ErrorCode.SUCCESS Then
                objImageResult.SetImageData(nTransactionNumber, objImage.Bitmap, objImage.Data)
            End If
            Return errResult
        End Function

        ''' <summary>
        ''' IQA result of the current document, through CIqa.
        ''' </summary>
        Public Function GetIqaResult(ByRef objIqaResult As CIqaResult) As ErrorCode
            If m_objDevice Is Nothing Then
                Return ErrorCode.ERR_HANDLE
            End If
            Return m_objIqa.GetIqaResult(objIqaResult)
        End Function

        ''' <summary>
        ''' Stores the pocket and the continue/stop choice for ConfirmationFunction.
        ''' </summary>
        Public Function SetConfirmationParam(ByVal objOptionParam As COptionParam) As ErrorCode
            m_eConfirmationEject = objOptionParam.GetConfirmationEject()
            m_eConfirmationCancel = objOptionParam.GetConfirmationCancel()
            Return ErrorCode.SUCCESS
        End Function

        ''' <summary>
        ''' Called from inside the confirmation callback: ejects the waiting document to the
        ''' pocket set by SetConfirmationParam and continues or stops the rest of the run. It
        ''' returns at once; the device acts once the callback has returned.
        ''' </summary>
        Public Function ConfirmationFunction() As ErrorCode
            Dim objDevice As MFDevice = m_objDevice
            Return If(objDevice Is Nothing, ErrorCode.ERR_HANDLE, objDevice.SCNConfirm(m_eConfirmationEject, m_eConfirmationCancel))
        End Function
    End Class
End Namespace
