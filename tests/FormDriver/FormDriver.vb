Imports System.Reflection

''' <summary>
''' Runs a program's form as a user would in a test: a feed folder of documents drawn here, the
''' form's own buttons, and answers to the message boxes and dialogs it shows. The current
''' folder is a new temporary one, so ScanResult lands there too.
''' </summary>
Public Class FormDriver
    Implements IDisposable

    ''' <summary>
    ''' Each driver gets its own folder under the temp path, named by a new GUID in "N" form (32 hex
    ''' digits, no hyphens), so parallel or repeated runs never share files.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Public ReadOnly Feed As String = Path.Combine(Folder, "feed")
    ''' <summary>Each message box shown, as "caption: text".</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers a message box from its caption and text; OK unless set.</summary>
    Public Answer As Func(Of String, String, DialogResult) = Function(strCaption, strText) DialogResult.OK
    ''' <summary>Fills in and closes any other modal dialog.</summary>
    Public Dialog As Action(Of Form) = Nothing

    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including inside
    ''' a modal dialog's own loop, which is how dialogs opened by code under test get answered.
    ''' </summary>
    Private ReadOnly m_timer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' Captured at construction, before the constructor changes the current folder, so Dispose can
    ''' restore it.
    ''' </summary>
    Private ReadOnly m_strPreviousFolder As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(Feed)
        Environment.CurrentDirectory = Folder
        ' Setting the variable to Nothing removes any inherited value for this process.
        Environment.SetEnvironmentVariable("BANK_DRIVER_FEED", Nothing)
        AddHandler m_timer.Tick, AddressOf AnswerDialogs
        m_timer.Start()
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        ' Stopped while handling so a callback that pumps messages or opens another dialog cannot
        ' start a nested tick.
        m_timer.Stop()
        ' The open forms are copied to a list first because answering a form closes it and changes
        ' the collection.
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Forms with a DialogResult already set have been answered and are only waiting to
            ' close, so each box is recorded and answered once.
            If Not frm.Modal OrElse frm.DialogResult <> DialogResult.None Then
                Continue For
            End If
            If frm.GetType().Name = "MessageBoxForm" Then
                ' The message text is read from a nonpublic field by reflection, since the form's
                ' Text holds only the caption.
                Dim strText As String = CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm))
                SyncLock Messages
                    Messages.Add(frm.Text & ": " & strText)
                End SyncLock
                ' Assigning DialogResult to a modal form ends its ShowDialog call with that
                ' result.
                frm.DialogResult = Answer(frm.Text, strText)
            ElseIf Dialog IsNot Nothing Then
                Dialog(frm)
            End If
        Next
        m_timer.Start()
    End Sub

    ''' <summary>
    ''' Draws a check-sized document (6 x 2.75 inches at 200 dpi) with its text file.
    ''' </summary>
    Public Sub AddDocument(ByVal strName As String, ByVal ParamArray strLines As String())
        AddImage(strName & ".png", Color.FromArgb(244, 240, 224))
        File.WriteAllLines(Path.Combine(Feed, strName & ".txt"), strLines)
    End Sub

    Public Sub AddImage(ByVal strFile As String, ByVal clrPaper As Color)
        Using bmp As New Bitmap(1200, 550), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(clrPaper)
            ' Every image carries the same drawn text and line, so only the file name and paper
            ' colour tell images apart.
            g.DrawString("PAY TO THE ORDER OF  John Doe   $ 123.45", New Font(FontFamily.GenericSansSerif, 28), Brushes.Black, 40, 60)
            g.DrawLine(Pens.DarkBlue, 40, 300, 1100, 300)
            bmp.Save(Path.Combine(Feed, strFile), Imaging.ImageFormat.Png)
        End Using
    End Sub

    Public Sub SetDeviceIni(ByVal ParamArray strLines As String())
        File.WriteAllLines(Path.Combine(Feed, "device.ini"), strLines)
    End Sub

    Public Function Start(Of T As {Form, New})() As T
        Dim frm As New T()
        frm.Show()
        ' One pass of the message loop lets the form's Load and first paint run before the test
        ' uses it.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' A property is tried first, then a field of the same name, public or not, so tests can reach
    ''' designer-generated controls.
    ''' </summary>
    Public Shared Function Member(Of T)(ByVal obj As Object, ByVal strName As String) As T
        Dim flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
        Dim prop As PropertyInfo = obj.GetType().GetProperty(strName, flags)
        If prop IsNot Nothing Then
            Return CType(prop.GetValue(obj), T)
        End If
        Return CType(obj.GetType().GetField(strName, flags).GetValue(obj), T)
    End Function

    Public Sub Click(ByVal frm As Form, ByVal strButton As String)
        Member(Of Button)(frm, strButton).PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal nMilliseconds As Integer = 15000)
        Dim dtEnd As DateTime = DateTime.Now.AddMilliseconds(nMilliseconds)
        ' Pumping between checks keeps the timer and form events running; with the default 15000
        ' ms and 10 ms sleeps the condition is polled at most about 1500 times.
        Do Until condition()
            If DateTime.Now > dtEnd Then
                Throw New TimeoutException("condition not met; messages: " & String.Join(" | ", Messages))
            End If
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Lets the device finish a run that is expected to show nothing.</summary>
    Public Sub Pump(ByVal nMilliseconds As Integer)
        Dim dtEnd As DateTime = DateTime.Now.AddMilliseconds(nMilliseconds)
        Do While DateTime.Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Function Pocket(ByVal strPocket As String) As String()
        Dim strFolder As String = Path.Combine(Feed, strPocket)
        ' A missing pocket folder yields an empty array, and names are sorted so tests can compare
        ' lists directly.
        Return If(Directory.Exists(strFolder), Directory.GetFiles(strFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray(), New String() {})
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Reset to OK so any message box raised while the forms close is dismissed instead of
        ' blocking.
        Answer = Function(strCaption, strText) DialogResult.OK
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            frm.Close()
        Next
        Application.DoEvents()
        m_timer.Stop()
        m_timer.Dispose()
        ' The old folder is restored first so Folder is no longer the current directory when it is
        ' deleted.
        Environment.CurrentDirectory = m_strPreviousFolder
        ' Deletion failures are ignored so cleanup never fails a test.
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class
