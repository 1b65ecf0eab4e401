Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
    ''' <summary>
    ''' MICR result of one document, as CApp.GetMicr read it from the driver. The parsed fields are
    ''' Nothing unless parsing was on.
    ''' </summary>
    Public Class CMicrResult
        ''' <summary>
        ''' Until SetMicrData runs, the MICR getters read a newly constructed MFMicr rather than a
        ''' document's data, so their values do not belong to any transaction.
        ''' </summary>
        Private m_objMicr As MFMicr = New MFMicr()
        Private m_nTransactionNumber As Integer = 0
        ''' <summary>
        ''' An instance that was never filled reports SUCCESS and transaction number 0, so a caller
        ''' cannot tell it apart from a successful read by the result alone.
        ''' </summary>
        Private m_eResult As ErrorCode = ErrorCode.SUCCESS

        ''' <summary>
        ''' Friend, so only code in this assembly fills a result and outside callers can only read
        ''' it. The transaction number, result code and MICR object are set in one call, which keeps
        ''' the three describing the same document.
        ''' </summary>
        Friend Sub SetMicrData(ByVal nTransactionNumber As Integer, ByVal eResult As ErrorCode, ByVal objMicr As MFMicr)
            m_nTransactionNumber = nTransactionNumber
            m_eResult = eResult
            m_objMicr = objMicr
        End Sub

        Public Function GetTransactionNumber() As Integer
            Return m_nTransactionNumber
        End Function

        Public Function GetResult() As ErrorCode
            Return m_eResult
        End Function

        ''' <summary>
        ''' Each getter reads straight from the MFMicr stored last, so the values follow that object
        ''' rather than a snapshot taken at SetMicrData.
        ''' </summary>
        Public Function GetMicrStr() As String
            Return m_objMicr.MicrStr
        End Function

        Public Function GetStatus() As ASB
            Return m_objMicr.Status
        End Function

        Public Function GetDetail() As Integer
            Return m_objMicr.Detail
        End Function

        Public Function GetAccountNumber() As String
            Return m_objMicr.AccountNumber
        End Function

        Public Function GetAmount() As String
            Return m_objMicr.Amount
        End Function

        Public Function GetBankNumber() As String
            Return m_objMicr.BankNumber
        End Function

        Public Function GetSerialNumber() As String
            Return m_objMicr.SerialNumber
        End Function

        Public Function GetEPC() As String
            Return m_objMicr.EPC
        End Function

        Public Function GetTransitNumber() As String
            Return m_objMicr.TransitNumber
        End Function

        Public Function GetCheckType() As String
            Return m_objMicr.CheckType
        End Function

        Public Function GetCountryCode() As String
            Return m_objMicr.CountryCode
        End Function

        Public Function GetOnUSField() As String
            Return m_objMicr.OnUSField
        End Function

        Public Function GetAuxiliatyOnUSField() As String
            Return m_objMicr.AuxiliaryOnUSField
        End Function
    End Class

    ''' <summary>
    ''' One image: the caller sets the side, light source, resolution, colour depth and format, and
    ''' CApp.GetScanImage fills in the bitmap or the encoded data.
    ''' </summary>
    Public Class CImageResult
        ''' <summary>
        ''' A new CImageResult requests the front side, colour light, 200 dpi, 24-bit colour and
        ''' bitmap format; callers change only the settings they need before handing it to the scan.
        ''' </summary>
        Private m_eFace As ScanSide = ScanSide.SCAN_FACE
        Private m_eLightSource As ImageType = ImageType.IMG_TYPE_COLOR
        Private m_eResolution As MfScanDpi = MfScanDpi.DPI_200
        Private m_eColorDepth As com.epson.bank.driver.ColorDepth = com.epson.bank.driver.ColorDepth.CD_COLOR_24
        Private m_eFormat As com.epson.bank.driver.Format = com.epson.bank.driver.Format.FORMAT_BITMAP
        Private m_objBitmap As Bitmap = Nothing
        Private m_byData As Byte() = Nothing
        Private m_nTransactionNumber As Integer = 0

        Public Sub SetFace(ByVal eFace As ScanSide)
            m_eFace = eFace
        End Sub

        Public Function GetFace() As ScanSide
            Return m_eFace
        End Function

        Public Sub SetLightSource(ByVal eLightSource As ImageType)
            m_eLightSource = eLightSource
        End Sub

        Public Function GetLightSource() As ImageType
            Return m_eLightSource
        End Function

        Public Sub SetResolution(ByVal eResolution As MfScanDpi)
            m_eResolution = eResolution
        End Sub

        Public Function GetResolution() As MfScanDpi
            Return m_eResolution
        End Function

        Public Sub SetColorDepth(ByVal eColorDepth As com.epson.bank.driver.ColorDepth)
            m_eColorDepth = eColorDepth
        End Sub

        Public Function GetColorDepth() As com.epson.bank.driver.ColorDepth
            Return m_eColorDepth
        End Function

        Public Sub SetFormat(ByVal eFormat As com.epson.bank.driver.Format)
            m_eFormat = eFormat
        End Sub

        Public Function GetFormat() As com.epson.bank.driver.Format
            Return m_eFormat
        End Function

        ''' <summary>
        ''' Friend, so only code in this assembly fills in the image. A call stores the bitmap and
        ''' the encoded bytes together, and either one may be Nothing depending on the requested
        ''' format.
        ''' </summary>
        Friend Sub SetImageData(ByVal nTransactionNumber As Integer, ByVal objBitmap As Bitmap, ByVal byData As Byte())
            m_nTransactionNumber = nTransactionNumber
            m_objBitmap = objBitmap
            m_byData = byData
        End Sub

        Public Function GetBitmapImage() As Bitmap
            Return m_objBitmap
        End Function

        ''' <summary>
        ''' Each call gives a new stream at the start of the encoded data, or Nothing when there is none.
        ''' </summary>
        Public Function GetImageData() As IO.Stream
            ' With no encoded bytes, for example when only a bitmap was stored, there is no stream
            ' to give.
            If m_byData Is Nothing Then
                Return Nothing
            End If
            ' MemoryStream(buffer, False) wraps the stored array without a copy and refuses
            ' writes. Each call returns its own stream at position 0, so one reader's position
            ' does not affect another.
            Return New IO.MemoryStream(m_byData, False)
        End Function

        ''' <summary>
        ''' Gives the length of the encoded data, such as 1000 for a 1000-byte buffer. It is 0 when
        ''' no bytes were stored, even if a bitmap is present.
        ''' </summary>
        Public Function GetImageSize() As Integer
            Return If(m_byData Is Nothing, 0, m_byData.Length)
        End Function

        Public Function GetTransactionNumber() As Integer
            Return m_nTransactionNumber
        End Function
    End Class
End Namespace
