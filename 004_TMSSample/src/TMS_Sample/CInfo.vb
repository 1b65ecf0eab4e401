' Reads status, ink status, identification strings and maintenance counters from the device
' returned by m_objProperty.GetMfDevice and copies them into holder objects supplied by the
' caller. Init must run first, because every Get...Function reaches the device through
' m_objProperty, which starts as Nothing. Each Get...Function rejects a Nothing holder with
' BDERR_INVALID_PARAMETER and otherwise fills the holder in place through its setters. The ByRef
' parameters are never reassigned. The two status methods decode one bit mask each. The info and
' counter methods send one device query per item, and they handle a failed query differently.
Option Strict Off
Option Explicit On

Imports System.Text

Imports com.epson.bank.driver
Imports System


Namespace TMS_Sample.TMS_Sample
Friend Class CInfo

    ''' <summary>
    ''' Selector codes that GetDeviceInfoFunction casts to Byte and passes to GetPrnCapability. Each
    ''' one must stay within 0 to 255, or the CType conversion to Byte overflows.
    ''' </summary>
    Public Const INFO_DEVICE_NAME As Integer = &H43
    Public Const INFO_MANUFACTURE As Integer = &H42
    Public Const INFO_FIRM_VERSION As Integer = &H41
    Public Const INFO_SERIAL_NUMBER As Integer = &H44
    Public Const INFO_SPEED_POCKET As Integer = &H70

    Public Const MAX_DEVICE_INFO_SIZE As Integer = 80

    ''' <summary>
    ''' Counter identifiers that GetMaintenanceCounterFunction casts to Byte and passes to
    ''' GetCounter. Like the info codes, each one must fit in a Byte.
    ''' </summary>
    Public Const COUNTER_HEAD_ENERGIZATION As Integer = 21
    Public Const COUNTER_HEAD_LINE_FEEDS As Integer = 22
    Public Const COUNTER_LINE_FEEDS As Integer = 30
    Public Const COUNTER_HEAD_SHOT_A As Integer = 31
    Public Const COUNTER_HEAD_SHOT_B As Integer = 32
    Public Const COUNTER_PUMP_OPERATION As Integer = 34
    Public Const COUNTER_AUTO_CUTTER As Integer = 50
    Public Const COUNTER_ASF_SENDING_OFF As Integer = 67
    Public Const COUNTER_SCANNED_CHECK As Integer = 61
    Public Const COUNTER_SCANNED_CARD As Integer = 62
    Public Const COUNTER_MICR_READS As Integer = 60
    Public Const COUNTER_POCKET_SELECT As Integer = 82
    Public Const COUNTER_HOPPER As Integer = 80
    Public Const COUNTER_DEVICE_OPERATION_TIME As Integer = 70

    'Init
    Private m_objProperty As CProperty = Nothing


    ''' <summary>
    ''' Stores the property object that every Get...Function reads the device from. It returns
    ''' RESULT_SUCCESS unconditionally, so its only requirement is to be called before those
    ''' methods.
    ''' </summary>
    Public Function Init(ByVal objProperty As CProperty) As ErrorCode
        Init = ErrorCode.RESULT_SUCCESS
        m_objProperty = objProperty
    End Function

    ''' <summary>
    ''' Takes one snapshot of the device status mask and sets every flag of objDeviceStatus to True
    ''' or False from it. Because no flag is left untouched, a reused holder never keeps a stale
    ''' flag from an earlier call.
    ''' </summary>
    Public Function GetDeviceStatusFunction(ByRef objDeviceStatus As CDeviceStatus) As ErrorCode


        ' With Option Strict Off, nASB And flag yields the masked enum value, and that value
        ' converts to True when it is nonzero. For example, a mask with only the cover-open bit
        ' set makes only the cover-open test true.
        Dim nASB As ASB

        If (objDeviceStatus Is Nothing) Then
            Return ErrorCode.BDERR_INVALID_PARAMETER
        End If

        ' Status is read once into nASB. Every test below works on this copy and does not query
        ' the device again.
        nASB = m_objProperty.GetMfDevice.Status


        'BDERR_ERROR_NO_RESPONSE
        If nASB And ASB.ASB_NO_RESPONSE Then
            objDeviceStatus.SetNoResponse(True)
        Else
            objDeviceStatus.SetNoResponse(False)
        End If

        'BDERR_ERROR_OFFLINE
        If nASB And ASB.ASB_OFF_LINE Then
            objDeviceStatus.SetOffLine(True)
        Else
            objDeviceStatus.SetOffLine(False)
        End If

        'BDERR_ERROR_COVER_OPEN
        If nASB And ASB.ASB_COVER_OPEN Then
            objDeviceStatus.SetCoverOpen(True)
        Else
            objDeviceStatus.SetCoverOpen(False)
        End If

        'BDERR_ERROR_WAIT_PAPER_EJECT
        If nASB And ASB.ASB_WAIT_PAPER_EJECT Then
            objDeviceStatus.SetWaitPaperEject(True)
        Else
            objDeviceStatus.SetWaitPaperEject(False)
        End If

        'BDERR_ERROR_MECHANICAL
        If nASB And ASB.ASB_MECHANICAL_ERROR Then
            objDeviceStatus.SetMechanicalError(True)
        Else
            objDeviceStatus.SetMechanicalError(False)
        End If

        'BDERR_ERROR_UNRECOVER
        If nASB And ASB.ASB_UNRECOVER_ERROR Then
            objDeviceStatus.SetUnrecoverError(True)
        Else
            objDeviceStatus.SetUnrecoverError(False)
        End If

        'BDERR_WARNING_PAPER_INTERMEDIATE
        If nASB And ASB.ASB_PAPER_INTERMEDIATE Then
            objDeviceStatus.SetPaperInsermadiate(True)
        Else
            objDeviceStatus.SetPaperInsermadiate(False)
        End If

        'BDERR_WARNING_PAPER_NEAR_END
        If nASB And ASB.ASB_RECEIPT_NEAR_END Then
            objDeviceStatus.SetReceiptNearEnd(True)
        Else
            objDeviceStatus.SetReceiptNearEnd(False)
        End If

        'BDERR_WARNING_PAPER_EJECT_SENSOR_PAPER
        If nASB And ASB.ASB_EJECT_SENSOR_PAPER Then
            objDeviceStatus.SetEjectSensorPaper(True)
        Else
            objDeviceStatus.SetEjectSensorPaper(False)
        End If

        'BDERR_WARNING_PAPER_END
        If nASB And ASB.ASB_RECEIPT_END Then
            objDeviceStatus.SetReceiptEnd(True)
        Else
            objDeviceStatus.SetReceiptEnd(False)
        End If

        'BDERR_WARNING_SLIP_PAPER_SIZE_ERROR
        If nASB And ASB.ASB_SLIP_PAPER_SIZE_ERR Then
            objDeviceStatus.SetSlipPaperSize(True)
        Else
            objDeviceStatus.SetSlipPaperSize(False)
        End If

        'BDERR_WARNING_ASF_PAPER
        If nASB And ASB.ASB_ASF_PAPER Then
            objDeviceStatus.SetAsfPaper(True)
        Else
            objDeviceStatus.SetAsfPaper(False)
        End If

        'BDERR_WARNING_WAIT_INSERT
        If nASB And ASB.ASB_WAIT_INSERT Then
            objDeviceStatus.SetWaitInsert(True)
        Else
            objDeviceStatus.SetWaitInsert(False)
        End If

        'BDERR_WARNING_MAINPOCKET_NEAR_FULL
        If nASB And ASB.ASB_MAIN_POCKET_NEAR_FULL Then
            objDeviceStatus.SetMainPocketNearFull(True)
        Else
            objDeviceStatus.SetMainPocketNearFull(False)
        End If

        'BDERR_WARNING_SUBPOCKET_NEAR_FULL
        If nASB And ASB.ASB_SUB_POCKET_NEAR_FULL Then
            objDeviceStatus.SetSubPocketNearFull(True)
        Else
            objDeviceStatus.SetSubPocketNearFull(False)
        End If

        ' Reaching this line means the holder was non-Nothing. The device condition is reported
        ' only through the flags, never through this return value.
        Return ErrorCode.RESULT_SUCCESS
    End Function

    ''' <summary>
    ''' Follows the same pattern as GetDeviceStatusFunction, applied to the ink mask. InkStatus is
    ''' read once, then each of the four ink flags is set explicitly to True or False, so no earlier
    ''' value survives.
    ''' </summary>
    Public Function GetInkStatusFunction(ByRef objInkStatus As CInkStatus) As ErrorCode


        Dim nInkASB As InkASB

        If (objInkStatus Is Nothing) Then
            Return ErrorCode.BDERR_INVALID_PARAMETER
        End If

        nInkASB = m_objProperty.GetMfDevice.InkStatus


        If nInkASB And InkASB.ASB_INK_NEAR_END Then
            objInkStatus.SetInkNearEnd(True)
        Else
            objInkStatus.SetInkNearEnd(False)
        End If


        If nInkASB And InkASB.ASB_INK_END Then
            objInkStatus.SetInkEnd(True)
        Else
            objInkStatus.SetInkEnd(False)
        End If

        If nInkASB And InkASB.ASB_INK_NO_CARTRIDGE Then
            objInkStatus.SetInkNoCartridge(True)
        Else
            objInkStatus.SetInkNoCartridge(False)
        End If

        If nInkASB And InkASB.ASB_INK_CLEANING Then
            objInkStatus.SetInkCleaning(True)
        Else
            objInkStatus.SetInkCleaning(False)
        End If

        Return ErrorCode.RESULT_SUCCESS
    End Function

    ''' <summary>
    ''' Queries five identification items one at a time. If an item's query fails, that item is
    ''' skipped and its holder field keeps its previous value. The method returns RESULT_SUCCESS
    ''' whenever objDeviceInfo is non-Nothing, so the return value does not show which items were
    ''' filled.
    ''' </summary>
    Public Function GetDeviceInfoFunction(ByRef objDeviceInfo As CDeviceInfo) As ErrorCode


        Dim nRtn As ErrorCode
        ' strInfo is reused as the ByRef output of every query. It is copied into the holder only
        ' after a successful call, so the contents from a failed call are never stored.
        Dim strInfo As String

        If (objDeviceInfo Is Nothing) Then
            Return ErrorCode.BDERR_INVALID_PARAMETER
        End If

        nRtn = ErrorCode.RESULT_SUCCESS

        nRtn = m_objProperty.GetMfDevice.GetPrnCapability(CType(INFO_DEVICE_NAME, Byte), strInfo)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objDeviceInfo.SetDeviceName(strInfo)
        End If


        nRtn = m_objProperty.GetMfDevice.GetPrnCapability(CType(INFO_MANUFACTURE, Byte), strInfo)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objDeviceInfo.SetManufacture(strInfo)
        End If

        nRtn = m_objProperty.GetMfDevice.GetPrnCapability(CType(INFO_FIRM_VERSION, Byte), strInfo)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objDeviceInfo.SetFirmVersion(strInfo)
        End If

        nRtn = m_objProperty.GetMfDevice.GetPrnCapability(CType(INFO_SERIAL_NUMBER, Byte), strInfo)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objDeviceInfo.SetSerialNumber(strInfo)
        End If

        nRtn = m_objProperty.GetMfDevice.GetPrnCapability(CType(INFO_SPEED_POCKET, Byte), strInfo)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            ' This item is stored as bytes, not text. Encoding.ASCII maps each character to one
            ' byte, so "AB" becomes {65, 66}, and any character outside ASCII becomes '?' (63).
            objDeviceInfo.SetTypeIdB(Encoding.ASCII.GetBytes(strInfo))
        End If

        Return ErrorCode.RESULT_SUCCESS
    End Function

    ''' <summary>
    ''' Reads fourteen counters in a fixed order and stops at the first failure it does not
    ''' tolerate, returning that error code. Counters read before the failure stay set in the
    ''' holder, and the remaining ones keep their previous values.
    ''' </summary>
    Public Function GetMaintenanceCounterFunction(ByRef objMaintenanceCounter As CMaintenanceCounter) As ErrorCode


        Dim nRtn As ErrorCode
        ' nCounter is reused for every query. It is stored only after a successful call, and a
        ' hardware error stores -1 in its place, so a stale value left over from the previous
        ' counter is never written.
        Dim nCounter As Integer

        If (objMaintenanceCounter Is Nothing) Then
            Return ErrorCode.BDERR_INVALID_PARAMETER
        End If

        nRtn = ErrorCode.RESULT_SUCCESS

        ' COUNTER_LINE_FEEDS
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_LINE_FEEDS, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetLineFeeds(nCounter)
        ElseIf nRtn = ErrorCode.BDERR_HARDWARE_ERROR Then
            ' BDERR_HARDWARE_ERROR is tolerated only for line feeds, head line feeds, head
            ' energization and auto cutter. For those four, the field is set to -1 and reading
            ' continues. Any other error returns at once.
            objMaintenanceCounter.SetLineFeeds(-1)
        Else
            Return nRtn
        End If

        ' COUNTER_HEAD_LINE_FEEDS
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_HEAD_LINE_FEEDS, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetHeadLineFeeds(nCounter)
        ElseIf nRtn = ErrorCode.BDERR_HARDWARE_ERROR Then
            objMaintenanceCounter.SetHeadLineFeeds(-1)
        Else
            Return nRtn
        End If


        ' COUNTER_HEAD_SHOT_A
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_HEAD_SHOT_A, Byte), nCounter)
        ' Head shot A and every counter after it tolerate no error. For example, a hardware error
        ' here returns BDERR_HARDWARE_ERROR, and at that point only line feeds and head line feeds
        ' have been set.
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetHeadShotA(nCounter)
        Else
            Return nRtn
        End If

        ' COUNTER_HEAD_SHOT_B
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_HEAD_SHOT_B, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetHeadShotB(nCounter)
        Else
            Return nRtn
        End If

        ' COUNTER_HEAD_ENERGIZATION
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_HEAD_ENERGIZATION, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetHeadEnergization(nCounter)
        ElseIf nRtn = ErrorCode.BDERR_HARDWARE_ERROR Then
            objMaintenanceCounter.SetHeadEnergization(-1)
        Else
            Return nRtn
        End If

        ' COUNTER_PUMP_OPERATION
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_PUMP_OPERATION, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetPumpOperation(nCounter)
        Else
            Return nRtn
        End If

        ' COUNTER_AUTO_CUTTER
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_AUTO_CUTTER, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetAutoCutter(nCounter)
        ElseIf nRtn = ErrorCode.BDERR_HARDWARE_ERROR Then
            objMaintenanceCounter.SetAutoCutter(-1)
        Else
            Return nRtn
        End If

        ' COUNTER_ASF_SENDING_OFF
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_ASF_SENDING_OFF, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetAsfSendingOff(nCounter)
        Else
            Return nRtn
        End If

        'image scanned check paper
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_SCANNED_CHECK, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetImageScannedCheckPaper(nCounter)
        Else
            Return nRtn
        End If

        'image scanned card
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_SCANNED_CARD, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetImageScannedCard(nCounter)
        Else
            Return nRtn
        End If

        'micr reads
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_MICR_READS, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetMicrReads(nCounter)
        Else
            Return nRtn
        End If

        'pocket select
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_POCKET_SELECT, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetPocketSelect(nCounter)
        Else
            Return nRtn
        End If

        'hopper
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_HOPPER, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetHopper(nCounter)
        Else
            Return nRtn
        End If

        'Device Operation Time
        nRtn = m_objProperty.GetMfDevice.GetCounter(CType(COUNTER_DEVICE_OPERATION_TIME, Byte), nCounter)
        If nRtn = ErrorCode.RESULT_SUCCESS Then
            objMaintenanceCounter.SetDeviceOperationTime(nCounter)
        Else
            Return nRtn
        End If
        ' Reaching this line means the last query succeeded, so nRtn is RESULT_SUCCESS here, even
        ' if some earlier counters were set to -1.
        Return nRtn
    End Function


End Class
End Namespace
