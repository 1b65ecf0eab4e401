Namespace TMS_Sample.TMS_Sample
''' <summary>
''' The configuration dialog's settings, as radio, combo and check box indices. TMS_SampleForm
''' translates them to and from the driver parameters. The error settings come in groups of
''' three: BA barcode, PI paper mis-insertion, NO noise, DF double feed, ND no MICR data and BD bad
''' MICR data; an eject pocket index of 0 is the first pocket and 1 the third.
''' </summary>
Public Class StructByStep
    Public nRadio_ScanningMedia As Integer = 0
    Public nRadio_LightSourceToScan As Integer = 0
    Public nRadio_RGBColorDepth As Integer = 0
    Public nRadio_IRColorDepth As Integer = 0
    ''' <summary>0 to 5: 600, 300, 240, 200, 120 and 100 dpi.</summary>
    Public nCombo_Resolution As Integer = 3
    Public byNumeric_NumberOfDocuments As Byte = 1
    Public bCheck_Scan_SaveFile As Boolean = False
    Public nRadio_MICRFont As Integer = 0
    Public bCheck_MICR_ClearSpace As Boolean = False
    Public bCheck_MICR_SaveFile As Boolean = False
    Public bCheck_BT_SymbolCodabar As Boolean = False
    Public bCheck_BT_SymbolCode128 As Boolean = False
    Public bCheck_BT_SymbolCode39 As Boolean = False
    Public bCheck_BT_SymbolITF As Boolean = False
    Public bCheck_BT_SymbolEAN As Boolean = False
    Public bCheck_BT_SymbolUPCA As Boolean = False
    Public bCheck_BT_SymbolUPCE As Boolean = False
    Public bCheck_BA_Detect As Boolean = False
    Public bCheck_BA_Cancel As Boolean = False
    Public nCombo_BA_EjectPocket As Integer = 0
    Public bCheck_PI_Detect As Boolean = False
    Public bCheck_PI_Cancel As Boolean = False
    Public nCombo_PI_EjectPocket As Integer = 0
    Public bCheck_NO_Detect As Boolean = False
    Public bCheck_NO_Cancel As Boolean = False
    Public nCombo_NO_EjectPocket As Integer = 0
    Public bCheck_DF_Detect As Boolean = False
    Public bCheck_DF_Cancel As Boolean = False
    Public nCombo_DF_EjectPocket As Integer = 0
    Public bCheck_ND_Detect As Boolean = False
    Public bCheck_ND_Cancel As Boolean = False
    Public nCombo_ND_EjectPocket As Integer = 0
    Public bCheck_BD_Detect As Boolean = False
    Public bCheck_BD_Cancel As Boolean = False
    Public nCombo_BD_EjectPocket As Integer = 0
    Public bIsScanningCardIR1PassSupported As Boolean = False
End Class
End Namespace
