Imports TMS_Sample.TMS_Sample

''' <summary>
''' The jobs of TMS_SampleForm, the form the application framework starts, run through its
''' buttons against the driver stand-in.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Once a check carrying this line is scanned, the tests expect the text after "MICR=" to
    ''' appear in edtMicrText.
    ''' </summary>
    Private Const MICR As String = "MICR=o1234o t123456780t 12345678o a0000012345a"

    ''' <summary>
    ''' xUnit creates a new instance and calls Dispose for each test, so every test starts with its
    ''' own FormDriver.
    ''' </summary>
    Private ReadOnly d As New FormDriver()

    Public Sub Dispose() Implements IDisposable.Dispose
        d.Dispose()
    End Sub

    Private Shared Function Text(ByVal frm As Form, ByVal strName As String) As String
        Return FormDriver.Member(Of TextBox)(frm, strName).Text
    End Function

    ''' <summary>
    ''' The callback must be in place before the click because the dialog is shown modally inside
    ''' it; fill sets the controls, and clicking OK closes the dialog with OK so that the form reads
    ''' the settings back.
    ''' </summary>
    Private Sub Configure(ByVal frm As Form, ByVal fill As Action(Of Form))
        d.Dialog = Sub(dlg)
                       fill(dlg)
                       FormDriver.Member(Of Button)(dlg, "btnOK").PerformClick()
                   End Sub
        d.Click(frm, "btnConfig")
        ' Cleared so that no later dialog in the test is filled and confirmed by this callback.
        d.Dialog = Nothing
    End Sub

    <Fact>
    Public Sub StartFindsTheDeviceAndShowsTheForm()
        Dim frm = d.Start(Of TMS_SampleForm)()
        Assert.True(frm.Visible)
        Assert.Equal("Device Info", FormDriver.Member(Of Button)(frm, "btnDeviceInfo").Text)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub ScanCheckShowsMicrBarcodeAndImages()
        d.AddDocument("a", MICR, "BARCODE=CODE39:ABC-123")
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnScan")
        ' The scan finishes asynchronously, so the test waits for both the back image and the
        ' barcode text before asserting.
        d.WaitUntil(Function() FormDriver.Member(Of PictureBox)(frm, "stImage2Back").Image IsNot Nothing AndAlso Text(frm, "edtBarcodeData") <> "")
        Assert.Equal("o1234o t123456780t 12345678o a0000012345a", Text(frm, "edtMicrText"))
        Assert.Equal("ABC-123", Text(frm, "edtBarcodeData"))
        Assert.NotNull(FormDriver.Member(Of PictureBox)(frm, "stImage2Front").Image)
        ' After a normal scan, both files of the document are expected in the main pocket.
        Assert.Equal({"a.png", "a.txt"}, d.Pocket("main"))
    End Sub

    <Fact>
    Public Sub ScanCardShowsImagesWithoutMicr()
        d.AddDocument("card")
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' Index 1 of the media radios is Card.
        Configure(frm, Sub(dlg) FormDriver.Member(Of RadioButton())(dlg, "rdoScanningMedia")(1).Checked = True)
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() FormDriver.Member(Of PictureBox)(frm, "stImage2Back").Image IsNot Nothing)
        Assert.Equal("", Text(frm, "edtMicrText"))
        Assert.Equal({"card.png", "card.txt"}, d.Pocket("main"))
    End Sub

    <Fact>
    Public Sub ConfigurationSetsBarcodeSymbolsAndTheDoubleFeedPocket()
        ' Code 39 is unticked for this document's three barcodes, so the expected text holds only
        ' the EAN and UPC-E values, joined by a space in the document's order. The double feed is
        ' detected and sent to pocket index 1, which the test reads as "sub".
        d.AddDocument("a", MICR, "BARCODE=CODE39:X1", "BARCODE=EAN:4901234567894", "BARCODE=UPCE:01234565", "DOUBLEFEED=1")
        Dim frm = d.Start(Of TMS_SampleForm)()
        Configure(frm, Sub(dlg)
                           FormDriver.Member(Of CheckBox)(dlg, "chkBTSymbolCode39").Checked = False
                           FormDriver.Member(Of CheckBox)(dlg, "chkBTSymbolEAN").Checked = True
                           FormDriver.Member(Of CheckBox)(dlg, "chkBTSymbolUPCE").Checked = True
                           FormDriver.Member(Of CheckBox)(dlg, "chkDFDetect").Checked = True
                           FormDriver.Member(Of ComboBox)(dlg, "cmbDFEjectPocket").SelectedIndex = 1
                       End Sub)
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Pocket("sub").Length > 0 AndAlso Text(frm, "edtBarcodeData") <> "")
        Assert.Equal("4901234567894 01234565", Text(frm, "edtBarcodeData"))
        Assert.Equal({"a.png", "a.txt"}, d.Pocket("sub"))
        ' No message box is expected for the detected double feed with these settings.
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub DeviceInfoShowsIdentityAndCounters()
        d.SetDeviceIni("DeviceName=Desk scanner", "TypeId=0x0A")
        d.AddDocument("a", MICR)
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() Text(frm, "edtMicrText") <> "")
        d.Click(frm, "btnDeviceInfo")
        Dim dlg = FormDriver.Member(Of Form)(frm, "m_DeviceInfoDlg")
        Assert.True(dlg.Visible)
        Assert.Equal("Desk scanner", Text(dlg, "edtDIDeviceName"))
        Assert.Equal("2 pocket", Text(dlg, "edtDIPocket"))
        Assert.Equal("110DPM", Text(dlg, "edtDISpeed"))
        ' One check was scanned before the dialog opened, so the scanned-check counter reads 1.
        Assert.Equal("1", Text(dlg, "edtMCScanedCheck"))
        ' The stand-in keeps no line-feed counter.
        Assert.Equal("N/A", Text(dlg, "edtMCLineFeeds"))
    End Sub

    <Fact>
    Public Sub DeviceStatusFollowsTheDeviceWhileItIsOpen()
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnDeviceStatus")
        Dim dlg = FormDriver.Member(Of Form)(frm, "m_DeviceStatusDlg")
        Assert.True(dlg.Visible)
        Assert.False(FormDriver.Member(Of CheckBox)(dlg, "chkCoverOpen").Checked)
        ' The device changes while the dialog is open and no further click is made, so the boxes
        ' must follow the status updates on their own; only the flags named here change.
        d.SetDeviceIni("CoverOpen=1", "Ink=NearEnd")
        d.WaitUntil(Function() FormDriver.Member(Of CheckBox)(dlg, "chkCoverOpen").Checked AndAlso FormDriver.Member(Of CheckBox)(dlg, "chkInkNearEnd").Checked)
        Assert.False(FormDriver.Member(Of CheckBox)(dlg, "chkInkEnd").Checked)
    End Sub

    <Fact>
    Public Sub MicrCleaningShowsNothing()
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnMicrCleaning")
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgramWithoutAnError()
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnExit")
        ' Exit leaves the form disposed and shows no message.
        Assert.True(frm.IsDisposed)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub EmptyFeedReportsPaperInsertTimeout()
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Messages.Count > 0)
        ' With no document fed, the scan ends in a message that starts with the timeout error
        ' name.
        Assert.StartsWith("ERR_PAPERINSERT_TIMEOUT", d.Messages(0))
    End Sub

    <Fact>
    Public Sub CheckWithoutBarcodeShowsNoDataWithoutAMessage()
        d.AddDocument("a", MICR)
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() Text(frm, "edtBarcodeData") <> "")
        ' The missing barcode appears in the text box as its error name followed by its number in
        ' brackets; Pump(300) then gives any late message box time to appear before the test
        ' checks that there is none.
        Assert.Equal("ERR_BARCODE_NODATA(-1130)", Text(frm, "edtBarcodeData"))
        d.Pump(300)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub CancelWhenIdleSaysTheScannerIsNotInOperation()
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnScanCancel")
        ' Exactly one message is expected, and it says the scanner is not in operation.
        Assert.Equal(1, d.Messages.Count)
        Assert.Contains("not in operation", d.Messages(0))
    End Sub

    <Fact>
    Public Sub CoverOpenPromptsUntilTheCoverIsClosed()
        d.AddDocument("a", MICR)
        d.SetDeviceIni("CoverOpen=1")
        Dim frm = d.Start(Of TMS_SampleForm)()
        Dim nPrompts As Integer = 0
        ' The answer callback counts the prompts and returns OK to each one; the cover is closed
        ' at the second.
        d.Answer = Function(strCaption, strText)
                       nPrompts += 1
                       ' The user closes the cover at the second prompt.
                       If nPrompts = 2 Then File.Delete(Path.Combine(d.Feed, "device.ini"))
                       Return DialogResult.OK
                   End Function
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() nPrompts = 2)
        d.Pump(300)
        ' Each prompt counts as one message, and both start with "Cover Open"; the second click on
        ' Scan reads the document after the cover is closed.
        Assert.Equal(2, d.Messages.Count)
        Assert.All(d.Messages, Sub(m) Assert.StartsWith("Cover Open", m))
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() Text(frm, "edtMicrText") <> "")
        Assert.Equal("o1234o t123456780t 12345678o a0000012345a", Text(frm, "edtMicrText"))
    End Sub
End Class
