' Configures and reads front-side barcodes through a bank driver device reached via a CProperty
' object, and keeps barcode settings and results in two small holder classes. CBarcode needs Init
' before SetBarcodeSetting or GetBarcode, because both use the stored CProperty. SetBarcodeSetting
' writes the symbol mask and error options into the front barcode object held by CProperty.
' GetBarcode later fills that same object for a transaction and joins its entries into one string
' stored in a CBarcodeResult.
Option Explicit On

Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
Class CBarcode

    Private m_objProperty As CProperty  'Class to hold internal data.

    Public Sub New()
        ' Stays Nothing until Init, so calling SetBarcodeSetting or GetBarcode first fails on a
        ' null reference.
        m_objProperty = Nothing
    End Sub

    ''' <summary>
    ''' Only stores the shared property object, so the result is always SUCCESS.
    ''' </summary>
    Public Function Init(ByVal objProperty As CProperty) As ErrorCode

        Dim nErr As ErrorCode = ErrorCode.SUCCESS

        m_objProperty = objProperty

        Return nErr

    End Function

    Public Function SetBarcodeSetting() As ErrorCode

        Dim nErr As ErrorCode = ErrorCode.SUCCESS

        ' The front barcode object goes to the driver with FT_SET before its fields are changed
        ' below; on failure the method returns at once and leaves those fields untouched.
        nErr = m_objProperty.GetMfDevice().SCNMICRFunctionContinuously( _
                   m_objProperty.GetMfBarcodeFront(), _
                   FunctionType.FT_SET _
                   )
        If nErr <> ErrorCode.SUCCESS Then
            Return nErr
        End If

        m_objProperty.GetMfBarcodeFront().Info(0).SymbolMask = m_objProperty.GetBarcodeTypeMask()
        m_objProperty.GetMfBarcodeFront().ErrorSelect = m_objProperty.GetBarcodeDetect()

        ' Eject and cancel are copied only when error detection is enabled; otherwise the object
        ' keeps whatever values it already held.
        If m_objProperty.GetBarcodeDetect() = MfErrorSelect.MF_ERR_ENABLE Then
            m_objProperty.GetMfBarcodeFront().ErrorEject = m_objProperty.GetBarcodeEject()
            m_objProperty.GetMfBarcodeFront().Cancel = m_objProperty.GetBarcodeCancel()
        End If

        ' The edited object is passed again, this time with FT_MEAS, and this call's error code
        ' becomes the method's result.
        nErr = m_objProperty.GetMfDevice().SCNMICRFunctionContinuously( _
                   m_objProperty.GetMfBarcodeFront(), _
                   FunctionType.FT_MEAS _
                   )
        If nErr <> ErrorCode.SUCCESS Then
            Return nErr
        End If

        Return nErr

    End Function

    Public Function GetBarcode(ByRef objBarcodeResult As CBarcodeResult) As ErrorCode

        Dim nErr As ErrorCode = ErrorCode.SUCCESS

        ' Passed ByRef but never replaced, so the caller must supply an existing instance or get
        ' E_PARAM.
        If objBarcodeResult Is Nothing Then
            Return ErrorCode.E_PARAM
        End If

        nErr = m_objProperty.GetMfDevice().SCNSelectScanFace(ScanSide.SCAN_SIDE_FRONT)
        If nErr <> ErrorCode.SUCCESS Then
            Return nErr
        End If

        ' Reading uses the current transaction number and writes into the same front barcode
        ' object that SetBarcodeSetting configured.
        nErr = m_objProperty.GetMfDevice().GetBarcodeData( _
                   m_objProperty.GetTransactionNumber(), _
                   m_objProperty.GetMfBarcodeFront() _
                   )
        If nErr <> ErrorCode.SUCCESS Then
            Return nErr
        End If

        If m_objProperty.GetMfBarcodeFront().Data IsNot Nothing Then

            Dim barcodeData As MFBarcode.BarcodeData()
            Dim barcodeCount As Integer
            Dim strBarcodeData As String = ""

            barcodeData = m_objProperty.GetMfBarcodeFront().Data
            barcodeCount = barcodeData.Length
            For i As Integer = 0 To barcodeCount - 1
                ' Drops the last byte of each entry and turns the remaining NULs into spaces;
                ' entries are joined by single spaces, so the bytes "AB",0 and "CD",0 give "AB
                ' CD".
                Dim barcode = System.Text.Encoding.ASCII.GetString(barcodeData(i).Data, 0, barcodeData(i).Data.Length - 1)
                barcode = barcode.Replace(ControlChars.NullChar, " "c)
                If strBarcodeData.Length = 0 Then
                    strBarcodeData = barcode
                Else
                    strBarcodeData += " "
                    strBarcodeData += barcode
                End If
            Next i

            objBarcodeResult.SetBarcodeData(strBarcodeData)

        Else

            ' No data gives an empty string rather than Nothing; a zero-length data array also
            ' ends with an empty string.
            objBarcodeResult.SetBarcodeData("")

        End If

        Return nErr

    End Function

End Class

Class CBarcodeParam

    Private m_eBarcodeTypeMask As MfBarcodeSymbol
    Private m_eBarcodeDetect As MfErrorSelect
    Private m_eBarcodeEject As MfEject
    Private m_eBarcodeCancel As MfCancel

    Public Sub New()
        m_eBarcodeTypeMask = MfBarcodeSymbol.MF_BSYMBOL_CODE39
        m_eBarcodeDetect = MfErrorSelect.MF_ERR_DISABLE
        m_eBarcodeEject = MfEject.MF_EJ_FORWARD_TO_RB
        m_eBarcodeCancel = MfCancel.MF_CNL_INVALID
    End Sub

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

End Class

Class CBarcodeResult

    ''' <summary>
    ''' Stays Nothing until SetBarcodeData is called.
    ''' </summary>
    Private m_szBarcodeData As String

    Public Sub SetBarcodeData(ByVal szBarcodeData As String)
        m_szBarcodeData = szBarcodeData
    End Sub

    Public Function GetBarcodeData() As String
        Return m_szBarcodeData
    End Function

End Class
End Namespace
