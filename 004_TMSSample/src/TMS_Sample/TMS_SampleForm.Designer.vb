Imports com.epson.bank.driver

Namespace TMS_Sample.TMS_Sample
    Partial Class TMS_SampleForm
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
                Dim errResult As ErrorCode
                Try
                    If Not (m_objDriverControl Is Nothing) Then
                        errResult = TerminateDriver()

                        If errResult <> ErrorCode.MS_FM_ERR_SUCCESS Then
                            ShowErrorMessage(errResult)
                        End If
                    End If
                Catch ex As Exception
                    ShowMessage(ex.Message, "Fail to Unload Module", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer = Nothing

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        Private Sub InitializeComponent()
            Me.btnScan = New System.Windows.Forms.Button()
            Me.btnExit = New System.Windows.Forms.Button()
            Me.edtMicrText = New System.Windows.Forms.TextBox()
            Me.stMicrText = New System.Windows.Forms.Label()
            Me.btnScanCancel = New System.Windows.Forms.Button()
            Me.btnConfig = New System.Windows.Forms.Button()
            Me.btnMicrCleaning = New System.Windows.Forms.Button()
            Me.stImage4RGBFront = New System.Windows.Forms.PictureBox()
            Me.stImage4IRBack = New System.Windows.Forms.PictureBox()
            Me.stImage4RGBBack = New System.Windows.Forms.PictureBox()
            Me.stImage4IRFront = New System.Windows.Forms.PictureBox()
            Me.stImage2Front = New System.Windows.Forms.PictureBox()
            Me.stImage2Back = New System.Windows.Forms.PictureBox()
            Me.stBarcodeData = New System.Windows.Forms.Label()
            Me.edtBarcodeData = New System.Windows.Forms.TextBox()
            Me.btnDeviceStatus = New System.Windows.Forms.Button()
            Me.btnDeviceInfo = New System.Windows.Forms.Button()
            CType(Me.stImage4RGBFront, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.stImage4IRBack, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.stImage4RGBBack, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.stImage4IRFront, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.stImage2Front, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.stImage2Back, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'btnScan
            '
            Me.btnScan.Location = New System.Drawing.Point(100, 478)
            Me.btnScan.Name = "btnScan"
            Me.btnScan.Size = New System.Drawing.Size(90, 25)
            Me.btnScan.TabIndex = 5
            Me.btnScan.Text = "Scan"
            Me.btnScan.UseVisualStyleBackColor = True
            AddHandler Me.btnScan.Click, AddressOf Me.btnScan_Click
            '
            'btnExit
            '
            Me.btnExit.Location = New System.Drawing.Point(500, 478)
            Me.btnExit.Name = "btnExit"
            Me.btnExit.Size = New System.Drawing.Size(90, 25)
            Me.btnExit.TabIndex = 10
            Me.btnExit.Text = "Exit"
            Me.btnExit.UseVisualStyleBackColor = True
            AddHandler Me.btnExit.Click, AddressOf Me.btnExit_Click
            '
            'edtMicrText
            '
            Me.edtMicrText.Location = New System.Drawing.Point(80, 12)
            Me.edtMicrText.Name = "edtMicrText"
            Me.edtMicrText.ReadOnly = True
            Me.edtMicrText.Size = New System.Drawing.Size(510, 20)
            Me.edtMicrText.TabIndex = 1
            '
            'stMicrText
            '
            Me.stMicrText.AutoSize = True
            Me.stMicrText.Location = New System.Drawing.Point(10, 15)
            Me.stMicrText.Name = "stMicrText"
            Me.stMicrText.Size = New System.Drawing.Size(34, 13)
            Me.stMicrText.TabIndex = 0
            Me.stMicrText.Text = "MICR"
            '
            'btnScanCancel
            '
            Me.btnScanCancel.Location = New System.Drawing.Point(190, 478)
            Me.btnScanCancel.Name = "btnScanCancel"
            Me.btnScanCancel.Size = New System.Drawing.Size(90, 25)
            Me.btnScanCancel.TabIndex = 6
            Me.btnScanCancel.Text = "ScanCancel"
            Me.btnScanCancel.UseVisualStyleBackColor = True
            AddHandler Me.btnScanCancel.Click, AddressOf Me.btnScanCancel_Click
            '
            'btnConfig
            '
            Me.btnConfig.Location = New System.Drawing.Point(10, 478)
            Me.btnConfig.Name = "btnConfig"
            Me.btnConfig.Size = New System.Drawing.Size(90, 25)
            Me.btnConfig.TabIndex = 4
            Me.btnConfig.Text = "Config"
            Me.btnConfig.UseVisualStyleBackColor = True
            AddHandler Me.btnConfig.Click, AddressOf Me.btnConfig_Click
            '
            'btnMicrCleaning
            '
            Me.btnMicrCleaning.Location = New System.Drawing.Point(280, 478)
            Me.btnMicrCleaning.Name = "btnMicrCleaning"
            Me.btnMicrCleaning.Size = New System.Drawing.Size(90, 25)
            Me.btnMicrCleaning.TabIndex = 7
            Me.btnMicrCleaning.Text = "MICR Cleaning"
            Me.btnMicrCleaning.UseVisualStyleBackColor = True
            AddHandler Me.btnMicrCleaning.Click, AddressOf Me.btnMicrCleaning_Click
            '
            'stImage4RGBFront
            '
            Me.stImage4RGBFront.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.stImage4RGBFront.Location = New System.Drawing.Point(8, 148)
            Me.stImage4RGBFront.Name = "stImage4RGBFront"
            Me.stImage4RGBFront.Size = New System.Drawing.Size(290, 120)
            Me.stImage4RGBFront.TabIndex = 7
            Me.stImage4RGBFront.TabStop = False
            '
            'stImage4IRBack
            '
            Me.stImage4IRBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.stImage4IRBack.Location = New System.Drawing.Point(302, 273)
            Me.stImage4IRBack.Name = "stImage4IRBack"
            Me.stImage4IRBack.Size = New System.Drawing.Size(290, 120)
            Me.stImage4IRBack.TabIndex = 8
            Me.stImage4IRBack.TabStop = False
            '
            'stImage4RGBBack
            '
            Me.stImage4RGBBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.stImage4RGBBack.Location = New System.Drawing.Point(8, 273)
            Me.stImage4RGBBack.Name = "stImage4RGBBack"
            Me.stImage4RGBBack.Size = New System.Drawing.Size(290, 120)
            Me.stImage4RGBBack.TabIndex = 9
            Me.stImage4RGBBack.TabStop = False
            '
            'stImage4IRFront
            '
            Me.stImage4IRFront.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.stImage4IRFront.Location = New System.Drawing.Point(302, 148)
            Me.stImage4IRFront.Name = "stImage4IRFront"
            Me.stImage4IRFront.Size = New System.Drawing.Size(290, 120)
            Me.stImage4IRFront.TabIndex = 10
            Me.stImage4IRFront.TabStop = False
            '
            'stImage2Front
            '
            Me.stImage2Front.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.stImage2Front.Location = New System.Drawing.Point(10, 68)
            Me.stImage2Front.Name = "stImage2Front"
            Me.stImage2Front.Size = New System.Drawing.Size(580, 200)
            Me.stImage2Front.TabIndex = 11
            Me.stImage2Front.TabStop = False
            '
            'stImage2Back
            '
            Me.stImage2Back.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.stImage2Back.Location = New System.Drawing.Point(10, 273)
            Me.stImage2Back.Name = "stImage2Back"
            Me.stImage2Back.Size = New System.Drawing.Size(580, 200)
            Me.stImage2Back.TabIndex = 12
            Me.stImage2Back.TabStop = False
            '
            'stBarcodeData
            '
            Me.stBarcodeData.AutoSize = True
            Me.stBarcodeData.Location = New System.Drawing.Point(10, 43)
            Me.stBarcodeData.Name = "stBarcodeData"
            Me.stBarcodeData.Size = New System.Drawing.Size(47, 13)
            Me.stBarcodeData.TabIndex = 2
            Me.stBarcodeData.Text = "&Barcode"
            '
            'edtBarcodeData
            '
            Me.edtBarcodeData.Location = New System.Drawing.Point(80, 40)
            Me.edtBarcodeData.Name = "edtBarcodeData"
            Me.edtBarcodeData.ReadOnly = True
            Me.edtBarcodeData.Size = New System.Drawing.Size(510, 20)
            Me.edtBarcodeData.TabIndex = 3
            '
            'btnDeviceStatus
            '
            Me.btnDeviceStatus.Location = New System.Drawing.Point(370, 478)
            Me.btnDeviceStatus.Name = "btnDeviceStatus"
            Me.btnDeviceStatus.Size = New System.Drawing.Size(90, 25)
            Me.btnDeviceStatus.TabIndex = 8
            Me.btnDeviceStatus.Text = "Device Status"
            Me.btnDeviceStatus.UseVisualStyleBackColor = True
            AddHandler Me.btnDeviceStatus.Click, AddressOf Me.btnDeviceStatus_Click
            '
            'btnDeviceInfo
            '
            Me.btnDeviceInfo.Location = New System.Drawing.Point(370, 504)
            Me.btnDeviceInfo.Name = "btnDeviceInfo"
            Me.btnDeviceInfo.Size = New System.Drawing.Size(90, 25)
            Me.btnDeviceInfo.TabIndex = 9
            Me.btnDeviceInfo.Text = "Device Info"
            Me.btnDeviceInfo.UseVisualStyleBackColor = True
            AddHandler Me.btnDeviceInfo.Click, AddressOf Me.btnDeviceInfo_Click
            '
            'TMS_SampleForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(599, 536)
            Me.Controls.Add(Me.btnDeviceInfo)
            Me.Controls.Add(Me.btnDeviceStatus)
            Me.Controls.Add(Me.edtBarcodeData)
            Me.Controls.Add(Me.stBarcodeData)
            Me.Controls.Add(Me.stImage4IRFront)
            Me.Controls.Add(Me.stImage4RGBBack)
            Me.Controls.Add(Me.stImage4IRBack)
            Me.Controls.Add(Me.stImage4RGBFront)
            Me.Controls.Add(Me.btnMicrCleaning)
            Me.Controls.Add(Me.btnConfig)
            Me.Controls.Add(Me.btnScanCancel)
            Me.Controls.Add(Me.stMicrText)
            Me.Controls.Add(Me.edtMicrText)
            Me.Controls.Add(Me.btnExit)
            Me.Controls.Add(Me.btnScan)
            Me.Controls.Add(Me.stImage2Front)
            Me.Controls.Add(Me.stImage2Back)
            Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "TMS_SampleForm"
            Me.Text = "TM-S Sample Program"
            AddHandler Me.Load, AddressOf Me.TMS_SampleForm_Load
            CType(Me.stImage4RGBFront, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.stImage4IRBack, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.stImage4RGBBack, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.stImage4IRFront, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.stImage2Front, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.stImage2Back, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Private btnScan As System.Windows.Forms.Button
        Private btnExit As System.Windows.Forms.Button
        Private edtMicrText As System.Windows.Forms.TextBox
        Private stMicrText As System.Windows.Forms.Label
        Private btnScanCancel As System.Windows.Forms.Button
        Private btnConfig As System.Windows.Forms.Button
        Private btnMicrCleaning As System.Windows.Forms.Button
        Private stImage4RGBFront As System.Windows.Forms.PictureBox
        Private stImage4IRBack As System.Windows.Forms.PictureBox
        Private stImage4RGBBack As System.Windows.Forms.PictureBox
        Private stImage4IRFront As System.Windows.Forms.PictureBox
        Private stImage2Front As System.Windows.Forms.PictureBox
        Private stImage2Back As System.Windows.Forms.PictureBox
        Private stBarcodeData As System.Windows.Forms.Label
        Private edtBarcodeData As System.Windows.Forms.TextBox
        Private btnDeviceStatus As System.Windows.Forms.Button
        Private btnDeviceInfo As System.Windows.Forms.Button

    End Class

End Namespace
