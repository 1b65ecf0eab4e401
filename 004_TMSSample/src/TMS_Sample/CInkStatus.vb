' Holds four ink condition flags that CInfo.GetInkStatusFunction sets from a single read of the
' device ink mask. Callers read them back through the matching getters.
Option Strict Off
Option Explicit On


Namespace TMS_Sample.TMS_Sample
Public Class CInkStatus

    ''' <summary>
    ''' All four flags start False, and a fresh object reports False until GetInkStatusFunction
    ''' fills it.
    ''' </summary>
    Private m_bInkNearEnd As Boolean = False
    Private m_bInkEnd As Boolean = False
    Private m_bInkNoCartridge As Boolean = False
    Private m_bInkCleaning As Boolean = False

    Public Sub SetInkNearEnd(ByVal bInkNearEnd As Boolean)

        m_bInkNearEnd = bInkNearEnd
    End Sub

    Public Function GetInkNearEnd() As Boolean

        Return m_bInkNearEnd
    End Function

    Public Sub SetInkEnd(ByVal bInkEnd As Boolean)

        m_bInkEnd = bInkEnd
    End Sub

    Public Function GetInkEnd() As Boolean

        Return m_bInkEnd
    End Function

    Public Sub SetInkNoCartridge(ByVal bInkNoCartridge As Boolean)

        m_bInkNoCartridge = bInkNoCartridge
    End Sub

    Public Function GetInkNoCartridge() As Boolean

        Return m_bInkNoCartridge
    End Function

    Public Sub SetInkCleaning(ByVal bInkCleaning As Boolean)

        m_bInkCleaning = bInkCleaning
    End Sub

    Public Function GetInkCleaning() As Boolean

        Return m_bInkCleaning
    End Function


End Class
End Namespace
