Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
    ''' <summary>
    ''' Scanning parameters. The defaults are those of a fresh device: check, colour image,
    ''' 24-bit colour, 8-bit IR, 200 dpi and one document.
    ''' </summary>
    Public Class CScanParam
        ''' <summary>
        ''' UNIT_DEVICE0 is the unit CApp.ScanCheck starts, and UNIT_DEVICE1 is the one
        ''' CApp.ScanCard starts. CApp.SetScanParam copies this value into MFScan.Unit.
        ''' </summary>
        Private m_eScanMedia As ScanUnit = ScanUnit.UNIT_DEVICE0
        Private m_eLightSourceToScan As ImageTypeOption = ImageTypeOption.IMG_OPT_COLOR_24
        Private m_eRGBColorDepth As com.epson.bank.driver.ColorDepth = com.epson.bank.driver.ColorDepth.CD_COLOR_24
        Private m_eIRColorDepth As com.epson.bank.driver.ColorDepth = com.epson.bank.driver.ColorDepth.CD_COLOR_8_GRAYSCALE
        ''' <summary>
        ''' CApp.SetScanParam also passes this resolution to CProperty.SetResolution, so the IQA
        ''' resolution follows the scan resolution.
        ''' </summary>
        Private m_eResolution As MfScanDpi = MfScanDpi.DPI_200
        ''' <summary>
        ''' CApp.GetScanParam narrows the device's NumberOfDocuments with CByte, which throws
        ''' OverflowException for values above 255.
        ''' </summary>
        Private m_byNumberOfDocuments As Byte = 1

        Public Sub SetScanMedia(ByVal eScanMedia As ScanUnit)
            m_eScanMedia = eScanMedia
        End Sub

        Public Function GetScanMedia() As ScanUnit
            Return m_eScanMedia
        End Function

        Public Sub SetLightSourceToScan(ByVal eLightSourceToScan As ImageTypeOption)
            m_eLightSourceToScan = eLightSourceToScan
        End Sub

        Public Function GetLightSourceToScan() As ImageTypeOption
            Return m_eLightSourceToScan
        End Function

        Public Sub SetRGBColorDepth(ByVal eRGBColorDepth As com.epson.bank.driver.ColorDepth)
            m_eRGBColorDepth = eRGBColorDepth
        End Sub

        Public Function GetRGBColorDepth() As com.epson.bank.driver.ColorDepth
            Return m_eRGBColorDepth
        End Function

        Public Sub SetIRColorDepth(ByVal eIRColorDepth As com.epson.bank.driver.ColorDepth)
            m_eIRColorDepth = eIRColorDepth
        End Sub

        Public Function GetIRColorDepth() As com.epson.bank.driver.ColorDepth
            Return m_eIRColorDepth
        End Function

        Public Sub SetResolution(ByVal eResolution As MfScanDpi)
            m_eResolution = eResolution
        End Sub

        Public Function GetResolution() As MfScanDpi
            Return m_eResolution
        End Function

        ''' <summary>
        ''' The value is stored without any range check. For example, 0 is kept as is and sent to
        ''' the device unchanged.
        ''' </summary>
        Public Sub SetNumberOfDocuments(ByVal byNumberOfDocuments As Byte)
            m_byNumberOfDocuments = byNumberOfDocuments
        End Sub

        Public Function GetNumberOfDocuments() As Byte
            Return m_byNumberOfDocuments
        End Function
    End Class

    ''' <summary>
    ''' MICR parameters. With parsing on, the MICR result carries the account, amount, bank and
    ''' other fields.
    ''' </summary>
    Public Class CMicrParam
        ''' <summary>
        ''' CApp.SetMicrParam first reads the device's MFMicr settings and then overwrites only the
        ''' font, space removal and parsing. Any other MFMicr fields keep the device's values.
        ''' </summary>
        Private m_eFont As MfMicrFont = MfMicrFont.MICR_FNT_E13B
        Private m_bClearSpace As Boolean = False
        Private m_bParsing As Boolean = False

        Public Sub SetFont(ByVal eFont As MfMicrFont)
            m_eFont = eFont
        End Sub

        Public Function GetFont() As MfMicrFont
            Return m_eFont
        End Function

        Public Sub SetClearSpace(ByVal bClearSpace As Boolean)
            m_bClearSpace = bClearSpace
        End Sub

        Public Function GetClearSpace() As Boolean
            Return m_bClearSpace
        End Function

        Public Sub SetParsing(ByVal bParsing As Boolean)
            m_bParsing = bParsing
        End Sub

        Public Function GetParsing() As Boolean
            Return m_bParsing
        End Function
    End Class

    ''' <summary>
    ''' Option parameters. CApp.SetOptionParam takes the waterfall and activation modes;
    ''' CApp.SetConfirmationParam takes the pocket and the continue/stop choice for the document
    ''' waiting in the confirmation callback.
    ''' </summary>
    Public Class COptionParam
        ''' <summary>
        ''' CApp.SetOptionParam reads the current MFOption and overwrites only the waterfall and
        ''' activation modes. It ignores the two confirmation fields below.
        ''' </summary>
        Private m_eWaterfall As WaterfallMode = WaterfallMode.WATERFALL_AUTO_DISABLED
        Private m_eActivation As MfActivateMode = MfActivateMode.ACT_AUTO
        ''' <summary>
        ''' These defaults match CApp's own confirmation fields. Until SetConfirmationParam is
        ''' called, ConfirmationFunction therefore sends EJT_HOLD_INOUT and PROCONT_UNEXECUTED.
        ''' </summary>
        Private m_eConfirmationEject As MfEject = MfEject.EJT_HOLD_INOUT
        Private m_eConfirmationCancel As MfProcessContinue = MfProcessContinue.PROCONT_UNEXECUTED

        Public Sub SetWaterfall(ByVal eWaterfall As WaterfallMode)
            m_eWaterfall = eWaterfall
        End Sub

        Public Function GetWaterfall() As WaterfallMode
            Return m_eWaterfall
        End Function

        Public Sub SetActivation(ByVal eActivation As MfActivateMode)
            m_eActivation = eActivation
        End Sub

        Public Function GetActivation() As MfActivateMode
            Return m_eActivation
        End Function

        ''' <summary>
        ''' CApp.SetConfirmationParam copies the eject and cancel values when it is called. A later
        ''' change here takes effect only after another SetConfirmationParam call.
        ''' </summary>
        Public Sub SetConfirmationEject(ByVal eConfirmationEject As MfEject)
            m_eConfirmationEject = eConfirmationEject
        End Sub

        Public Function GetConfirmationEject() As MfEject
            Return m_eConfirmationEject
        End Function

        Public Sub SetConfirmationCancel(ByVal eConfirmationCancel As MfProcessContinue)
            m_eConfirmationCancel = eConfirmationCancel
        End Sub

        Public Function GetConfirmationCancel() As MfProcessContinue
            Return m_eConfirmationCancel
        End Function
    End Class
End Namespace
