' Holds the maintenance counter values that CInfo.GetMaintenanceCounterFunction reads one by one
' from the device, each through a plain setter and getter pair. A value of -1 in the line feed,
' head line feed, head energization or auto cutter field means the device reported a hardware
' error for that counter. Those four setters are the only ones that receive -1 from that method.
Option Strict Off
Option Explicit On
Namespace TMS_Sample.TMS_Sample
Public Class CMaintenanceCounter


    ''' <summary>
    ''' Every field starts at 0. If GetMaintenanceCounterFunction returns early, any counter it did
    ''' not reach reads as 0 on a fresh object, which looks the same as a genuine count of zero.
    ''' </summary>
    Private m_nImageScannedCheckPaper As Integer = 0
    Private m_nImageScannedCard As Integer = 0
    Private m_nLineFeeds As Integer = 0
    Private m_nPumpOperation As Integer = 0
    Private m_nMicrReads As Integer = 0
    Private m_nHeadShotA As Integer = 0
    Private m_nHeadShotB As Integer = 0
    Private m_nHeadEnergization As Integer = 0
    Private m_nAsfSendingOff As Integer = 0
    Private m_nHeadLineFeeds As Integer = 0
    Private m_nAutoCutter As Integer = 0
    Private m_nHopper As Integer = 0
    Private m_nPocketSelect As Integer = 0
    Private m_nDeviceOperationTime As Integer = 0

    Public Sub SetImageScannedCheckPaper(ByVal nImageScannedCheckPaper As Integer)
        m_nImageScannedCheckPaper = nImageScannedCheckPaper
    End Sub
    Public Function GetImageScannedCheckPaper() As Integer
        Return m_nImageScannedCheckPaper
    End Function


    Public Sub SetImageScannedCard(ByVal nImageScannedCard As Integer)
        m_nImageScannedCard = nImageScannedCard
    End Sub
    Public Function GetImageScannedCard() As Integer
        Return m_nImageScannedCard
    End Function


    ''' <summary>
    ''' Receives the device count, or -1 when the line feed counter query reported a hardware error.
    ''' </summary>
    Public Sub SetLineFeeds(ByVal dwLineFeeds As Integer)
        m_nLineFeeds = dwLineFeeds
    End Sub
    Public Function GetLineFeeds() As Integer
        Return m_nLineFeeds
    End Function


    Public Sub SetPumpOperation(ByVal nPumpOperation As Integer)
        m_nPumpOperation = nPumpOperation
    End Sub
    Public Function GetPumpOperation() As Integer
        Return m_nPumpOperation
    End Function


    Public Sub SetMicrReads(ByVal nMicrReads As Integer)
        m_nMicrReads = nMicrReads
    End Sub
    Public Function GetMicrReads() As Integer
        Return m_nMicrReads
    End Function


    Public Sub SetHeadShotA(ByVal nHeadShotA As Integer)
        m_nHeadShotA = nHeadShotA
    End Sub
    Public Function GetHeadShotA() As Integer
        Return m_nHeadShotA
    End Function


    Public Sub SetHeadShotB(ByVal nHeadShotB As Integer)
        m_nHeadShotB = nHeadShotB
    End Sub
    Public Function GetHeadShotB() As Integer
        Return m_nHeadShotB
    End Function


    ''' <summary>
    ''' Receives -1 when the head energization counter query reported a hardware error.
    ''' </summary>
    Public Sub SetHeadEnergization(ByVal nHeadEnergization As Integer)
        m_nHeadEnergization = nHeadEnergization
    End Sub
    Public Function GetHeadEnergization() As Integer
        Return m_nHeadEnergization
    End Function


    Public Sub SetAsfSendingOff(ByVal nAsfSendingOff As Integer)
        m_nAsfSendingOff = nAsfSendingOff
    End Sub
    Public Function GetAsfSendingOff() As Integer
        Return m_nAsfSendingOff
    End Function


    ''' <summary>
    ''' Receives -1 when the head line feed counter query reported a hardware error.
    ''' </summary>
    Public Sub SetHeadLineFeeds(ByVal nHeadLineFeeds As Integer)
        m_nHeadLineFeeds = nHeadLineFeeds
    End Sub
    Public Function GetHeadLineFeeds() As Integer
        Return m_nHeadLineFeeds
    End Function


    ''' <summary>
    ''' As with line feeds, -1 here marks a hardware error on the auto cutter counter.
    ''' </summary>
    Public Sub SetAutoCutter(ByVal nAutoCutter As Integer)
        m_nAutoCutter = nAutoCutter
    End Sub
    Public Function GetAutoCutter() As Integer
        Return m_nAutoCutter
    End Function


    Public Sub SetHopper(ByVal nHopper As Integer)
        m_nHopper = nHopper
    End Sub
    Public Function GetHopper() As Integer
        Return m_nHopper
    End Function

    Public Sub SetPocketSelect(ByVal nPocketSelect As Integer)
        m_nPocketSelect = nPocketSelect
    End Sub
    Public Function GetPocketSelect() As Integer
        Return m_nPocketSelect
    End Function


    ''' <summary>
    ''' This counter is read last, so it is set only when every other counter read has succeeded or
    ''' was tolerated.
    ''' </summary>
    Public Sub SetDeviceOperationTime(ByVal nDeviceOperationTime As Integer)
        m_nDeviceOperationTime = nDeviceOperationTime
    End Sub
    Public Function GetDeviceOperationTime() As Integer
        Return m_nDeviceOperationTime
    End Function

End Class
End Namespace
