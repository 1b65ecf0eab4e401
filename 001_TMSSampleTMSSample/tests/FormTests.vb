Imports TMS_Sample.TMS_Sample

''' <summary>
''' The jobs of TMS_SampleForm, run through its buttons against the driver stand-in.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new FormTests for each test and calls Dispose when that test ends, so every
    ''' test starts with its own field, and that field is disposed after the test.
    ''' </summary>
    Private ReadOnly d As New FormDriver()

    Public Sub Dispose() Implements IDisposable.Dispose
        d.Dispose()
    End Sub

    ''' <summary>
    ''' Finds the form's edtMicrText text box by name through FormDriver.Member and returns its
    ''' text. A MICR line or an error name such as ERR_MICR_NODATA(-1040) shows up here.
    ''' </summary>
    Private Function MicrText(ByVal frm As Form) As String
        Return FormDriver.Member(Of TextBox)(frm, "edtMicrText").Text
    End Function

    ''' <summary>
    ''' Dialog is assigned before btnConfig is clicked, because that click is what opens the
    ''' configuration dialog. The handler first runs fill on the dialog and then presses its OK
    ''' button. The handler is cleared after the click so that later clicks in the same test run
    ''' without it.
    ''' </summary>
    Private Sub Configure(ByVal frm As Form, ByVal fill As Action(Of Form))
        d.Dialog = Sub(dlg)
                       fill(dlg)
                       FormDriver.Member(Of Button)(dlg, "btnOK").PerformClick()
                   End Sub
        d.Click(frm, "btnConfig")
        d.Dialog = Nothing
    End Sub

    <Fact>
    Public Sub StartFindsTheDeviceAndShowsTheForm()
        Dim frm = d.Start(Of TMS_SampleForm)()
        Assert.True(frm.Visible)
        ' After a successful start, btnScanCancel reads "Cancel" and no message has been shown.
        Assert.Equal("Cancel", FormDriver.Member(Of Button)(frm, "btnScanCancel").Text)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub StartWithoutDeviceOffersRetryAndCancelCloses()
        ' Removing the feed folder makes the device search fail. Answering Cancel to the single
        ' ERR_NO_PRINTER prompt closes and disposes the form.
        Directory.Delete(d.Feed)
        d.Answer = Function(strCaption, strText) DialogResult.Cancel
        Dim frm = d.Start(Of TMS_SampleForm)()
        Assert.Equal(1, d.Messages.Count)
        Assert.StartsWith("ERR_NO_PRINTER", d.Messages(0))
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub ScanCheckShowsMicrAndImagesAndMovesItToThePocket()
        d.AddDocument("a", "MICR=o1234o t123456780t 12345678o a0000012345a")
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnScan")
        ' Only the back picture is polled. The front picture is then expected to be set already.
        d.WaitUntil(Function() FormDriver.Member(Of PictureBox)(frm, "stImage2Back").Image IsNot Nothing)
        Assert.Equal("o1234o t123456780t 12345678o a0000012345a", MicrText(frm))
        Assert.NotNull(FormDriver.Member(Of PictureBox)(frm, "stImage2Front").Image)
        ' Assert.Equal compares the arrays in order, so the pocket listing must come back as the
        ' image file followed by the text file.
        Assert.Equal({"a.png", "a.txt"}, d.Pocket("main"))
    End Sub

    <Fact>
    Public Sub ConfigurationSavesFilesAndReadsOcrABOnTheNextScan()
        d.AddDocument("a", "MICR=o1234o t123456780t 12345678o a0000012345a", "OCR=AB1234")
        Dim frm = d.Start(Of TMS_SampleForm)()
        Configure(frm, Sub(dlg)
                           FormDriver.Member(Of CheckBox)(dlg, "chkScanSaveFile").Checked = True
                           FormDriver.Member(Of CheckBox)(dlg, "chkMICRSaveFile").Checked = True
                           FormDriver.Member(Of CheckBox)(dlg, "chkOcrABOcrAB").Checked = True
                           FormDriver.Member(Of CheckBox)(dlg, "chkOcrABSaveFile").Checked = True
                           ' Index 5 is the last entry of the resolution list, 100 dpi. The
                           ' six-inch width check below relies on this.
                           FormDriver.Member(Of ComboBox)(dlg, "cmbResolution").SelectedIndex = 5
                       End Sub)
        d.Click(frm, "btnScan")
        Dim strResult As String = Path.Combine(d.Folder, "ScanResult")
        d.WaitUntil(Function() FormDriver.Member(Of TextBox)(frm, "edtOcrABText").Text = "AB1234")
        ' Only the OcrAB text file is polled. The MICR file and both JPEGs for document 001 are
        ' then read without waiting.
        d.WaitUntil(Function() File.Exists(Path.Combine(strResult, "001.OcrAB.txt")))
        Dim strMicr As String = File.ReadAllText(Path.Combine(strResult, "001.Micr.txt"))
        Assert.Contains("123456780", strMicr)
        Assert.Contains("0000012345", strMicr)
        ' 6 inches at the 100 dpi chosen in the dialog.
        Using img As Image = Image.FromFile(Path.Combine(strResult, "001_Image_Front.jpg"))
            Assert.Equal(600, img.Width)
        End Using
        Assert.True(File.Exists(Path.Combine(strResult, "001_Image_Back.jpg")))
    End Sub

    <Fact>
    Public Sub ConfigurationWithRgbAndIrShowsFourPictures()
        d.AddDocument("a", "MICR=t123456780t 1234o")
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' Radio button 2 of the light-source group switches the form to the four-picture layout as
        ' soon as the dialog closes, before any scan.
        Configure(frm, Sub(dlg) FormDriver.Member(Of RadioButton())(dlg, "rdoLightSourceToScan")(2).Checked = True)
        Assert.True(FormDriver.Member(Of PictureBox)(frm, "stImage4IRFront").Visible)
        Assert.False(FormDriver.Member(Of PictureBox)(frm, "stImage2Front").Visible)
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() FormDriver.Member(Of PictureBox)(frm, "stImage4IRBack").Image IsNot Nothing)
        Assert.NotNull(FormDriver.Member(Of PictureBox)(frm, "stImage4RGBFront").Image)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub ScanCardShowsImagesWithoutMicr()
        d.AddDocument("card")
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' Radio button 1 of the scanning-media group selects a card. The card document has no data
        ' lines, so the MICR box stays empty.
        Configure(frm, Sub(dlg) FormDriver.Member(Of RadioButton())(dlg, "rdoScanningMedia")(1).Checked = True)
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() FormDriver.Member(Of PictureBox)(frm, "stImage2Front").Image IsNot Nothing)
        Assert.Equal("", MicrText(frm))
        Assert.Equal({"card.png", "card.txt"}, d.Pocket("main"))
    End Sub

    <Fact>
    Public Sub CancelWhenIdleSaysTheScannerIsNotInOperation()
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' With no scan running, the cancel attempt ends in exactly one message containing "not in
        ' operation".
        d.Click(frm, "btnScanCancel")
        Assert.Equal(1, d.Messages.Count)
        Assert.Contains("not in operation", d.Messages(0))
    End Sub

    <Fact>
    Public Sub MicrCleaningShowsNothing()
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' MICR cleaning with an open device shows no message box.
        d.Click(frm, "btnMicrCleaning")
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub EmptyFeedReportsPaperInsertTimeout()
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' No document was added, so the scan waits for paper and the first message starts with
        ' ERR_PAPERINSERT_TIMEOUT.
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Messages.Count > 0)
        Assert.StartsWith("ERR_PAPERINSERT_TIMEOUT", d.Messages(0))
    End Sub

    <Fact>
    Public Sub CheckWithoutMicrLineShowsNoDataWithoutAMessage()
        d.AddDocument("a")
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() MicrText(frm) <> "")
        Assert.Equal("ERR_MICR_NODATA(-1040)", MicrText(frm))
        ' Pump(300) leaves time for a late message box before checking that none appeared. A
        ' missing MICR line is reported only in the text box.
        d.Pump(300)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub CoverOpenPromptsUntilTheCoverIsClosed()
        d.AddDocument("a", "MICR=t123456780t 1234o")
        ' The cover stays open while device.ini in the feed folder holds CoverOpen=1. The second
        ' answer deletes that file.
        d.SetDeviceIni("CoverOpen=1")
        Dim frm = d.Start(Of TMS_SampleForm)()
        Dim nPrompts As Integer = 0
        d.Answer = Function(strCaption, strText)
                       nPrompts += 1
                       ' The user closes the cover at the second prompt.
                       If nPrompts = 2 Then File.Delete(Path.Combine(d.Feed, "device.ini"))
                       Return DialogResult.OK
                   End Function
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() nPrompts = 2)
        ' After the second prompt, Pump(300) checks that no third prompt follows. A second btnScan
        ' then reads the MICR line normally.
        d.Pump(300)
        Assert.Equal(2, d.Messages.Count)
        Assert.All(d.Messages, Sub(m) Assert.StartsWith("Cover Open", m))
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() MicrText(frm) <> "")
        Assert.Equal("t123456780t 1234o", MicrText(frm))
    End Sub

    <Fact>
    Public Sub PaperJamPromptsUntilTheJammedCheckIsRemoved()
        d.AddDocument("a", "JAM=1")
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Answer = Function(strCaption, strText)
                       ' Emptying the jam folder at the first prompt clears the jam, so exactly
                       ' one Paper Jam message is expected, with this exact text.
                       For Each strFile As String In Directory.GetFiles(Path.Combine(d.Feed, "jam"))
                           File.Delete(strFile)
                       Next
                       Return DialogResult.OK
                   End Function
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Messages.Count > 0)
        d.Pump(300)
        Assert.Equal({"Paper Jam Error: Paper jam occurred." & vbCrLf & "Remove jammed paper and then click OK."}, d.Messages)
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgramWithoutAnError()
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' btnExit disposes the form and shows no error.
        d.Click(frm, "btnExit")
        Assert.True(frm.IsDisposed)
        Assert.Empty(d.Messages)
    End Sub
End Class
