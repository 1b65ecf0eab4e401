using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using TMS_Sample.Tests;
using Xunit;

namespace TMS_Sample.Tests003
{
    /// <summary>
    /// The jobs of part 003's TMS_SampleForm, run through its buttons against the driver stand-in.
    /// </summary>
    public class FormTests : IDisposable
    {
        readonly FormDriver d = new FormDriver();

        public void Dispose() => d.Dispose();

        [Fact]
        public void StartFindsTheDevice()
        {
            var frm = d.Start<TMS_SampleForm>();
            Assert.True(frm.Visible);
            Assert.Equal("Cancel", FormDriver.Member<Button>(frm, "btnScanCancel").Text);
            Assert.Empty(d.Messages);
        }

        [Fact]
        public void StartWithoutDeviceOffersRetryAndCancelCloses()
        {
            Directory.Delete(d.Feed);
            d.Answer = (caption, text) => DialogResult.Cancel;
            var frm = d.Start<TMS_SampleForm>();
            Assert.StartsWith("ERR_NO_PRINTER", Assert.Single(d.Messages));
            Assert.True(frm.IsDisposed);
        }

        [Fact]
        public void ScanCheckShowsNothingAndPutsTheCheckInThePocket()
        {
            d.AddDocument("a", "MICR=t123456780t 1234o");
            var frm = d.Start<TMS_SampleForm>();
            d.Click(frm, "btnScan");
            d.WaitUntil(() => d.Pocket("main").Length == 2);
            d.Pump(300);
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
            d.AddDocument("a");
            d.SetDeviceIni("CoverOpen=1");
            var frm = d.Start<TMS_SampleForm>();
            d.Answer = (caption, text) =>
            {
                File.Delete(Path.Combine(d.Feed, "device.ini"));
                return DialogResult.OK;
            };
            d.Click(frm, "btnScan");
            d.WaitUntil(() => d.Messages.Count > 0);
            d.Pump(300);
            Assert.StartsWith("Cover Open", Assert.Single(d.Messages));
        }

        [Fact]
        public void PaperJamPromptsUntilTheJammedCheckIsRemoved()
        {
            d.AddDocument("a", "JAM=1");
            var frm = d.Start<TMS_SampleForm>();
            int prompts = 0;
            d.Answer = (caption, text) =>
            {
                // The jammed check is taken out at the second prompt.
                if (++prompts == 2)
                    foreach (var file in Directory.GetFiles(Path.Combine(d.Feed, "jam"))) File.Delete(file);
                return DialogResult.OK;
            };
            d.Click(frm, "btnScan");
            d.WaitUntil(() => prompts == 2);
            d.Pump(300);
            Assert.Equal(2, d.Messages.Count(m => m.StartsWith("Paper Jam")));
        }

        [Fact]
        public void ExitClosesTheProgramWithoutAnError()
        {
            var frm = d.Start<TMS_SampleForm>();
            d.Click(frm, "btnExit");
            Assert.True(frm.IsDisposed);
            Assert.Empty(d.Messages);
        }
    }
}
