Imports TMS_Sample.TMS_Sample

''' <summary>
''' The jobs of part 002's TMS_SampleForm, run through its buttons against the driver stand-in.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Substring(5) removes the five characters "MICR=", and the rest is the text the tests expect
    ''' in the MICR box after a scan.
    ''' </summary>
    Private Const MICR As String = "MICR=o1234o t123456780t 12345678o a0000012345a"
    ''' <summary>
    ''' xUnit creates a new class instance for each test, so every test gets its own FormDriver, and
    ''' Dispose releases it afterwards.
    ''' </summary>
    Private ReadOnly d As New FormDriver()

    Public Sub Dispose() Implements IDisposable.Dispose
        d.Dispose()
    End Sub

    Private Function MicrText(ByVal frm As Form) As String
        Return FormDriver.Member(Of TextBox)(frm, "edtMicrText").Text
    End Function

    Private Function IqaWindow(ByVal frm As Form) As Form
        Return FormDriver.Member(Of Form)(frm, "m_IqaResultDlg")
    End Function

    Private Function IqaText(ByVal frm As Form, ByVal strBox As String) As String
        Return FormDriver.Member(Of TextBox)(IqaWindow(frm), strBox).Text
    End Function

    ''' <summary>
    ''' d.Dialog must be set before clicking btnConfig so the callback fills and confirms the
    ''' configuration dialog. It is cleared afterwards so later dialogs are not answered by it.
    ''' </summary>
    Private Sub Configure(ByVal frm As Form, ByVal fill As Action(Of Form))
        d.Dialog = Sub(dlg)
                       fill(dlg)
                       FormDriver.Member(Of Button)(dlg, "btnOK").PerformClick()
                   End Sub
        d.Click(frm, "btnConfig")
        d.Dialog = Nothing
    End Sub

    ''' <summary>
    ''' IQA detection with the too-light and too-dark tests (indices 5 and 6 of the dialog's list).
    ''' </summary>
    Private Sub CheckIqa(ByVal dlg As Form)
        ' Indices 5 and 6 are "Too Light" and "Too Dark" in the dialog's test list.
        FormDriver.Member(Of CheckBox)(dlg, "chkIqaDetect").Checked = True
        FormDriver.Member(Of CheckBox())(dlg, "chkIqaTests")(5).Checked = True
        FormDriver.Member(Of CheckBox())(dlg, "chkIqaTests")(6).Checked = True
    End Sub

    ''' <summary>
    ''' Turns on confirmation by user; each confirmation dialog is then answered by answer.
    ''' </summary>
    Private Sub ConfirmEach(ByVal frm As Form, ByVal answer As Action(Of Form), Optional ByVal nDocuments As Integer = 1)
        ' Configure clears d.Dialog when it finishes, so the confirmation answer is installed only
        ' afterwards.
        Configure(frm, Sub(dlg)
                           FormDriver.Member(Of CheckBox)(dlg, "chkConfirmationByUser").Checked = True
                           FormDriver.Member(Of NumericUpDown)(dlg, "numNumberOfDocuments").Value = nDocuments
                       End Sub)
        d.Dialog = answer
    End Sub

    Private Shared Sub AnswerPocket(ByVal dlg As Form, ByVal strRadio As String, ByVal bCancel As Boolean)
        FormDriver.Member(Of RadioButton)(dlg, strRadio).Checked = True
        ' The cancel option is a check box even though its name starts with btn; Checked = True
        ' asks to cancel the remaining documents.
        FormDriver.Member(Of CheckBox)(dlg, "btnCheckCMCancel").Checked = bCancel
        FormDriver.Member(Of Button)(dlg, "btnOk").PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsTheFormWithTheIqaWindowHidden()
        Dim frm = d.Start(Of TMS_SampleForm)()
        Assert.True(frm.Visible)
        Assert.False(IqaWindow(frm).Visible)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub ScanCheckShowsMicrAndImagesAndMovesItToTheMainPocket()
        d.AddDocument("a", MICR)
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnScan")
        ' Scanning results arrive after Click returns, so the test waits for the pocket and the
        ' back image before asserting.
        d.WaitUntil(Function() d.Pocket("main").Length > 0)
        d.WaitUntil(Function() FormDriver.Member(Of PictureBox)(frm, "stImage2Back").Image IsNot Nothing)
        Assert.Equal(MICR.Substring(5), MicrText(frm))
        Assert.NotNull(FormDriver.Member(Of PictureBox)(frm, "stImage2Front").Image)
        ' A good check leaves its image and its text file in the main pocket.
        Assert.Equal({"a.png", "a.txt"}, d.Pocket("main"))
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub ConfigurationWithIqaAndSavingShowsIqaResultsAndWritesFiles()
        d.AddDocument("a", MICR)
        Dim frm = d.Start(Of TMS_SampleForm)()
        Configure(frm, Sub(dlg)
                           CheckIqa(dlg)
                           FormDriver.Member(Of CheckBox)(dlg, "chkScanSaveFile").Checked = True
                           FormDriver.Member(Of CheckBox)(dlg, "chkMICRSaveFile").Checked = True
                       End Sub)
        ' Only the result boxes of the selected tests are enabled. Too Dark was chosen and Skew
        ' was not, and this is checked before any scan.
        Assert.True(FormDriver.Member(Of TextBox)(IqaWindow(frm), "edtIQTooDark").Enabled)
        Assert.False(FormDriver.Member(Of TextBox)(IqaWindow(frm), "edtIQSkew").Enabled)
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() IqaText(frm, "edtIQTooDark") <> "")
        Assert.Equal("Pass.", IqaText(frm, "edtIQTooLight"))
        ' A test that was not selected reports "Not Tested." rather than a pass or fail.
        Assert.Equal("Not Tested.", IqaText(frm, "edtIQSkew"))
        Dim strResult As String = Path.Combine(d.Folder, "ScanResult")
        ' Saved files go to a ScanResult folder under d.Folder, named with the three-digit
        ' document number 001.
        d.WaitUntil(Function() File.Exists(Path.Combine(strResult, "001_Image_Back.jpg")))
        Assert.Contains("MicrTransitNumber = 123456780", File.ReadAllText(Path.Combine(strResult, "001.Micr.txt")))
        Assert.True(File.Exists(Path.Combine(strResult, "001_Image_Front.jpg")))
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub ConfigurationSendsTheChosenWaterfallModeToTheDevice()
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' Index 1 is "MICR" in the waterfall combo. The test then queries the device's
        ' continuous-scan option and expects WATERFALL_MICR.
        Configure(frm, Sub(dlg) FormDriver.Member(Of ComboBox)(dlg, "cmbWaterfallMode").SelectedIndex = 1)
        Dim objOption As New com.epson.bank.driver.MFOption()
        FormDriver.Member(Of com.epson.bank.driver.MFDevice)(FormDriver.Member(Of CApp)(frm, "m_objDriverControl"), "m_objDevice") _
            .SCNMICRFunctionContinuously(objOption, com.epson.bank.driver.FunctionType.FT_SET)
        Assert.Equal(com.epson.bank.driver.WaterfallMode.WATERFALL_MICR, objOption.Waterfall)
    End Sub

    <Fact>
    Public Sub ScanCardShowsImagesWithoutMicr()
        d.AddDocument("card")
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' Index 1 of the media radios is Card.
        Configure(frm, Sub(dlg) FormDriver.Member(Of RadioButton())(dlg, "rdoScanningMedia")(1).Checked = True)
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() FormDriver.Member(Of PictureBox)(frm, "stImage2Front").Image IsNot Nothing)
        d.WaitUntil(Function() d.Pocket("main").Length > 0)
        ' A card yields no MICR, so the MICR box stays empty.
        Assert.Equal("", MicrText(frm))
        Assert.Equal({"card.png", "card.txt"}, d.Pocket("main"))
    End Sub

    <Fact>
    Public Sub ConfirmationWithCancelScanningStopsTheRest()
        d.AddDocument("a", MICR)
        d.AddDocument("b", MICR)
        Dim frm = d.Start(Of TMS_SampleForm)()
        Dim nDialogs As Integer = 0
        ' The first confirmation sends document a to the main pocket with cancel set, so no second
        ' dialog should follow.
        ConfirmEach(frm, Sub(dlg)
                             nDialogs += 1
                             AnswerPocket(dlg, "btnRadioEPMainPocket", True)
                         End Sub, 2)
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Pocket("main").Length > 0)
        ' Pump gives any pending work time to run, so a second confirmation dialog would be
        ' counted before the assert.
        d.Pump(500)
        Assert.Equal(1, nDialogs)
        Assert.Equal({"a.png", "a.txt"}, d.Pocket("main"))
        Assert.True(File.Exists(Path.Combine(d.Feed, "b.png")))
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub ConfirmationJudgedByDriverLeavesTheFailedCheckToTheIqaPocket()
        ' The dark image fails the Too Dark test, and eject pocket index 1 is Sub. The later
        ' ConfirmEach only changes confirmation and count, so the test relies on the IQA choices
        ' made in the first Configure being kept.
        d.AddImage("dark.png", Color.FromArgb(40, 40, 40))
        Dim frm = d.Start(Of TMS_SampleForm)()
        Configure(frm, Sub(dlg)
                           CheckIqa(dlg)
                           FormDriver.Member(Of ComboBox)(dlg, "cmbIqaEjectPocket").SelectedIndex = 1
                       End Sub)
        ' Clicking Cancel in the confirmation dialog leaves the pocket to the configured IQA
        ' pocket, which the test expects to hold the failed check.
        ConfirmEach(frm, Sub(dlg) FormDriver.Member(Of Button)(dlg, "btnCancel").PerformClick())
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Pocket("sub").Length > 0)
        Assert.Equal("Not Pass.", IqaText(frm, "edtIQTooDark"))
        Assert.Equal({"dark.png"}, d.Pocket("sub"))
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub IqaResultButtonShowsAndHidesTheIqaWindow()
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnIqaResult")
        Assert.True(IqaWindow(frm).Visible)
        ' The IQA window opens against the form's right edge.
        Assert.Equal(frm.Right, IqaWindow(frm).Left)
        d.Click(frm, "btnIqaResult")
        Assert.False(IqaWindow(frm).Visible)
    End Sub

    <Fact>
    Public Sub MicrCleaningShowsNothing()
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnMicrCleaning")
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub CoverOpenPromptsUntilTheCoverIsClosed()
        d.AddDocument("a", MICR)
        ' The cover stays open while device.ini exists in the feed folder. Deleting the file at
        ' the second prompt closes it, so exactly two "Cover Open" prompts are expected, and a
        ' second scan then reads the MICR.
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
        d.Pump(300)
        Assert.Equal(2, d.Messages.Count)
        Assert.All(d.Messages, Sub(m) Assert.StartsWith("Cover Open", m))
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() MicrText(frm) <> "")
        Assert.Equal(MICR.Substring(5), MicrText(frm))
    End Sub

    <Fact>
    Public Sub PaperJamPromptsUntilTheJammedCheckIsRemoved()
        ' The JAM=1 document causes a jam. Emptying the jam folder at the first prompt clears it,
        ' so exactly one Paper Jam message is expected.
        d.AddDocument("a", "JAM=1")
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Answer = Function(strCaption, strText)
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
    Public Sub PaperLeftInTheJamPocketPromptsUntilItIsRemovedThenTheCheckIsRead()
        d.AddDocument("a", MICR)
        ' A file already in the jam folder stands for paper left inside. It is removed at the
        ' second prompt, so the test expects two messages before a fresh scan succeeds.
        Directory.CreateDirectory(Path.Combine(d.Feed, "jam"))
        File.WriteAllText(Path.Combine(d.Feed, "jam", "card.png"), "")
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Answer = Function(strCaption, strText)
                       ' The user takes the card out at the second prompt.
                       If d.Messages.Count = 2 Then File.Delete(Path.Combine(d.Feed, "jam", "card.png"))
                       Return DialogResult.OK
                   End Function
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Messages.Count >= 2)
        d.Pump(300)
        Assert.Equal(2, d.Messages.Count)
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() MicrText(frm) <> "")
        Assert.Equal(MICR.Substring(5), MicrText(frm))
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgramWithoutAnError()
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnExit")
        Assert.True(frm.IsDisposed)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub EmptyFeedReportsPaperInsertTimeout()
        Dim frm = d.Start(Of TMS_SampleForm)()
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Messages.Count > 0)
        ' With nothing to feed, the scan ends in a message starting with ERR_PAPERINSERT_TIMEOUT.
        Assert.StartsWith("ERR_PAPERINSERT_TIMEOUT", d.Messages(0))
    End Sub

    <Fact>
    Public Sub CheckFailingIqaWithCancelShowsTheIqaMessageAndStopsTheRest()
        ' Document a is dark and fails IQA, with cancel on IQA error and two documents configured.
        ' The expected outcome is one ERR_SCN_IQA message, a in the reject pocket and b left in
        ' the feed.
        d.AddImage("a.png", Color.FromArgb(40, 40, 40))
        d.AddDocument("b", MICR)
        Dim frm = d.Start(Of TMS_SampleForm)()
        Configure(frm, Sub(dlg)
                           CheckIqa(dlg)
                           FormDriver.Member(Of CheckBox)(dlg, "chkIqaCancel").Checked = True
                           FormDriver.Member(Of NumericUpDown)(dlg, "numNumberOfDocuments").Value = 2
                       End Sub)
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Messages.Count > 0)
        d.Pump(300)
        Assert.Equal({"ERR_SCN_IQA(-1120): It did not pass in IQA test."}, d.Messages)
        Assert.Equal("Not Pass.", IqaText(frm, "edtIQTooDark"))
        Assert.Equal({"a.png"}, d.Pocket("reject"))
        Assert.True(File.Exists(Path.Combine(d.Feed, "b.png")))
    End Sub

    <Fact>
    Public Sub CancelWhenIdleSaysTheScannerIsNotInOperation()
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' A cancel with no scan running gives exactly one message saying the scanner is not in
        ' operation.
        d.Click(frm, "btnScanCancel")
        Assert.Equal(1, d.Messages.Count)
        Assert.Contains("not in operation", d.Messages(0))
    End Sub

    <Fact>
    Public Sub ConfirmationToTheSubPocketPutsTheGoodCheckThere()
        d.AddDocument("a", MICR)
        Dim frm = d.Start(Of TMS_SampleForm)()
        ' The answer picks the sub pocket without cancelling, so the good check must land there
        ' and the main pocket stays empty.
        ConfirmEach(frm, Sub(dlg) AnswerPocket(dlg, "btnRadioEPSubPocket", False))
        d.Click(frm, "btnScan")
        d.WaitUntil(Function() d.Pocket("sub").Length > 0)
        Assert.Equal({"a.png", "a.txt"}, d.Pocket("sub"))
        Assert.Empty(d.Pocket("main"))
        Assert.Empty(d.Messages)
    End Sub
End Class
