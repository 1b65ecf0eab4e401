/*
 * Runs a check and card scanner through the CApp driver object from a Windows Forms window. The
 * load handler opens the device, registers five callbacks and copies the driver's scan, MICR and
 * IQA parameters into m_objConfigData; the buttons then start scans, cancel them, run MICR
 * cleaning, edit settings and show or hide the IQA result dialog. During a scan the driver calls
 * CallbackProcImage, CallbackProcMicr, CallbackProcIqa, CallbackProcConfirmation and
 * CallbackProcProcessError, which fetch results and send all UI work through delegate fields that
 * re-post themselves to the UI thread. Scanned bitmaps live in six fields, are shown as scaled
 * copies, and can be saved with MICR text under a ScanResult folder named by transaction number,
 * while the Convert methods map dialog indices to driver enumerations and back.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.IO;

using com.epson.bank.driver;

namespace TMS_Sample
{
    public partial class TMS_SampleForm : Form
    {
        // デリゲート型
        private delegate void DisplayConfirmationDialogType();
        private delegate void DisplayImageDataType();
        /// <summary>
        /// DisplayMicrTextType carries both the error code and the result object, so the call made
        /// later on the UI thread shows exactly what the callback fetched rather than reading
        /// shared state.
        /// </summary>
        private delegate void DisplayMicrTextType(ErrorCode errResult, CMicrResult objMicrResult);
        private delegate void ShowErrorMessageType(ErrorCode errResult);
        /// <summary>
        /// ShowMessageType returns a DialogResult so that ShowMessageImpl can hand the user's
        /// button choice back across a synchronous Invoke; InitializeDriver depends on this for its
        /// OK/Cancel retry loop.
        /// </summary>
        private delegate DialogResult ShowMessageType(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon);

        // 紙詰り解除待ちで判定するステータスビット
        private const ASB ASB_JAM_CHECK_BIT_18 = (ASB)0x00040000;
        /// <summary>
        /// Single-bit masks used only by the paper-jam branch of CallbackProcProcessError for check
        /// media: the prompt repeats until the device status has all three bits set at once.
        /// 0x00040000 is 1 &lt;&lt; 18, and the other two are bits 21 and 30 in the same way.
        /// </summary>
        private const ASB ASB_JAM_CHECK_BIT_21 = (ASB)0x00200000;
        private const ASB ASB_JAM_CHECK_BIT_30 = (ASB)0x40000000;

        // スキャナライブラリオブジェクト
        private CApp m_objDriverControl;
        // コンフィグレーションデータ
        private StructByStep m_objConfigData;

        /// <summary>
        /// Assigned in TMS_SampleForm_Load to the matching Impl methods. Each Impl passes its own
        /// field to Invoke or BeginInvoke, so a call from a driver thread comes back into the same
        /// method on the UI thread, where InvokeRequired is false and the real work runs. They are
        /// null until Load has run.
        /// </summary>
        private ShowMessageType ShowMessage;
        private ShowErrorMessageType ShowErrorMessage;
        private DisplayImageDataType DisplayImageData;
        private DisplayMicrTextType DisplayMicrText;
        private DisplayConfirmationDialogType DisplayConfirmationDialog;

        /// <summary>
        /// Set by btnScanCancel_Click just before it shows a cancel failure, so that
        /// ShowErrorMessageImpl picks the "not in operation" text for ERR_WITHOUT_CB; it is cleared
        /// only inside that branch.
        /// </summary>
        private bool m_bScanCancelError;

        // スキャン画像
        private Bitmap m_Image2Front;
        /// <summary>
        /// Full-size copies of the latest scan. Light-source modes 0 and 1 fill the two Image2
        /// fields and mode 2 fills the four Image4 fields; DrawImage reads them to make scaled
        /// copies for the picture boxes, and ClearImage drops them along with the displayed
        /// pictures before a new scan.
        /// </summary>
        private Bitmap m_Image2Back;
        private Bitmap m_Image4RGBFront;
        private Bitmap m_Image4RGBBack;
        private Bitmap m_Image4IrFront;
        private Bitmap m_Image4IrBack;

        // IQA結果確認ダイアログ
        private IqaResultForm m_IqaResultDlg;

        /// <summary>
        /// Only builds the controls. The driver, the config data, the delegate fields and the IQA
        /// dialog are all created later in TMS_SampleForm_Load, so nothing that uses them should
        /// run before Load.
        /// </summary>
        public TMS_SampleForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Releases the designer components and, when a driver object exists, calls TerminateDriver
        /// so ExitDevice runs while the form is torn down. Driver failures are shown through the
        /// message delegates instead of being thrown, and base.Dispose runs on every path.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
                ErrorCode errResult = ErrorCode.SUCCESS;
                try
                {
                    if (m_objDriverControl != null)
                    {
                        // A non-success code from ExitDevice is shown to the user but does not
                        // stop the rest of disposal.
                        errResult = TerminateDriver();
                        if (errResult != ErrorCode.SUCCESS)
                        {
                            ShowErrorMessage(errResult);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Any exception raised by the driver during shutdown is shown in a message box
                    // and swallowed, so base.Dispose below still runs.
                    ShowMessage(ex.Message, "Fail to Unload Module", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            base.Dispose(disposing);
        }

        //
        // イベントハンドラ：ダイアログ表示時
        //
        private void TMS_SampleForm_Load(object sender, EventArgs e)
        {
            // The order of steps matters: the delegates must be set before anything can report an
            // error, the driver and config objects must exist before InitializeDriver and
            // InitializeConfigData use them, and the IQA dialog must exist before UpdateControls
            // calls into it. Any exception is shown and the form is closed.
            try
            {
                // デリゲートの初期化
                ShowMessage = ShowMessageImpl;
                // These four assignments, with the one above, make every later ShowMessage,
                // ShowErrorMessage, DisplayImageData, DisplayMicrText and
                // DisplayConfirmationDialog call land in its Impl method.
                ShowErrorMessage = ShowErrorMessageImpl;
                DisplayImageData = DisplayImageDataImpl;
                DisplayMicrText = DisplayMicrTextImpl;
                DisplayConfirmationDialog = DisplayConfirmationDialogImpl;

                // スキャナライブラリオブジェクト生成
                m_objDriverControl = new CApp();

                // コンフィグレーションデータ初期化
                m_objConfigData = new StructByStep();

                // スキャナライブラリオブジェクトの初期化
                if (InitializeDriver() == false)
                {
                    // When device initialization fails or the user cancels its retry prompt, the
                    // form closes here without reading parameters, setting texts or creating the
                    // IQA dialog.
                    Close();
                    return;
                }

                // スキャナのデフォルトパラメータ取得
                InitializeConfigData();

                // リソース文字列取得
                LoadResourceString();

                // IQA結果確認ダイアログ オブジェクト生成
                m_IqaResultDlg = new IqaResultForm();
                // Owner ties the dialog to this form. Showing and then hiding it creates its
                // window now while leaving it hidden until btnIqaResult_Click shows it.
                m_IqaResultDlg.Owner = this;
                m_IqaResultDlg.Show();
                m_IqaResultDlg.Hide();

                // Picks the two-image or four-image picture box layout from the loaded
                // light-source setting and passes the driver's IQA parameters to the dialog.
                UpdateControls();
            }
            catch (Exception ex)
            {
                // The exception text is shown and the form is closed, so a failed load never
                // leaves the window open without a working driver.
                ShowMessage(ex.Message, "Fail to Load Module", MessageBoxButtons.OK, MessageBoxIcon.Error);
                Close();
            }
        }

        // プロセスエラーコールバックメソッド
        private void CallbackProcProcessError(ErrorCode errResult)
        {
            // Called by the driver when a scan step fails. Each error code is handled in one of
            // three ways: wait until the user has cleared the device, inform only, or ignore; most
            // branches end with CancelError. All prompts go through ShowMessage or
            // ShowErrorMessage, which block the calling thread until the user closes the box.
            if (m_objDriverControl == null)
                return;

            // デバイスステータスを取得
            ASB wDeviceStatus = 0;

            // wDeviceStatus starts at zero and is filled by GetDeviceStatus inside each waiting
            // loop below.
            switch (errResult)
            {
                case ErrorCode.ERR_COVER_OPEN:  // カバーオープン
                    // The prompt is shown at least once. After each OK the status is read again,
                    // and the prompt repeats while the cover-open bit is still set, so CancelError
                    // is reached only once the status no longer reports the cover open.
                    do
                    {
                        ShowMessage("Cover is open.\r\nClose the cover and then click OK.", "Cover Open", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        m_objDriverControl.GetDeviceStatus(ref wDeviceStatus);
                    } while ((wDeviceStatus & ASB.ASB_COVER_OPEN) == ASB.ASB_COVER_OPEN);    // カバーオープンが検出されている間
                    m_objDriverControl.CancelError();   // エラーキャンセル
                    break;
                case ErrorCode.ERR_PAPER_JAM:   // 紙詰まり
                    // For check media (index 0) the jam counts as cleared only when all three
                    // ASB_JAM_CHECK bits are set; a status with bits 18 and 30 but not 21, for
                    // example, keeps the prompt looping. Card media shows the prompt once and
                    // cancels without reading the status.
                    if (m_objConfigData.nRadio_ScanningMedia == 0)  // スキャン対象種別
                    {
                        do
                        {
                            ShowMessage("Paper jam occurred.\r\nRemove jammed paper and then click OK.", "Paper Jam Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            m_objDriverControl.GetDeviceStatus(ref wDeviceStatus);
                        } while (((wDeviceStatus & ASB_JAM_CHECK_BIT_18) != ASB_JAM_CHECK_BIT_18) ||        // 判定ビットがすべて立つまで繰り返す
                                ((wDeviceStatus & ASB_JAM_CHECK_BIT_30) != ASB_JAM_CHECK_BIT_30) ||
                                ((wDeviceStatus & ASB_JAM_CHECK_BIT_21) != ASB_JAM_CHECK_BIT_21));
                        m_objDriverControl.CancelError();   // エラーキャンセル
                    }
                    else
                    {
                        ShowMessage("Paper jam occurred.\r\nRemove jammed paper and then click OK.", "Paper Jam Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        m_objDriverControl.CancelError();   // エラーキャンセル
                    }
                    break;
                case ErrorCode.ERR_SCN_IQA: // IQAエラー
                    // An IQA failure is only reported here; unlike the other handled codes, no
                    // CancelError is issued for it.
                    ShowMessage("It did not pass in IQA test.", "ERR_SCN_IQA(-1120)", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    break;
                // These three codes produce neither a message nor CancelError in this callback;
                // MICR results are displayed separately by CallbackProcMicr.
                case ErrorCode.ERR_MICR_NODATA:
                case ErrorCode.ERR_MICR_BADDATA:
                case ErrorCode.ERR_PRINT_DATA_UNRECEIVE:
                    break;
                // ERR_ACCESS and every code not listed above get the full text table of
                // ShowErrorMessageImpl followed by CancelError.
                case ErrorCode.ERR_ACCESS:
                default:
                    // CBエラー(PAPERINSERT_TIMEOUT、MICR、MICR_NOISE、MICR_INITIALIZE、MICR_PARSE、MICR_NODOCUMENT、BARCODE_NODATA、SCAN)
                    ShowErrorMessage(errResult);
                    m_objDriverControl.CancelError();   // エラーキャンセル
                    break;
            }
        }

        // スキャン画像取得コールバックメソッド
        private void DisplayImageDataImpl()
        {
            // メインスレッド以外での呼び出しならば、Invokeを実行してメインスレッドで表示処理を行う
            if (InvokeRequired == true)
            {
                // BeginInvoke queues the redraw on the UI thread and returns at once, so the
                // driver callback is not held up by drawing; the image fields are read when the
                // queued call runs, not at this moment.
                BeginInvoke(DisplayImageData, null);
                return;
            }
            // イメージ表示
            DrawImage(stImage2Front, m_Image2Front);                // フロントイメージ
            DrawImage(stImage2Back, m_Image2Back);                  // バックイメージ
            DrawImage(stImage4RGBFront, m_Image4RGBFront);          // カラーフロントイメージ
            DrawImage(stImage4RGBBack, m_Image4RGBBack);            // カラーバックイメージ
            DrawImage(stImage4IRFront, m_Image4IrFront);           // 赤外フロントイメージ
            DrawImage(stImage4IRBack, m_Image4IrBack);             // 赤外バックイメージ
            // All six boxes are passed to DrawImage on every redraw, whichever layout is visible;
            // Refresh then repaints the form and its boxes immediately.
            Refresh();
        }

        // スキャン画像取得コールバックメソッド
        private void CallbackProcImage()
        {
            // Image callback from the driver: reads the resolution and color depths the driver is
            // set to, fetches the images that the configured light-source mode produces into the
            // image fields, then hands off to DisplayImageData.
            if (m_objDriverControl == null)
                return;

            // Read once, so every UpdateImageData call in this callback uses the same save
            // decision.
            bool bYesNoImageFileSave = m_objConfigData.bCheck_Scan_SaveFile;

            CScanParam cScanParam = new CScanParam();
            // Resolution and depths come from the driver's current scan parameters, not from
            // m_objConfigData, so each image request matches the settings the driver holds.
            m_objDriverControl.GetScanParam(ref cScanParam);

            // Indices come from the settings dialog: 0 is visible light only, 1 infrared only, 2
            // both in one pass. RGB requests pass the RGB color depth and IR requests the IR
            // depth. Modes 0 and 1 share the two large image fields; mode 2 fills four separate
            // ones. Any other value fetches nothing but still redraws.
            switch (m_objConfigData.nRadio_LightSourceToScan)
            {
                // 可視
                case 0:
                    // フロント画像生成
                    UpdateImageData(ScanSide.SCAN_SIDE_FRONT, ImageType.SCAN_LIGHT_SOURCE_RGB, cScanParam.GetResolution(), cScanParam.GetRGBColorDepth(), ref m_Image2Front, bYesNoImageFileSave);
                    // バック画像生成
                    UpdateImageData(ScanSide.SCAN_SIDE_BACK, ImageType.SCAN_LIGHT_SOURCE_RGB, cScanParam.GetResolution(), cScanParam.GetRGBColorDepth(), ref m_Image2Back, bYesNoImageFileSave);
                    break;
                // 赤外
                case 1:
                    // フロント画像生成
                    UpdateImageData(ScanSide.SCAN_SIDE_FRONT, ImageType.SCAN_LIGHT_SOURCE_IR, cScanParam.GetResolution(), cScanParam.GetIRColorDepth(), ref m_Image2Front, bYesNoImageFileSave);
                    // バック画像生成
                    UpdateImageData(ScanSide.SCAN_SIDE_BACK, ImageType.SCAN_LIGHT_SOURCE_IR, cScanParam.GetResolution(), cScanParam.GetIRColorDepth(), ref m_Image2Back, bYesNoImageFileSave);
                    break;
                // 可視＋赤外
                case 2:
                    // フロント画像生成
                    UpdateImageData(ScanSide.SCAN_SIDE_FRONT, ImageType.SCAN_LIGHT_SOURCE_RGB, cScanParam.GetResolution(), cScanParam.GetRGBColorDepth(), ref m_Image4RGBFront, bYesNoImageFileSave);
                    // バック画像生成
                    UpdateImageData(ScanSide.SCAN_SIDE_BACK, ImageType.SCAN_LIGHT_SOURCE_RGB, cScanParam.GetResolution(), cScanParam.GetRGBColorDepth(), ref m_Image4RGBBack, bYesNoImageFileSave);
                    // フロント画像生成
                    UpdateImageData(ScanSide.SCAN_SIDE_FRONT, ImageType.SCAN_LIGHT_SOURCE_IR, cScanParam.GetResolution(), cScanParam.GetIRColorDepth(), ref m_Image4IrFront, bYesNoImageFileSave);
                    // バック画像生成
                    UpdateImageData(ScanSide.SCAN_SIDE_BACK, ImageType.SCAN_LIGHT_SOURCE_IR, cScanParam.GetResolution(), cScanParam.GetIRColorDepth(), ref m_Image4IrBack, bYesNoImageFileSave);
                    break;
            }

            // Runs after every fetch of this callback, so the redraw sees the updated fields; from
            // a driver thread it returns as soon as the redraw is queued.
            DisplayImageData();
        }

        // 文字列データ取得コールバックメソッド
        private void CallbackProcMicr()
        {
            // MICR callback from the driver: fetches the read result, shows it in the MICR box
            // and, if MICR saving is enabled, writes it to a text file. The code from GetMicr
            // travels with the result so both the display and the writer can branch on it.
            if (m_objDriverControl == null)
                return;

            CMicrResult cMicrResult = new CMicrResult();
            // cMicrResult is filled by reference; errMicr decides below whether its string or an
            // error label is shown.
            ErrorCode errMicr = m_objDriverControl.GetMicr(ref cMicrResult);

            // 結果表示
            DisplayMicrText(errMicr, cMicrResult);

            // ファイル保存
            if (m_objConfigData.bCheck_MICR_SaveFile)
            {
                // SaveMicrText shows the error and writes nothing when errMicr is not SUCCESS.
                SaveMicrText(errMicr, cMicrResult);
            }
        }

        // 文字列データ表示メソッド
        private void DisplayMicrTextImpl(ErrorCode errResult, CMicrResult cMicrResult)
        {
            // メインスレッド以外での呼び出しならば、Invokeを実行してメインスレッドで表示処理を行う
            if (this.InvokeRequired == true)
            {
                // The arguments are packed in an object array to match DisplayMicrTextType;
                // BeginInvoke returns at once and the text box is updated later on the UI thread.
                this.BeginInvoke(DisplayMicrText, new object[] { errResult, cMicrResult });
                return;
            }
            // On success the MICR string itself is shown; otherwise the box shows the label from
            // GetErrorString, for example ERR_MICR_NODATA becomes "ERR_MICR_NODATA(-1040)".
            if (errResult == ErrorCode.SUCCESS)
            {
                edtMicrText.Text = cMicrResult.GetMicrStr();
            }
            else
            {
                edtMicrText.Text = GetErrorString(errResult);
            }
        }

        // IQA結果取得コールバックメソッド
        private void CallbackProcIqa()
        {
            // Returns without fetching when IQA detection is switched off in the current settings,
            // so GetIqaResult is called only while detection is on.
            if ((m_objDriverControl == null) || (m_objConfigData.bCheck_IQA_Detect == false)) return;

            CIqaResult cIqaResult = new CIqaResult();
            ErrorCode errIqa = m_objDriverControl.GetIqaResult(ref cIqaResult);
            if (errIqa == ErrorCode.SUCCESS)
            {
                // A successful fetch is handed to the IQA dialog; a failed one goes to the error
                // text table instead.
                m_IqaResultDlg.DisplayIqaResult(cIqaResult);
            }
            else
            {
                ShowErrorMessage(errIqa);
            }
        }

        // 取込前確認コールバックメソッド
        private void CallbackProcConfirmation()
        {
            // Forwards straight to DisplayConfirmationDialog, which moves the work to the UI
            // thread when needed.
            DisplayConfirmationDialog();
        }

        // 取込開始コールバック
        private void DisplayConfirmationDialogImpl()
        {
            if (this.InvokeRequired == true)
            {
                // Invoke rather than BeginInvoke: the calling thread waits until the dialog is
                // closed and any confirmation has been sent, so this callback does not return
                // before the user decides.
                this.Invoke(DisplayConfirmationDialog, null);
                return;
            }

            if (m_objDriverControl == null) return;

            // The dialog is shown only when user confirmation is enabled and waterfall mode is
            // index 0 (off); otherwise nothing happens. If the user closes the dialog without OK,
            // no parameters and no confirmation signal are sent.
            if ((m_objConfigData.bCheck_ConfirmationByUser) && (m_objConfigData.nCombo_WaterfallMode == 0))  // 取込前確認をサービスで行う && ウォーターフォール設定OFF
            {
                // 取込前確認ダイアログ
                ConfirmationForm userDlg = new ConfirmationForm();
                userDlg.StartPosition = FormStartPosition.CenterParent;
                if (userDlg.ShowDialog(this) == DialogResult.OK)
                {
                    // 確認パラメータ設定
                    COptionParam cOptionParam = new COptionParam();
                    // Eject OUTSIDE and continue are set first as defaults;
                    // ConvertConfirmationDataToOptionParam then overwrites them from the dialog
                    // and leaves a default in place for an index it does not map.
                    cOptionParam.SetConfirmationEject(MfEject.OUTSIDE);
                    cOptionParam.SetConfirmationCancel(MfProcessContinue.PROCESS_TERMINATE_CONTINUE);

                    ConfirmationData cConfirmationData = new ConfirmationData();

                    // The dialog's choices are copied into cConfirmationData by reference after it
                    // has closed.
                    userDlg.GetConfirmationData(ref cConfirmationData);

                    ConvertConfirmationDataToOptionParam(cConfirmationData, ref cOptionParam);
                    // The parameters are set before ConfirmationFunction, so the signal goes out
                    // with the user's eject and cancel choices already applied.
                    m_objDriverControl.SetConfirmationParam(cOptionParam);

                    // 取込前確認信号を送る
                    ErrorCode errResult = m_objDriverControl.ConfirmationFunction();
                    // A failure to send the signal is shown but, unlike the button handlers, not
                    // followed by CancelError.
                    if (errResult != ErrorCode.SUCCESS)
                    {
                        ShowErrorMessage(errResult);
                    }
                }
            }
        }

        // スキャンボタン
        private void btnScan_Click(object sender, EventArgs e)
        {
            // Does nothing until a driver exists. Old images and MICR text are cleared first so
            // the new scan's results are not mixed with the previous ones.
            if (m_objDriverControl == null)
                return;

            ClearImage();
            edtMicrText.Text = "";

            // Media index 0 starts a check scan and 1 a card scan; any other index starts nothing.
            // Images, MICR text and errors are then delivered through the callbacks registered in
            // InitializeDriver.
            if (m_objConfigData.nRadio_ScanningMedia == 0)  // 小切手
            {
                ErrorCode errResult = m_objDriverControl.ScanCheck();
                if (errResult != ErrorCode.SUCCESS)
                {
                    ShowErrorMessage(errResult);
                    // A start failure is shown first and then CancelError is issued, the same
                    // pattern as the other button handlers.
                    m_objDriverControl.CancelError();  // エラーキャンセル
                }
            }
            else if (m_objConfigData.nRadio_ScanningMedia == 1)   // カード
            {
                ErrorCode errResult = m_objDriverControl.ScanCard();
                if (errResult != ErrorCode.SUCCESS)
                {
                    ShowErrorMessage(errResult);
                    m_objDriverControl.CancelError();  // エラーキャンセル
                }
            }
        }

        // Exitボタン
        private void btnExit_Click(object sender, EventArgs e)
        {
            // Without a driver the form simply closes. With one, ExitDevice is called and the form
            // closes even when it failed; Dispose also calls TerminateDriver when the form is
            // disposed.
            if (m_objDriverControl == null)
            {
                Close();
                return;
            }
            ErrorCode errResult = m_objDriverControl.ExitDevice();
            if (errResult != ErrorCode.SUCCESS)
            {
                ShowErrorMessage(errResult);
            }
            Close();
        }

        // ScanCancelボタン
        private void btnScanCancel_Click(object sender, EventArgs e)
        {
            if (m_objDriverControl == null)
                return;

            // CancelScan returns an error when no scan is running; the flag set below makes
            // ERR_WITHOUT_CB show the "not in operation" text in that case.
            ErrorCode errResult = m_objDriverControl.CancelScan();
            if (errResult != ErrorCode.SUCCESS)
            {
                // スキャン中ではない
                m_bScanCancelError = true;
                ShowErrorMessage(errResult);
                m_objDriverControl.CancelError();  // エラーキャンセル

            }
        }

        //Configureボタン
        private void btnConfig_Click(object sender, EventArgs e)
        {
            // The dialog is filled from m_objConfigData and, on OK, writes back into it by
            // reference; each of the four parameter groups is then converted and pushed to the
            // driver. Cancel leaves both the config data and the driver untouched.
            ConfigureForm configDlg = new ConfigureForm();
            // 現在のパラメータ設定
            configDlg.SetConfigData(m_objConfigData);
            if (configDlg.ShowDialog(this) == DialogResult.OK)
            {
                // 設定内容の取得
                configDlg.GetConfigData(ref m_objConfigData);

                CScanParam scanParam = new CScanParam();
                // Each parameter object is built fresh from the config data rather than read from
                // the driver first, so the Convert method decides which of its fields come from
                // the dialog.
                ConvertConfigDataToScanParam(m_objConfigData, ref scanParam);
                if (m_objDriverControl != null)
                {
                    m_objDriverControl.SetScanParam(scanParam);
                }

                CMicrParam micrParam = new CMicrParam();
                // MICR font, space clearing and the parsing switch are taken from the dialog's
                // MICR settings.
                ConvertConfigDataToMicrParam(m_objConfigData, ref micrParam);
                if (m_objDriverControl != null)
                {
                    m_objDriverControl.SetMicrParam(micrParam);
                }

                COptionParam cOptionParam = new COptionParam();
                // Waterfall and activation mode; waterfall index 0 is also what allows the
                // confirmation dialog to appear in DisplayConfirmationDialogImpl.
                ConvertConfigDataToOptionParam(m_objConfigData, ref cOptionParam);
                if (m_objDriverControl != null)
                {
                    m_objDriverControl.SetOptionParam(cOptionParam);
                }

                CIqaParam iqaParam = new CIqaParam();
                // Every IQA flag and the eject pocket are written; the IQA dialog is then
                // refreshed from these values by UpdateControls below.
                ConvertConfigDataToIqaParam(m_objConfigData, ref iqaParam);
                if (m_objDriverControl != null)
                {
                    m_objDriverControl.SetIqaParam(iqaParam);
                }

                // Re-applies the picture box layout in case the light-source mode changed, and
                // refreshes the IQA dialog from the parameters just sent to the driver.
                UpdateControls();
            }
        }

        // スキャナクリーニング
        private void btnMicrCleaning_Click(object sender, EventArgs e)
        {
            if (m_objDriverControl == null)
                return;

            // MICR cleaning is a single driver call; a failure is shown and followed by
            // CancelError.
            ErrorCode errResult = m_objDriverControl.CleaningMicr();
            if (errResult != ErrorCode.SUCCESS)
            {
                ShowErrorMessage(errResult);
                m_objDriverControl.CancelError();  // エラーキャンセル
            }
        }

        //IQA結果ボタン
        private void btnIqaResult_Click(object sender, EventArgs e)
        {
            // Null until Load has created the dialog, for example when Load closed the form early.
            if (m_IqaResultDlg == null)
                return;

            // Toggles the dialog: a hidden one is placed against the right edge of this form and
            // centered vertically, a visible one is hidden.
            if (m_IqaResultDlg.Visible == false)
            {
                m_IqaResultDlg.StartPosition = FormStartPosition.Manual;
                m_IqaResultDlg.Left = this.Right;
                // Example: this form at Top 100 with Height 520 and a dialog of Height 300 gives
                // Top = 100 + (520 - 300) / 2 = 210.
                m_IqaResultDlg.Top = this.Top + (this.Height - m_IqaResultDlg.Height) / 2;
                m_IqaResultDlg.Show();
            }
            else
            {
                m_IqaResultDlg.Hide();
            }
        }

        private bool InitializeDriver()
        {
            // Opens the device, retrying for as long as the user answers OK, then registers the
            // five callbacks and records in m_objConfigData whether one-pass card IR scanning is
            // supported. Returns false when there is no driver object or the user cancels a retry
            // prompt.
            if (m_objDriverControl == null) return false;

            ErrorCode errResult = ErrorCode.SUCCESS;
            DialogResult dlgResult = DialogResult.None;
            String errMessage = null;

            errResult = m_objDriverControl.InitDevice();
            // Each failed InitDevice shows an OK/Cancel prompt: OK retries, Cancel returns false.
            // The not-installed code gets its own text; any other code shows the communication
            // text with its GetErrorString label as caption, for example "ERR_NO_PRINTER (-30)".
            while (errResult != ErrorCode.SUCCESS)
            {
                if (errResult == ErrorCode.ERR_EPSONTMS_IMAGESCAN_NOT_INSTALLED)
                {
                    dlgResult = ShowMessage("Failed to load a module.\r\nPlease make sure the driver is installed.", "Fail to Load Module", MessageBoxButtons.OKCancel, MessageBoxIcon.Error);
                }
                else
                {
                    errMessage = GetErrorString(errResult);

                    dlgResult = ShowMessage("Cannot communicate with the scanner.\r\nMake sure the scanner is connected and is powered on.",
                                            errMessage, MessageBoxButtons.OKCancel, MessageBoxIcon.Error);
                }
                if (dlgResult == DialogResult.OK)
                {
                    errResult = m_objDriverControl.InitDevice();
                }
                else
                {
                    return false;
                }
            }

            // コールバックメソッド生成
            m_objDriverControl.SetProcessErrorCallback(CallbackProcProcessError);
            // These registrations, together with the one above, happen only after InitDevice has
            // succeeded, so on a false return no callback is set.
            m_objDriverControl.SetImageCallback(CallbackProcImage);
            m_objDriverControl.SetMicrCallback(CallbackProcMicr);
            m_objDriverControl.SetIqaCallback(CallbackProcIqa);
            m_objDriverControl.SetConfirmationCallback(CallbackProcConfirmation);

            // スキャン対象の状態によってカード内IRの有効/無効を設定する。
            m_objConfigData.bIsScanningCardIR1PassSupported = m_objDriverControl.IsScanningCardIR1PassSupported();

            return true;
        }

        // 終了時処理
        private ErrorCode TerminateDriver()
        {
            // Returns ERR_NO_MEMORY when there is no driver object and otherwise the code from
            // ExitDevice; both of the returns that follow give back that same value.
            if (m_objDriverControl == null)
                return ErrorCode.ERR_NO_MEMORY;

            ErrorCode errResult = m_objDriverControl.ExitDevice();
            if (errResult != ErrorCode.SUCCESS)
            {
                return errResult;
            }
            return errResult;
        }

        private DialogResult ShowMessageImpl(String text, String caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            // From a non-UI thread the call is repeated on the UI thread through ShowMessage with
            // Invoke, which blocks until the box is closed and returns the pressed button as an
            // object that is cast back to DialogResult. On the UI thread it is a plain
            // MessageBox.Show.
            if (this.InvokeRequired == true)
            {
                return (DialogResult)this.Invoke(ShowMessage, new object[] { text, caption, buttons, icon });
            }
            return MessageBox.Show(text, caption, buttons, icon);
        }

        private void ShowErrorMessageImpl(ErrorCode errResult)
        {
            // メインスレッド以外での呼び出しならば、Invokeを実行してメインスレッドで表示処理を行う
            if (this.InvokeRequired == true)
            {
                // Synchronous Invoke: the calling driver thread waits until the user has dismissed
                // the message.
                this.Invoke(ShowErrorMessage, new object[] { errResult });
                return;
            }

            // Maps each known code to a message text and a caption of the form "NAME (number)",
            // the same labels GetErrorString returns. Codes not listed fall to the default branch,
            // which shows the enum's ToString as text under the caption "ERR".
            switch (errResult)
            {
                case ErrorCode.ERR_TYPE:
                    MessageBox.Show("Undefined parameter.", "ERR_TYPE (-10)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_OPENED:
                    MessageBox.Show("The port is already used by the other application.\r\n Close the application.", "ERR_OPENED (-20)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_NO_PRINTER:
                    MessageBox.Show("Device is powered off or is not connected..\r\n Check the device status.", "ERR_NO_PRINTER (-30)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_NO_TARGET:
                    MessageBox.Show("The installed USB driver is not supported.\r\nInstall the correct driver.", "ERR_NO_TARGET(-40)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_NO_MEMORY:
                    MessageBox.Show("Insufficient memory.\r\n Close other applications or add more memory.", "ERR_NO_MEMORY (-50)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_HANDLE:
                    MessageBox.Show("The handle parameter is incorrect.\r\n Ensure the handle parameter is the return value of BiOpenMonPrinter.", "ERR_HANDLE (-60)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_TIMEOUT:
                    MessageBox.Show("API is not finished correctly.\r\n Check the device status.", "ERR_TIMEOUT (-70)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_ACCESS:
                    MessageBox.Show("Accessing device is not possible.\r\n The device is used by another application.\r\nClose other applications and try again.", "ERR_ACCESS (-80)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_PARAM:
                    MessageBox.Show("Incorrect parameter.", "ERR_PARAM (-90)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_NOT_SUPPORT:
                    MessageBox.Show("This API is not available.\r\n Ensure BiESCNEnable is called.", "ERR_NOT_SUPPORT (-100)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_OFFLINE:
                    MessageBox.Show("The device is offline.\r\n Check the device status and try again.", "ERR_OFFLINE (-110)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_NOT_EPSON:
                    MessageBox.Show("The device is not EPSON product.", "ERR_NOT_EPSON (-120)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_WITHOUT_CB:
                    // One code, two texts: after a failed CancelScan the flag selects the "not in
                    // operation" text and is reset here; otherwise the callback-not-registered
                    // text is shown.
                    if (m_bScanCancelError)
                    {
                        MessageBox.Show("The scanner is not in operation.\r\n Call it while the scanner is scanning.", "ERR_WITHOUT_CB (-130)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        m_bScanCancelError = false;
                    }
                    else
                    {
                        MessageBox.Show("The callback is not registered.", "ERR_WITHOUT_CB (-130)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                    break;
                case ErrorCode.ERR_BUFFER_OVER_FLOW:
                    MessageBox.Show("Insufficient memory.", "ERR_BUFFER_OVER_FLOW (-140)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_REGISTRY:
                    MessageBox.Show("Incorrect registry information.. \r\nReinstall the driver.", "ERR_REGISTRY (-150)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_PAPERINSERT_TIMEOUT:
                    MessageBox.Show("Paper insertion timeout.\r\nInsert the paper and try again.", "ERR_PAPERINSERT_TIMEOUT (-300)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_EXEC_FUNCTION:
                    MessageBox.Show("Another API is running.\r\n Retry after it completed.", "ERR_EXEC_FUNCTION (-310) ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_EXEC_MICR:
                    MessageBox.Show("Cannot execute because MICR reading is in progress.\r\nTry again when it is completed.", "ERR_EXEC_MICR (-320)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_EXEC_SCAN:
                    MessageBox.Show("Cannot execute because scanning is in progress.\r\nTry again when it is completed.", "ERR_EXEC_SCAN (-330)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_RESET:
                    MessageBox.Show("The device is being reset.\r\n Try again after the reset is completed.", "ERR_RESET(-400)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_ABORT:
                    MessageBox.Show("Reading operation is canceled.", "ERR_ABORT (-430)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_MICR:
                    MessageBox.Show("MICR reading failed.", "ERR_MICR (-440)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_SCAN:
                    MessageBox.Show("Image scanning failed.", "ERR_SCAN (-450)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_LINE_OVERFLOW:
                    MessageBox.Show("Too many lines to print. \r\n Reduce the lines.", "ERR_LINE_OVERFLOW (-460)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_PAPER_PILED:
                    MessageBox.Show("Double feed is detected.", "ERR_PAPER_PILED(-1010)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_PAPER_JAM:
                    MessageBox.Show("Paper jam occurred.\r\n Operation is canceled.", "ERR_PAPER_JAM(-1020)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_COVER_OPEN:
                    MessageBox.Show("Cover open.\r\n Operation is canceled.", "ERR_COVER_OPEN(-1030)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_MICR_NODATA:
                    MessageBox.Show("No MICR data.", "ERR_MICR_NODATA(-1040)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_MICR_BADDATA:
                    MessageBox.Show("MICR data is incorrect.", "ERR_MICR_BADDATA(-1050)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_MICR_NOISE:
                    MessageBox.Show("External noise error.", "ERR_MICR_NOISE(-1070)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_SCN_COMPRESS:
                    MessageBox.Show("Image compressing error.\r\nProcessing is canceled.", "ERR_SCN_COMPRESS(-1080)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_PAPER_EXIST:
                    MessageBox.Show("Paper exists on the feed path. \r\nRemove the paper.", "ERR_PAPER_EXIST(-1090)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_PAPER_INSERT:
                    MessageBox.Show("Paper insertion error.", "ERR_PAPER_INSERT(-1100)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_EXEC_SCAN_CHECK_CONTINUOUS:
                    MessageBox.Show("Cannot execute because continuous scanning is in progress.\r\n Try again when it is completed.", "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_EXEC_SCAN_CHECK_ONEBYONE:
                    MessageBox.Show("Cannot execute because one by one scanning is in progress.\r\nTry again when it is completed.", "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_EXEC_SCAN_IDCARD:
                    MessageBox.Show("Cannot execute because card scanning is in progress.\r\n Try again when it is completed.", "ERR_EXEC_SCAN_IDCARD (-2020)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_EXEC_PRINT_ROLLPAPER:
                    MessageBox.Show("Cannot execute because another application is printing on roll paper.\r\n Try again after printing is completed.", "ERR_EXEC_PRINT_ROLLPAPER (-2030)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_EXEC_PRINT_VALIDATION:
                    MessageBox.Show("Cannot execute because another application is printing on cut sheet paper.\r\n Try again after printing is completed.", "ERR_EXEC_PRINT_VALIDATION (-2040)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_THREAD:
                    MessageBox.Show("Failed to start a thread.", "ERR_THREAD (-420)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_IMAGE_FILEOPEN:
                    MessageBox.Show("Failed to open a file.\r\nCheck file path or authority.", "ERR_IMAGE_FILEOPEN(-230)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_IMAGE_UNKNOWNFORMAT:
                    MessageBox.Show("Specified file format is incorrect.\r\nSet correct file format.", "ERR_IMAGE_UNKNOWNFORMAT(-240)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_SIZE:
                    MessageBox.Show("Cannot print in specified size.\r\nSet printing area correctly.", "ERR_SIZE(-1000)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_NOT_FOUND:
                    MessageBox.Show("Data not found.", "ERR_NOT_FOUND (-220)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_NOT_EXEC:
                    MessageBox.Show("Scanning is not started.\r\n Try again.", "ERR_NOT_EXEC (-470)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_BARCODE_NODATA:
                    MessageBox.Show("Failed to detect barcode.", "ERR_BARCODE_NODATA(-1130)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_MICR_PARSE:
                    MessageBox.Show("Failed to parse the MICR strings.", "ERR_MICR_PARSE(-1060)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_SCN_IQA:
                    MessageBox.Show("It did not pass in IQA test.", "ERR_SCN_IQA(-1120)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_PRINT_DATA_LENGTH_EXCEED:
                    MessageBox.Show("Printing data length exceeds the paper size.", "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_PRINT_DATA_UNRECEIVE:
                    MessageBox.Show("Printing data is not received.", "ERR_PRINT_DATA_UNRECEIVE(-1190)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_INK_STATUS:
                    MessageBox.Show("Ink is low.\nReplace the ink cartridge.", "ERR_INK_STATUS(-1200)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                case ErrorCode.ERR_IMAGE_FILEREAD:
                    MessageBox.Show("Image file read error.", "ERR_IMAGE_FILEREAD(-290)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
                default:
                    // ToString gives the enum member's name or, for a value with no named member,
                    // its number.
                    MessageBox.Show(errResult.ToString(), "ERR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    break;
            }
        }

        /// <summary>エラーコードから文字列に変換する</summary>
        private string GetErrorString(ErrorCode errResultCode)
        {
            // Plain lookup used for the MICR text box, the caption of the init-failure prompt and
            // the MicrResult line of the MICR file. SUCCESS has its own label, and codes without a
            // case fall back to the enum's ToString.
            switch (errResultCode)
            {
                case ErrorCode.SUCCESS:
                    return "SUCCESS";
                case ErrorCode.ERR_TYPE:
                    return "ERR_TYPE (-10)";
                case ErrorCode.ERR_OPENED:
                    return "ERR_OPENED (-20)";
                case ErrorCode.ERR_NO_PRINTER:
                    return "ERR_NO_PRINTER (-30)";
                case ErrorCode.ERR_NO_TARGET:
                    return "ERR_NO_TARGET(-40)";
                case ErrorCode.ERR_NO_MEMORY:
                    return "ERR_NO_MEMORY (-50)";
                case ErrorCode.ERR_HANDLE:
                    return "ERR_HANDLE (-60)";
                case ErrorCode.ERR_TIMEOUT:
                    return "ERR_TIMEOUT (-70)";
                case ErrorCode.ERR_ACCESS:
                    return "ERR_ACCESS (-80)";
                case ErrorCode.ERR_PARAM:
                    return "ERR_PARAM (-90)";
                case ErrorCode.ERR_NOT_SUPPORT:
                    return "ERR_NOT_SUPPORT (-100)";
                case ErrorCode.ERR_OFFLINE:
                    return "ERR_OFFLINE (-110)";
                case ErrorCode.ERR_NOT_EPSON:
                    return "ERR_NOT_EPSON (-120)";
                case ErrorCode.ERR_WITHOUT_CB:
                    return "ERR_WITHOUT_CB (-130)";
                case ErrorCode.ERR_BUFFER_OVER_FLOW:
                    return "ERR_BUFFER_OVER_FLOW (-140)";
                case ErrorCode.ERR_REGISTRY:
                    return "ERR_REGISTRY (-150)";
                case ErrorCode.ERR_PAPERINSERT_TIMEOUT:
                    return "ERR_PAPERINSERT_TIMEOUT (-300)";
                case ErrorCode.ERR_EXEC_FUNCTION:
                    return "ERR_EXEC_FUNCTION (-310) ";
                case ErrorCode.ERR_EXEC_MICR:
                    return "ERR_EXEC_MICR (-320)";
                case ErrorCode.ERR_EXEC_SCAN:
                    return "ERR_EXEC_SCAN (-330)";
                case ErrorCode.ERR_RESET:
                    return "ERR_RESET(-400)";
                case ErrorCode.ERR_ABORT:
                    return "ERR_ABORT (-430)";
                case ErrorCode.ERR_MICR:
                    return "ERR_MICR (-440)";
                case ErrorCode.ERR_SCAN:
                    return "ERR_SCAN (-450)";
                case ErrorCode.ERR_LINE_OVERFLOW:
                    return "ERR_LINE_OVERFLOW (-460)";
                case ErrorCode.ERR_PAPER_PILED:
                    return "ERR_PAPER_PILED(-1010)";
                case ErrorCode.ERR_PAPER_JAM:
                    return "ERR_PAPER_JAM(-1020)";
                case ErrorCode.ERR_COVER_OPEN:
                    return "ERR_COVER_OPEN(-1030)";
                case ErrorCode.ERR_MICR_NODATA:
                    return "ERR_MICR_NODATA(-1040)";
                case ErrorCode.ERR_MICR_BADDATA:
                    return "ERR_MICR_BADDATA(-1050)";
                case ErrorCode.ERR_MICR_NOISE:
                    return "ERR_MICR_NOISE(-1070)";
                case ErrorCode.ERR_SCN_COMPRESS:
                    return "ERR_SCN_COMPRESS(-1080)";
                case ErrorCode.ERR_PAPER_EXIST:
                    return "ERR_PAPER_EXIST(-1090)";
                case ErrorCode.ERR_PAPER_INSERT:
                    return "ERR_PAPER_INSERT(-1100)";
                case ErrorCode.ERR_EXEC_SCAN_CHECK_CONTINUOUS:
                    return "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)";
                case ErrorCode.ERR_EXEC_SCAN_CHECK_ONEBYONE:
                    return "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)";
                case ErrorCode.ERR_EXEC_SCAN_IDCARD:
                    return "ERR_EXEC_SCAN_IDCARD (-2020)";
                case ErrorCode.ERR_EXEC_PRINT_ROLLPAPER:
                    return "ERR_EXEC_PRINT_ROLLPAPER (-2030)";
                case ErrorCode.ERR_EXEC_PRINT_VALIDATION:
                    return "ERR_EXEC_PRINT_VALIDATION (-2040)";
                case ErrorCode.ERR_THREAD:
                    return "ERR_THREAD (-420)";
                case ErrorCode.ERR_IMAGE_FILEOPEN:
                    return "ERR_IMAGE_FILEOPEN(-230)";
                case ErrorCode.ERR_IMAGE_UNKNOWNFORMAT:
                    return "ERR_IMAGE_UNKNOWNFORMAT(-240)";
                case ErrorCode.ERR_SIZE:
                    return "ERR_SIZE(-1000)";
                case ErrorCode.ERR_NOT_FOUND:
                    return "ERR_NOT_FOUND (-220)";
                case ErrorCode.ERR_NOT_EXEC:
                    return "ERR_NOT_EXEC (-470)";
                case ErrorCode.ERR_BARCODE_NODATA:
                    return "ERR_BARCODE_NODATA(-1130)";
                case ErrorCode.ERR_MICR_PARSE:
                    return "ERR_MICR_PARSE(-1060)";
                case ErrorCode.ERR_SCN_IQA:
                    return "ERR_SCN_IQA(-1120)";
                case ErrorCode.ERR_PRINT_DATA_LENGTH_EXCEED:
                    return "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)";
                case ErrorCode.ERR_PRINT_DATA_UNRECEIVE:
                    return "ERR_PRINT_DATA_UNRECEIVE(-1190)";
                case ErrorCode.ERR_INK_STATUS:
                    return "ERR_INK_STATUS(-1200)";
                case ErrorCode.ERR_IMAGE_FILEREAD:
                    return "ERR_IMAGE_FILEREAD(-290)";
                default:
                    return errResultCode.ToString();
            }
        }

        // 設定値構造体初期化
        private void InitializeConfigData()
        {
            // Copies the driver's current scan, MICR and IQA parameters into m_objConfigData so
            // the settings dialog starts from what the device holds; option parameters are not
            // read back. It needs m_objDriverControl to be non-null, which Load ensures by calling
            // it only after InitializeDriver succeeded.
            if (m_objConfigData == null) return;

            // Each group is read into a fresh object by reference and then translated into dialog
            // indices by its Convert method.
            CScanParam scanParam = new CScanParam();
            m_objDriverControl.GetScanParam(ref scanParam);
            ConvertScanParamToConfigData(scanParam, ref m_objConfigData);

            CMicrParam micrParam = new CMicrParam();
            m_objDriverControl.GetMicrParam(ref micrParam);
            ConvertMicrParamToConfigData(micrParam, ref m_objConfigData);

            // The IQA flags read here also decide whether CallbackProcIqa fetches results at all.
            CIqaParam iqaParam = new CIqaParam();
            m_objDriverControl.GetIqaParam(ref iqaParam);
            ConvertIqaParamToConfigData(iqaParam, ref m_objConfigData);
        }

        // リソース文字列セット
        private void LoadResourceString()
        {
            // フォームタイトル文字列
            // Caption
            this.Text = "TM-S Sample Program";
            // ボタンの文字列取得
            btnScan.Text = "Scan";
            // Overrides the designer text: the cancel button becomes "Cancel" and the config
            // button "Configuration", while the IQA button keeps its designer text.
            btnScanCancel.Text = "Cancel";
            btnExit.Text = "Exit";
            btnConfig.Text = "Configuration";

            // MICRコントロールの文字列取得
            stMicrText.Text = "MICR";
            btnMicrCleaning.Text = "MICR Cleaning";
        }

        private void UpdateControls()
        {
            // Mode 2 shows the four small boxes and hides the two large ones; every other mode
            // shows the two large ones. The large and small boxes overlap on the form, so only one
            // set is visible at a time.
            if (m_objConfigData.nRadio_LightSourceToScan == 2)  // 可視＋赤外
            {
                stImage2Front.Visible = false;
                stImage2Back.Visible = false;
                stImage4RGBFront.Visible = true;
                stImage4RGBBack.Visible = true;
                stImage4IRBack.Visible = true;
                stImage4IRFront.Visible = true;
            }
            else   // 可視 or 赤外
            {
                stImage2Front.Visible = true;
                stImage2Back.Visible = true;
                stImage4RGBFront.Visible = false;
                stImage4RGBBack.Visible = false;
                stImage4IRBack.Visible = false;
                stImage4IRFront.Visible = false;
            }

            // IQA結果コントロール
            if (m_objDriverControl != null)
            {
                // m_IqaResultDlg must already exist here; Load creates it before its first call to
                // this method.
                CIqaParam iqaParam = new CIqaParam();
                m_objDriverControl.GetIqaParam(ref iqaParam);

                m_IqaResultDlg.UpdateControls(iqaParam);
            }
        }

        private void ConvertConfigDataToScanParam(StructByStep objConfigData, ref CScanParam objScanParam)
        {
            // Translates dialog indices into driver enums; an index with no case leaves that
            // setting of objScanParam unchanged. Does nothing when either argument is null.
            if ((objScanParam == null) || (objConfigData == null)) return;

            // スキャン対象種別
            switch (objConfigData.nRadio_ScanningMedia)
            {
                case 0: // 小切手
                    objScanParam.SetScanMedia(ScanUnit.SCAN_TARGET_CHECK);
                    break;
                case 1: // カード
                    objScanParam.SetScanMedia(ScanUnit.SCAN_TARGET_ID_CARD);
                    break;
            }

            // スキャン対象光源
            switch (objConfigData.nRadio_LightSourceToScan)
            {
                case 0: // 可視
                    // The light-source enum also depends on the RGB depth: mode 0 with depth 0
                    // gives TYPE_OPTION_RGB_IMAGE and with depth 1 or 2 gives
                    // TYPE_OPTION_RGB_IR_MONO_IMAGE; mode 2 picks the matching _1PASS variant the
                    // same way.
                    if (objConfigData.nRadio_RGBColorDepth == 0)   // フルカラー
                        objScanParam.SetLightSourceToScan(ImageTypeOption.TYPE_OPTION_RGB_IMAGE);
                    else
                        objScanParam.SetLightSourceToScan(ImageTypeOption.TYPE_OPTION_RGB_IR_MONO_IMAGE);
                    break;
                case 1: // 赤外
                    objScanParam.SetLightSourceToScan(ImageTypeOption.TYPE_OPTION_IR_IMAGE);
                    break;
                case 2: // 可視＋赤外
                    if (objConfigData.nRadio_RGBColorDepth == 0)   // フルカラー
                        objScanParam.SetLightSourceToScan(ImageTypeOption.TYPE_OPTION_RGB_IMAGE_1PASS);
                    else
                        objScanParam.SetLightSourceToScan(ImageTypeOption.TYPE_OPTION_RGB_IR_MONO_IMAGE_1PASS);
                    break;
            }

            // 可視カラーモード
            switch (objConfigData.nRadio_RGBColorDepth)
            {
                // RGB depth index 0 is color, 1 is 8-bit gray and 2 is mono; UpdateImageData later
                // saves mono images as TIFF and the others as JPEG.
                case 0: // フルカラー
                    objScanParam.SetRGBColorDepth(ColorDepth.COLOR_DEPTH_COLOR);
                    break;
                case 1: // グレー
                    objScanParam.SetRGBColorDepth(ColorDepth.COLOR_DEPTH_GRAY_8BIT);
                    break;
                case 2: // モノクロ
                    objScanParam.SetRGBColorDepth(ColorDepth.COLOR_DEPTH_MONO);
                    break;
            }

            // 赤外カラーモード
            switch (objConfigData.nRadio_IRColorDepth)
            {
                // The IR depth offers only gray (0) and mono (1).
                case 0: // グレー
                    objScanParam.SetIRColorDepth(ColorDepth.COLOR_DEPTH_GRAY_8BIT);
                    break;
                case 1: // モノクロ
                    objScanParam.SetIRColorDepth(ColorDepth.COLOR_DEPTH_MONO);
                    break;
            }

            // 解像度
            switch (objConfigData.nCombo_Resolution)
            {
                // Index order runs from high to low resolution, 0 for 600 dpi through 5 for 100
                // dpi; ConvertScanParamToConfigData maps the same order back.
                case 0: // 600 dpi
                    objScanParam.SetResolution(MfScanDpi.RESOLUTION_600DPI);
                    break;
                case 1: // 300 dpi
                    objScanParam.SetResolution(MfScanDpi.RESOLUTION_300DPI);
                    break;
                case 2: // 240 dpi
                    objScanParam.SetResolution(MfScanDpi.RESOLUTION_240DPI);
                    break;
                case 3: // 200 dpi
                    objScanParam.SetResolution(MfScanDpi.RESOLUTION_200DPI);
                    break;
                case 4:  // 120 dpi
                    objScanParam.SetResolution(MfScanDpi.RESOLUTION_120DPI);
                    break;
                case 5:  // 100 dpi
                    objScanParam.SetResolution(MfScanDpi.RESOLUTION_100DPI);
                    break;
            }

            // スキャン回数
            objScanParam.SetNumberOfDocuments(objConfigData.byNumeric_NumberOfDocuments);
        }

        private void ConvertConfigDataToMicrParam(StructByStep objConfigData, ref CMicrParam objMicrParam)
        {
            bool bResult = true;
            // Font index 0 selects E13B and 1 selects CMC7; any other index leaves the font
            // unchanged. The two boolean blocks below pass each flag straight through to its
            // setter.
            if ((objMicrParam == null) || (objConfigData == null)) return;

            // 読み取りフォント
            switch (objConfigData.nRadio_MICRFont)
            {
                case 0: // E13B
                    objMicrParam.SetFont(MfMicrFont.MICR_FONT_E13B);
                    break;
                case 1: // CMC7
                    objMicrParam.SetFont(MfMicrFont.MICR_FONT_CMC7);
                    break;
            }

            // スペース除去
            bResult = objConfigData.bCheck_MICR_ClearSpace;
            if (bResult == false)
            {
                objMicrParam.SetClearSpace(false);
            }
            else if (bResult == true)
            {
                objMicrParam.SetClearSpace(true);
            }

            // 解析の有無
            bResult = objConfigData.bCheck_MICR_SaveFile;
            if (bResult == false)
            {
                objMicrParam.SetParsing(false);
            }
            else if (bResult == true)
            {
                objMicrParam.SetParsing(true);
            }
        }

        private void ConvertConfigDataToOptionParam(StructByStep objConfigData, ref COptionParam objOptionParam)
        {
            // Waterfall indices 0 to 2 map to off, MICR and barcode; activation index 0 is
            // intelligent and 1 is programmable. Unmapped indices leave the parameter unchanged.
            if ((objOptionParam == null) || (objConfigData == null)) return;

            // ウォーターフォールモード
            switch (objConfigData.nCombo_WaterfallMode)
            {
                case 0: // 機能オフ
                    objOptionParam.SetWaterfall(WaterfallMode.WATERFALL_OFF);
                    break;
                case 1: // MICR読取り
                    objOptionParam.SetWaterfall(WaterfallMode.WATERFALL_MICR);
                    break;
                case 2: // バーコード読取り
                    objOptionParam.SetWaterfall(WaterfallMode.WATERFALL_BARCODE);
                    break;
            }

            // フェッド モード
            switch (objConfigData.nRadio_ActivationMode)
            {
                case 0: // インテリジェント
                    objOptionParam.SetActivation(MfActivateMode.ACTIVATION_INTELLIGENT);
                    break;
                case 1: // プログラマブル
                    objOptionParam.SetActivation(MfActivateMode.ACTIVATON_PROGRAMABLE);
                    break;
            }
        }

        private void ConvertScanParamToConfigData(CScanParam objScanParam, ref StructByStep objConfigData)
        {
            // Reverse of ConvertConfigDataToScanParam. Several light-source types collapse onto
            // one index: every non-1PASS type except TYPE_OPTION_IR_IMAGE becomes 0 and every
            // _1PASS type becomes 2, so a round trip can change the type;
            // TYPE_OPTION_IR_IMAGE_1PASS, for example, comes back as an RGB _1PASS type chosen by
            // the RGB depth.
            if ((objScanParam == null) || (objConfigData == null)) return;

            // スキャン対象種別
            ScanUnit unit = objScanParam.GetScanMedia();
            switch (unit)
            {
                case ScanUnit.SCAN_TARGET_CHECK:
                    objConfigData.nRadio_ScanningMedia = 0;
                    break;
                case ScanUnit.SCAN_TARGET_ID_CARD:
                    objConfigData.nRadio_ScanningMedia = 1;
                    break;
            }

            // スキャン対象光源
            ImageTypeOption light = objScanParam.GetLightSourceToScan();
            switch (light)
            {
                case ImageTypeOption.TYPE_OPTION_RGB_IMAGE:
                case ImageTypeOption.TYPE_OPTION_IR_COLOR_IMAGE:
                case ImageTypeOption.TYPE_OPTION_RGB_IR_COLOR_IMAGE:
                case ImageTypeOption.TYPE_OPTION_ULTRAVIOLET_IMAGE:
                case ImageTypeOption.TYPE_OPTION_RGB_IR_MONO_IMAGE:
                    objConfigData.nRadio_LightSourceToScan = 0;
                    break;
                case ImageTypeOption.TYPE_OPTION_IR_IMAGE:
                    objConfigData.nRadio_LightSourceToScan = 1;
                    break;
                case ImageTypeOption.TYPE_OPTION_RGB_IMAGE_1PASS:
                case ImageTypeOption.TYPE_OPTION_IR_IMAGE_1PASS:
                case ImageTypeOption.TYPE_OPTION_IR_COLOR_IMAGE_1PASS:
                case ImageTypeOption.TYPE_OPTION_ULTRAVIOLET_IMAGE_1PASS:
                case ImageTypeOption.TYPE_OPTION_RGB_IR_MONO_IMAGE_1PASS:
                    objConfigData.nRadio_LightSourceToScan = 2;
                    break;
            }

            // 可視カラーモード
            ColorDepth color = objScanParam.GetRGBColorDepth();
            switch (color)
            {
                case ColorDepth.COLOR_DEPTH_COLOR:
                    objConfigData.nRadio_RGBColorDepth = 0;
                    break;
                case ColorDepth.COLOR_DEPTH_GRAY_8BIT:
                    objConfigData.nRadio_RGBColorDepth = 1;
                    break;
                case ColorDepth.COLOR_DEPTH_MONO:
                    objConfigData.nRadio_RGBColorDepth = 2;
                    break;
            }

            // 赤外カラーモード
            color = objScanParam.GetIRColorDepth();
            // Only gray and mono have an index here; any other IR depth leaves the current index
            // as it is.
            switch (color)
            {
                case ColorDepth.COLOR_DEPTH_GRAY_8BIT:
                    objConfigData.nRadio_IRColorDepth = 0;
                    break;
                case ColorDepth.COLOR_DEPTH_MONO:
                    objConfigData.nRadio_IRColorDepth = 1;
                    break;
            }

            // 解像度
            MfScanDpi dpi = objScanParam.GetResolution();
            // A resolution outside the six listed values leaves nCombo_Resolution as it was.
            switch (dpi)
            {
                case MfScanDpi.RESOLUTION_600DPI:
                    objConfigData.nCombo_Resolution = 0;
                    break;
                case MfScanDpi.RESOLUTION_300DPI:
                    objConfigData.nCombo_Resolution = 1;
                    break;
                case MfScanDpi.RESOLUTION_240DPI:
                    objConfigData.nCombo_Resolution = 2;
                    break;
                case MfScanDpi.RESOLUTION_200DPI:
                    objConfigData.nCombo_Resolution = 3;
                    break;
                case MfScanDpi.RESOLUTION_120DPI:
                    objConfigData.nCombo_Resolution = 4;
                    break;
                case MfScanDpi.RESOLUTION_100DPI:
                    objConfigData.nCombo_Resolution = 5;
                    break;
            }

            // スキャン回数
            objConfigData.byNumeric_NumberOfDocuments = objScanParam.GetNumberOfDocuments();
        }

        private void ConvertMicrParamToConfigData(CMicrParam objMicrParam, ref StructByStep objConfigData)
        {
            // Reads back the font and the space-clearing flag; the parsing setting is not read
            // here.
            if ((objMicrParam == null) || (objConfigData == null)) return;

            // 読み取りフォント
            MfMicrFont font = objMicrParam.GetFont();
            switch (font)
            {
                case MfMicrFont.MICR_FONT_E13B:
                    objConfigData.nRadio_MICRFont = 0;
                    break;
                case MfMicrFont.MICR_FONT_CMC7:
                    objConfigData.nRadio_MICRFont = 1;
                    break;
            }

            // スペース除去
            bool bResult = objMicrParam.GetClearSpace();
            if (bResult == true)
            {
                objConfigData.bCheck_MICR_ClearSpace = true;
            }
            else
            {
                objConfigData.bCheck_MICR_ClearSpace = false;
            }
        }

        private void ConvertIqaParamToConfigData(CIqaParam objIqaParam, ref StructByStep objConfigData)
        {
            // Each IQA test maps EXECUTION to true and NOT_EXECUTION to false; any other value
            // leaves the flag as it was. For the eject pocket, ROLLING has no dialog index and
            // keeps the current one.
            if ((objIqaParam == null) || (objConfigData == null)) return;

            // IQA検出の有無
            switch (objIqaParam.GetIqaDetect())
            {
                case MfErrorSelect.NOT_DETECT_IQA_ERROR:	// エラー検出なし
                    objConfigData.bCheck_IQA_Detect = false;
                    break;
                case MfErrorSelect.DETECT_IQA_ERROR:    // エラー検出あり
                    objConfigData.bCheck_IQA_Detect = true;
                    break;
            }

            // IQA発生時のキャンセルの有無
            switch (objIqaParam.GetIqaCancel())
            {
                case MfCancel.NOT_PROCESS_CANCEL:	// 自動キャンセルしない
                    objConfigData.bCheck_IQA_Cancel = false;
                    break;
                case MfCancel.PROCESS_CANCEL:       // 自動キャンセルする
                    objConfigData.bCheck_IQA_Cancel = true;
                    break;
            }

            // IQA時の排紙先
            switch (objIqaParam.GetIqaEjectPocket())
            {
                case MfEject.OUTSIDE:               // 外向け
                    objConfigData.nCombo_IqaEjectPocket = 0;
                    break;
                case MfEject.INSIDE:                // 内向け
                    objConfigData.nCombo_IqaEjectPocket = 1;
                    break;
                case MfEject.ID_CARD_INSIDE:        // ID カード内向け
                    objConfigData.nCombo_IqaEjectPocket = 2;
                    break;
                case MfEject.ROLLING:               // ローリング
                    break;
            }

            // IQA Undersize ICLwithIQA.05 : サイズ不足
            switch (objIqaParam.GetUnderSize())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_UnderSize = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_UnderSize = true;
                    break;
            }

            // IQA oversize ICLwithIQA.06 : サイズ超過
            switch (objIqaParam.GetOverSize())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_OverSize = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_OverSize = true;
                    break;
            }

            // IQA undercompressed ICLwithIQA.07 : 最小データ圧縮率
            switch (objIqaParam.GetMinCompressed())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_MinCompressed = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_MinCompressed = true;
                    break;
            }

            // IQA overcompressed ICLwithIQA.08 : 最大データ圧縮率
            switch (objIqaParam.GetMaxCompressed())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_MaxCompressed = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_MaxCompressed = true;
                    break;
            }

            // IQA front and back images mismatch ICLwithIQA.09 : 前面背面画像のズレ
            switch (objIqaParam.GetFrontRearImageMismatch())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_FrontRearMismatch = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_FrontRearMismatch = true;
                    break;
            }

            // IQA Too light TiffIQAInCheck.2002 : 全体的に淡い画像
            switch (objIqaParam.GetImageTooLight())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_TooLight = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_TooLight = true;
                    break;
            }

            // IQA Too dark TiffIQAInCheck.2003 : 全体的に濃い画像
            switch (objIqaParam.GetImageTooDark())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_TooDark = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_TooDark = true;
                    break;
            }

            // IQA Horizontal streaks TiffIQAInCheck.2006 : 水平方向の黒帯
            switch (objIqaParam.GetHorizontalStreaksPresent())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_HorizontalStreaks = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_HorizontalStreaks = true;
                    break;
            }

            // IQA Spot noise TiffIQAInCheck.2007 : 黒点
            switch (objIqaParam.GetSpotNoise())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_SpotNoise = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_SpotNoise = true;
                    break;
            }

            // IQA Out of focus TiffIQAInCheck.2008 : ピンボケ
            switch (objIqaParam.GetOutOfFocus())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_OutOfFocus = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_OutOfFocus = true;
                    break;
            }

            // IQA Folded/torn corners3003 corner detection : 折れ/破れの角個所
            switch (objIqaParam.GetFoldedTornCorner())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_DocCorners = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_DocCorners = true;
                    break;
            }

            // IQA Folded/torn edges TiffIQAInCheck.2009 : 折れ/破れの辺個所
            switch (objIqaParam.GetFoldedTornEdge())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_DocEdges = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_DocEdges = true;
                    break;
            }

            // IQA Framing Error TiffIQAInCheck.2010 : フレーミングエラー
            switch (objIqaParam.GetFramingError())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_FramingError = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_FramingError = true;
                    break;
            }

            // IQA Excessive skew TiffIQAInCheck.2011 : 行り/傾き
            switch (objIqaParam.GetExcessiveSkew())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_Skew = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_Skew = true;
                    break;
            }

            // IQA Carbon strip TiffIQAInCheck.2012 : CBストリップ
            switch (objIqaParam.GetCarbonStripDetection())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_CarbonStrip = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_CarbonStrip = true;
                    break;
            }

            // IQA Doc Edge embedded in IQA piggyback TiffIQAInCheck.2013 : 紙片貼り付けによる辺検出
            switch (objIqaParam.GetPiggyback())
            {
                case MfIqaTest.NOT_EXECUTION:       // テストしない
                    objConfigData.bCheck_IQA_Piggyback = false;
                    break;
                case MfIqaTest.EXECUTION:           // テストする
                    objConfigData.bCheck_IQA_Piggyback = true;
                    break;
            }
        }

        public void ConvertConfigDataToIqaParam(StructByStep objConfigData, ref CIqaParam objIqaParam)
        {
            bool bResult = true;
            // Inverse of ConvertIqaParamToConfigData: every flag is written, and the eject pocket
            // only for indices 0 to 2. It is called by btnConfig_Click after the dialog closes
            // with OK.
            if ((objIqaParam == null) || (objConfigData == null)) return;

            // IQA検出の有無
            bResult = objConfigData.bCheck_IQA_Detect;
            if (bResult == false)
            {
                objIqaParam.SetIqaDetect(MfErrorSelect.NOT_DETECT_IQA_ERROR);	// エラー検出なし
            }
            else if (bResult == true)
            {
                objIqaParam.SetIqaDetect(MfErrorSelect.DETECT_IQA_ERROR);       // エラー検出あり
            }

            // IQA発生時のキャンセルの有無
            bResult = objConfigData.bCheck_IQA_Cancel;
            if (bResult == false)
            {
                objIqaParam.SetIqaCancel(MfCancel.NOT_PROCESS_CANCEL);	// 自動キャンセルしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetIqaCancel(MfCancel.PROCESS_CANCEL);      // 自動キャンセルする
            }

            // IQA時の排紙先
            switch (objConfigData.nCombo_IqaEjectPocket)
            {
                case 0: // 外向け
                    objIqaParam.SetIqaEjectPocket(MfEject.OUTSIDE);
                    break;
                case 1: // 内向け
                    objIqaParam.SetIqaEjectPocket(MfEject.INSIDE);
                    break;
                case 2: // ID カード内向け
                    objIqaParam.SetIqaEjectPocket(MfEject.ID_CARD_INSIDE);
                    break;
            }

            // IQA Undersize ICLwithIQA.05 : サイズ不足
            bResult = objConfigData.bCheck_IQA_UnderSize;
            if (bResult == false)
            {
                objIqaParam.SetUnderSize(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetUnderSize(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA oversize ICLwithIQA.06 : サイズ超過
            bResult = objConfigData.bCheck_IQA_OverSize;
            if (bResult == false)
            {
                objIqaParam.SetOverSize(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetOverSize(MfIqaTest.EXECUTION);       // テストする
            }

            // IQA undercompressed ICLwithIQA.07 : 最小データ圧縮率
            bResult = objConfigData.bCheck_IQA_MinCompressed;
            if (bResult == false)
            {
                objIqaParam.SetMinCompressed(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetMinCompressed(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA overcompressed ICLwithIQA.08 : 最大データ圧縮率
            bResult = objConfigData.bCheck_IQA_MaxCompressed;
            if (bResult == false)
            {
                objIqaParam.SetMaxCompressed(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetMaxCompressed(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA front and back images mismatch ICLwithIQA.09 : 前面背面画像のズレ
            bResult = objConfigData.bCheck_IQA_FrontRearMismatch;
            if (bResult == false)
            {
                objIqaParam.SetFrontRearImageMismatch(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetFrontRearImageMismatch(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Too light TiffIQAInCheck.2002 : 全体的に淡い画像
            bResult = objConfigData.bCheck_IQA_TooLight;
            if (bResult == false)
            {
                objIqaParam.SetImageTooLight(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetImageTooLight(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Too dark TiffIQAInCheck.2003 : 全体的に濃い画像
            bResult = objConfigData.bCheck_IQA_TooDark;
            if (bResult == false)
            {
                objIqaParam.SetImageTooDark(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetImageTooDark(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Horizontal streaks TiffIQAInCheck.2006 : 水平方向の黒帯
            bResult = objConfigData.bCheck_IQA_HorizontalStreaks;
            if (bResult == false)
            {
                objIqaParam.SetHorizontalStreaksPresent(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetHorizontalStreaksPresent(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Spot noise TiffIQAInCheck.2007 : 黒点
            bResult = objConfigData.bCheck_IQA_SpotNoise;
            if (bResult == false)
            {
                objIqaParam.SetSpotNoise(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetSpotNoise(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Out of focus TiffIQAInCheck.2008 : ピンボケ
            bResult = objConfigData.bCheck_IQA_OutOfFocus;
            if (bResult == false)
            {
                objIqaParam.SetOutOfFocus(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetOutOfFocus(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Folded/torn corners3003 corner detection : 折れ/破れの角個所
            bResult = objConfigData.bCheck_IQA_DocCorners;
            if (bResult == false)
            {
                objIqaParam.SetFoldedTornCorner(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetFoldedTornCorner(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Folded/torn edges TiffIQAInCheck.2009 : 折れ/破れの辺個所
            bResult = objConfigData.bCheck_IQA_DocEdges;
            if (bResult == false)
            {
                objIqaParam.SetFoldedTornEdge(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetFoldedTornEdge(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Framing Error TiffIQAInCheck.2010 : フレーミングエラー
            bResult = objConfigData.bCheck_IQA_FramingError;
            if (bResult == false)
            {
                objIqaParam.SetFramingError(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetFramingError(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Excessive skew TiffIQAInCheck.2011 : 行り/傾き
            bResult = objConfigData.bCheck_IQA_Skew;
            if (bResult == false)
            {
                objIqaParam.SetExcessiveSkew(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetExcessiveSkew(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Carbon strip TiffIQAInCheck.2012 : CBストリップ
            bResult = objConfigData.bCheck_IQA_CarbonStrip;
            if (bResult == false)
            {
                objIqaParam.SetCarbonStripDetection(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetCarbonStripDetection(MfIqaTest.EXECUTION);      // テストする
            }

            // IQA Doc Edge embedded in IQA piggyback TiffIQAInCheck.2013 : 紙片貼り付けによる辺検出
            bResult = objConfigData.bCheck_IQA_Piggyback;
            if (bResult == false)
            {
                objIqaParam.SetPiggyback(MfIqaTest.NOT_EXECUTION);	// テストしない
            }
            else if (bResult == true)
            {
                objIqaParam.SetPiggyback(MfIqaTest.EXECUTION);      // テストする
            }
        }

        private void ConvertConfirmationDataToOptionParam(ConfirmationData objConfirmationData, ref COptionParam objOptionParam)
        {
            bool bResult = true;

            // Eject index 0 maps to OUTSIDE and 1 to INSIDE, other values keep the preset from
            // DisplayConfirmationDialogImpl; a checked cancel box gives PROCESS_TERMINATE_ABORT
            // and an unchecked one PROCESS_TERMINATE_CONTINUE.
            if ((objConfirmationData == null) || (objOptionParam == null)) return;

            // 排紙先
            switch (objConfirmationData.nRadio_Confirmation_EjectPocket)
            {
                case 0: // 外向け
                    objOptionParam.SetConfirmationEject(MfEject.OUTSIDE);
                    break;
                case 1: // 内向け
                    objOptionParam.SetConfirmationEject(MfEject.INSIDE);
                    break;
            }

            // 処理の継続
            bResult = objConfirmationData.bCheck_Confirmation_Cancel;
            if (bResult == false)
            {
                objOptionParam.SetConfirmationCancel(MfProcessContinue.PROCESS_TERMINATE_CONTINUE);	// 処理を継続
            }
            else if (bResult == true)
            {
                objOptionParam.SetConfirmationCancel(MfProcessContinue.PROCESS_TERMINATE_ABORT);      // 処理を中止
            }
        }

        // パス名作成メソッド
        private string PrepareFolder()
        {
            // SaveFile階層フォルダの存在チェック
            string strFolder = Path.Combine(Directory.GetCurrentDirectory(), "ScanResult");
            // CreateDirectory does nothing when the folder already exists, so this is safe to call
            // before every write. The folder sits under the process's current directory, which
            // need not be the program's own folder.
            Directory.CreateDirectory(strFolder);

            return strFolder;
        }

        // 画像ファイル作成
        private void UpdateImageData(ScanSide eFace, ImageType eLightSource, MfScanDpi eResolution, ColorDepth eColorDepth, ref Bitmap Image, bool bSave)
        {
            // Fetches one side and light source as a bitmap for display and, when bSave is true,
            // fetches it again in a file format and writes it to disk. If a fetch fails, the error
            // is shown and Image keeps whatever it held before.
            if (m_objDriverControl == null) return;

            // Bitmap型イメージを取得する
            CImageResult cImageResult = new CImageResult();
            cImageResult.SetFace(eFace);
            cImageResult.SetLightSource(eLightSource);
            cImageResult.SetResolution(eResolution);
            cImageResult.SetColorDepth(eColorDepth);
            cImageResult.SetFormat(Format.FORMAT_BITMAP);
            ErrorCode errImage = m_objDriverControl.GetScanImage(ref cImageResult);
            if (errImage != ErrorCode.SUCCESS)
            {
                ShowErrorMessage(errImage);
                return;
            }
            // new Bitmap(Image) draws a separate copy, so the stored bitmap stays usable
            // independently of cImageResult.
            Image = new Bitmap(cImageResult.GetBitmapImage());

            // フォーマットを指定して再取得する
            if (bSave == true)
            {
                string strExtention;
                // Mono images are saved as TIFF, gray and color ones as JPEG. The same result
                // object is reused with only the format changed, so face, light source, resolution
                // and depth stay as requested above.
                if (eColorDepth == ColorDepth.COLOR_DEPTH_MONO)
                {
                    cImageResult.SetFormat(Format.FORMAT_TIFF);
                    strExtention = "tif";
                }
                else
                {
                    cImageResult.SetFormat(Format.FORMAT_JPEG);
                    strExtention = "jpg";
                }
                errImage = m_objDriverControl.GetScanImage(ref cImageResult);
                if (errImage != ErrorCode.SUCCESS)
                {
                    ShowErrorMessage(errImage);
                    return;
                }

                try
                {
                    if (cImageResult.GetImageData() != null)
                    {
                        int nTransactionNumber = cImageResult.GetTransactionNumber();
                        string strPathName = PrepareFolder();
                        // Example: transaction 7, IR back side in mono gives
                        // "007_Image_IR_Back.tif", and visible light front side in color gives
                        // "007_Image_Front.jpg". The format "000" pads to three digits, while
                        // longer numbers such as 1234 are written in full.
                        strPathName = Path.Combine(strPathName, nTransactionNumber.ToString("000") + "_Image_" + (cImageResult.GetLightSource() == ImageType.SCAN_LIGHT_SOURCE_IR ? "IR_" : "") + (cImageResult.GetFace() == ScanSide.SCAN_SIDE_BACK ? "Back" : "Front") + "." + strExtention);
                        // FileMode.Create replaces an existing file of the same name, so a
                        // repeated transaction number overwrites earlier images.
                        using (FileStream fsFile = new FileStream(strPathName, FileMode.Create))
                        {
                            byte[] byBuffer = new byte[cImageResult.GetImageSize()];
                            // GetImageSize bytes are read from the result's data stream into one
                            // buffer and written out in one call; the stream is then closed inside
                            // the using block.
                            cImageResult.GetImageData().Read(byBuffer, 0, byBuffer.Length);
                            fsFile.Write(byBuffer, 0, byBuffer.Length);

                            cImageResult.GetImageData().Close();
                        }
                    }

                }
                catch
                {
                    // Any exception from folder creation or file writing in this block is reported
                    // with this message and not rethrown.
                    ShowMessage("Cannot create a folder.", "Fail to Create Folder", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        // イメージ表示削除
        private void ClearImage()
        {
            // フロントイメージ
            if (stImage2Front.Image != null) // NULLでなければオブジェクトを破棄
            {
                // For each box that shows a picture: dispose the scaled copy, detach it and drop
                // the matching full-size field. A box with no picture leaves its field as it is.
                stImage2Front.Image.Dispose();
                stImage2Front.Image = null;
                m_Image2Front = null;
            }
            // バックイメージ
            if (stImage2Back.Image != null) // NULLでなければオブジェクトを破棄
            {
                stImage2Back.Image.Dispose();
                stImage2Back.Image = null;
                m_Image2Back = null;
            }
            // カラーフロントイメージ
            if (stImage4RGBFront.Image != null)
            {
                stImage4RGBFront.Image.Dispose();
                stImage4RGBFront.Image = null;
                m_Image4RGBFront = null;
            }
            // カラーバックイメージ
            if (stImage4RGBBack.Image != null)
            {
                stImage4RGBBack.Image.Dispose();
                stImage4RGBBack.Image = null;
                m_Image4RGBBack = null;
            }
            // 赤外バックイメージ
            if (stImage4IRBack.Image != null)
            {
                stImage4IRBack.Image.Dispose();
                stImage4IRBack.Image = null;
                m_Image4IrBack = null;
            }
            // 赤外フロントイメージ
            if (stImage4IRFront.Image != null)
            {
                stImage4IRFront.Image.Dispose();
                stImage4IRFront.Image = null;
                m_Image4IrFront = null;
            }
        }

        /// <summary>
        /// Replaces the box's picture with a copy of biImage scaled to fit while keeping its aspect
        /// ratio. The old picture is disposed first, and a null biImage stops there.
        /// </summary>
        private void DrawImage(PictureBox stImage, Bitmap biImage)
        {
            // PictureBoxにすでに表示されている画像を削除
            if (stImage.Image != null)
            {
                stImage.Image.Dispose();
            }
            if (biImage == null)
            {
                return;
            }
            
            int nWidth = 0;
            // Cross-multiplying compares the two aspect ratios without division. Example: a
            // 1600x700 image in a 290x120 box gives 192000 < 203000, so it is fitted by height:
            // width = 120*1600/700 = 274 by integer division, shown at 274x120. A 2000x500 image
            // in a 580x200 box gives 400000 >= 290000, so height = 580*500/2000 = 145, shown at
            // 580x145.
            int nHeight = 0;
            // sImageとmImage（biImage）のアスペクト比を比較
            if (biImage.Width*stImage.Height<stImage.Width*biImage.Height)
            {
                // sImageに合わせたmImage（biImage）の横幅を計算
                nWidth = stImage.Height*biImage.Width/biImage.Height;
                // mImage(biImage)を縮小してsImageに合わせて表示
                stImage.Image = new Bitmap(biImage, nWidth, stImage.Height);
            }
            else
            {
                // sImageに合わせたmImage（biImage）の縦幅を計算
                nHeight = stImage.Width*biImage.Height/biImage.Width;
                // mImage(biImage)を縮小してsImageに合わせて表示
                stImage.Image = new Bitmap(biImage, stImage.Width, nHeight);
            }
        }

        // 文字列書き込みメソッド
        private void SaveMicrText(ErrorCode errResult, CMicrResult cMicrResult)
        {
            // Writes one text file per MICR result, named from the transaction number, for example
            // 12 gives "012.Micr.txt". The number is read before the error check; when errResult
            // is not SUCCESS the error is shown and no file is written.
            if (m_objDriverControl == null)
                return;

            // ディレクトリ名作成
            int nTransactionNumber = cMicrResult.GetTransactionNumber();

            // 読取り結果がNG
            if (errResult != ErrorCode.SUCCESS)
            {
                ShowErrorMessage(errResult);
                return;
            }

            // ファイル生成
            try
            {
                string strPathName = PrepareFolder();
                strPathName = Path.Combine(strPathName, nTransactionNumber.ToString("000") + ".Micr.txt");
                // A StreamWriter opened on a path creates or overwrites the file. Each string
                // getter is null-checked and written as an empty value when null, while status,
                // detail, check type and country code go through ToString.
                using (StreamWriter sw = new StreamWriter(strPathName))
                {
                    sw.WriteLine("# General Transaction Information:");
                    sw.WriteLine("TransactionNumber = " + nTransactionNumber.ToString());
                    sw.WriteLine("");
                    sw.WriteLine("# Magnetic Character Results:");
                    sw.WriteLine("Status = " + cMicrResult.GetStatus().ToString());
                    sw.WriteLine("Detail = " + cMicrResult.GetDetail().ToString());
                    // The result code held inside cMicrResult is written with GetErrorString, so
                    // the file uses the same labels as the message captions.
                    sw.WriteLine("MicrResult = " + GetErrorString(cMicrResult.GetResult()));
                    sw.WriteLine("MicrString = " + (cMicrResult.GetMicrStr() != null ? cMicrResult.GetMicrStr() : ""));
                    sw.WriteLine("MicrAccountNumber = " + (cMicrResult.GetAccountNumber() != null ? cMicrResult.GetAccountNumber() : ""));
                    sw.WriteLine("MicrAmount        = " + (cMicrResult.GetAmount() != null ? cMicrResult.GetAmount() : ""));
                    sw.WriteLine("MicrBankNumber    = " + (cMicrResult.GetBankNumber() != null ? cMicrResult.GetBankNumber() : ""));
                    sw.WriteLine("MicrSerialNumber  = " + (cMicrResult.GetSerialNumber() != null ? cMicrResult.GetSerialNumber() : ""));
                    sw.WriteLine("MicrEPC           = " + (cMicrResult.GetEPC() != null ? cMicrResult.GetEPC() : ""));
                    sw.WriteLine("MicrTransitNumber = " + (cMicrResult.GetTransitNumber() != null ? cMicrResult.GetTransitNumber() : ""));
                    sw.WriteLine("MicrCheckType     = " + cMicrResult.GetCheckType().ToString());
                    sw.WriteLine("MicrCountryCode     = " + cMicrResult.GetCountryCode().ToString());
                    sw.WriteLine("MicrOnUSField = " + (cMicrResult.GetOnUSField() != null ? cMicrResult.GetOnUSField() : ""));
                    sw.WriteLine("MicrAuxiliatyOnUSField = " + (cMicrResult.GetAuxiliatyOnUSField() != null ? cMicrResult.GetAuxiliatyOnUSField() : ""));
                }
            }
            catch
            {
                // Any failure creating the folder or writing the file is reported with this
                // message and not rethrown.
                ShowMessage("Cannot create a file.", "Fail to Create File", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
    }
}
