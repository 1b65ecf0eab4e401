Imports Driver = com.epson.bank.driver

''' <summary>
''' Scanning parameters. The defaults are those of a fresh device: check, colour image,
''' 24-bit colour, 8-bit IR, 200 dpi and one document.
''' </summary>
Public Class CScanParam
    ''' <summary>
    ''' GetScanParam overwrites all six fields from the device, and SetScanParam writes all six
    ''' back. A new object that is written unchanged therefore sends these defaults to the device.
    ''' </summary>
    Private m_eScanMedia As Driver.ScanUnit = Driver.ScanUnit.UNIT_USE_CHECK
    Private m_eLightSourceToScan As Driver.ImageTypeOption = Driver.ImageTypeOption.IMAGETYPEOPT_TRUECOLOR
    Private m_eRGBColorDepth As Driver.ColorDepth = Driver.ColorDepth.CLR_24_FULL_COLOR
    Private m_eIRColorDepth As Driver.ColorDepth = Driver.ColorDepth.CLR_8_GRAY
    Private m_eResolution As Driver.MfScanDpi = Driver.MfScanDpi.SCN_DPI_200
    ''' <summary>
    ''' As a Byte this is limited to 0 to 255 by type. Nothing here rejects 0; the value goes to the
    ''' device as it is.
    ''' </summary>
    Private m_byNumberOfDocuments As Byte = 1

    Public Sub SetScanMedia(ByVal eScanMedia As Driver.ScanUnit)
        m_eScanMedia = eScanMedia
    End Sub

    Public Function GetScanMedia() As Driver.ScanUnit
        Return m_eScanMedia
    End Function

    Public Sub SetLightSourceToScan(ByVal eLightSourceToScan As Driver.ImageTypeOption)
        m_eLightSourceToScan = eLightSourceToScan
    End Sub

    Public Function GetLightSourceToScan() As Driver.ImageTypeOption
        Return m_eLightSourceToScan
    End Function

    Public Sub SetRGBColorDepth(ByVal eRGBColorDepth As Driver.ColorDepth)
        m_eRGBColorDepth = eRGBColorDepth
    End Sub

    Public Function GetRGBColorDepth() As Driver.ColorDepth
        Return m_eRGBColorDepth
    End Function

    Public Sub SetIRColorDepth(ByVal eIRColorDepth As Driver.ColorDepth)
        m_eIRColorDepth = eIRColorDepth
    End Sub

    Public Function GetIRColorDepth() As Driver.ColorDepth
        Return m_eIRColorDepth
    End Function

    Public Sub SetResolution(ByVal eResolution As Driver.MfScanDpi)
        m_eResolution = eResolution
    End Sub

    Public Function GetResolution() As Driver.MfScanDpi
        Return m_eResolution
    End Function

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
    ''' CApp.SetMicrParam copies these fields to MFMicr.Font, SpaceRemove and Parsing. The default
    ''' is the 15 CPI font with space clearing and parsing both off.
    ''' </summary>
    Private m_eFont As Driver.MfMicrFont = Driver.MfMicrFont.MICRFONT_15CPI
    Private m_bClearSpace As Boolean = False
    Private m_bParsing As Boolean = False

    Public Sub SetFont(ByVal eFont As Driver.MfMicrFont)
        m_eFont = eFont
    End Sub

    Public Function GetFont() As Driver.MfMicrFont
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
''' OCR-A/OCR-B parameters. The OCR-AB callback is raised only while detection is on.
''' </summary>
Public Class COcrABParam
    ''' <summary>
    ''' CApp maps the font to MFOcrAb.OcrType and the flag to MFOcrAb.Detect. Detection starts off,
    ''' so by default no OCR-AB callback is raised.
    ''' </summary>
    Private m_eOcrABFont As Driver.MfOcrType = Driver.MfOcrType.OCRTYPE_OCR_A_RELIABILITY
    Private m_bOcrABDetect As Boolean = False

    Public Sub SetOcrABFont(ByVal eOcrABFont As Driver.MfOcrType)
        m_eOcrABFont = eOcrABFont
    End Sub

    Public Function GetOcrABFont() As Driver.MfOcrType
        Return m_eOcrABFont
    End Function

    Public Sub SetOcrABDetect(ByVal bOcrABDetect As Boolean)
        m_bOcrABDetect = bOcrABDetect
    End Sub

    Public Function GetOcrABDetect() As Boolean
        Return m_bOcrABDetect
    End Function
End Class

''' <summary>
''' Buzzer parameters: whether the device sounds on success, on a double feed and on an error.
''' </summary>
Public Class CBuzzerParam
    ''' <summary>
    ''' All three flags start off, and SetBuzzerParam writes all three. Writing a new object
    ''' therefore turns every buzzer setting off.
    ''' </summary>
    Private m_bBuzzerSuccess As Boolean = False
    Private m_bBuzzerDoubleFeed As Boolean = False
    Private m_bBuzzerError As Boolean = False

    Public Sub SetBuzzerSuccess(ByVal bBuzzerSuccess As Boolean)
        m_bBuzzerSuccess = bBuzzerSuccess
    End Sub

    Public Function GetBuzzerSuccess() As Boolean
        Return m_bBuzzerSuccess
    End Function

    Public Sub SetBuzzerDoubleFeed(ByVal bBuzzerDoubleFeed As Boolean)
        m_bBuzzerDoubleFeed = bBuzzerDoubleFeed
    End Sub

    Public Function GetBuzzerDoubleFeed() As Boolean
        Return m_bBuzzerDoubleFeed
    End Function

    Public Sub SetBuzzerError(ByVal bBuzzerError As Boolean)
        m_bBuzzerError = bBuzzerError
    End Sub

    Public Function GetBuzzerError() As Boolean
        Return m_bBuzzerError
    End Function
End Class

''' <summary>
''' Which faults the device detects on a document. A detected document goes to the sub pocket.
''' </summary>
Public Class COptionParam
    ''' <summary>
    ''' All five start as OPT_DISABLE. CApp only writes these values to the device and never fills
    ''' them from it, so they hold whatever the caller last set. CApp.SetOptionParam copies each one
    ''' into the Detect member of the matching MFOption entry.
    ''' </summary>
    Private m_eDoubleFeedDetect As Driver.MfErrorSelect = Driver.MfErrorSelect.OPT_DISABLE
    Private m_eBaddataDetect As Driver.MfErrorSelect = Driver.MfErrorSelect.OPT_DISABLE
    Private m_eNodataDetect As Driver.MfErrorSelect = Driver.MfErrorSelect.OPT_DISABLE
    Private m_eNoiseDetect As Driver.MfErrorSelect = Driver.MfErrorSelect.OPT_DISABLE
    Private m_ePaperMisInsertionDetect As Driver.MfErrorSelect = Driver.MfErrorSelect.OPT_DISABLE

    Public Sub SetDoubleFeedDetect(ByVal eDetect As Driver.MfErrorSelect)
        m_eDoubleFeedDetect = eDetect
    End Sub

    Public Function GetDoubleFeedDetect() As Driver.MfErrorSelect
        Return m_eDoubleFeedDetect
    End Function

    Public Sub SetBaddataDetect(ByVal eDetect As Driver.MfErrorSelect)
        m_eBaddataDetect = eDetect
    End Sub

    Public Function GetBaddataDetect() As Driver.MfErrorSelect
        Return m_eBaddataDetect
    End Function

    Public Sub SetNodataDetect(ByVal eDetect As Driver.MfErrorSelect)
        m_eNodataDetect = eDetect
    End Sub

    Public Function GetNodataDetect() As Driver.MfErrorSelect
        Return m_eNodataDetect
    End Function

    Public Sub SetNoiseDetect(ByVal eDetect As Driver.MfErrorSelect)
        m_eNoiseDetect = eDetect
    End Sub

    Public Function GetNoiseDetect() As Driver.MfErrorSelect
        Return m_eNoiseDetect
    End Function

    Public Sub SetPaperMisInsertionDetect(ByVal eDetect As Driver.MfErrorSelect)
        m_ePaperMisInsertionDetect = eDetect
    End Sub

    Public Function GetPaperMisInsertionDetect() As Driver.MfErrorSelect
        Return m_ePaperMisInsertionDetect
    End Function
End Class
