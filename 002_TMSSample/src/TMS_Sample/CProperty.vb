Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
    ''' <summary>
    ''' What CIqa works through: the open device, the shared IQA settings and result objects, the
    ''' current transaction number, the scan resolution and, as the inherited CIqaParam getters,
    ''' the user's IQA choices.
    ''' </summary>
    Friend Class CProperty
        Inherits CIqaParam

        Private ReadOnly m_objMfDevice As MFDevice
        Private ReadOnly m_objMfIqa As New MFIqa()
        Private ReadOnly m_objMfIqaResult As New MFIqaResult()
        Private m_nTransactionNumber As Integer = 0
        Private m_eResolution As MfScanDpi

        Public Sub New(ByVal objMfDevice As MFDevice)
            m_objMfDevice = objMfDevice
        End Sub

        Public Function GetMfDevice() As MFDevice
            Return m_objMfDevice
        End Function

        Public Function GetMfIqa() As MFIqa
            Return m_objMfIqa
        End Function

        Public Function GetMfIqaResult() As MFIqaResult
            Return m_objMfIqaResult
        End Function

        ''' <summary>
        ''' The document the device reported last; every result is read for it.
        ''' </summary>
        Public Sub SetTransactionNumber(ByVal nTransactionNumber As Integer)
            m_nTransactionNumber = nTransactionNumber
        End Sub

        Public Function GetTransactionNumber() As Integer
            Return m_nTransactionNumber
        End Function

        ''' <summary>
        ''' The scan resolution, at which the device also measures IQA.
        ''' </summary>
        Public Sub SetResolution(ByVal eResolution As MfScanDpi)
            m_eResolution = eResolution
        End Sub

        Public Function GetResolution() As MfScanDpi
            Return m_eResolution
        End Function
    End Class
End Namespace
