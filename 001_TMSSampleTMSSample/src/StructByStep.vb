''' <summary>
''' The configuration dialog's settings, as radio, combo and check box indices. TMS_SampleForm
''' translates them to and from the driver parameters.
''' </summary>
Public Class StructByStep
    Public nRadio_ScanningMedia As Integer = 0
    Public nRadio_LightSourceToScan As Integer = 0
    Public nRadio_RGBColorDepth As Integer = 0
    Public nRadio_IRColorDepth As Integer = 0
    ''' <summary>0 to 5: 600, 300, 240, 200, 120 and 100 dpi.</summary>
    Public nCombo_Resolution As Integer = 3
    Public byNumeric_NumberOfDocuments As Byte = 1
    Public nRadio_MICRFont As Integer = 0
    Public bCheck_MICR_ClearSpace As Boolean = False
    Public bCheck_MICR_SaveFile As Boolean = False
    Public nRadio_OcrABFont As Integer = 0
    Public bCheck_OcrAB_OcrAB As Boolean = False
    Public bCheck_OcrAB_SaveFile As Boolean = False
    Public bCheck_Scan_SaveFile As Boolean = False
    Public bCheck_Buzzer_Success As Boolean = False
    Public bCheck_Buzzer_DoubleFeed As Boolean = False
    Public bCheck_Buzzer_Error As Boolean = False
    Public bIsScanningCardIR1PassSupported As Boolean = False
End Class
