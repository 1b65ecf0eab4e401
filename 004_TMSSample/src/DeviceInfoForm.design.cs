/*
 * Designer half of DeviceInfoForm. InitializeComponent builds a left group of six label and
 * text-box pairs for device details, a right group of fourteen pairs for maintenance counters, and
 * a Close button, and makes the form a fixed dialog without maximize or minimize buttons. Every
 * text box is ReadOnly, so values arrive only through the Display methods, which also switch
 * Enabled. Layout is suspended while controls are added and resumed at the end. Load, FormClosing
 * and the button's Click are wired to handlers in DeviceInfoForm.cs, whose field names must match
 * the ones declared here.
 */
namespace TMS_Sample
{
    partial class DeviceInfoForm
    {
        /// <summary> 
        /// 必要なデザイナ変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing) {
            // components stays null unless the designer adds a component that needs it, hence the
            // check. base.Dispose runs in every case.
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード

        /// <summary> 
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を 
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.stGroupDeviceInfo = new System.Windows.Forms.GroupBox();
            this.edtDIPocket = new System.Windows.Forms.TextBox();
            this.stDIPocket = new System.Windows.Forms.Label();
            this.edtDISpeed = new System.Windows.Forms.TextBox();
            this.stDISpeed = new System.Windows.Forms.Label();
            this.edtDISerialNumber = new System.Windows.Forms.TextBox();
            this.stDISerialNumber = new System.Windows.Forms.Label();
            this.edtDIManufacture = new System.Windows.Forms.TextBox();
            this.stDIManufacture = new System.Windows.Forms.Label();
            this.edtDIFirmwareVersion = new System.Windows.Forms.TextBox();
            this.stDIFirmwareVersion = new System.Windows.Forms.Label();
            this.edtDIDeviceName = new System.Windows.Forms.TextBox();
            this.stDIDeviceName = new System.Windows.Forms.Label();
            this.stGroupMaintenanceCounter = new System.Windows.Forms.GroupBox();
            this.edtMCDeviceOperationTime = new System.Windows.Forms.TextBox();
            this.stMCDeviceOperationTime = new System.Windows.Forms.Label();
            this.edtMCPocketSelect = new System.Windows.Forms.TextBox();
            this.stMCPocketSelect = new System.Windows.Forms.Label();
            this.edtMCHopper = new System.Windows.Forms.TextBox();
            this.stMCHopper = new System.Windows.Forms.Label();
            this.edtMCAutoCutter = new System.Windows.Forms.TextBox();
            this.stMCAutoCutter = new System.Windows.Forms.Label();
            this.edtMCHeadLineFeeds = new System.Windows.Forms.TextBox();
            this.stMCHeadLineFeeds = new System.Windows.Forms.Label();
            this.edtMCAsfSendingOff = new System.Windows.Forms.TextBox();
            this.stMCAsfSendingOff = new System.Windows.Forms.Label();
            this.edtMCHeadEnergization = new System.Windows.Forms.TextBox();
            this.stMCHeadEnergization = new System.Windows.Forms.Label();
            this.edtMCHeadShotB = new System.Windows.Forms.TextBox();
            this.stMCHeadShotB = new System.Windows.Forms.Label();
            this.edtMCHeadShotA = new System.Windows.Forms.TextBox();
            this.stMCHeadShotA = new System.Windows.Forms.Label();
            this.edtMCMicrRead = new System.Windows.Forms.TextBox();
            this.stMCMicrRead = new System.Windows.Forms.Label();
            this.edtMCPumpOperation = new System.Windows.Forms.TextBox();
            this.stMCPumpOperation = new System.Windows.Forms.Label();
            this.edtMCLineFeeds = new System.Windows.Forms.TextBox();
            this.stMCLineFeeds = new System.Windows.Forms.Label();
            this.edtMCScanedCard = new System.Windows.Forms.TextBox();
            this.stMCScanedCard = new System.Windows.Forms.Label();
            this.edtMCScanedCheck = new System.Windows.Forms.TextBox();
            this.stMCScanedCheck = new System.Windows.Forms.Label();
            this.btnClose = new System.Windows.Forms.Button();
            this.stGroupDeviceInfo.SuspendLayout();
            this.stGroupMaintenanceCounter.SuspendLayout();
            this.SuspendLayout();
            // 
            // stGroupDeviceInfo
            // 
            this.stGroupDeviceInfo.Controls.Add(this.edtDIPocket);
            this.stGroupDeviceInfo.Controls.Add(this.stDIPocket);
            this.stGroupDeviceInfo.Controls.Add(this.edtDISpeed);
            this.stGroupDeviceInfo.Controls.Add(this.stDISpeed);
            this.stGroupDeviceInfo.Controls.Add(this.edtDISerialNumber);
            this.stGroupDeviceInfo.Controls.Add(this.stDISerialNumber);
            this.stGroupDeviceInfo.Controls.Add(this.edtDIManufacture);
            this.stGroupDeviceInfo.Controls.Add(this.stDIManufacture);
            this.stGroupDeviceInfo.Controls.Add(this.edtDIFirmwareVersion);
            this.stGroupDeviceInfo.Controls.Add(this.stDIFirmwareVersion);
            this.stGroupDeviceInfo.Controls.Add(this.edtDIDeviceName);
            this.stGroupDeviceInfo.Controls.Add(this.stDIDeviceName);
            this.stGroupDeviceInfo.Location = new System.Drawing.Point(10, 10);
            this.stGroupDeviceInfo.Name = "stGroupDeviceInfo";
            this.stGroupDeviceInfo.Size = new System.Drawing.Size(226, 170);
            this.stGroupDeviceInfo.TabIndex = 0;
            this.stGroupDeviceInfo.TabStop = false;
            this.stGroupDeviceInfo.Text = "Device Information";
            // 
            // edtDIPocket
            // 
            this.edtDIPocket.Location = new System.Drawing.Point(114, 140);
            this.edtDIPocket.Name = "edtDIPocket";
            this.edtDIPocket.ReadOnly = true;
            this.edtDIPocket.Size = new System.Drawing.Size(100, 19);
            this.edtDIPocket.TabIndex = 11;
            // 
            // stDIPocket
            // 
            this.stDIPocket.AutoSize = true;
            this.stDIPocket.Location = new System.Drawing.Point(6, 143);
            this.stDIPocket.Name = "stDIPocket";
            this.stDIPocket.Size = new System.Drawing.Size(40, 12);
            this.stDIPocket.TabIndex = 10;
            this.stDIPocket.Text = "Pocket";
            // 
            // edtDISpeed
            // 
            this.edtDISpeed.Location = new System.Drawing.Point(114, 115);
            this.edtDISpeed.Name = "edtDISpeed";
            this.edtDISpeed.ReadOnly = true;
            this.edtDISpeed.Size = new System.Drawing.Size(100, 19);
            this.edtDISpeed.TabIndex = 9;
            // 
            // stDISpeed
            // 
            this.stDISpeed.AutoSize = true;
            this.stDISpeed.Location = new System.Drawing.Point(6, 118);
            this.stDISpeed.Name = "stDISpeed";
            this.stDISpeed.Size = new System.Drawing.Size(65, 12);
            this.stDISpeed.TabIndex = 8;
            this.stDISpeed.Text = "Scan Speed";
            // 
            // edtDISerialNumber
            // 
            this.edtDISerialNumber.Location = new System.Drawing.Point(114, 90);
            this.edtDISerialNumber.Name = "edtDISerialNumber";
            this.edtDISerialNumber.ReadOnly = true;
            this.edtDISerialNumber.Size = new System.Drawing.Size(100, 19);
            this.edtDISerialNumber.TabIndex = 7;
            // 
            // stDISerialNumber
            // 
            this.stDISerialNumber.AutoSize = true;
            this.stDISerialNumber.Location = new System.Drawing.Point(6, 93);
            this.stDISerialNumber.Name = "stDISerialNumber";
            this.stDISerialNumber.Size = new System.Drawing.Size(77, 12);
            this.stDISerialNumber.TabIndex = 6;
            this.stDISerialNumber.Text = "Serial Number";
            // 
            // edtDIManufacture
            // 
            this.edtDIManufacture.Location = new System.Drawing.Point(114, 65);
            this.edtDIManufacture.Name = "edtDIManufacture";
            this.edtDIManufacture.ReadOnly = true;
            this.edtDIManufacture.Size = new System.Drawing.Size(100, 19);
            this.edtDIManufacture.TabIndex = 5;
            // 
            // stDIManufacture
            // 
            this.stDIManufacture.AutoSize = true;
            this.stDIManufacture.Location = new System.Drawing.Point(6, 68);
            this.stDIManufacture.Name = "stDIManufacture";
            this.stDIManufacture.Size = new System.Drawing.Size(68, 12);
            this.stDIManufacture.TabIndex = 4;
            this.stDIManufacture.Text = "Manufacture";
            // 
            // edtDIFirmwareVersion
            // 
            this.edtDIFirmwareVersion.Location = new System.Drawing.Point(114, 40);
            this.edtDIFirmwareVersion.Name = "edtDIFirmwareVersion";
            this.edtDIFirmwareVersion.ReadOnly = true;
            this.edtDIFirmwareVersion.Size = new System.Drawing.Size(100, 19);
            this.edtDIFirmwareVersion.TabIndex = 3;
            // 
            // stDIFirmwareVersion
            // 
            this.stDIFirmwareVersion.AutoSize = true;
            this.stDIFirmwareVersion.Location = new System.Drawing.Point(6, 43);
            this.stDIFirmwareVersion.Name = "stDIFirmwareVersion";
            this.stDIFirmwareVersion.Size = new System.Drawing.Size(95, 12);
            this.stDIFirmwareVersion.TabIndex = 2;
            this.stDIFirmwareVersion.Text = "Firmware Version";
            // 
            // edtDIDeviceName
            // 
            this.edtDIDeviceName.Location = new System.Drawing.Point(114, 15);
            this.edtDIDeviceName.Name = "edtDIDeviceName";
            this.edtDIDeviceName.ReadOnly = true;
            this.edtDIDeviceName.Size = new System.Drawing.Size(100, 19);
            this.edtDIDeviceName.TabIndex = 1;
            // 
            // stDIDeviceName
            // 
            this.stDIDeviceName.AutoSize = true;
            this.stDIDeviceName.Location = new System.Drawing.Point(6, 18);
            this.stDIDeviceName.Name = "stDIDeviceName";
            this.stDIDeviceName.Size = new System.Drawing.Size(73, 12);
            this.stDIDeviceName.TabIndex = 0;
            this.stDIDeviceName.Text = "Device Name";
            // 
            // stGroupMaintenanceCounter
            // 
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCDeviceOperationTime);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCDeviceOperationTime);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCPocketSelect);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCPocketSelect);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCHopper);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCHopper);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCAutoCutter);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCAutoCutter);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCHeadLineFeeds);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCHeadLineFeeds);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCAsfSendingOff);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCAsfSendingOff);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCHeadEnergization);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCHeadEnergization);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCHeadShotB);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCHeadShotB);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCHeadShotA);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCHeadShotA);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCMicrRead);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCMicrRead);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCPumpOperation);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCPumpOperation);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCLineFeeds);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCLineFeeds);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCScanedCard);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCScanedCard);
            this.stGroupMaintenanceCounter.Controls.Add(this.edtMCScanedCheck);
            this.stGroupMaintenanceCounter.Controls.Add(this.stMCScanedCheck);
            this.stGroupMaintenanceCounter.Location = new System.Drawing.Point(242, 10);
            this.stGroupMaintenanceCounter.Name = "stGroupMaintenanceCounter";
            this.stGroupMaintenanceCounter.Size = new System.Drawing.Size(305, 376);
            this.stGroupMaintenanceCounter.TabIndex = 1;
            this.stGroupMaintenanceCounter.TabStop = false;
            this.stGroupMaintenanceCounter.Text = "Maintenance Counters";
            // 
            // edtMCDeviceOperationTime
            // 
            this.edtMCDeviceOperationTime.Location = new System.Drawing.Point(192, 345);
            this.edtMCDeviceOperationTime.Name = "edtMCDeviceOperationTime";
            this.edtMCDeviceOperationTime.ReadOnly = true;
            this.edtMCDeviceOperationTime.Size = new System.Drawing.Size(100, 19);
            this.edtMCDeviceOperationTime.TabIndex = 29;
            // 
            // stMCDeviceOperationTime
            // 
            this.stMCDeviceOperationTime.AutoSize = true;
            this.stMCDeviceOperationTime.Location = new System.Drawing.Point(6, 348);
            this.stMCDeviceOperationTime.Name = "stMCDeviceOperationTime";
            this.stMCDeviceOperationTime.Size = new System.Drawing.Size(158, 12);
            this.stMCDeviceOperationTime.TabIndex = 28;
            this.stMCDeviceOperationTime.Text = "Duration of Product Operation";
            // 
            // edtMCPocketSelect
            // 
            this.edtMCPocketSelect.Location = new System.Drawing.Point(192, 320);
            this.edtMCPocketSelect.Name = "edtMCPocketSelect";
            this.edtMCPocketSelect.ReadOnly = true;
            this.edtMCPocketSelect.Size = new System.Drawing.Size(100, 19);
            this.edtMCPocketSelect.TabIndex = 27;
            // 
            // stMCPocketSelect
            // 
            this.stMCPocketSelect.AutoSize = true;
            this.stMCPocketSelect.Location = new System.Drawing.Point(6, 323);
            this.stMCPocketSelect.Name = "stMCPocketSelect";
            this.stMCPocketSelect.Size = new System.Drawing.Size(78, 12);
            this.stMCPocketSelect.TabIndex = 26;
            this.stMCPocketSelect.Text = "Pocket Switch";
            // 
            // edtMCHopper
            // 
            this.edtMCHopper.Location = new System.Drawing.Point(192, 295);
            this.edtMCHopper.Name = "edtMCHopper";
            this.edtMCHopper.ReadOnly = true;
            this.edtMCHopper.Size = new System.Drawing.Size(100, 19);
            this.edtMCHopper.TabIndex = 25;
            // 
            // stMCHopper
            // 
            this.stMCHopper.AutoSize = true;
            this.stMCHopper.Location = new System.Drawing.Point(6, 298);
            this.stMCHopper.Name = "stMCHopper";
            this.stMCHopper.Size = new System.Drawing.Size(106, 12);
            this.stMCHopper.TabIndex = 24;
            this.stMCHopper.Text = "Hopper Open/Close";
            // 
            // edtMCAutoCutter
            // 
            this.edtMCAutoCutter.Location = new System.Drawing.Point(192, 270);
            this.edtMCAutoCutter.Name = "edtMCAutoCutter";
            this.edtMCAutoCutter.ReadOnly = true;
            this.edtMCAutoCutter.Size = new System.Drawing.Size(100, 19);
            this.edtMCAutoCutter.TabIndex = 23;
            // 
            // stMCAutoCutter
            // 
            this.stMCAutoCutter.AutoSize = true;
            this.stMCAutoCutter.Location = new System.Drawing.Point(6, 273);
            this.stMCAutoCutter.Name = "stMCAutoCutter";
            this.stMCAutoCutter.Size = new System.Drawing.Size(90, 12);
            this.stMCAutoCutter.TabIndex = 22;
            this.stMCAutoCutter.Text = "Autocutter Drive";
            // 
            // edtMCHeadLineFeeds
            // 
            this.edtMCHeadLineFeeds.Location = new System.Drawing.Point(192, 245);
            this.edtMCHeadLineFeeds.Name = "edtMCHeadLineFeeds";
            this.edtMCHeadLineFeeds.ReadOnly = true;
            this.edtMCHeadLineFeeds.Size = new System.Drawing.Size(100, 19);
            this.edtMCHeadLineFeeds.TabIndex = 21;
            // 
            // stMCHeadLineFeeds
            // 
            this.stMCHeadLineFeeds.AutoSize = true;
            this.stMCHeadLineFeeds.Location = new System.Drawing.Point(6, 248);
            this.stMCHeadLineFeeds.Name = "stMCHeadLineFeeds";
            this.stMCHeadLineFeeds.Size = new System.Drawing.Size(138, 12);
            this.stMCHeadLineFeeds.TabIndex = 20;
            this.stMCHeadLineFeeds.Text = "Lines Fed (Thermal Head)";
            // 
            // edtMCAsfSendingOff
            // 
            this.edtMCAsfSendingOff.Location = new System.Drawing.Point(192, 220);
            this.edtMCAsfSendingOff.Name = "edtMCAsfSendingOff";
            this.edtMCAsfSendingOff.ReadOnly = true;
            this.edtMCAsfSendingOff.Size = new System.Drawing.Size(100, 19);
            this.edtMCAsfSendingOff.TabIndex = 19;
            // 
            // stMCAsfSendingOff
            // 
            this.stMCAsfSendingOff.AutoSize = true;
            this.stMCAsfSendingOff.Location = new System.Drawing.Point(6, 223);
            this.stMCAsfSendingOff.Name = "stMCAsfSendingOff";
            this.stMCAsfSendingOff.Size = new System.Drawing.Size(93, 12);
            this.stMCAsfSendingOff.TabIndex = 18;
            this.stMCAsfSendingOff.Text = "Check Paper Fed";
            // 
            // edtMCHeadEnergization
            // 
            this.edtMCHeadEnergization.Location = new System.Drawing.Point(192, 195);
            this.edtMCHeadEnergization.Name = "edtMCHeadEnergization";
            this.edtMCHeadEnergization.ReadOnly = true;
            this.edtMCHeadEnergization.Size = new System.Drawing.Size(100, 19);
            this.edtMCHeadEnergization.TabIndex = 17;
            // 
            // stMCHeadEnergization
            // 
            this.stMCHeadEnergization.AutoSize = true;
            this.stMCHeadEnergization.Location = new System.Drawing.Point(6, 198);
            this.stMCHeadEnergization.Name = "stMCHeadEnergization";
            this.stMCHeadEnergization.Size = new System.Drawing.Size(142, 12);
            this.stMCHeadEnergization.TabIndex = 16;
            this.stMCHeadEnergization.Text = "Thermal Head Energization";
            // 
            // edtMCHeadShotB
            // 
            this.edtMCHeadShotB.Location = new System.Drawing.Point(192, 165);
            this.edtMCHeadShotB.Name = "edtMCHeadShotB";
            this.edtMCHeadShotB.ReadOnly = true;
            this.edtMCHeadShotB.Size = new System.Drawing.Size(100, 19);
            this.edtMCHeadShotB.TabIndex = 15;
            // 
            // stMCHeadShotB
            // 
            this.stMCHeadShotB.AutoSize = true;
            this.stMCHeadShotB.Location = new System.Drawing.Point(6, 168);
            this.stMCHeadShotB.Name = "stMCHeadShotB";
            this.stMCHeadShotB.Size = new System.Drawing.Size(69, 12);
            this.stMCHeadShotB.TabIndex = 14;
            this.stMCHeadShotB.Text = "Head shot B";
            // 
            // edtMCHeadShotA
            // 
            this.edtMCHeadShotA.Location = new System.Drawing.Point(192, 140);
            this.edtMCHeadShotA.Name = "edtMCHeadShotA";
            this.edtMCHeadShotA.ReadOnly = true;
            this.edtMCHeadShotA.Size = new System.Drawing.Size(100, 19);
            this.edtMCHeadShotA.TabIndex = 13;
            // 
            // stMCHeadShotA
            // 
            this.stMCHeadShotA.AutoSize = true;
            this.stMCHeadShotA.Location = new System.Drawing.Point(6, 143);
            this.stMCHeadShotA.Name = "stMCHeadShotA";
            this.stMCHeadShotA.Size = new System.Drawing.Size(69, 12);
            this.stMCHeadShotA.TabIndex = 12;
            this.stMCHeadShotA.Text = "Head shot A";
            // 
            // edtMCMicrRead
            // 
            this.edtMCMicrRead.Location = new System.Drawing.Point(192, 115);
            this.edtMCMicrRead.Name = "edtMCMicrRead";
            this.edtMCMicrRead.ReadOnly = true;
            this.edtMCMicrRead.Size = new System.Drawing.Size(100, 19);
            this.edtMCMicrRead.TabIndex = 11;
            // 
            // stMCMicrRead
            // 
            this.stMCMicrRead.AutoSize = true;
            this.stMCMicrRead.Location = new System.Drawing.Point(6, 118);
            this.stMCMicrRead.Name = "stMCMicrRead";
            this.stMCMicrRead.Size = new System.Drawing.Size(65, 12);
            this.stMCMicrRead.TabIndex = 10;
            this.stMCMicrRead.Text = "MICR reads";
            // 
            // edtMCPumpOperation
            // 
            this.edtMCPumpOperation.Location = new System.Drawing.Point(192, 90);
            this.edtMCPumpOperation.Name = "edtMCPumpOperation";
            this.edtMCPumpOperation.ReadOnly = true;
            this.edtMCPumpOperation.Size = new System.Drawing.Size(100, 19);
            this.edtMCPumpOperation.TabIndex = 9;
            // 
            // stMCPumpOperation
            // 
            this.stMCPumpOperation.AutoSize = true;
            this.stMCPumpOperation.Location = new System.Drawing.Point(6, 93);
            this.stMCPumpOperation.Name = "stMCPumpOperation";
            this.stMCPumpOperation.Size = new System.Drawing.Size(92, 12);
            this.stMCPumpOperation.TabIndex = 8;
            this.stMCPumpOperation.Text = "Pump Operations";
            // 
            // edtMCLineFeeds
            // 
            this.edtMCLineFeeds.Location = new System.Drawing.Point(192, 65);
            this.edtMCLineFeeds.Name = "edtMCLineFeeds";
            this.edtMCLineFeeds.ReadOnly = true;
            this.edtMCLineFeeds.Size = new System.Drawing.Size(100, 19);
            this.edtMCLineFeeds.TabIndex = 7;
            // 
            // stMCLineFeeds
            // 
            this.stMCLineFeeds.AutoSize = true;
            this.stMCLineFeeds.Location = new System.Drawing.Point(6, 68);
            this.stMCLineFeeds.Name = "stMCLineFeeds";
            this.stMCLineFeeds.Size = new System.Drawing.Size(120, 12);
            this.stMCLineFeeds.TabIndex = 6;
            this.stMCLineFeeds.Text = "Lines Fed (Roll Paper)";
            // 
            // edtMCScanedCard
            // 
            this.edtMCScanedCard.Location = new System.Drawing.Point(192, 40);
            this.edtMCScanedCard.Name = "edtMCScanedCard";
            this.edtMCScanedCard.ReadOnly = true;
            this.edtMCScanedCard.Size = new System.Drawing.Size(100, 19);
            this.edtMCScanedCard.TabIndex = 5;
            // 
            // stMCScanedCard
            // 
            this.stMCScanedCard.AutoSize = true;
            this.stMCScanedCard.Location = new System.Drawing.Point(6, 43);
            this.stMCScanedCard.Name = "stMCScanedCard";
            this.stMCScanedCard.Size = new System.Drawing.Size(76, 12);
            this.stMCScanedCard.TabIndex = 4;
            this.stMCScanedCard.Text = "Card Scanned";
            // 
            // edtMCScanedCheck
            // 
            this.edtMCScanedCheck.Location = new System.Drawing.Point(192, 15);
            this.edtMCScanedCheck.Name = "edtMCScanedCheck";
            this.edtMCScanedCheck.ReadOnly = true;
            this.edtMCScanedCheck.Size = new System.Drawing.Size(100, 19);
            this.edtMCScanedCheck.TabIndex = 3;
            // 
            // stMCScanedCheck
            // 
            this.stMCScanedCheck.AutoSize = true;
            this.stMCScanedCheck.Location = new System.Drawing.Point(6, 18);
            this.stMCScanedCheck.Name = "stMCScanedCheck";
            this.stMCScanedCheck.Size = new System.Drawing.Size(117, 12);
            this.stMCScanedCheck.TabIndex = 2;
            this.stMCScanedCheck.Text = "Check Paper Scanned";
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(236, 392);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 2;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // DeviceInfoForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(562, 421);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.stGroupMaintenanceCounter);
            this.Controls.Add(this.stGroupDeviceInfo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DeviceInfoForm";
            this.Text = "Device Information";
            this.Load += new System.EventHandler(this.DeviceInfoForm_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.DeviceInfoForm_FormClosing);
            this.stGroupDeviceInfo.ResumeLayout(false);
            this.stGroupDeviceInfo.PerformLayout();
            this.stGroupMaintenanceCounter.ResumeLayout(false);
            this.stGroupMaintenanceCounter.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        /// <summary>
        /// for DI.
        /// </summary>
        private System.Windows.Forms.GroupBox stGroupDeviceInfo;

        /// <summary>
        /// Device-information rows: DisplayDeviceInfo fills each TextBox (edt), and each Label (st)
        /// is the caption for its box.
        /// </summary>
        private System.Windows.Forms.TextBox edtDIPocket;
        private System.Windows.Forms.Label stDIPocket;
        private System.Windows.Forms.TextBox edtDISpeed;
        private System.Windows.Forms.Label stDISpeed;
        private System.Windows.Forms.TextBox edtDISerialNumber;
        private System.Windows.Forms.Label stDISerialNumber;
        private System.Windows.Forms.TextBox edtDIManufacture;
        private System.Windows.Forms.Label stDIManufacture;
        private System.Windows.Forms.TextBox edtDIFirmwareVersion;
        private System.Windows.Forms.Label stDIFirmwareVersion;
        private System.Windows.Forms.TextBox edtDIDeviceName;
        private System.Windows.Forms.Label stDIDeviceName;

        /// <summary>
        /// for MC.
        /// </summary>
        private System.Windows.Forms.GroupBox stGroupMaintenanceCounter;

        /// <summary>
        /// Maintenance-counter rows. DisplayIntOnEdit takes one TextBox and its matching Label and
        /// enables or disables the pair together.
        /// </summary>
        private System.Windows.Forms.TextBox edtMCDeviceOperationTime;
        private System.Windows.Forms.Label stMCDeviceOperationTime;
        private System.Windows.Forms.TextBox edtMCPocketSelect;
        private System.Windows.Forms.Label stMCPocketSelect;
        private System.Windows.Forms.TextBox edtMCHopper;
        private System.Windows.Forms.Label stMCHopper;
        private System.Windows.Forms.TextBox edtMCAutoCutter;
        private System.Windows.Forms.Label stMCAutoCutter;
        private System.Windows.Forms.TextBox edtMCHeadLineFeeds;
        private System.Windows.Forms.Label stMCHeadLineFeeds;
        private System.Windows.Forms.TextBox edtMCAsfSendingOff;
        private System.Windows.Forms.Label stMCAsfSendingOff;
        private System.Windows.Forms.TextBox edtMCHeadEnergization;
        private System.Windows.Forms.Label stMCHeadEnergization;
        private System.Windows.Forms.TextBox edtMCHeadShotB;
        private System.Windows.Forms.Label stMCHeadShotB;
        private System.Windows.Forms.TextBox edtMCHeadShotA;
        private System.Windows.Forms.Label stMCHeadShotA;
        private System.Windows.Forms.TextBox edtMCMicrRead;
        private System.Windows.Forms.Label stMCMicrRead;
        private System.Windows.Forms.TextBox edtMCPumpOperation;
        private System.Windows.Forms.Label stMCPumpOperation;
        private System.Windows.Forms.TextBox edtMCLineFeeds;
        private System.Windows.Forms.Label stMCLineFeeds;
        private System.Windows.Forms.TextBox edtMCScanedCard;
        private System.Windows.Forms.Label stMCScanedCard;
        private System.Windows.Forms.TextBox edtMCScanedCheck;
        private System.Windows.Forms.Label stMCScanedCheck;

        /// <summary>
        /// Its Click handler only hides the form.
        /// </summary>
        private System.Windows.Forms.Button btnClose;
    }
}
