using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using TMS_Sample.Tests;
using Xunit;

namespace TMS_Sample.Tests002cs
{
    /// <summary>
    /// The jobs of part 002's C# TMS_SampleForm, run through its buttons against the driver stand-in.
    /// </summary>
    public class FormTests : IDisposable
    {
        const string Micr = "t123456780t 12345678o";
        readonly FormDriver d = new FormDriver();

        public void Dispose() => d.Dispose();

        static string MicrText(Form frm) => FormDriver.Member<TextBox>(frm, "edtMicrText").Text;

        static Form IqaWindow(Form frm) => FormDriver.Member<Form>(frm, "m_IqaResultDlg");

        static string IqaText(Form frm, string box) => FormDriver.Member<TextBox>(IqaWindow(frm), box).Text;

        void Configure(Form frm, Action<Form> fill)
        {
            d.Dialog = dlg =>
            {
                fill(dlg);
                FormDriver.Member<Button>(dlg, "btnOK").PerformClick();
            };
            d.Click(frm, "btnConfig");
            d.Dialog = null;
        }

        // IQA detection with the too-light and too-dark tests (indices 5 and 6 of the dialog's list).
        static void CheckIqa(Form dlg)
        {
            FormDriver.Member<CheckBox>(dlg, "chkIqaDetect").Checked = true;
            FormDriver.Member<CheckBox[]>(dlg, "chkIqaTests")[5].Checked = true;
            FormDriver.Member<CheckBox[]>(dlg, "chkIqaTests")[6].Checked = true;
        }

        // Turns on confirmation by user; each confirmation dialog is then answered by answer.
        void ConfirmEach(Form frm, Action<Form> answer, int documents = 1)
        {
            Configure(frm, dlg =>
            {
                FormDriver.Member<CheckBox>(dlg, "chkConfirmationByUser").Checked = true;
                FormDriver.Member<NumericUpDown>(dlg, "numNumberOfDocuments").Value = documents;
            });
            d.Dialog = answer;
        }

        [Fact]
        public void StartShowsTheFormWithTheIqaWindowHidden()
        {
            var frm = d.Start<TMS_SampleForm>();
            Assert.True(frm.Visible);
            Assert.False(IqaWindow(frm).Visible);
            Assert.Empty(d.Messages);
        }

        [Fact]
        public void ScanCheckShowsMicrAndImagesAndMovesItToTheMainPocket()
        {
            d.AddDocument("a", "MICR=" + Micr);
            var frm = d.Start<TMS_SampleForm>();
            d.Click(frm, "btnScan");
            d.WaitUntil(() => d.Pocket("main").Length > 0);
            d.WaitUntil(() => FormDriver.Member<PictureBox>(frm, "stImage2Back").Image != null);
            Assert.Equal(Micr, MicrText(frm));
            Assert.NotNull(FormDriver.Member<PictureBox>(frm, "stImage2Front").Image);
            Assert.Equal(new[] { "a.png", "a.txt" }, d.Pocket("main"));
            Assert.Empty(d.Messages);
        }

        [Fact]
        public void ConfigurationWithIqaAndSavingShowsIqaResultsAndWritesFiles()
        {
            d.AddDocument("a", "MICR=" + Micr);
            var frm = d.Start<TMS_SampleForm>();
            Configure(frm, dlg =>
            {
                CheckIqa(dlg);
                FormDriver.Member<CheckBox>(dlg, "chkScanSaveFile").Checked = true;
                FormDriver.Member<CheckBox>(dlg, "chkMICRSaveFile").Checked = true;
            });
            Assert.True(FormDriver.Member<TextBox>(IqaWindow(frm), "edtIQTooDark").Enabled);
            Assert.False(FormDriver.Member<TextBox>(IqaWindow(frm), "edtIQSkew").Enabled);
            d.Click(frm, "btnScan");
            d.WaitUntil(() => IqaText(frm, "edtIQTooDark") != "");
            Assert.Equal("Pass.", IqaText(frm, "edtIQTooLight"));
            Assert.Equal("Not Tested.", IqaText(frm, "edtIQSkew"));
            string result = Path.Combine(d.Folder, "ScanResult");
            d.WaitUntil(() => File.Exists(Path.Combine(result, "001_Image_Back.jpg")));
            Assert.Contains("MicrTransitNumber = 123456780", File.ReadAllText(Path.Combine(result, "001.Micr.txt")));
            Assert.True(File.Exists(Path.Combine(result, "001_Image_Front.jpg")));
            Assert.Empty(d.Messages);
        }

        [Fact]
        public void ConfigurationSendsTheChosenWaterfallModeToTheDevice()
        {
            var frm = d.Start<TMS_SampleForm>();
            Configure(frm, dlg => FormDriver.Member<ComboBox>(dlg, "cmbWaterfallMode").SelectedIndex = 2);
            var option = new com.epson.bank.driver.MFOption();
            FormDriver.Member<com.epson.bank.driver.MFDevice>(FormDriver.Member<object>(frm, "m_objDriverControl"), "m_objDevice")
                .SCNMICRFunctionContinuously(option, com.epson.bank.driver.FunctionType.FT_SET);
            Assert.Equal(com.epson.bank.driver.WaterfallMode.WATERFALL_BARCODE, option.Waterfall);
        }

        [Fact]
        public void ScanCardShowsImagesWithoutMicr()
        {
            d.AddDocument("card");
            var frm = d.Start<TMS_SampleForm>();
            Configure(frm, dlg => FormDriver.Member<RadioButton[]>(dlg, "rdoScanningMedia")[1].Checked = true);
            d.Click(frm, "btnScan");
            d.WaitUntil(() => FormDriver.Member<PictureBox>(frm, "stImage2Front").Image != null);
            d.WaitUntil(() => d.Pocket("main").Length > 0);
            Assert.Equal("", MicrText(frm));
            Assert.Equal(new[] { "card.png", "card.txt" }, d.Pocket("main"));
        }

        [Fact]
        public void ConfirmationToTheSubPocketWithCancelScanningStopsTheRest()
        {
            d.AddDocument("a", "MICR=" + Micr);
            d.AddDocument("b", "MICR=" + Micr);
            var frm = d.Start<TMS_SampleForm>();
            int dialogs = 0;
            ConfirmEach(frm, dlg =>
            {
                dialogs++;
                FormDriver.Member<RadioButton>(dlg, "btnRadioEPSubPocket").Checked = true;
                FormDriver.Member<CheckBox>(dlg, "btnCheckCMCancel").Checked = true;
                FormDriver.Member<Button>(dlg, "btnOk").PerformClick();
            }, 2);
            d.Click(frm, "btnScan");
            d.WaitUntil(() => d.Pocket("sub").Length > 0);
            d.Pump(500);
            Assert.Equal(1, dialogs);
            Assert.Equal(new[] { "a.png", "a.txt" }, d.Pocket("sub"));
            Assert.True(File.Exists(Path.Combine(d.Feed, "b.png")));
            Assert.Empty(d.Messages);
        }

        [Fact]
        public void ConfirmationJudgedByDriverLeavesTheFailedCheckToTheIqaPocket()
        {
            d.AddImage("dark.png", Color.FromArgb(40, 40, 40));
            var frm = d.Start<TMS_SampleForm>();
            Configure(frm, dlg =>
            {
                CheckIqa(dlg);
                FormDriver.Member<ComboBox>(dlg, "cmbIqaEjectPocket").SelectedIndex = 1;
            });
            ConfirmEach(frm, dlg => FormDriver.Member<Button>(dlg, "btnCancel").PerformClick());
            d.Click(frm, "btnScan");
            d.WaitUntil(() => d.Pocket("sub").Length > 0);
            Assert.Equal("Not Pass.", IqaText(frm, "edtIQTooDark"));
            Assert.Equal(new[] { "dark.png" }, d.Pocket("sub"));
            Assert.Empty(d.Messages);
        }

        [Fact]
        public void IqaResultButtonShowsAndHidesTheIqaWindow()
        {
            var frm = d.Start<TMS_SampleForm>();
            d.Click(frm, "btnIqaResult");
            Assert.True(IqaWindow(frm).Visible);
            Assert.Equal(frm.Right, IqaWindow(frm).Left);
            d.Click(frm, "btnIqaResult");
            Assert.False(IqaWindow(frm).Visible);
        }

        [Fact]
        public void MicrCleaningShowsNothing()
        {
            var frm = d.Start<TMS_SampleForm>();
            d.Click(frm, "btnMicrCleaning");
            Assert.Empty(d.Messages);
        }

        [Fact]
        public void PaperJamPromptsUntilTheJammedCheckIsRemoved()
        {
            d.AddDocument("a", "JAM=1");
            var frm = d.Start<TMS_SampleForm>();
            d.Answer = (caption, text) =>
            {
                foreach (var file in Directory.GetFiles(Path.Combine(d.Feed, "jam"))) File.Delete(file);
                return DialogResult.OK;
            };
            d.Click(frm, "btnScan");
            d.WaitUntil(() => d.Messages.Count > 0);
            d.Pump(300);
            Assert.Equal(new[] { "Paper Jam Error: Paper jam occurred.\r\nRemove jammed paper and then click OK." }, d.Messages);
        }

        [Fact]
        public void CheckFailingIqaWithCancelShowsTheIqaMessage()
        {
            d.AddImage("a.png", Color.FromArgb(40, 40, 40));
            var frm = d.Start<TMS_SampleForm>();
            Configure(frm, dlg =>
            {
                CheckIqa(dlg);
                FormDriver.Member<CheckBox>(dlg, "chkIqaCancel").Checked = true;
            });
            d.Click(frm, "btnScan");
            d.WaitUntil(() => d.Messages.Count > 0);
            Assert.Equal(new[] { "ERR_SCN_IQA(-1120): It did not pass in IQA test." }, d.Messages);
            Assert.Equal("Not Pass.", IqaText(frm, "edtIQTooDark"));
        }

        [Fact]
        public void ExitClosesTheProgramWithoutAnError()
        {
            var frm = d.Start<TMS_SampleForm>();
            d.Click(frm, "btnExit");
            Assert.True(frm.IsDisposed);
            Assert.Empty(d.Messages);
        }

        [Fact]
        public void EmptyFeedReportsPaperInsertTimeout()
        {
            var frm = d.Start<TMS_SampleForm>();
            d.Click(frm, "btnScan");
            d.WaitUntil(() => d.Messages.Count > 0);
            Assert.StartsWith("ERR_PAPERINSERT_TIMEOUT", d.Messages[0]);
        }

        [Fact]
        public void CancelWhenIdleSaysTheScannerIsNotInOperation()
        {
            var frm = d.Start<TMS_SampleForm>();
            d.Click(frm, "btnScanCancel");
            Assert.Contains("not in operation", Assert.Single(d.Messages));
        }

        [Fact]
        public void CoverOpenPromptsUntilTheCoverIsClosed()
        {
            d.AddDocument("a", "MICR=" + Micr);
            d.SetDeviceIni("CoverOpen=1");
            var frm = d.Start<TMS_SampleForm>();
            int prompts = 0;
            d.Answer = (caption, text) =>
            {
                // The user closes the cover at the second prompt.
                if (++prompts == 2) File.Delete(Path.Combine(d.Feed, "device.ini"));
                return DialogResult.OK;
            };
            d.Click(frm, "btnScan");
            d.WaitUntil(() => prompts == 2);
            d.Pump(300);
            Assert.Equal(2, d.Messages.Count);
            Assert.All(d.Messages, m => Assert.StartsWith("Cover Open", m));
            d.Click(frm, "btnScan");
            d.WaitUntil(() => MicrText(frm) != "");
            Assert.Equal(Micr, MicrText(frm));
        }
    }
}
