/*
 * Drives a scanner from a small three-button Windows Forms window through one CApp object. Load
 * sets up two dialog delegates, creates the CApp and StructByStep objects, and keeps calling
 * InitDevice until it succeeds or the user gives up. On success it registers
 * CallbackProcProcessError so that errors the driver reports later are routed back to this form.
 * The Scan, Cancel and Exit handlers each call one CApp method and show a dialog when the
 * ErrorCode is not SUCCESS; Scan and Cancel then also call CancelError. Every dialog goes through
 * ShowMessageImpl or ShowErrorMessageImpl, which use Invoke when called from a thread other than
 * the form's, and Dispose shuts the driver down through TerminateDriver.
 */
using System;
using System.Windows.Forms;

namespace TMS_Sample
{
    /// <summary>
    /// m_objDriverControl stays null until the Load handler runs. Every handler, the callback and
    /// Dispose test it first, so a click or disposal before Load never touches the driver. Load
    /// sets it even when initialization is later abandoned.
    /// </summary>
    public class TMS_SampleForm : Form
    {

        /// <summary>
        /// Has the same parameter list as MessageBox.Show(text, caption, buttons, icon). This lets
        /// ShowMessageImpl be passed to Control.Invoke and hand its DialogResult back to a caller
        /// on another thread.
        /// </summary>
        private delegate DialogResult ShowMessageType(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon);
        /// <summary>
        /// Has the signature of ShowErrorMessageImpl. It is used as the Invoke target when an
        /// ErrorCode must be shown from a thread that does not own the form.
        /// </summary>
        private delegate void ShowErrorMessageType(com.epson.bank.driver.ErrorCode errResult);

        // CApp クラスの生成
        CApp m_objDriverControl;

        StructByStep m_objConfigData;                // コンフィグデータの構造体

        /// <summary>
        /// Null until Load assigns ShowMessageImpl. ShowMessageImpl passes this same delegate to
        /// Invoke, so calling it off-thread re-enters ShowMessageImpl on the form's thread.
        /// </summary>
        private ShowMessageType ShowMessage;
        /// <summary>
        /// Null until Load assigns ShowErrorMessageImpl. It re-enters that method on the owning
        /// thread in the same way as ShowMessage.
        /// </summary>
        private ShowErrorMessageType ShowErrorMessage;

        /// <summary>
        /// Set only by the Cancel button handler, just before it calls ShowErrorMessage. Cleared
        /// only by the WITHOUT_CB branch of ShowErrorMessageImpl, so any other error code leaves
        /// the flag as it was.
        /// </summary>
        private bool m_bScanCancelError;//ScanCancel関数の戻り値がエラーだったかどうか

        /// <summary>
        /// Nothing in this form adds anything to the designer container. It can therefore remain
        /// null, which is why Dispose tests it before disposing it.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Created, placed and wired to their Click handlers in InitializeComponent. Their captions
        /// are replaced by LoadResourceString once initialization succeeds.
        /// </summary>
        private System.Windows.Forms.Button btnScan;
        private System.Windows.Forms.Button btnExit;
        private System.Windows.Forms.Button btnScanCancel;

        //===========================================
        //フォームのコンストラクター
        //===========================================
        public TMS_SampleForm()
        {
            //
            // Windows フォーム デザイナ サポートに必要です。
            //
            InitializeComponent();

        }

        //===========================================
        // Dispose　メソッド
        // リソースの後処理
        //===========================================
        protected override void Dispose(bool disposing)
        {
            // Component cleanup and driver shutdown run only on an explicit Dispose call. A call
            // with disposing false goes straight to base.Dispose.
            if (disposing)
            {
                // Guards against the null container described at its declaration.
                if (components != null)
                {
                    components.Dispose();
                }

                // Starts at SUCCESS, so no error dialog is shown when no CApp object exists.
                com.epson.bank.driver.ErrorCode errResult = com.epson.bank.driver.ErrorCode.SUCCESS; //エラーの結果を格納する変数

                // Any exception thrown while stopping the driver or showing its error is caught
                // here, so disposal still reaches the base Form cleanup.
                try
                {
                    // Null when Load never ran. Load assigns ShowErrorMessage before this field,
                    // so whenever this test passes, the delegate used below is also set.
                    if (m_objDriverControl != null)    //CAppクラスのオブジェクトがnullでないか
                    {
                        // TerminateDriver calls CApp.ExitDevice and returns its ErrorCode
                        // unchanged.
                        errResult = TerminateDriver();    //プリンタドライバオブジェクト終了
                        if (errResult != com.epson.bank.driver.ErrorCode.SUCCESS)
                        {
                            ShowErrorMessage(errResult);
                        }
                    }
                }
                catch
                {
                    base.Dispose(disposing);
                }
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// InitializeComponent hooks this to the Load event, so it runs once after the constructor
        /// and before the window first appears. The order inside it matters: delegates first, then
        /// the driver objects, then initialization, then captions.
        /// </summary>
        private void TMS_SampleForm_Load(object sender, System.EventArgs e)
        {
            try
            {
                // The delegates are assigned first so that every later path can show dialogs: the
                // catch block below, InitializeDriver's retry prompts, and the driver callback.
                ShowMessage = new ShowMessageType(ShowMessageImpl);
                ShowErrorMessage = new ShowErrorMessageType(ShowErrorMessageImpl);

                // CAppクラスのオブジェクト生成
                m_objDriverControl = new CApp();

                // 各パラメータを格納するオブジェクト生成
                m_objConfigData = new StructByStep();

                //ドライバを初期化します
                if (!InitializeDriver())
                {
                    // The user declined to retry initialization. The form closes without loading
                    // the button captions, and m_objDriverControl remains set, so Dispose will
                    // still call TerminateDriver.
                    Close();
                    return;
                }

                // リソース文字列読み込み
                LoadResourceString();
            }
            catch (System.Exception Ex)
            {
                // Exceptions from creating CApp or StructByStep, or from initialization, end here.
                // The exception message is shown under a load-failure caption and the form closes.
                ShowMessage(Ex.Message, "Fail to Load Module", MessageBoxButtons.OK, MessageBoxIcon.Error);
                Close();
            }

        }

        //==========================================
        //ドライバ内で発生する例外エラーを処理する
        //==========================================
        private void CallbackProcProcessError(com.epson.bank.driver.ErrorCode errResult)
        {
            // Ignores callbacks once there is no CApp object.
            if (m_objDriverControl == null) return;
            // Scratch status word that GetDeviceStatus fills by reference. It is tested against
            // single ASB flag masks with bitwise AND.
            com.epson.bank.driver.ASB ASB = 0;

            // Picks a recovery for each driver-reported error. Cover open and paper jam get
            // wait-for-user loops. ACCESS and any unlisted code get the standard error dialog plus
            // CancelError. Three data-level codes get nothing.
            switch (errResult)
            {
                case com.epson.bank.driver.ErrorCode.COVER_OPEN:
                    // Shows the dialog, then reads the status after each OK. If the read still has
                    // ASB_COVER_OPEN set, the loop repeats; a status without that bit ends it.
                    do
                    {
                        ShowMessage("Cover is open.\r\nClose the cover and then click OK.", "Cover Open",
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                        m_objDriverControl.GetDeviceStatus(ref ASB);
                    }
                    while ((ASB & com.epson.bank.driver.ASB.ASB_COVER_OPEN) == com.epson.bank.driver.ASB.ASB_COVER_OPEN);
                    // CancelError is reached only after a status read no longer shows
                    // ASB_COVER_OPEN.
                    m_objDriverControl.CancelError();
                    break;

                case com.epson.bank.driver.ErrorCode.PAPER_JAM:
                    //MICR読み取り時
                    if (m_objConfigData.nRadio_ScanningMedia == 0)
                    {
                        // Repeats the dialog until a single status read has ASB_ERRPAPERJAM,
                        // ASB_BUSY and ASB_PAPPIS all set together. If any one of the three is
                        // clear after OK, the dialog appears again.
                        do
                        {
                            ShowMessage("Paper jam occurred.\r\nRemove jammed paper and then click OK.", "Paper Jam Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Error);
                            m_objDriverControl.GetDeviceStatus(ref ASB);
                        }
                        while ((ASB & com.epson.bank.driver.ASB.ASB_ERRPAPERJAM) != com.epson.bank.driver.ASB.ASB_ERRPAPERJAM ||
                            (ASB & com.epson.bank.driver.ASB.ASB_BUSY) != com.epson.bank.driver.ASB.ASB_BUSY ||
                            (ASB & com.epson.bank.driver.ASB.ASB_PAPPIS) != com.epson.bank.driver.ASB.ASB_PAPPIS);
                        // Reached only after that three-bit status has been seen.
                        m_objDriverControl.CancelError();
                    }
                    else
                    {
                        // For any other nRadio_ScanningMedia value, the dialog is shown once and
                        // CancelError follows without reading the status.
                        ShowMessage("Paper jam occurred.\r\nRemove jammed paper and then click OK.", "Paper Jam Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                        m_objDriverControl.CancelError();
                    }
                    break;

                // Same handling as the default branch: the mapped warning dialog, then
                // CancelError.
                case com.epson.bank.driver.ErrorCode.ACCESS:
                    ShowErrorMessage(errResult);
                    m_objDriverControl.CancelError();
                    break;

                // These three codes return with no dialog and no CancelError call.
                case com.epson.bank.driver.ErrorCode.MICR_NODATA:
                case com.epson.bank.driver.ErrorCode.MICR_BADDATA:
                case com.epson.bank.driver.ErrorCode.PRINT_DATA_UNRECEIVE:
                    break;

                // Any code not listed above is shown with ShowErrorMessageImpl's text and then
                // cleared with CancelError.
                default:
                    ShowErrorMessage(errResult);
                    m_objDriverControl.CancelError();
                    break;
            }

        }

        #region ボタンクリックイベント

        //==========================================
        //手差し個別スキャンスタートボタンのクリック処理
        //==========================================
        private void btnScan_Click(object sender, System.EventArgs e)
        {
            // Before Load there is no CApp object, and the click does nothing.
            if (m_objDriverControl == null) return;

            // ScanCheck's return value alone decides the outcome here; SUCCESS leaves the window
            // silent.
            com.epson.bank.driver.ErrorCode errResult = m_objDriverControl.ScanCheck();
            if (errResult != com.epson.bank.driver.ErrorCode.SUCCESS)
            {
                // The error is shown before CancelError is called, so the dialog reports the code
                // ScanCheck returned.
                ShowErrorMessage(errResult);
                m_objDriverControl.CancelError();
            }

        }

        //==========================================
        //ドライバを終了して、終了ボタン
        //TMS_SampleFormを開放、アプリケーションを終了します。
        //==========================================
        private void btnExit_Click(object sender, System.EventArgs e)
        {
            // With no CApp object there is no driver to stop, so the window simply closes.
            if (m_objDriverControl == null)
            {
                Close();
                return;
            }

            // A failure from ExitDevice is reported, but it does not stop the window from closing.
            com.epson.bank.driver.ErrorCode errResult = m_objDriverControl.ExitDevice();
            if (errResult != com.epson.bank.driver.ErrorCode.SUCCESS)
            {
                ShowErrorMessage(errResult);
            }
            Close();
        }

        //==========================================
        // 「キャンセル」ボタンのクリックイベント
        //==========================================
        private void btnScanCancel_Click(object sender, System.EventArgs e)
        {
            // Before Load there is no CApp object, and the click does nothing.
            if (m_objDriverControl == null) return;

            com.epson.bank.driver.ErrorCode errResult = m_objDriverControl.CancelScan();
            if (errResult != com.epson.bank.driver.ErrorCode.SUCCESS)
            {
                // The flag must be set before ShowErrorMessage runs. That way a WITHOUT_CB result
                // from CancelScan gets the "scanner is not in operation" text instead of the
                // "callback is not registered" text.
                m_bScanCancelError = true;
                ShowErrorMessage(errResult);
                m_objDriverControl.CancelError();
            }

        }
        #endregion

        //==========================================
        // ドライバを初期化します
        //==========================================
        private bool InitializeDriver()
        {
            //こここはCAppクラスの初期化処理を行います。
            if (m_objDriverControl == null) return false;

            // Holds the latest InitDevice result; the loop below runs while it is not SUCCESS.
            com.epson.bank.driver.ErrorCode errResult = com.epson.bank.driver.ErrorCode.SUCCESS;
            DialogResult iMsgResult = DialogResult.None;
            String strErr = null;

            // First attempt. Each OK in the loop's dialog triggers one more InitDevice call, with
            // no limit on retries.
            errResult = m_objDriverControl.InitDevice();
            while (errResult != com.epson.bank.driver.ErrorCode.SUCCESS)
            {
                // A module-load failure gets its own text and caption. Any other code gets the
                // communication text with GetErrorString as the caption; for example, NO_PRINTER
                // shows under "ERR_NO_PRINTER (-30)".
                if (errResult == com.epson.bank.driver.ErrorCode.ERR_LOAD_MODULE)
                {
                    iMsgResult = ShowMessage("Failed to load a module.\r\nPlease make sure the driver is installed.", "Fail to Load Module",
                        MessageBoxButtons.OKCancel, MessageBoxIcon.Error);
                }
                else
                {
                    strErr = GetErrorString(errResult);
                    iMsgResult = ShowMessage("Cannot communicate with the scanner.\r\nMake sure the scanner is connected and is powered on.",
                        strErr, MessageBoxButtons.OKCancel, MessageBoxIcon.Error);
                }

                // Any answer other than OK, including closing the dialog, which returns Cancel for
                // OKCancel boxes, abandons initialization. The method returns false and Load
                // closes the form.
                if (iMsgResult == DialogResult.OK)
                {
                    errResult = m_objDriverControl.InitDevice();
                }
                else
                {
                    return false;
                }
            }

            //例外エラーが発生したときに呼び出される関数をセット
            m_objDriverControl.SetProcessErrorCallback(new CApp.CallbackProcProcessError(CallbackProcProcessError));

            // Reached only after InitDevice returned SUCCESS and the error callback was
            // registered. Driver errors after this point go to CallbackProcProcessError.
            return true;
        }

        //==========================================
        // ドライバ利用終了
        //==========================================
        private com.epson.bank.driver.ErrorCode TerminateDriver()
        {
            // Without a CApp object it returns NO_MEMORY instead of calling the driver. Dispose
            // never takes this branch because it tests the field first.
            if (m_objDriverControl == null) return com.epson.bank.driver.ErrorCode.NO_MEMORY;
            // Both returns below pass ExitDevice's code through, so callers receive SUCCESS or the
            // driver's own error.
            com.epson.bank.driver.ErrorCode errResult = m_objDriverControl.ExitDevice();
            if (errResult != com.epson.bank.driver.ErrorCode.SUCCESS) return errResult;

            return errResult;
        }

        /// <summary>
        /// Shows a MessageBox on the thread that owns the form and returns the button the user
        /// pressed, such as OK or Cancel for InitializeDriver's retry prompt.
        /// </summary>
        private DialogResult ShowMessageImpl(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            // Off the owning thread, Invoke runs the ShowMessage delegate (this same method) on
            // the owning thread and blocks until it returns. The caller still gets the
            // DialogResult, unboxed from Invoke's object result by the cast.
            if (this.InvokeRequired == true)
            {
                return (DialogResult)this.Invoke(ShowMessage, new object[] { text, caption, buttons, icon });
            }
            else
            {
                // On the owning thread the dialog is shown directly.
                return MessageBox.Show(text, caption, buttons, icon);
            }
        }

        /// <summary>
        /// Maps each driver ErrorCode to a fixed warning dialog whose caption gives the code's name
        /// and number. It returns nothing, so callers cannot tell how the dialog was closed.
        /// </summary>
        private void ShowErrorMessageImpl(com.epson.bank.driver.ErrorCode errResult)
        {
            // Off the owning thread it re-enters itself there through Invoke. It returns right
            // after, so the switch runs only on the owning thread and the dialog appears once.
            if (this.InvokeRequired == true)
            {
                this.Invoke(ShowErrorMessage, new object[] { errResult });
                return;
            }

            // The captions repeat the name-and-number strings that GetErrorString returns for the
            // same codes. The two switches are kept in step by hand.
            switch (errResult)     //ドライバ復帰値でswitch
            {
                case com.epson.bank.driver.ErrorCode.ERR_TYPE:
                    MessageBox.Show("Undefined parameter.", "ERR_TYPE (-10)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.OPENED:
                    MessageBox.Show("The port is already used by the other application.\r\n Close the application.",
                        "ERR_OPENED (-20)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.NO_PRINTER:
                    MessageBox.Show("Device is powered off or is not connected..\r\n Check the device status.",
                        "ERR_NO_PRINTER (-30)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.NO_TARGET:
                    MessageBox.Show("The installed USB driver is not supported.\r\nInstall the correct driver.",
                        "ERR_NO_TARGET(-40)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.NO_MEMORY:
                    MessageBox.Show("Insufficient memory.\r\n Close other applications or add more memory.",
                        "ERR_NO_MEMORY (-50)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.HANDLE:
                    MessageBox.Show("The handle parameter is incorrect.\r\n Ensure the handle parameter is the return value of BiOpenMonPrinter.",
                        "ERR_HANDLE (-60)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.TIMEOUT:
                    MessageBox.Show("API is not finished correctly.\r\n Check the device status.",
                        "ERR_TIMEOUT (-70)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.ACCESS:
                    MessageBox.Show("Accessing device is not possible.\r\n The device is used by another application.\r\nClose other applications and try again.",
                        "ERR_ACCESS (-80)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.PARAM:
                    MessageBox.Show("Incorrect parameter.",
                        "ERR_PARAM (-90)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.NOT_SUPPORT:
                    MessageBox.Show("This API is not available.\r\n Ensure BiESCNEnable is called.",
                        "ERR_NOT_SUPPORT (-100)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.OFFLINE:
                    MessageBox.Show("The device is offline.\r\n Check the device status and try again.",
                        "ERR_OFFLINE (-110)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.NO_EPSON:
                    MessageBox.Show("The device is not EPSON product.",
                        "ERR_NOT_EPSON (-120)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.WITHOUT_CB:
                    // The shared flag decides which of two texts WITHOUT_CB gets. A call made
                    // after a failed CancelScan sees true and clears the flag after the dialog;
                    // other calls see false.
                    if (m_bScanCancelError == true)
                    {
                        // SCAN_CANCEL の場合
                        MessageBox.Show("The scanner is not in operation.\r\n Call it while the scanner is scanning.",
                            "ERR_WITHOUT_CB (-130)",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // Cleared here so that the next WITHOUT_CB result not caused by a cancel
                        // gets the callback text.
                        m_bScanCancelError = false;
                    }
                    else
                    {
                        // OPEN 時 と CLOSE時
                        MessageBox.Show("The callback is not registered.",
                            "ERR_WITHOUT_CB (-130)",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    break;
                case com.epson.bank.driver.ErrorCode.BUFFER_OVER_FLOW:
                    MessageBox.Show("Insufficient memory.",
                        "ERR_BUFFER_OVER_FLOW (-140)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.REGISTRY:
                    MessageBox.Show("Incorrect registry information.. \r\nReinstall the driver.",
                        "ERR_REGISTRY (-150)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.PAPERINSERT_TIMEOUT:
                    MessageBox.Show("Paper insertion timeout.\r\nInsert the paper and try again.", "ERR_PAPERINSERT_TIMEOUT (-300)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.EXEC_FUNCTION:
                    MessageBox.Show("Another API is running.\r\n Retry after it completed.",
                        "ERR_EXEC_FUNCTION (-310) ",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.EXEC_MICR:
                    MessageBox.Show("Cannot execute because MICR reading is in progress.\r\nTry again when it is completed.", 
                        "ERR_EXEC_MICR (-320)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.EXEC_SCAN:
                    MessageBox.Show("Cannot execute because scanning is in progress.\r\nTry again when it is completed.",
                        "ERR_EXEC_SCAN (-330)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.RESET:
                    MessageBox.Show("The device is being reset.\r\n Try again after the reset is completed.",
                        "ERR_RESET(-400)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.ABORT:
                    MessageBox.Show("Reading operation is canceled.",
                        "ERR_ABORT (-430)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.MICR:
                    MessageBox.Show("MICR reading failed.",
                        "ERR_MICR (-440)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.SCAN:
                    MessageBox.Show("Image scanning failed.",
                        "ERR_SCAN (-450)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.LINE_OVERFLOW:
                    MessageBox.Show("Too many lines to print. \r\n Reduce the lines.", "ERR_LINE_OVERFLOW (-460)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.PAPER_PILE:
                    MessageBox.Show("Double feed is detected.", "ERR_PAPER_PILED(-1010)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.PAPER_JAM:
                    MessageBox.Show("Paper jam occurred.\r\n Operation is canceled.", "ERR_PAPER_JAM(-1020)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.COVER_OPEN:
                    MessageBox.Show("Cover open.\r\n Operation is canceled.", "ERR_COVER_OPEN(-1030)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.MICR_NODATA:
                    MessageBox.Show("No MICR data.", "ERR_MICR_NODATA(-1040)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.MICR_BADDATA:
                    MessageBox.Show("MICR data is incorrect.", "ERR_MICR_BADDATA(-1050)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.MICR_PARSE:
                    MessageBox.Show("Failed to parse the MICR strings.", "ERR_MICR_PARSE(-1060)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.MICR_NOISE:
                    MessageBox.Show("External noise error.", "ERR_MICR_NOISE(-1070)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.SCN_COMPRESS:
                    MessageBox.Show("Image compressing error.\r\nProcessing is canceled.", "ERR_SCN_COMPRESS(-1080)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.PAPER_EXIST:
                    MessageBox.Show("Paper exists on the feed path. \r\nRemove the paper.", "ERR_PAPER_EXIST(-1090)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.PAPER_INSERT:
                    MessageBox.Show("Paper insertion error.", "ERR_PAPER_INSERT(-1100)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.SCN_IQA:
                    MessageBox.Show("It did not pass in IQA test.", "ERR_SCN_IQA(-1120)",
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.BARCODE_NODATA:
                    MessageBox.Show("Failed to detect barcode.", "ERR_BARCODE_NODATA(-1130)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.PRINT_DATA_UNRECEIVE:
                    MessageBox.Show("Printing data is not received.", "ERR_PRINT_DATA_UNRECEIVE(-1190)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.PRINT_DATA_LENGTH_EXCEED:
                    MessageBox.Show("Printing data length exceeds the paper size.", "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.EXEC_SCAN_CHECK_CONTINUOUS:
                    MessageBox.Show("Cannot execute because continuous scanning is in progress.\r\n Try again when it is completed.",
                         "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.EXEC_SCAN_CHECK_ONEBYONE:
                    MessageBox.Show("Cannot execute because one by one scanning is in progress.\r\nTry again when it is completed.",
                        "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.EXEC_SCAN_IDCARD:
                    MessageBox.Show("Cannot execute because card scanning is in progress.\r\n Try again when it is completed.",
                        "ERR_EXEC_SCAN_IDCARD (-2020)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.EXEC_PRINT_ROLLPAPER:
                    MessageBox.Show("Cannot execute because another application is printing on roll paper.\r\n Try again after printing is completed.",
                        "ERR_EXEC_PRINT_ROLLPAPER (-2030)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.EXEC_PRINT_VALIDATION:
                    MessageBox.Show("Cannot execute because another application is printing on cut sheet paper.\r\n Try again after printing is completed.",
                        "ERR_EXEC_PRINT_VALIDATION (-2040)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.THREAD:
                    MessageBox.Show("Failed to start a thread.",
                        "ERR_THREAD (-420)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.IMAGE_FILEOPEN:
                    MessageBox.Show("Failed to open a file.\r\nCheck file path or authority.",
                        "ERR_IMAGE_FILEOPEN(-230)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.IMAGE_UNKNOWNFORMAT:
                    MessageBox.Show("Specified file format is incorrect.\r\nSet correct file format.",
                        "ERR_IMAGE_UNKNOWNFORMAT(-240)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.SIZE:
                    MessageBox.Show("Cannot print in specified size.\r\nSet printing area correctly.",
                        "ERR_SIZE(-1000)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.NOT_FOUND:
                    MessageBox.Show("Data not found.",
                        "ERR_NOT_FOUND (-220)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.NOT_EXEC:
                    MessageBox.Show("Scanning is not started.\r\n Try again.",
                        "ERR_NOT_EXEC (-470)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.IMAGE_FILEREAD:
                    MessageBox.Show("Image file read error.",
                        "ERR_IMAGE_FILEREAD(-290)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                case com.epson.bank.driver.ErrorCode.INK_STATUS:
                    MessageBox.Show("Ink is low.\nReplace the ink cartridge.",
                        "ERR_INK_STATUS(-1200)",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                // Any code without a case falls here, including SUCCESS and ERR_LOAD_MODULE. It
                // shows the enum name as the text and "ERR" as the caption; a value with no enum
                // name shows as its number.
                default:
                    MessageBox.Show(errResult.ToString(), "ERR",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
            }
        }

        //==========================================
        // エラー情報を返す
        //==========================================
        private String GetErrorString(com.epson.bank.driver.ErrorCode errResultCode)
        {
            // Turns an ErrorCode into the caption used by InitializeDriver's communication-error
            // dialog. Unlike ShowErrorMessageImpl, it has a case for SUCCESS.
            switch (errResultCode)
            {
                case com.epson.bank.driver.ErrorCode.SUCCESS:
                    return "SUCCESS";
                case com.epson.bank.driver.ErrorCode.ERR_TYPE:
                    return "ERR_TYPE (-10)";
                case com.epson.bank.driver.ErrorCode.OPENED:
                    return "ERR_OPENED (-20)";
                case com.epson.bank.driver.ErrorCode.NO_PRINTER:
                    return "ERR_NO_PRINTER (-30)";
                case com.epson.bank.driver.ErrorCode.NO_TARGET:
                    return "ERR_NO_TARGET(-40)";
                case com.epson.bank.driver.ErrorCode.NO_MEMORY:
                    return "ERR_NO_MEMORY (-50)";
                case com.epson.bank.driver.ErrorCode.HANDLE:
                    return "ERR_HANDLE (-60)";
                case com.epson.bank.driver.ErrorCode.TIMEOUT:
                    return "ERR_TIMEOUT (-70)";
                case com.epson.bank.driver.ErrorCode.ACCESS:
                    return "ERR_ACCESS (-80)";
                case com.epson.bank.driver.ErrorCode.PARAM:
                    return "ERR_PARAM (-90)";
                case com.epson.bank.driver.ErrorCode.NOT_SUPPORT:
                    return "ERR_NOT_SUPPORT (-100)";
                case com.epson.bank.driver.ErrorCode.OFFLINE:
                    return "ERR_OFFLINE (-110)";
                case com.epson.bank.driver.ErrorCode.NO_EPSON:
                    return "ERR_NOT_EPSON (-120)";
                case com.epson.bank.driver.ErrorCode.WITHOUT_CB:
                    return "ERR_WITHOUT_CB (-130)";
                case com.epson.bank.driver.ErrorCode.BUFFER_OVER_FLOW:
                    return "ERR_BUFFER_OVER_FLOW (-140)";
                case com.epson.bank.driver.ErrorCode.REGISTRY:
                    return "ERR_REGISTRY (-150)";
                case com.epson.bank.driver.ErrorCode.PAPERINSERT_TIMEOUT:
                    return "ERR_PAPERINSERT_TIMEOUT (-300)";
                case com.epson.bank.driver.ErrorCode.EXEC_FUNCTION:
                    return "ERR_EXEC_FUNCTION (-310) ";
                case com.epson.bank.driver.ErrorCode.EXEC_MICR:
                    return "ERR_EXEC_MICR (-320)";
                case com.epson.bank.driver.ErrorCode.EXEC_SCAN:
                    return "ERR_EXEC_SCAN (-330)";
                case com.epson.bank.driver.ErrorCode.RESET:
                    return "ERR_RESET(-400)";
                case com.epson.bank.driver.ErrorCode.ABORT:
                    return "ERR_ABORT (-430)";
                case com.epson.bank.driver.ErrorCode.MICR:
                    return "ERR_MICR (-440)";
                case com.epson.bank.driver.ErrorCode.SCAN:
                    return "ERR_SCAN (-450)";
                case com.epson.bank.driver.ErrorCode.LINE_OVERFLOW:
                    return "ERR_LINE_OVERFLOW (-460)";
                case com.epson.bank.driver.ErrorCode.PAPER_PILE:
                    return "ERR_PAPER_PILED(-1010)";
                case com.epson.bank.driver.ErrorCode.PAPER_JAM:
                    return "ERR_PAPER_JAM(-1020)";
                case com.epson.bank.driver.ErrorCode.COVER_OPEN:
                    return "ERR_COVER_OPEN(-1030)";
                case com.epson.bank.driver.ErrorCode.MICR_NODATA:
                    return "ERR_MICR_NODATA(-1040)";
                case com.epson.bank.driver.ErrorCode.MICR_BADDATA:
                    return "ERR_MICR_BADDATA(-1050)";
                case com.epson.bank.driver.ErrorCode.MICR_NOISE:
                    return "ERR_MICR_NOISE(-1070)";
                case com.epson.bank.driver.ErrorCode.SCN_COMPRESS:
                    return "ERR_SCN_COMPRESS(-1080)";
                case com.epson.bank.driver.ErrorCode.PAPER_EXIST:
                    return "ERR_PAPER_EXIST(-1090)";
                case com.epson.bank.driver.ErrorCode.PAPER_INSERT:
                    return "ERR_PAPER_INSERT(-1100)";
                case com.epson.bank.driver.ErrorCode.EXEC_SCAN_CHECK_CONTINUOUS:
                    return "ERR_EXEC_SCAN_CHECK_CONTINUOUS (-2000)";
                case com.epson.bank.driver.ErrorCode.EXEC_SCAN_CHECK_ONEBYONE:
                    return "ERR_EXEC_SCAN_CHECK_ONEBYONE (-2010)";
                case com.epson.bank.driver.ErrorCode.EXEC_SCAN_IDCARD:
                    return "ERR_EXEC_SCAN_IDCARD (-2020)";
                case com.epson.bank.driver.ErrorCode.EXEC_PRINT_ROLLPAPER:
                    return "ERR_EXEC_PRINT_ROLLPAPER (-2030)";
                case com.epson.bank.driver.ErrorCode.EXEC_PRINT_VALIDATION:
                    return "ERR_EXEC_PRINT_VALIDATION (-2040)";
                case com.epson.bank.driver.ErrorCode.THREAD:
                    return "ERR_THREAD (-420)";
                case com.epson.bank.driver.ErrorCode.IMAGE_FILEOPEN:
                    return "ERR_IMAGE_FILEOPEN(-230)";
                case com.epson.bank.driver.ErrorCode.IMAGE_UNKNOWNFORMAT:
                    return "ERR_IMAGE_UNKNOWNFORMAT(-240)";
                case com.epson.bank.driver.ErrorCode.SIZE:
                    return "ERR_SIZE(-1000)";
                case com.epson.bank.driver.ErrorCode.NOT_FOUND:
                    return "ERR_NOT_FOUND (-220)";
                case com.epson.bank.driver.ErrorCode.NOT_EXEC:
                    return "ERR_NOT_EXEC (-470)";
                case com.epson.bank.driver.ErrorCode.BARCODE_NODATA:
                    return "ERR_BARCODE_NODATA(-1130)";
                case com.epson.bank.driver.ErrorCode.MICR_PARSE:
                    return "ERR_MICR_PARSE(-1060)";
                case com.epson.bank.driver.ErrorCode.SCN_IQA:
                    return "ERR_SCN_IQA(-1120)";
                case com.epson.bank.driver.ErrorCode.PRINT_DATA_LENGTH_EXCEED:
                    return "ERR_PRINT_DATA_LENGTH_EXCEED(-1180)";
                case com.epson.bank.driver.ErrorCode.PRINT_DATA_UNRECEIVE:
                    return "ERR_PRINT_DATA_UNRECEIVE(-1190)";
                case com.epson.bank.driver.ErrorCode.INK_STATUS:
                    return "ERR_INK_STATUS(-1200)";
                case com.epson.bank.driver.ErrorCode.IMAGE_FILEREAD:
                    return "ERR_IMAGE_FILEREAD(-290)";
                // Unlisted codes fall back to Enum.ToString. For example, ERR_LOAD_MODULE yields
                // its enum name, and an undefined value yields its number.
                default:
                    return errResultCode.ToString();
            }
        }

        //==========================================
        // リソース文字列を読み込み、コントロールに設定
        //==========================================
        private void LoadResourceString()
        {
            // Reached only when InitializeDriver returned true, so a form closed during Load keeps
            // the designer captions. After this runs, the cancel button reads "Cancel" instead of
            // its designer text "ScanCancel"; the title, Scan and Exit captions are set to the
            // same text the designer already gave them.
            Text = "TM-S Sample Program";
            btnScan.Text = "Scan";
            btnScanCancel.Text = "Cancel";
            btnExit.Text = "Exit";
        }

        #region アプリケーション作成時に Windows フォーム デザイナが生成したコード
        //==========================================
        // アプリケーションおよびコンポーネントの初期化
        //==========================================
        private void InitializeComponent()
        {
            this.btnScan = new System.Windows.Forms.Button();
            this.btnExit = new System.Windows.Forms.Button();
            this.btnScanCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // btnScan
            // 
            this.btnScan.Location = new System.Drawing.Point(15, 12);
            this.btnScan.Name = "btnScan";
            this.btnScan.Size = new System.Drawing.Size(90, 25);
            this.btnScan.TabIndex = 0;
            this.btnScan.Text = "Scan";
            this.btnScan.UseVisualStyleBackColor = true;
            this.btnScan.Click += new System.EventHandler(this.btnScan_Click);
            // 
            // btnExit
            // 
            this.btnExit.Location = new System.Drawing.Point(225, 12);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(90, 25);
            this.btnExit.TabIndex = 2;
            this.btnExit.Text = "Exit";
            this.btnExit.UseVisualStyleBackColor = true;
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // btnScanCancel
            // 
            this.btnScanCancel.Location = new System.Drawing.Point(120, 12);
            this.btnScanCancel.Name = "btnScanCancel";
            this.btnScanCancel.Size = new System.Drawing.Size(90, 25);
            this.btnScanCancel.TabIndex = 1;
            this.btnScanCancel.Text = "ScanCancel";
            this.btnScanCancel.UseVisualStyleBackColor = true;
            this.btnScanCancel.Click += new System.EventHandler(this.btnScanCancel_Click);
            // 
            // TMS_SampleForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(332, 50);
            this.Controls.Add(this.btnScanCancel);
            this.Controls.Add(this.btnExit);
            this.Controls.Add(this.btnScan);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TMS_SampleForm";
            this.Text = "TM-S Sample Program";
            this.Load += new System.EventHandler(this.TMS_SampleForm_Load);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
