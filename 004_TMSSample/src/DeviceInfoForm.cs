/*
 * Fills and manages the dialog that shows one device's details and its maintenance counters.
 * DisplayDeviceInfo copies the strings from a CDeviceInfo and decodes the pocket count and scan
 * speed from the first type ID byte. DisplayMaintenanceCounter sends each counter through
 * DisplayIntOnEdit, which turns a negative value into a disabled "N/A" row. When the user closes
 * the window it is hidden rather than closed, so the same instance and its last shown values are
 * reused for the next display.
 */
using System;
using System.Windows.Forms;

namespace TMS_Sample
{
    //DeviceInfoForm provides a set of device and maintenance counter information
    public partial class DeviceInfoForm : System.Windows.Forms.Form
    {
        public DeviceInfoForm()
        {
            InitializeComponent();
        }

        private void DeviceInfoForm_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// A user close becomes Hide plus Cancel, so the form object stays alive for later Display
        /// calls. Closes for other reasons, such as application exit, are left to proceed.
        /// </summary>
        private void DeviceInfoForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            //Avoid system closing
            if (e.CloseReason == CloseReason.UserClosing)
            {
                Hide();
                e.Cancel = true;
            }
        }

        //set device information on form edit
        public void DisplayDeviceInfo(CDeviceInfo objDeviceInfo)
        {
            // A null argument leaves every box showing whatever it held before.
            if (objDeviceInfo == null)
            {
                return;
            }

            //show device name
            edtDIDeviceName.Text = objDeviceInfo.GetDeviceName().ToString();
            //show firmware version
            edtDIFirmwareVersion.Text = objDeviceInfo.GetFirmVersion().ToString();
            //show manufacture
            edtDIManufacture.Text = objDeviceInfo.GetManufacture().ToString();
            //show serial number
            edtDISerialNumber.Text = objDeviceInfo.GetSerialNumber().ToString();
            //show pocket
            if ((objDeviceInfo.GetTypeIdB()[0] & 0x02)
                == 0x02)
            {
                // Bit 0x02 of the first type ID byte picks the pocket count: 0x12 & 0x02 equals
                // 0x02 and gives "2 pocket", while a byte of 0x10 gives "1 pocket".
                edtDIPocket.Text = "2 pocket";
            }
            else
            {
                edtDIPocket.Text = "1 pocket";
            }
            //show scan speed
            if ((objDeviceInfo.GetTypeIdB()[0] & 0x10)
                == 0x10)
            {
                // 0x10 is tested before 0x08, so a byte of 0x18 shows 200DPM. When neither bit is
                // set the speed box is not written and keeps its previous text.
                edtDISpeed.Text = "200DPM";
            }
            else if ((objDeviceInfo.GetTypeIdB()[0] & 0x08)
                == 0x08)
            {
                edtDISpeed.Text = "110DPM";
            }
        }

        //show maintenance counter on form edit
        public void DisplayMaintenanceCounter(CMaintenanceCounter objMaintenanceCounter)
        {
            // A null argument returns before any row is touched.
            if (objMaintenanceCounter == null)
            {
                return;
            }

            //scanned check paper
            DisplayIntOnEdit(edtMCScanedCheck, stMCScanedCheck, objMaintenanceCounter.GetImageScannedCheckPaper());

            //scanned card
            DisplayIntOnEdit(edtMCScanedCard, stMCScanedCard, objMaintenanceCounter.GetImageScannedCard());

            //roll paper lf
            DisplayIntOnEdit(edtMCLineFeeds, stMCLineFeeds, objMaintenanceCounter.GetLineFeeds());

            //pump operation
            DisplayIntOnEdit(edtMCPumpOperation, stMCPumpOperation, objMaintenanceCounter.GetPumpOperation());

            //micr reads
            DisplayIntOnEdit(edtMCMicrRead, stMCMicrRead, objMaintenanceCounter.GetMicrReads());

            //head shot a
            DisplayIntOnEdit(edtMCHeadShotA, stMCHeadShotA, objMaintenanceCounter.GetHeadShotA());

            //head shot b
            DisplayIntOnEdit(edtMCHeadShotB, stMCHeadShotB, objMaintenanceCounter.GetHeadShotB());

            //thermal head energization
            DisplayIntOnEdit(edtMCHeadEnergization, stMCHeadEnergization, objMaintenanceCounter.GetHeadEnergization());

            //check paper fed
            DisplayIntOnEdit(edtMCAsfSendingOff, stMCAsfSendingOff, objMaintenanceCounter.GetAsfSendingOff());

            //thermal head lf
            DisplayIntOnEdit(edtMCHeadLineFeeds, stMCHeadLineFeeds, objMaintenanceCounter.GetHeadLineFeeds());

            //autocutter drive
            DisplayIntOnEdit(edtMCAutoCutter, stMCAutoCutter, objMaintenanceCounter.GetAutoCutter());

            //hopper open/close
            DisplayIntOnEdit(edtMCHopper, stMCHopper, objMaintenanceCounter.GetHopper());

            //pocket select
            DisplayIntOnEdit(edtMCPocketSelect, stMCPocketSelect, objMaintenanceCounter.GetPocketSelect());

            //device operation time
            DisplayIntOnEdit(edtMCDeviceOperationTime, stMCDeviceOperationTime, objMaintenanceCounter.GetDeviceOperationTime());

        }

        //set edit and state on form
        private void DisplayIntOnEdit(TextBox edt,
                                     Label st,
                                     int n)
        {
            // A negative counter marks an unsupported item: -1 disables both the label and the box
            // and shows "N/A", while 0 is a real count and shows "0". Enabled is set in both
            // branches because the form is reused, so a row disabled for one device is enabled
            // again for the next.
            if (n >= 0)
            {
                st.Enabled = true;
                edt.Enabled = true;
                edt.Text = n.ToString();
            }
            else
            {
                st.Enabled = false;
                edt.Enabled = false;
                edt.Text = "N/A";  //not support
            }
        }

        /// <summary>
        /// Hides the form, as the user-close path in DeviceInfoForm_FormClosing does, so the
        /// instance is kept.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            Hide();
        }
    }
}
