Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
''' <summary>
''' Scanning parameters. The defaults are those of a fresh device: check, colour image,
''' 24-bit colour, 8-bit IR, 200 dpi and one document.
''' </summary>
Public Class CScanParam
    ''' <summary>
    ''' SetScanParam copies all six fields to the device, so passing a new instance resets every one
    ''' of them to these defaults. Fill it with GetScanParam first to change only some of them.
    ''' </summary>
    Private m_eScanMedia As ScanUnit = ScanUnit.Check
    ''' <summary>
    ''' Light source for the image, copied to MFScan.ImageType.
    ''' </summary>
    Private m_eLightSourceToScan As ImageTypeOption = ImageTypeOption.RGB
    ''' <summary>
    ''' Colour depths for RGB and IR images are kept apart because MFScan takes them in separate
    ''' fields.
    ''' </summary>
    Private m_eRGBColorDepth As ColorDepth = ColorDepth.RGB24bit
    Private m_eIRColorDepth As ColorDepth = ColorDepth.Gray8bit
    ''' <summary>
    ''' Copied to MFScan.Resolution.
    ''' </summary>
    Private m_eResolution As MfScanDpi = MfScanDpi.DPI_200
    ''' <summary>
    ''' As a Byte it holds 0 to 255. No setter checks the range, so 0 is stored as given.
    ''' </summary>
    Private m_byNumberOfDocuments As Byte = 1

    ''' <summary>
    ''' Setters store their value without checks, so any value of the enum type, named or not,
    ''' reaches the device on the next SetScanParam.
    ''' </summary>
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

    Public Sub SetRGBColorDepth(ByVal eRGBColorDepth As ColorDepth)
        m_eRGBColorDepth = eRGBColorDepth
    End Sub

    Public Function GetRGBColorDepth() As ColorDepth
        Return m_eRGBColorDepth
    End Function

    Public Sub SetIRColorDepth(ByVal eIRColorDepth As ColorDepth)
        m_eIRColorDepth = eIRColorDepth
    End Sub

    Public Function GetIRColorDepth() As ColorDepth
        Return m_eIRColorDepth
    End Function

    Public Sub SetResolution(ByVal eResolution As MfScanDpi)
        m_eResolution = eResolution
    End Sub

    Public Function GetResolution() As MfScanDpi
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
    ''' Defaults to E13B. SetMicrParam copies it to MFMicr.Font and GetMicrParam reads it back.
    ''' </summary>
    Private m_eFont As MfMicrFont = MfMicrFont.MF_MICR_FONT_E13B
    ''' <summary>
    ''' Maps to MFMicr.SpaceRemove, not to a field of the same name.
    ''' </summary>
    Private m_bClearSpace As Boolean = False
    ''' <summary>
    ''' Maps to MFMicr.Parsing.
    ''' </summary>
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
''' What the device does when it detects a fault on a document: whether it detects it, whether
''' it cancels the remaining documents (MF_CANCEL_DISABLED, 1, cancels them) and the pocket the
''' document goes to. The defaults are those of a fresh device: not detected, not cancelled, third
''' pocket.
''' </summary>
Public Class COptionParam
    ''' <summary>
    ''' There are five fault kinds with three fields each. Detect, Cancel and Eject map to the
    ''' same-named members of the matching MFOption group in CApp.GetOptionParam and SetOptionParam.
    ''' </summary>
    Private m_ePaperMisInsertionDetect As MfErrorSelect = MfErrorSelect.MF_ERR_DISABLE
    ''' <summary>
    ''' SetOptionParam writes all fifteen fields, so passing a new instance applies these defaults
    ''' to every fault kind. Read with GetOptionParam first to change only one kind.
    ''' </summary>
    Private m_ePaperMisInsertionCancel As MfCancel = MfCancel.MF_CANCEL_ENABLED
    Private m_ePaperMisInsertionEject As MfEject = MfEject.EJECT_3RDPOCKET
    Private m_eNoiseDetect As MfErrorSelect = MfErrorSelect.MF_ERR_DISABLE
    Private m_eNoiseCancel As MfCancel = MfCancel.MF_CANCEL_ENABLED
    Private m_eNoiseEject As MfEject = MfEject.EJECT_3RDPOCKET
    Private m_eDoubleFeedDetect As MfErrorSelect = MfErrorSelect.MF_ERR_DISABLE
    Private m_eDoubleFeedCancel As MfCancel = MfCancel.MF_CANCEL_ENABLED
    Private m_eDoubleFeedEject As MfEject = MfEject.EJECT_3RDPOCKET
    Private m_eNodataDetect As MfErrorSelect = MfErrorSelect.MF_ERR_DISABLE
    Private m_eNodataCancel As MfCancel = MfCancel.MF_CANCEL_ENABLED
    Private m_eNodataEject As MfEject = MfEject.EJECT_3RDPOCKET
    Private m_eBaddataDetect As MfErrorSelect = MfErrorSelect.MF_ERR_DISABLE
    Private m_eBaddataCancel As MfCancel = MfCancel.MF_CANCEL_ENABLED
    Private m_eBaddataEject As MfEject = MfEject.EJECT_3RDPOCKET

    ''' <summary>
    ''' Each accessor pair stores or returns one field unchecked. Any enum value is kept as given
    ''' and passed on by SetOptionParam.
    ''' </summary>
    Public Sub SetPaperMisInsertionDetect(ByVal eDetect As MfErrorSelect)
        m_ePaperMisInsertionDetect = eDetect
    End Sub

    Public Function GetPaperMisInsertionDetect() As MfErrorSelect
        Return m_ePaperMisInsertionDetect
    End Function

    Public Sub SetPaperMisInsertionCancel(ByVal eCancel As MfCancel)
        m_ePaperMisInsertionCancel = eCancel
    End Sub

    Public Function GetPaperMisInsertionCancel() As MfCancel
        Return m_ePaperMisInsertionCancel
    End Function

    Public Sub SetPaperMisInsertionEject(ByVal eEject As MfEject)
        m_ePaperMisInsertionEject = eEject
    End Sub

    Public Function GetPaperMisInsertionEject() As MfEject
        Return m_ePaperMisInsertionEject
    End Function

    Public Sub SetNoiseDetect(ByVal eDetect As MfErrorSelect)
        m_eNoiseDetect = eDetect
    End Sub

    Public Function GetNoiseDetect() As MfErrorSelect
        Return m_eNoiseDetect
    End Function

    Public Sub SetNoiseCancel(ByVal eCancel As MfCancel)
        m_eNoiseCancel = eCancel
    End Sub

    Public Function GetNoiseCancel() As MfCancel
        Return m_eNoiseCancel
    End Function

    Public Sub SetNoiseEject(ByVal eEject As MfEject)
        m_eNoiseEject = eEject
    End Sub

    Public Function GetNoiseEject() As MfEject
        Return m_eNoiseEject
    End Function

    Public Sub SetDoubleFeedDetect(ByVal eDetect As MfErrorSelect)
        m_eDoubleFeedDetect = eDetect
    End Sub

    Public Function GetDoubleFeedDetect() As MfErrorSelect
        Return m_eDoubleFeedDetect
    End Function

    Public Sub SetDoubleFeedCancel(ByVal eCancel As MfCancel)
        m_eDoubleFeedCancel = eCancel
    End Sub

    Public Function GetDoubleFeedCancel() As MfCancel
        Return m_eDoubleFeedCancel
    End Function

    Public Sub SetDoubleFeedEject(ByVal eEject As MfEject)
        m_eDoubleFeedEject = eEject
    End Sub

    Public Function GetDoubleFeedEject() As MfEject
        Return m_eDoubleFeedEject
    End Function

    ''' <summary>
    ''' The Nodata fields map to MFOption.NoData.
    ''' </summary>
    Public Sub SetNodataDetect(ByVal eDetect As MfErrorSelect)
        m_eNodataDetect = eDetect
    End Sub

    Public Function GetNodataDetect() As MfErrorSelect
        Return m_eNodataDetect
    End Function

    Public Sub SetNodataCancel(ByVal eCancel As MfCancel)
        m_eNodataCancel = eCancel
    End Sub

    Public Function GetNodataCancel() As MfCancel
        Return m_eNodataCancel
    End Function

    Public Sub SetNodataEject(ByVal eEject As MfEject)
        m_eNodataEject = eEject
    End Sub

    Public Function GetNodataEject() As MfEject
        Return m_eNodataEject
    End Function

    ''' <summary>
    ''' The Baddata fields map to MFOption.BadData.
    ''' </summary>
    Public Sub SetBaddataDetect(ByVal eDetect As MfErrorSelect)
        m_eBaddataDetect = eDetect
    End Sub

    Public Function GetBaddataDetect() As MfErrorSelect
        Return m_eBaddataDetect
    End Function

    Public Sub SetBaddataCancel(ByVal eCancel As MfCancel)
        m_eBaddataCancel = eCancel
    End Sub

    Public Function GetBaddataCancel() As MfCancel
        Return m_eBaddataCancel
    End Function

    Public Sub SetBaddataEject(ByVal eEject As MfEject)
        m_eBaddataEject = eEject
    End Sub

    Public Function GetBaddataEject() As MfEject
        Return m_eBaddataEject
    End Function
End Class
End Namespace
