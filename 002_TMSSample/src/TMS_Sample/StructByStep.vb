Namespace TMS_Sample.TMS_Sample
    ''' <summary>
    ''' The configuration dialog's settings, as radio, combo and check box indices. TMS_SampleForm
    ''' translates them to and from the driver parameters. The IQA field defaults are those of a
    ''' new CIqaParam: detection, cancel and every test off, and no eject pocket index (CIqaParam's
    ''' pocket 34 has none in the combo box).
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
        Public bCheck_Scan_SaveFile As Boolean = False
        ''' <summary>0 off, 1 MICR, 2 barcode; only 0 lets the user confirm each document.</summary>
        Public nCombo_WaterfallMode As Integer = 0
        ''' <summary>0 auto, 1 manual.</summary>
        Public nRadio_ActivationMode As Integer = 0
        Public bCheck_ConfirmationByUser As Boolean = False
        Public bIsScanningCardIR1PassSupported As Boolean = False
        Public bCheck_IQA_Detect As Boolean = False
        Public bCheck_IQA_Cancel As Boolean = False
        ''' <summary>0 main, 1 sub, 2 reject; -1 keeps CIqaParam's default pocket.</summary>
        Public nCombo_IqaEjectPocket As Integer = -1
        Public bCheck_IQA_UnderSize As Boolean = False
        Public bCheck_IQA_OverSize As Boolean = False
        Public bCheck_IQA_MinCompressed As Boolean = False
        Public bCheck_IQA_MaxCompressed As Boolean = False
        Public bCheck_IQA_FrontRearMismatch As Boolean = False
        Public bCheck_IQA_TooLight As Boolean = False
        Public bCheck_IQA_TooDark As Boolean = False
        Public bCheck_IQA_HorizontalStreaks As Boolean = False
        Public bCheck_IQA_SpotNoise As Boolean = False
        Public bCheck_IQA_OutOfFocus As Boolean = False
        Public bCheck_IQA_DocCorners As Boolean = False
        Public bCheck_IQA_DocEdges As Boolean = False
        Public bCheck_IQA_FramingError As Boolean = False
        Public bCheck_IQA_Skew As Boolean = False
        Public bCheck_IQA_CarbonStrip As Boolean = False
        Public bCheck_IQA_Piggyback As Boolean = False
    End Class

    ''' <summary>
    ''' The confirmation dialog's choices: pocket 0 main, 1 sub, and whether to cancel the rest of
    ''' the scan.
    ''' </summary>
    Public Class ConfirmationData
        Public nRadio_Confirmation_EjectPocket As Integer = 0
        Public bCheck_Confirmation_Cancel As Boolean = False

        ''' <summary>
        ''' Copies objSource's choices into this object.
        ''' </summary>
        Public Sub Copy(ByVal objSource As ConfirmationData)
            nRadio_Confirmation_EjectPocket = objSource.nRadio_Confirmation_EjectPocket
            bCheck_Confirmation_Cancel = objSource.bCheck_Confirmation_Cancel
        End Sub
    End Class
End Namespace
