Imports Driver = com.epson.bank.driver

Partial Class TMS_SampleForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    ''' <summary>
    ''' Disposes the TMS_SampleForm instance.
    ''' </summary>
    ''' <param name="disposing">
    ''' <c>false</c> to release only unmanaged resources when called 
    ''' from the runtime finalizer; otherwise, <c>true</c> to release 
    ''' both managed and unmanaged resources.
    ''' </param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
            '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
            '   Terminate the EPSON BankDriver.
            Dim enResult As Driver.ErrorCode = Driver.ErrorCode.SUCCESS

            Try
                '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
                '   When an instance of the CApp class has been instantiated,
                If m_objDriverControl IsNot Nothing Then
                    '   Terminates the EPSON BankDriver.
                    enResult = TerminateDriver()
                    If Not enResult = Driver.ErrorCode.SUCCESS Then
                        ShowErrorMessage(enResult)
                    End If
                End If
                '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
            Catch ex As Exception
                ShowMessage(ex.Message, "Fail to Unload Module", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Initializes the designer generated components of the instance form.
    ''' </summary>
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
        Me.stOcrABText = New System.Windows.Forms.Label()
        Me.edtOcrABText = New System.Windows.Forms.TextBox()
        CType(Me.stImage4RGBFront, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.stImage4IRBack, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.stImage4RGBBack, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.stImage4IRFront, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.stImage2Front, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.stImage2Back, System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'btnScan
        '
        Me.btnScan.Location = New System.Drawing.Point(105, 478)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(90, 25)
        Me.btnScan.TabIndex = 5
        Me.btnScan.Text = "Scan"
        Me.btnScan.UseVisualStyleBackColor = true
        AddHandler Me.btnScan.Click, AddressOf Me.btnScan_Click
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(500, 478)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(90, 25)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = true
        AddHandler Me.btnExit.Click, AddressOf Me.btnExit_Click
        '
        'edtMicrText
        '
        Me.edtMicrText.Location = New System.Drawing.Point(80, 12)
        Me.edtMicrText.Name = "edtMicrText"
        Me.edtMicrText.ReadOnly = true
        Me.edtMicrText.Size = New System.Drawing.Size(510, 20)
        Me.edtMicrText.TabIndex = 1
        '
        'stMicrText
        '
        Me.stMicrText.AutoSize = true
        Me.stMicrText.Location = New System.Drawing.Point(10, 15)
        Me.stMicrText.Name = "stMicrText"
        Me.stMicrText.Size = New System.Drawing.Size(34, 13)
        Me.stMicrText.TabIndex = 0
        Me.stMicrText.Text = "MICR"
        '
        'btnScanCancel
        '
        Me.btnScanCancel.Location = New System.Drawing.Point(200, 478)
        Me.btnScanCancel.Name = "btnScanCancel"
        Me.btnScanCancel.Size = New System.Drawing.Size(90, 25)
        Me.btnScanCancel.TabIndex = 6
        Me.btnScanCancel.Text = "ScanCancel"
        Me.btnScanCancel.UseVisualStyleBackColor = true
        AddHandler Me.btnScanCancel.Click, AddressOf Me.btnScanCancel_Click
        '
        'btnConfig
        '
        Me.btnConfig.Location = New System.Drawing.Point(10, 478)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(90, 25)
        Me.btnConfig.TabIndex = 4
        Me.btnConfig.Text = "Config"
        Me.btnConfig.UseVisualStyleBackColor = true
        AddHandler Me.btnConfig.Click, AddressOf Me.btnConfig_Click
        '
        'btnMicrCleaning
        '
        Me.btnMicrCleaning.Location = New System.Drawing.Point(295, 478)
        Me.btnMicrCleaning.Name = "btnMicrCleaning"
        Me.btnMicrCleaning.Size = New System.Drawing.Size(90, 25)
        Me.btnMicrCleaning.TabIndex = 7
        Me.btnMicrCleaning.Text = "MICR Cleaning"
        Me.btnMicrCleaning.UseVisualStyleBackColor = true
        AddHandler Me.btnMicrCleaning.Click, AddressOf Me.btnMicrCleaning_Click
        '
        'stImage4RGBFront
        '
        Me.stImage4RGBFront.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.stImage4RGBFront.Location = New System.Drawing.Point(8, 148)
        Me.stImage4RGBFront.Name = "stImage4RGBFront"
        Me.stImage4RGBFront.Size = New System.Drawing.Size(290, 120)
        Me.stImage4RGBFront.TabIndex = 7
        Me.stImage4RGBFront.TabStop = false
        '
        'stImage4IRBack
        '
        Me.stImage4IRBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.stImage4IRBack.Location = New System.Drawing.Point(302, 273)
        Me.stImage4IRBack.Name = "stImage4IRBack"
        Me.stImage4IRBack.Size = New System.Drawing.Size(290, 120)
        Me.stImage4IRBack.TabIndex = 8
        Me.stImage4IRBack.TabStop = false
        '
        'stImage4RGBBack
        '
        Me.stImage4RGBBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.stImage4RGBBack.Location = New System.Drawing.Point(8, 273)
        Me.stImage4RGBBack.Name = "stImage4RGBBack"
        Me.stImage4RGBBack.Size = New System.Drawing.Size(290, 120)
        Me.stImage4RGBBack.TabIndex = 9
        Me.stImage4RGBBack.TabStop = false
        '
        'stImage4IRFront
        '
        Me.stImage4IRFront.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.stImage4IRFront.Location = New System.Drawing.Point(302, 148)
        Me.stImage4IRFront.Name = "stImage4IRFront"
        Me.stImage4IRFront.Size = New System.Drawing.Size(290, 120)
        Me.stImage4IRFront.TabIndex = 10
        Me.stImage4IRFront.TabStop = false
        '
        'stImage2Front
        '
        Me.stImage2Front.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.stImage2Front.Location = New System.Drawing.Point(10, 68)
        Me.stImage2Front.Name = "stImage2Front"
        Me.stImage2Front.Size = New System.Drawing.Size(580, 200)
        Me.stImage2Front.TabIndex = 11
        Me.stImage2Front.TabStop = false
        '
        'stImage2Back
        '
        Me.stImage2Back.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.stImage2Back.Location = New System.Drawing.Point(10, 273)
        Me.stImage2Back.Name = "stImage2Back"
        Me.stImage2Back.Size = New System.Drawing.Size(580, 200)
        Me.stImage2Back.TabIndex = 12
        Me.stImage2Back.TabStop = false
        '
        'stOcrABText
        '
        Me.stOcrABText.AutoSize = true
        Me.stOcrABText.Location = New System.Drawing.Point(10, 43)
        Me.stOcrABText.Name = "stOcrABText"
        Me.stOcrABText.Size = New System.Drawing.Size(47, 13)
        Me.stOcrABText.TabIndex = 2
        Me.stOcrABText.Text = "&OCR-AB"
        '
        'edtOcrABText
        '
        Me.edtOcrABText.Location = New System.Drawing.Point(80, 40)
        Me.edtOcrABText.Name = "edtOcrABText"
        Me.edtOcrABText.ReadOnly = true
        Me.edtOcrABText.Size = New System.Drawing.Size(510, 20)
        Me.edtOcrABText.TabIndex = 3
        '
        'TMS_SampleForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(599, 512)
        Me.Controls.Add(Me.edtOcrABText)
        Me.Controls.Add(Me.stOcrABText)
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
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "TMS_SampleForm"
        Me.Text = "TM-S Sample Program"
        AddHandler Load, AddressOf Me.TMS_SampleForm_Load
        CType(Me.stImage4RGBFront, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.stImage4IRBack, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.stImage4RGBBack, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.stImage4IRFront, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.stImage2Front, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.stImage2Back, System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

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
    Private stOcrABText As System.Windows.Forms.Label
    Private edtOcrABText As System.Windows.Forms.TextBox
End Class
