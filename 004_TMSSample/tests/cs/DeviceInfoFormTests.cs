using System.Reflection;
using System.Windows.Forms;
using TMS_Sample.TMS_Sample;
using Xunit;

namespace TMS_Sample.Tests
{
    /// <summary>
    /// The C# DeviceInfoForm showing what the VB program reads: a CDeviceInfo and a
    /// CMaintenanceCounter.
    /// </summary>
    public class DeviceInfoFormTests
    {
        static T Field<T>(object obj, string name)
        {
            return (T)obj.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(obj);
        }

        [Fact]
        public void ShowsTheDeviceInfoAndTheCountersAndCloseOnlyHides()
        {
            var info = new CDeviceInfo();
            info.SetDeviceName("Desk scanner");
            info.SetFirmVersion("1.00");
            info.SetManufacture("Maker");
            info.SetSerialNumber("SN42");
            info.SetTypeIdB(new byte[] { 0x12 });
            var counter = new CMaintenanceCounter();
            counter.SetImageScannedCheckPaper(3);
            counter.SetLineFeeds(-1);

            using (var form = new DeviceInfoForm())
            {
                form.Show();
                form.DisplayDeviceInfo(info);
                form.DisplayMaintenanceCounter(counter);
                Assert.Equal("Desk scanner", Field<TextBox>(form, "edtDIDeviceName").Text);
                Assert.Equal("SN42", Field<TextBox>(form, "edtDISerialNumber").Text);
                Assert.Equal("2 pocket", Field<TextBox>(form, "edtDIPocket").Text);
                Assert.Equal("200DPM", Field<TextBox>(form, "edtDISpeed").Text);
                Assert.Equal("3", Field<TextBox>(form, "edtMCScanedCheck").Text);
                Assert.Equal("N/A", Field<TextBox>(form, "edtMCLineFeeds").Text);
                Assert.False(Field<Label>(form, "stMCLineFeeds").Enabled);

                Field<Button>(form, "btnClose").PerformClick();
                Assert.False(form.Visible);
                Assert.False(form.IsDisposed);
            }
        }
    }
}
