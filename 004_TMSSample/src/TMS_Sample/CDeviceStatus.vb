' Holds a snapshot of device condition flags as fifteen independent Boolean values, each reachable
' only through a matching Set and Get method. Callers fill the object through the setters and read
' it back through the getters; nothing in the class links one flag to another or checks them.
' Every flag starts as False when an instance is created, so a flag that was never set reads as
' absent.
Namespace TMS_Sample.TMS_Sample
''' <summary>
''' No constructor is declared, so the default one leaves all fields at their Boolean default of
''' False.
''' </summary>
Public Class CDeviceStatus
    ''' <summary>
    ''' Each field is private and is written by exactly one setter and read by exactly one getter
    ''' below.
    ''' </summary>
    Private m_bNoResponse As Boolean
    Private m_bOffLine As Boolean
    Private m_bCoverOpen As Boolean
    Private m_bWaitPaperEject As Boolean
    Private m_bMechanicalError As Boolean
    Private m_bUnrecoverError As Boolean
    Private m_bPaperInsermadiate As Boolean
    Private m_bReceiptNearEnd As Boolean
    Private m_bEjectSensorPaper As Boolean
    Private m_bReceiptEnd As Boolean
    Private m_bSlipPaperSize As Boolean
    Private m_bAsfPaper As Boolean
    Private m_bWaitInsert As Boolean
    Private m_bMainPocketNearFull As Boolean
    Private m_bSubPocketNearFull As Boolean

    ''' <summary>
    ''' Setters store the argument as given, with no check of the current value: passing False
    ''' clears the flag, and a repeated True leaves it unchanged.
    ''' </summary>
    Public Sub SetNoResponse(ByVal bNoResponse As Boolean)
        m_bNoResponse = bNoResponse
    End Sub
    Public Function GetNoResponse() As Boolean
        Return m_bNoResponse
    End Function

    Public Sub SetOffLine(ByVal bOffLine As Boolean)
        m_bOffLine = bOffLine
    End Sub
    Public Function GetOffLine() As Boolean
        Return m_bOffLine
    End Function

    Public Sub SetCoverOpen(ByVal bCoverOpen As Boolean)
        m_bCoverOpen = bCoverOpen
    End Sub
    Public Function GetCoverOpen() As Boolean
        Return m_bCoverOpen
    End Function

    Public Sub SetWaitPaperEject(ByVal bWaitPaperEject As Boolean)
        m_bWaitPaperEject = bWaitPaperEject
    End Sub
    Public Function GetWaitPaperEject() As Boolean
        Return m_bWaitPaperEject
    End Function

    Public Sub SetMechanicalError(ByVal bMechanicalError As Boolean)
        m_bMechanicalError = bMechanicalError
    End Sub
    Public Function GetMechanicalError() As Boolean
        Return m_bMechanicalError
    End Function

    ''' <summary>
    ''' Setting this flag, or the mechanical error flag above, changes no other flag; if an error
    ''' should also imply another state, the caller must set that flag itself.
    ''' </summary>
    Public Sub SetUnrecoverError(ByVal bUnrecoverError As Boolean)
        m_bUnrecoverError = bUnrecoverError
    End Sub
    Public Function GetUnrecoverError() As Boolean
        Return m_bUnrecoverError
    End Function

    Public Sub SetPaperInsermadiate(ByVal bPaperInsermadiate As Boolean)
        m_bPaperInsermadiate = bPaperInsermadiate
    End Sub
    Public Function GetPaperInsermadiate() As Boolean
        Return m_bPaperInsermadiate
    End Function

    Public Sub SetReceiptNearEnd(ByVal bReceiptNearEnd As Boolean)
        m_bReceiptNearEnd = bReceiptNearEnd
    End Sub
    Public Function GetReceiptNearEnd() As Boolean
        Return m_bReceiptNearEnd
    End Function

    Public Sub SetEjectSensorPaper(ByVal bEjectSensorPaper As Boolean)
        m_bEjectSensorPaper = bEjectSensorPaper
    End Sub
    Public Function GetEjectSensorPaper() As Boolean
        Return m_bEjectSensorPaper
    End Function

    Public Sub SetReceiptEnd(ByVal bReceiptEnd As Boolean)
        m_bReceiptEnd = bReceiptEnd
    End Sub
    Public Function GetReceiptEnd() As Boolean
        Return m_bReceiptEnd
    End Function

    Public Sub SetSlipPaperSize(ByVal bSlipPaperSize As Boolean)
        m_bSlipPaperSize = bSlipPaperSize
    End Sub
    Public Function GetSlipPaperSize() As Boolean
        Return m_bSlipPaperSize
    End Function

    Public Sub SetAsfPaper(ByVal bAsfPaper As Boolean)
        m_bAsfPaper = bAsfPaper
    End Sub
    Public Function GetAsfPaper() As Boolean
        Return m_bAsfPaper
    End Function

    Public Sub SetWaitInsert(ByVal bWaitInsert As Boolean)
        m_bWaitInsert = bWaitInsert
    End Sub
    Public Function GetWaitInsert() As Boolean
        Return m_bWaitInsert
    End Function

    ''' <summary>
    ''' The two pocket flags are separate fields, so a test for any pocket near full needs both
    ''' getters; for example, False for main and True for sub still means one pocket is near full.
    ''' </summary>
    Public Sub SetMainPocketNearFull(ByVal bMainPocketNearFull As Boolean)
        m_bMainPocketNearFull = bMainPocketNearFull
    End Sub
    Public Function GetMainPocketNearFull() As Boolean
        Return m_bMainPocketNearFull
    End Function

    ''' <summary>
    ''' A reused instance keeps earlier values, so refreshing status means calling every setter,
    ''' down to this last one, or a stale True survives.
    ''' </summary>
    Public Sub SetSubPocketNearFull(ByVal bSubPocketNearFull As Boolean)
        m_bSubPocketNearFull = bSubPocketNearFull
    End Sub
    Public Function GetSubPocketNearFull() As Boolean
        Return m_bSubPocketNearFull
    End Function
End Class
End Namespace
