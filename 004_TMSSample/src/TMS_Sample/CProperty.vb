Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
''' <summary>
''' What CApp shares with CBarcode and CInfo: the open device, the front barcode object the
''' barcode settings and results go through, the barcode settings last set, and the transaction
''' number of the document being reported. The barcode defaults are those of CBarcodeParam.
''' </summary>
Friend Class CProperty

    Private m_objMfDevice As MFDevice = Nothing
    Private m_objMfBarcodeFront As MFBarcode = New MFBarcode()
    Private m_eBarcodeTypeMask As MfBarcodeSymbol = MfBarcodeSymbol.MF_BSYMBOL_CODE39
    Private m_eBarcodeDetect As MfErrorSelect = MfErrorSelect.MF_ERR_DISABLE
    Private m_eBarcodeEject As MfEject = MfEject.MF_EJ_FORWARD_TO_RB
    Private m_eBarcodeCancel As MfCancel = MfCancel.MF_CNL_INVALID
    Private m_nTransactionNumber As Integer = 0

    Public Sub SetMfDevice(ByVal objMfDevice As MFDevice)
        m_objMfDevice = objMfDevice
    End Sub

    Public Function GetMfDevice() As MFDevice
        Return m_objMfDevice
    End Function

    Public Function GetMfBarcodeFront() As MFBarcode
        Return m_objMfBarcodeFront
    End Function

    Public Sub SetBarcodeTypeMask(ByVal eBarcodeTypeMask As MfBarcodeSymbol)
        m_eBarcodeTypeMask = eBarcodeTypeMask
    End Sub

    Public Function GetBarcodeTypeMask() As MfBarcodeSymbol
        Return m_eBarcodeTypeMask
    End Function

    Public Sub SetBarcodeDetect(ByVal eBarcodeDetect As MfErrorSelect)
        m_eBarcodeDetect = eBarcodeDetect
    End Sub

    Public Function GetBarcodeDetect() As MfErrorSelect
        Return m_eBarcodeDetect
    End Function

    Public Sub SetBarcodeEject(ByVal eBarcodeEject As MfEject)
        m_eBarcodeEject = eBarcodeEject
    End Sub

    Public Function GetBarcodeEject() As MfEject
        Return m_eBarcodeEject
    End Function

    Public Sub SetBarcodeCancel(ByVal eBarcodeCancel As MfCancel)
        m_eBarcodeCancel = eBarcodeCancel
    End Sub

    Public Function GetBarcodeCancel() As MfCancel
        Return m_eBarcodeCancel
    End Function

    Public Sub SetTransactionNumber(ByVal nTransactionNumber As Integer)
        m_nTransactionNumber = nTransactionNumber
    End Sub

    Public Function GetTransactionNumber() As Integer
        Return m_nTransactionNumber
    End Function

End Class
End Namespace
