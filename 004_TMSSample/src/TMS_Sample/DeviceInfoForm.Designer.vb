Namespace TMS_Sample.TMS_Sample
Partial Class DeviceInfoForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    Private Sub InitializeComponent()
        Me.stGroupDeviceInfo = New System.Windows.Forms.GroupBox()
        Me.edtDIPocket = New System.Windows.Forms.TextBox()
        Me.stDIPocket = New System.Windows.Forms.Label()
        Me.edtDISpeed = New System.Windows.Forms.TextBox()
        Me.stDISpeed = New System.Windows.Forms.Label()
        Me.edtDISerialNumber = New System.Windows.Forms.TextBox()
        Me.stDISerialNumber = New System.Windows.Forms.Label()
        Me.edtDIManufacture = New System.Windows.Forms.TextBox()
        Me.stDIManufacture = New System.Windows.Forms.Label()
        Me.edtDIFirmwareVersion = New System.Windows.Forms.TextBox()
        Me.stDIFirmwareVersion = New System.Windows.Forms.Label()
        Me.edtDIDeviceName = New System.Windows.Forms.TextBox()
        Me.stDIDeviceName = New System.Windows.Forms.Label()
        Me.stGroupMaintenanceCounter = New System.Windows.Forms.GroupBox()
        Me.edtMCDeviceOperationTime = New System.Windows.Forms.TextBox()
        Me.stMCDeviceOperationTime = New System.Windows.Forms.Label()
        Me.edtMCPocketSelect = New System.Windows.Forms.TextBox()
        Me.stMCPocketSelect = New System.Windows.Forms.Label()
        Me.edtMCHopper = New System.Windows.Forms.TextBox()
        Me.stMCHopper = New System.Windows.Forms.Label()
        Me.edtMCAutoCutter = New System.Windows.Forms.TextBox()
        Me.stMCAutoCutter = New System.Windows.Forms.Label()
        Me.edtMCHeadLineFeeds = New System.Windows.Forms.TextBox()
        Me.stMCHeadLineFeeds = New System.Windows.Forms.Label()
        Me.edtMCAsfSendingOff = New System.Windows.Forms.TextBox()
        Me.stMCAsfSendingOff = New System.Windows.Forms.Label()
        Me.edtMCHeadEnergization = New System.Windows.Forms.TextBox()
        Me.stMCHeadEnergization = New System.Windows.Forms.Label()
        Me.edtMCHeadShotB = New System.Windows.Forms.TextBox()
        Me.stMCHeadShotB = New System.Windows.Forms.Label()
        Me.edtMCHeadShotA = New System.Windows.Forms.TextBox()
        Me.stMCHeadShotA = New System.Windows.Forms.Label()
        Me.edtMCMicrRead = New System.Windows.Forms.TextBox()
        Me.stMCMicrRead = New System.Windows.Forms.Label()
        Me.edtMCPumpOperation = New System.Windows.Forms.TextBox()
        Me.stMCPumpOperation = New System.Windows.Forms.Label()
        Me.edtMCLineFeeds = New System.Windows.Forms.TextBox()
        Me.stMCLineFeeds = New System.Windows.Forms.Label()
        Me.edtMCScanedCard = New System.Windows.Forms.TextBox()
        Me.stMCScanedCard = New System.Windows.Forms.Label()
        Me.edtMCScanedCheck = New System.Windows.Forms.TextBox()
        Me.stMCScanedCheck = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.stGroupDeviceInfo.SuspendLayout()
        Me.stGroupMaintenanceCounter.SuspendLayout()
        Me.SuspendLayout()
        '
        'stGroupDeviceInfo
        '
        Me.stGroupDeviceInfo.Controls.Add(Me.edtDIPocket)
        Me.stGroupDeviceInfo.Controls.Add(Me.stDIPocket)
        Me.stGroupDeviceInfo.Controls.Add(Me.edtDISpeed)
        Me.stGroupDeviceInfo.Controls.Add(Me.stDISpeed)
        Me.stGroupDeviceInfo.Controls.Add(Me.edtDISerialNumber)
        Me.stGroupDeviceInfo.Controls.Add(Me.stDISerialNumber)
        Me.stGroupDeviceInfo.Controls.Add(Me.edtDIManufacture)
        Me.stGroupDeviceInfo.Controls.Add(Me.stDIManufacture)
        Me.stGroupDeviceInfo.Controls.Add(Me.edtDIFirmwareVersion)
        Me.stGroupDeviceInfo.Controls.Add(Me.stDIFirmwareVersion)
        Me.stGroupDeviceInfo.Controls.Add(Me.edtDIDeviceName)
        Me.stGroupDeviceInfo.Controls.Add(Me.stDIDeviceName)
        Me.stGroupDeviceInfo.Location = New System.Drawing.Point(10, 10)
        Me.stGroupDeviceInfo.Name = "stGroupDeviceInfo"
        Me.stGroupDeviceInfo.Size = New System.Drawing.Size(226, 170)
        Me.stGroupDeviceInfo.TabIndex = 0
        Me.stGroupDeviceInfo.TabStop = False
        Me.stGroupDeviceInfo.Text = "Device Information"
        '
        'edtDIPocket
        '
        Me.edtDIPocket.Location = New System.Drawing.Point(114, 140)
        Me.edtDIPocket.Name = "edtDIPocket"
        Me.edtDIPocket.ReadOnly = True
        Me.edtDIPocket.Size = New System.Drawing.Size(100, 19)
        Me.edtDIPocket.TabIndex = 11
        '
        'stDIPocket
        '
        Me.stDIPocket.AutoSize = True
        Me.stDIPocket.Location = New System.Drawing.Point(6, 143)
        Me.stDIPocket.Name = "stDIPocket"
        Me.stDIPocket.Size = New System.Drawing.Size(40, 12)
        Me.stDIPocket.TabIndex = 10
        Me.stDIPocket.Text = "Pocket"
        '
        'edtDISpeed
        '
        Me.edtDISpeed.Location = New System.Drawing.Point(114, 115)
        Me.edtDISpeed.Name = "edtDISpeed"
        Me.edtDISpeed.ReadOnly = True
        Me.edtDISpeed.Size = New System.Drawing.Size(100, 19)
        Me.edtDISpeed.TabIndex = 9
        '
        'stDISpeed
        '
        Me.stDISpeed.AutoSize = True
        Me.stDISpeed.Location = New System.Drawing.Point(6, 118)
        Me.stDISpeed.Name = "stDISpeed"
        Me.stDISpeed.Size = New System.Drawing.Size(65, 12)
        Me.stDISpeed.TabIndex = 8
        Me.stDISpeed.Text = "Scan Speed"
        '
        'edtDISerialNumber
        '
        Me.edtDISerialNumber.Location = New System.Drawing.Point(114, 90)
        Me.edtDISerialNumber.Name = "edtDISerialNumber"
        Me.edtDISerialNumber.ReadOnly = True
        Me.edtDISerialNumber.Size = New System.Drawing.Size(100, 19)
        Me.edtDISerialNumber.TabIndex = 7
        '
        'stDISerialNumber
        '
        Me.stDISerialNumber.AutoSize = True
        Me.stDISerialNumber.Location = New System.Drawing.Point(6, 93)
        Me.stDISerialNumber.Name = "stDISerialNumber"
        Me.stDISerialNumber.Size = New System.Drawing.Size(77, 12)
        Me.stDISerialNumber.TabIndex = 6
        Me.stDISerialNumber.Text = "Serial Number"
        '
        'edtDIManufacture
        '
        Me.edtDIManufacture.Location = New System.Drawing.Point(114, 65)
        Me.edtDIManufacture.Name = "edtDIManufacture"
        Me.edtDIManufacture.ReadOnly = True
        Me.edtDIManufacture.Size = New System.Drawing.Size(100, 19)
        Me.edtDIManufacture.TabIndex = 5
        '
        'stDIManufacture
        '
        Me.stDIManufacture.AutoSize = True
        Me.stDIManufacture.Location = New System.Drawing.Point(6, 68)
        Me.stDIManufacture.Name = "stDIManufacture"
        Me.stDIManufacture.Size = New System.Drawing.Size(68, 12)
        Me.stDIManufacture.TabIndex = 4
        Me.stDIManufacture.Text = "Manufacture"
        '
        'edtDIFirmwareVersion
        '
        Me.edtDIFirmwareVersion.Location = New System.Drawing.Point(114, 40)
        Me.edtDIFirmwareVersion.Name = "edtDIFirmwareVersion"
        Me.edtDIFirmwareVersion.ReadOnly = True
        Me.edtDIFirmwareVersion.Size = New System.Drawing.Size(100, 19)
        Me.edtDIFirmwareVersion.TabIndex = 3
        '
        'stDIFirmwareVersion
        '
        Me.stDIFirmwareVersion.AutoSize = True
        Me.stDIFirmwareVersion.Location = New System.Drawing.Point(6, 43)
        Me.stDIFirmwareVersion.Name = "stDIFirmwareVersion"
        Me.stDIFirmwareVersion.Size = New System.Drawing.Size(95, 12)
        Me.stDIFirmwareVersion.TabIndex = 2
        Me.stDIFirmwareVersion.Text = "Firmware Version"
        '
        'edtDIDeviceName
        '
        Me.edtDIDeviceName.Location = New System.Drawing.Point(114, 15)
        Me.edtDIDeviceName.Name = "edtDIDeviceName"
        Me.edtDIDeviceName.ReadOnly = True
        Me.edtDIDeviceName.Size = New System.Drawing.Size(100, 19)
        Me.edtDIDeviceName.TabIndex = 1
        '
        'stDIDeviceName
        '
        Me.stDIDeviceName.AutoSize = True
        Me.stDIDeviceName.Location = New System.Drawing.Point(6, 18)
        Me.stDIDeviceName.Name = "stDIDeviceName"
        Me.stDIDeviceName.Size = New System.Drawing.Size(73, 12)
        Me.stDIDeviceName.TabIndex = 0
        Me.stDIDeviceName.Text = "Device Name"
        '
        'stGroupMaintenanceCounter
        '
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCDeviceOperationTime)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCDeviceOperationTime)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCPocketSelect)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCPocketSelect)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCHopper)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCHopper)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCAutoCutter)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCAutoCutter)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCHeadLineFeeds)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCHeadLineFeeds)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCAsfSendingOff)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCAsfSendingOff)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCHeadEnergization)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCHeadEnergization)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCHeadShotB)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCHeadShotB)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCHeadShotA)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCHeadShotA)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCMicrRead)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCMicrRead)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCPumpOperation)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCPumpOperation)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCLineFeeds)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCLineFeeds)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCScanedCard)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCScanedCard)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.edtMCScanedCheck)
        Me.stGroupMaintenanceCounter.Controls.Add(Me.stMCScanedCheck)
        Me.stGroupMaintenanceCounter.Location = New System.Drawing.Point(242, 10)
        Me.stGroupMaintenanceCounter.Name = "stGroupMaintenanceCounter"
        Me.stGroupMaintenanceCounter.Size = New System.Drawing.Size(305, 376)
        Me.stGroupMaintenanceCounter.TabIndex = 1
        Me.stGroupMaintenanceCounter.TabStop = False
        Me.stGroupMaintenanceCounter.Text = "Maintenance Counters"
        '
        'edtMCDeviceOperationTime
        '
        Me.edtMCDeviceOperationTime.Location = New System.Drawing.Point(192, 345)
        Me.edtMCDeviceOperationTime.Name = "edtMCDeviceOperationTime"
        Me.edtMCDeviceOperationTime.ReadOnly = True
        Me.edtMCDeviceOperationTime.Size = New System.Drawing.Size(100, 19)
        Me.edtMCDeviceOperationTime.TabIndex = 29
        '
        'stMCDeviceOperationTime
        '
        Me.stMCDeviceOperationTime.AutoSize = True
        Me.stMCDeviceOperationTime.Location = New System.Drawing.Point(6, 348)
        Me.stMCDeviceOperationTime.Name = "stMCDeviceOperationTime"
        Me.stMCDeviceOperationTime.Size = New System.Drawing.Size(158, 12)
        Me.stMCDeviceOperationTime.TabIndex = 28
        Me.stMCDeviceOperationTime.Text = "Duration of Product Operation"
        '
        'edtMCPocketSelect
        '
        Me.edtMCPocketSelect.Location = New System.Drawing.Point(192, 320)
        Me.edtMCPocketSelect.Name = "edtMCPocketSelect"
        Me.edtMCPocketSelect.ReadOnly = True
        Me.edtMCPocketSelect.Size = New System.Drawing.Size(100, 19)
        Me.edtMCPocketSelect.TabIndex = 27
        '
        'stMCPocketSelect
        '
        Me.stMCPocketSelect.AutoSize = True
        Me.stMCPocketSelect.Location = New System.Drawing.Point(6, 323)
        Me.stMCPocketSelect.Name = "stMCPocketSelect"
        Me.stMCPocketSelect.Size = New System.Drawing.Size(78, 12)
        Me.stMCPocketSelect.TabIndex = 26
        Me.stMCPocketSelect.Text = "Pocket Switch"
        '
        'edtMCHopper
        '
        Me.edtMCHopper.Location = New System.Drawing.Point(192, 295)
        Me.edtMCHopper.Name = "edtMCHopper"
        Me.edtMCHopper.ReadOnly = True
        Me.edtMCHopper.Size = New System.Drawing.Size(100, 19)
        Me.edtMCHopper.TabIndex = 25
        '
        'stMCHopper
        '
        Me.stMCHopper.AutoSize = True
        Me.stMCHopper.Location = New System.Drawing.Point(6, 298)
        Me.stMCHopper.Name = "stMCHopper"
        Me.stMCHopper.Size = New System.Drawing.Size(106, 12)
        Me.stMCHopper.TabIndex = 24
        Me.stMCHopper.Text = "Hopper Open/Close"
        '
        'edtMCAutoCutter
        '
        Me.edtMCAutoCutter.Location = New System.Drawing.Point(192, 270)
        Me.edtMCAutoCutter.Name = "edtMCAutoCutter"
        Me.edtMCAutoCutter.ReadOnly = True
        Me.edtMCAutoCutter.Size = New System.Drawing.Size(100, 19)
        Me.edtMCAutoCutter.TabIndex = 23
        '
        'stMCAutoCutter
        '
        Me.stMCAutoCutter.AutoSize = True
        Me.stMCAutoCutter.Location = New System.Drawing.Point(6, 273)
        Me.stMCAutoCutter.Name = "stMCAutoCutter"
        Me.stMCAutoCutter.Size = New System.Drawing.Size(90, 12)
        Me.stMCAutoCutter.TabIndex = 22
        Me.stMCAutoCutter.Text = "Autocutter Drive"
        '
        'edtMCHeadLineFeeds
        '
        Me.edtMCHeadLineFeeds.Location = New System.Drawing.Point(192, 245)
        Me.edtMCHeadLineFeeds.Name = "edtMCHeadLineFeeds"
        Me.edtMCHeadLineFeeds.ReadOnly = True
        Me.edtMCHeadLineFeeds.Size = New System.Drawing.Size(100, 19)
        Me.edtMCHeadLineFeeds.TabIndex = 21
        '
        'stMCHeadLineFeeds
        '
        Me.stMCHeadLineFeeds.AutoSize = True
        Me.stMCHeadLineFeeds.Location = New System.Drawing.Point(6, 248)
        Me.stMCHeadLineFeeds.Name = "stMCHeadLineFeeds"
        Me.stMCHeadLineFeeds.Size = New System.Drawing.Size(138, 12)
        Me.stMCHeadLineFeeds.TabIndex = 20
        Me.stMCHeadLineFeeds.Text = "Lines Fed (Thermal Head)"
        '
        'edtMCAsfSendingOff
        '
        Me.edtMCAsfSendingOff.Location = New System.Drawing.Point(192, 220)
        Me.edtMCAsfSendingOff.Name = "edtMCAsfSendingOff"
        Me.edtMCAsfSendingOff.ReadOnly = True
        Me.edtMCAsfSendingOff.Size = New System.Drawing.Size(100, 19)
        Me.edtMCAsfSendingOff.TabIndex = 19
        '
        'stMCAsfSendingOff
        '
        Me.stMCAsfSendingOff.AutoSize = True
        Me.stMCAsfSendingOff.Location = New System.Drawing.Point(6, 223)
        Me.stMCAsfSendingOff.Name = "stMCAsfSendingOff"
        Me.stMCAsfSendingOff.Size = New System.Drawing.Size(93, 12)
        Me.stMCAsfSendingOff.TabIndex = 18
        Me.stMCAsfSendingOff.Text = "Check Paper Fed"
        '
        'edtMCHeadEnergization
        '
        Me.edtMCHeadEnergization.Location = New System.Drawing.Point(192, 195)
        Me.edtMCHeadEnergization.Name = "edtMCHeadEnergization"
        Me.edtMCHeadEnergization.ReadOnly = True
        Me.edtMCHeadEnergization.Size = New System.Drawing.Size(100, 19)
        Me.edtMCHeadEnergization.TabIndex = 17
        '
        'stMCHeadEnergization
        '
        Me.stMCHeadEnergization.AutoSize = True
        Me.stMCHeadEnergization.Location = New System.Drawing.Point(6, 198)
        Me.stMCHeadEnergization.Name = "stMCHeadEnergization"
        Me.stMCHeadEnergization.Size = New System.Drawing.Size(142, 12)
        Me.stMCHeadEnergization.TabIndex = 16
        Me.stMCHeadEnergization.Text = "Thermal Head Energization"
        '
        'edtMCHeadShotB
        '
        Me.edtMCHeadShotB.Location = New System.Drawing.Point(192, 165)
        Me.edtMCHeadShotB.Name = "edtMCHeadShotB"
        Me.edtMCHeadShotB.ReadOnly = True
        Me.edtMCHeadShotB.Size = New System.Drawing.Size(100, 19)
        Me.edtMCHeadShotB.TabIndex = 15
        '
        'stMCHeadShotB
        '
        Me.stMCHeadShotB.AutoSize = True
        Me.stMCHeadShotB.Location = New System.Drawing.Point(6, 168)
        Me.stMCHeadShotB.Name = "stMCHeadShotB"
        Me.stMCHeadShotB.Size = New System.Drawing.Size(69, 12)
        Me.stMCHeadShotB.TabIndex = 14
        Me.stMCHeadShotB.Text = "Head shot B"
        '
        'edtMCHeadShotA
        '
        Me.edtMCHeadShotA.Location = New System.Drawing.Point(192, 140)
        Me.edtMCHeadShotA.Name = "edtMCHeadShotA"
        Me.edtMCHeadShotA.ReadOnly = True
        Me.edtMCHeadShotA.Size = New System.Drawing.Size(100, 19)
        Me.edtMCHeadShotA.TabIndex = 13
        '
        'stMCHeadShotA
        '
        Me.stMCHeadShotA.AutoSize = True
        Me.stMCHeadShotA.Location = New System.Drawing.Point(6, 143)
        Me.stMCHeadShotA.Name = "stMCHeadShotA"
        Me.stMCHeadShotA.Size = New System.Drawing.Size(69, 12)
        Me.stMCHeadShotA.TabIndex = 12
        Me.stMCHeadShotA.Text = "Head shot A"
        '
        'edtMCMicrRead
        '
        Me.edtMCMicrRead.Location = New System.Drawing.Point(192, 115)
        Me.edtMCMicrRead.Name = "edtMCMicrRead"
        Me.edtMCMicrRead.ReadOnly = True
        Me.edtMCMicrRead.Size = New System.Drawing.Size(100, 19)
        Me.edtMCMicrRead.TabIndex = 11
        '
        'stMCMicrRead
        '
        Me.stMCMicrRead.AutoSize = True
        Me.stMCMicrRead.Location = New System.Drawing.Point(6, 118)
        Me.stMCMicrRead.Name = "stMCMicrRead"
        Me.stMCMicrRead.Size = New System.Drawing.Size(65, 12)
        Me.stMCMicrRead.TabIndex = 10
        Me.stMCMicrRead.Text = "MICR reads"
        '
        'edtMCPumpOperation
        '
        Me.edtMCPumpOperation.Location = New System.Drawing.Point(192, 90)
        Me.edtMCPumpOperation.Name = "edtMCPumpOperation"
        Me.edtMCPumpOperation.ReadOnly = True
        Me.edtMCPumpOperation.Size = New System.Drawing.Size(100, 19)
        Me.edtMCPumpOperation.TabIndex = 9
        '
        'stMCPumpOperation
        '
        Me.stMCPumpOperation.AutoSize = True
        Me.stMCPumpOperation.Location = New System.Drawing.Point(6, 93)
        Me.stMCPumpOperation.Name = "stMCPumpOperation"
        Me.stMCPumpOperation.Size = New System.Drawing.Size(92, 12)
        Me.stMCPumpOperation.TabIndex = 8
        Me.stMCPumpOperation.Text = "Pump Operations"
        '
        'edtMCLineFeeds
        '
        Me.edtMCLineFeeds.Location = New System.Drawing.Point(192, 65)
        Me.edtMCLineFeeds.Name = "edtMCLineFeeds"
        Me.edtMCLineFeeds.ReadOnly = True
        Me.edtMCLineFeeds.Size = New System.Drawing.Size(100, 19)
        Me.edtMCLineFeeds.TabIndex = 7
        '
        'stMCLineFeeds
        '
        Me.stMCLineFeeds.AutoSize = True
        Me.stMCLineFeeds.Location = New System.Drawing.Point(6, 68)
        Me.stMCLineFeeds.Name = "stMCLineFeeds"
        Me.stMCLineFeeds.Size = New System.Drawing.Size(120, 12)
        Me.stMCLineFeeds.TabIndex = 6
        Me.stMCLineFeeds.Text = "Lines Fed (Roll Paper)"
        '
        'edtMCScanedCard
        '
        Me.edtMCScanedCard.Location = New System.Drawing.Point(192, 40)
        Me.edtMCScanedCard.Name = "edtMCScanedCard"
        Me.edtMCScanedCard.ReadOnly = True
        Me.edtMCScanedCard.Size = New System.Drawing.Size(100, 19)
        Me.edtMCScanedCard.TabIndex = 5
        '
        'stMCScanedCard
        '
        Me.stMCScanedCard.AutoSize = True
        Me.stMCScanedCard.Location = New System.Drawing.Point(6, 43)
        Me.stMCScanedCard.Name = "stMCScanedCard"
        Me.stMCScanedCard.Size = New System.Drawing.Size(76, 12)
        Me.stMCScanedCard.TabIndex = 4
        Me.stMCScanedCard.Text = "Card Scanned"
        '
        'edtMCScanedCheck
        '
        Me.edtMCScanedCheck.Location = New System.Drawing.Point(192, 15)
        Me.edtMCScanedCheck.Name = "edtMCScanedCheck"
        Me.edtMCScanedCheck.ReadOnly = True
        Me.edtMCScanedCheck.Size = New System.Drawing.Size(100, 19)
        Me.edtMCScanedCheck.TabIndex = 3
        '
        'stMCScanedCheck
        '
        Me.stMCScanedCheck.AutoSize = True
        Me.stMCScanedCheck.Location = New System.Drawing.Point(6, 18)
        Me.stMCScanedCheck.Name = "stMCScanedCheck"
        Me.stMCScanedCheck.Size = New System.Drawing.Size(117, 12)
        Me.stMCScanedCheck.TabIndex = 2
        Me.stMCScanedCheck.Text = "Check Paper Scanned"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(236, 392)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'DeviceInfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(562, 421)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.stGroupMaintenanceCounter)
        Me.Controls.Add(Me.stGroupDeviceInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DeviceInfoForm"
        Me.Text = "Device Information"
        Me.stGroupDeviceInfo.ResumeLayout(False)
        Me.stGroupDeviceInfo.PerformLayout()
        Me.stGroupMaintenanceCounter.ResumeLayout(False)
        Me.stGroupMaintenanceCounter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents stGroupDeviceInfo As System.Windows.Forms.GroupBox
    Private WithEvents edtDIPocket As System.Windows.Forms.TextBox
    Private WithEvents stDIPocket As System.Windows.Forms.Label
    Private WithEvents edtDISpeed As System.Windows.Forms.TextBox
    Private WithEvents stDISpeed As System.Windows.Forms.Label
    Private WithEvents edtDISerialNumber As System.Windows.Forms.TextBox
    Private WithEvents stDISerialNumber As System.Windows.Forms.Label
    Private WithEvents edtDIManufacture As System.Windows.Forms.TextBox
    Private WithEvents stDIManufacture As System.Windows.Forms.Label
    Private WithEvents edtDIFirmwareVersion As System.Windows.Forms.TextBox
    Private WithEvents stDIFirmwareVersion As System.Windows.Forms.Label
    Private WithEvents edtDIDeviceName As System.Windows.Forms.TextBox
    Private WithEvents stDIDeviceName As System.Windows.Forms.Label
    Private WithEvents stGroupMaintenanceCounter As System.Windows.Forms.GroupBox
    Private WithEvents edtMCDeviceOperationTime As System.Windows.Forms.TextBox
    Private WithEvents stMCDeviceOperationTime As System.Windows.Forms.Label
    Private WithEvents edtMCPocketSelect As System.Windows.Forms.TextBox
    Private WithEvents stMCPocketSelect As System.Windows.Forms.Label
    Private WithEvents edtMCHopper As System.Windows.Forms.TextBox
    Private WithEvents stMCHopper As System.Windows.Forms.Label
    Private WithEvents edtMCAutoCutter As System.Windows.Forms.TextBox
    Private WithEvents stMCAutoCutter As System.Windows.Forms.Label
    Private WithEvents edtMCHeadLineFeeds As System.Windows.Forms.TextBox
    Private WithEvents stMCHeadLineFeeds As System.Windows.Forms.Label
    Private WithEvents edtMCAsfSendingOff As System.Windows.Forms.TextBox
    Private WithEvents stMCAsfSendingOff As System.Windows.Forms.Label
    Private WithEvents edtMCHeadEnergization As System.Windows.Forms.TextBox
    Private WithEvents stMCHeadEnergization As System.Windows.Forms.Label
    Private WithEvents edtMCHeadShotB As System.Windows.Forms.TextBox
    Private WithEvents stMCHeadShotB As System.Windows.Forms.Label
    Private WithEvents edtMCHeadShotA As System.Windows.Forms.TextBox
    Private WithEvents stMCHeadShotA As System.Windows.Forms.Label
    Private WithEvents edtMCMicrRead As System.Windows.Forms.TextBox
    Private WithEvents stMCMicrRead As System.Windows.Forms.Label
    Private WithEvents edtMCPumpOperation As System.Windows.Forms.TextBox
    Private WithEvents stMCPumpOperation As System.Windows.Forms.Label
    Private WithEvents edtMCLineFeeds As System.Windows.Forms.TextBox
    Private WithEvents stMCLineFeeds As System.Windows.Forms.Label
    Private WithEvents edtMCScanedCard As System.Windows.Forms.TextBox
    Private WithEvents stMCScanedCard As System.Windows.Forms.Label
    Private WithEvents edtMCScanedCheck As System.Windows.Forms.TextBox
    Private WithEvents stMCScanedCheck As System.Windows.Forms.Label
    Private WithEvents btnClose As System.Windows.Forms.Button
End Class
End Namespace
