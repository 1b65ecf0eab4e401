/*
 * Shows the outcome of sixteen image quality analysis checks, each as a read-only text box beside
 * a numbered label. UpdateControls enables only the rows whose test the parameter object marks as
 * run. DisplayIqaResultImpl reads each check's value from a result object, and SetIqaResult turns
 * that value into text. The Load handler relabels the rows and creates the DisplayIqaResult
 * delegate, which lets results arriving on a non-UI thread be marshalled onto the form's thread.
 * Closing by the user or with the Close button only hides the form, so one instance keeps its
 * contents and can be shown again.
 */
using System;
using System.Windows.Forms;
using com.epson.bank.driver;

namespace TMS_Sample
{
    public class IqaResultForm : Form
    {
        // Delegate to display the Image Quality Analysis result
        public delegate void DisplayIqaResultType(CIqaResult objIqaResult);

        /// <summary>
        /// Stays null until the Load handler assigns it. DisplayIqaResultImpl passes this field to
        /// BeginInvoke when it is called off the UI thread, so cross-thread calls depend on the
        /// form having loaded first.
        /// </summary>
        public DisplayIqaResultType DisplayIqaResult = null;

        /// <summary>
        /// Container for designer components. InitializeComponent here never assigns it, so Dispose
        /// skips it while it stays null.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Each check has a label (st prefix) and a read-only text box (edt prefix), and
        /// UpdateControls always enables or disables both of a pair together.
        /// </summary>
        private System.Windows.Forms.Label stIQUnderSize;
        private System.Windows.Forms.TextBox edtIQUnderSize;
        private System.Windows.Forms.TextBox edtIQOverSize;
        private System.Windows.Forms.Label stIQOverSize;
        private System.Windows.Forms.TextBox edtIQMinCompressed;
        private System.Windows.Forms.Label stIQMinCompressed;
        private System.Windows.Forms.TextBox edtIQMaxCompressed;
        private System.Windows.Forms.Label stIQMaxCompressed;
        private System.Windows.Forms.TextBox edtIQFrontRearMismatch;
        private System.Windows.Forms.Label stIQFrontRearMismatch;
        private System.Windows.Forms.TextBox edtIQTooLight;
        private System.Windows.Forms.Label stIQTooLight;
        private System.Windows.Forms.TextBox edtIQTooDark;
        private System.Windows.Forms.Label stIQTooDark;
        private System.Windows.Forms.TextBox edtIQHorizontalStreaks;
        private System.Windows.Forms.Label stIQHorizontalStreaks;
        private System.Windows.Forms.TextBox edtIQSpotNoise;
        private System.Windows.Forms.Label stIQSpotNoise;
        private System.Windows.Forms.TextBox edtIQOutOfFocus;
        private System.Windows.Forms.Label stIQOutOfFocus;
        private System.Windows.Forms.TextBox edtIQDocCorners;
        private System.Windows.Forms.Label stIQDocCorners;
        private System.Windows.Forms.TextBox edtIQDocEdges;
        private System.Windows.Forms.Label stIQDocEdges;
        private System.Windows.Forms.TextBox edtIQFramingError;
        private System.Windows.Forms.Label stIQFramingError;
        private System.Windows.Forms.TextBox edtIQSkew;
        private System.Windows.Forms.Label stIQSkew;
        private System.Windows.Forms.TextBox edtIQCarbonStrip;
        private System.Windows.Forms.Label stIQCarbonStrip;
        private System.Windows.Forms.TextBox edtIQPiggyback;
        private System.Windows.Forms.Label stIQPiggyback;
        private System.Windows.Forms.Button btnClose;

        public IqaResultForm()
        {
            // Builds the controls with the designer's label texts, which LoadResourceString
            // replaces when the form loads.
            InitializeComponent();
        }


        /// <summary>
        /// Load fires on the first showing only. Because closing merely hides the form, later calls
        /// to Show do not run this again.
        /// </summary>
        private void IqaResultForm_Load(object sender, EventArgs e)
        {
            // Resource control(loading resource)
            LoadResourceString();

            //Create delegate to display IqaResult
            DisplayIqaResult = new DisplayIqaResultType(DisplayIqaResultImpl);
        }

        private void IqaResultForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only a close started by the user, such as the title bar button, is turned into a
            // hide. Closes for other reasons, such as application shutdown, go ahead normally.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                this.Hide();
                // Cancelling keeps the form and its controls alive, so the owner can show it again
                // and later results still have controls to write into.
                e.Cancel = true;
            }
        }

        // Resource control(loading resource)
        public void LoadResourceString()
        {
            // These texts overwrite the ones set in InitializeComponent. For example, the first
            // label's "1. Below Minimum Image" becomes "1. Under Size" and "9. SpotNoise" becomes
            // "9. Spot Noise".
            btnClose.Text           = "Close";
            stIQUnderSize.Text      = "1. Under Size";
            stIQOverSize.Text       = "2. Over Size";
            stIQMinCompressed.Text  = "3. Min Compressed";
            stIQMaxCompressed.Text  = "4. Max Compressed";
            stIQFrontRearMismatch.Text = "5. Front Rear Mismatch";
            stIQTooLight.Text       = "6. Too Light";
            stIQTooDark.Text        = "7. Too Dark";
            stIQHorizontalStreaks.Text  = "8. Horizontal Streaks";
            stIQSpotNoise.Text      = "9. Spot Noise";
            stIQOutOfFocus.Text     = "10. Out of Focus";
            stIQDocCorners.Text     = "11. Doc Corners";
            stIQDocEdges.Text       = "12. Doc Edges";
            stIQFramingError.Text   = "13. Framing Error";
            stIQSkew.Text           = "14. Skew";
            stIQCarbonStrip.Text    = "15. Carbon Strip";
            stIQPiggyback.Text      = "16. Piggyback";
        }

        // Display the Image Quality Analysis result
        public void DisplayIqaResultImpl(CIqaResult objIqaResult)
        {
            //Thread safety
            if ( this.InvokeRequired ){
                // Posts the same call to the UI thread through the DisplayIqaResult delegate and
                // returns at once without waiting. On that second call InvokeRequired is false, so
                // the work below runs on the form's thread.
                this.BeginInvoke( DisplayIqaResult , new object[]{objIqaResult} );
                return;
            }

            // A null result is ignored, and every box keeps whatever it showed before.
            if (objIqaResult == null)
            {
                return;
            }

            // Each row is filled independently, in label order 1 to 16. A check whose value is
            // NONE reads "Not Tested." rather than staying blank.
            SetIqaResult(objIqaResult.GetUnderSize(),       ref edtIQUnderSize);
            SetIqaResult(objIqaResult.GetOverSize(),        ref edtIQOverSize);
            SetIqaResult(objIqaResult.GetMinCompressed(),   ref edtIQMinCompressed);
            SetIqaResult(objIqaResult.GetMaxCompressed(),   ref edtIQMaxCompressed);
            SetIqaResult(objIqaResult.GetFrontRearImageMismatch(), ref edtIQFrontRearMismatch);
            SetIqaResult(objIqaResult.GetImageTooLight(),   ref edtIQTooLight);
            SetIqaResult(objIqaResult.GetImageTooDark(),    ref edtIQTooDark);
            SetIqaResult(objIqaResult.GetHorizontalStreaksPresent(), ref edtIQHorizontalStreaks);
            SetIqaResult(objIqaResult.GetSpotNosise(),      ref edtIQSpotNoise);
            SetIqaResult(objIqaResult.GetOutOfFocus(),      ref edtIQOutOfFocus);
            // Rows 11 and 12, Doc Corners and Doc Edges, take the folded or torn corner and edge
            // values.
            SetIqaResult(objIqaResult.GetFoldedTornCorner(), ref edtIQDocCorners);
            SetIqaResult(objIqaResult.GetFoldedTornEdge(),   ref edtIQDocEdges);
            SetIqaResult(objIqaResult.GetFramingError(),    ref edtIQFramingError);
            SetIqaResult(objIqaResult.GetExcessiveSkew(),   ref edtIQSkew);
            SetIqaResult(objIqaResult.GetCarbonStripDetection(), ref edtIQCarbonStrip);
            SetIqaResult(objIqaResult.GetPiggyback(),         ref edtIQPiggyback);

        }

        // Display the Image Quality Analysis result(logic)
        private void SetIqaResult(MfIqaResultValue eIqaResult, ref TextBox edtControl)
        {
            // The box is only read through the ref parameter and never reassigned. A null box is
            // skipped without touching anything.
            if (edtControl == null)
            {
                return;
            }

            switch (eIqaResult)
            {
                case MfIqaResultValue.MFDEV_IQA_RESULT_VALUE_NONE:
                    edtControl.Text = "Not Tested.";
                    break;

                case MfIqaResultValue.MFDEV_IQA_RESULT_VALUE_PASS:
                    edtControl.Text = "Pass.";
                    break;

                case MfIqaResultValue.MFDEV_IQA_RESULT_VALUE_NOT_PASS:
                    edtControl.Text = "Not Pass.";
                    break;

                // Any value other than the three handled ones leaves the box's previous text
                // unchanged, so the text from an earlier result stays visible.
                default:
                    break;
            }
        }

        // Enabled or Disabled
        public void UpdateControls(CIqaParam cIqaParam)
        {
            // A row is enabled only when its test flag equals MFDEV_IQA_TEST_YES, and every other
            // value disables both the label and the box. Text already in a disabled box is kept,
            // only greyed. A null cIqaParam throws here. Because no InvokeRequired check is made,
            // callers on other threads must marshal this call themselves.
            if (cIqaParam.GetUnderSize() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQUnderSize.Enabled = true;
                edtIQUnderSize.Enabled = true;
            }
            else
            {
                stIQUnderSize.Enabled = false;
                edtIQUnderSize.Enabled = false;
            }

            if (cIqaParam.GetOverSize() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQOverSize.Enabled = true;
                edtIQOverSize.Enabled = true;
            }
            else
            {
                stIQOverSize.Enabled = false;
                edtIQOverSize.Enabled = false;
            }

            if (cIqaParam.GetMinCompressed() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQMinCompressed.Enabled = true;
                edtIQMinCompressed.Enabled = true;
            }
            else
            {
                stIQMinCompressed.Enabled = false;
                edtIQMinCompressed.Enabled = false;
            }

            if (cIqaParam.GetMaxCompressed() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQMaxCompressed.Enabled = true;
                edtIQMaxCompressed.Enabled = true;
            }
            else
            {
                stIQMaxCompressed.Enabled = false;
                edtIQMaxCompressed.Enabled = false;
            }

            if (cIqaParam.GetFrontRearImageMismatch() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQFrontRearMismatch.Enabled = true;
                edtIQFrontRearMismatch.Enabled = true;
            }
            else
            {
                stIQFrontRearMismatch.Enabled = false;
                edtIQFrontRearMismatch.Enabled = false;
            }

            if (cIqaParam.GetImageTooLight() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQTooLight.Enabled = true;
                edtIQTooLight.Enabled = true;
            }
            else
            {
                stIQTooLight.Enabled = false;
                edtIQTooLight.Enabled = false;
            }

            if (cIqaParam.GetImageTooDark() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQTooDark.Enabled = true;
                edtIQTooDark.Enabled = true;
            }
            else
            {
                stIQTooDark.Enabled = false;
                edtIQTooDark.Enabled = false;
            }

            if (cIqaParam.GetHorizontalStreaksPresent() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQHorizontalStreaks.Enabled = true;
                edtIQHorizontalStreaks.Enabled = true;
            }
            else
            {
                stIQHorizontalStreaks.Enabled = false;
                edtIQHorizontalStreaks.Enabled = false;
            }

            if (cIqaParam.GetSpotNoise() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQSpotNoise.Enabled = true;
                edtIQSpotNoise.Enabled = true;
            }
            else
            {
                stIQSpotNoise.Enabled = false;
                edtIQSpotNoise.Enabled = false;
            }

            if (cIqaParam.GetOutOfFocus() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQOutOfFocus.Enabled = true;
                edtIQOutOfFocus.Enabled = true;
            }
            else
            {
                stIQOutOfFocus.Enabled = false;
                edtIQOutOfFocus.Enabled = false;
            }

            if (cIqaParam.GetFoldedTornCorner() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQDocCorners.Enabled = true;
                edtIQDocCorners.Enabled = true;
            }
            else
            {
                stIQDocCorners.Enabled = false;
                edtIQDocCorners.Enabled = false;
            }

            if (cIqaParam.GetFoldedTornEdge() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQDocEdges.Enabled = true;
                edtIQDocEdges.Enabled = true;
            }
            else
            {
                stIQDocEdges.Enabled = false;
                edtIQDocEdges.Enabled = false;
            }

            if (cIqaParam.GetFramingError() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQFramingError.Enabled = true;
                edtIQFramingError.Enabled = true;
            }
            else
            {
                stIQFramingError.Enabled = false;
                edtIQFramingError.Enabled = false;
            }

            if (cIqaParam.GetExcessiveSkew() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQSkew.Enabled = true;
                edtIQSkew.Enabled = true;
            }
            else
            {
                stIQSkew.Enabled = false;
                edtIQSkew.Enabled = false;
            }

            if (cIqaParam.GetCarbonStripDetection() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQCarbonStrip.Enabled = true;
                edtIQCarbonStrip.Enabled = true;
            }
            else
            {
                stIQCarbonStrip.Enabled = false;
                edtIQCarbonStrip.Enabled = false;
            }

            // Piggyback is the last of the sixteen rows. A new check would need its own pair here,
            // a line in DisplayIqaResultImpl and a label text in LoadResourceString.
            if (cIqaParam.GetPiggyback() == MfIqaTest.MFDEV_IQA_TEST_YES)
            {
                stIQPiggyback.Enabled = true;
                edtIQPiggyback.Enabled = true;
            }
            else
            {
                stIQPiggyback.Enabled = false;
                edtIQPiggyback.Enabled = false;
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            // Hides rather than closes, matching the user-close handling in
            // IqaResultForm_FormClosing, so the form can be shown again with its last results.
            this.Hide();
        }

        protected override void Dispose(bool disposing)
        {
            // Only the managed dispose path releases components. A call with disposing false goes
            // straight to the base class.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out the labels at x 8 and the boxes at x 207, with rows 20 pixels apart (label y 8,
        /// 28, ... 308) and Close below them at y 330. It also wires the Load, FormClosing and
        /// Close click handlers that the rest of the class relies on.
        /// </summary>
        private void InitializeComponent()
        {
            this.stIQUnderSize = new System.Windows.Forms.Label();
            this.edtIQUnderSize = new System.Windows.Forms.TextBox();
            this.edtIQOverSize = new System.Windows.Forms.TextBox();
            this.stIQOverSize = new System.Windows.Forms.Label();
            this.edtIQMinCompressed = new System.Windows.Forms.TextBox();
            this.stIQMinCompressed = new System.Windows.Forms.Label();
            this.edtIQMaxCompressed = new System.Windows.Forms.TextBox();
            this.stIQMaxCompressed = new System.Windows.Forms.Label();
            this.edtIQFrontRearMismatch = new System.Windows.Forms.TextBox();
            this.stIQFrontRearMismatch = new System.Windows.Forms.Label();
            this.edtIQTooLight = new System.Windows.Forms.TextBox();
            this.stIQTooLight = new System.Windows.Forms.Label();
            this.edtIQTooDark = new System.Windows.Forms.TextBox();
            this.stIQTooDark = new System.Windows.Forms.Label();
            this.edtIQHorizontalStreaks = new System.Windows.Forms.TextBox();
            this.stIQHorizontalStreaks = new System.Windows.Forms.Label();
            this.edtIQSpotNoise = new System.Windows.Forms.TextBox();
            this.stIQSpotNoise = new System.Windows.Forms.Label();
            this.edtIQOutOfFocus = new System.Windows.Forms.TextBox();
            this.stIQOutOfFocus = new System.Windows.Forms.Label();
            this.edtIQDocCorners = new System.Windows.Forms.TextBox();
            this.stIQDocCorners = new System.Windows.Forms.Label();
            this.edtIQDocEdges = new System.Windows.Forms.TextBox();
            this.stIQDocEdges = new System.Windows.Forms.Label();
            this.edtIQFramingError = new System.Windows.Forms.TextBox();
            this.stIQFramingError = new System.Windows.Forms.Label();
            this.edtIQSkew = new System.Windows.Forms.TextBox();
            this.stIQSkew = new System.Windows.Forms.Label();
            this.edtIQCarbonStrip = new System.Windows.Forms.TextBox();
            this.stIQCarbonStrip = new System.Windows.Forms.Label();
            this.edtIQPiggyback = new System.Windows.Forms.TextBox();
            this.stIQPiggyback = new System.Windows.Forms.Label();
            this.btnClose = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // stIQUnderSize
            // 
            this.stIQUnderSize.AutoSize = true;
            this.stIQUnderSize.Location = new System.Drawing.Point(8, 8);
            this.stIQUnderSize.Name = "stIQUnderSize";
            this.stIQUnderSize.Size = new System.Drawing.Size(131, 12);
            this.stIQUnderSize.TabIndex = 0;
            this.stIQUnderSize.Text = "1. Below Minimum Image";
            // 
            // edtIQUnderSize
            // 
            this.edtIQUnderSize.Location = new System.Drawing.Point(207, 5);
            this.edtIQUnderSize.Name = "edtIQUnderSize";
            this.edtIQUnderSize.ReadOnly = true;
            this.edtIQUnderSize.Size = new System.Drawing.Size(100, 19);
            this.edtIQUnderSize.TabIndex = 1;
            // 
            // edtIQOverSize
            // 
            this.edtIQOverSize.Location = new System.Drawing.Point(207, 25);
            this.edtIQOverSize.Name = "edtIQOverSize";
            this.edtIQOverSize.ReadOnly = true;
            this.edtIQOverSize.Size = new System.Drawing.Size(100, 19);
            this.edtIQOverSize.TabIndex = 5;
            // 
            // stIQOverSize
            // 
            this.stIQOverSize.AutoSize = true;
            this.stIQOverSize.Location = new System.Drawing.Point(8, 28);
            this.stIQOverSize.Name = "stIQOverSize";
            this.stIQOverSize.Size = new System.Drawing.Size(146, 12);
            this.stIQOverSize.TabIndex = 4;
            this.stIQOverSize.Text = "2. Exceeds Maximum Image";
            // 
            // edtIQMinCompressed
            // 
            this.edtIQMinCompressed.Location = new System.Drawing.Point(207, 45);
            this.edtIQMinCompressed.Name = "edtIQMinCompressed";
            this.edtIQMinCompressed.ReadOnly = true;
            this.edtIQMinCompressed.Size = new System.Drawing.Size(100, 19);
            this.edtIQMinCompressed.TabIndex = 9;
            // 
            // stIQMinCompressed
            // 
            this.stIQMinCompressed.AutoSize = true;
            this.stIQMinCompressed.Location = new System.Drawing.Point(8, 48);
            this.stIQMinCompressed.Name = "stIQMinCompressed";
            this.stIQMinCompressed.Size = new System.Drawing.Size(102, 12);
            this.stIQMinCompressed.TabIndex = 8;
            this.stIQMinCompressed.Text = "3. Min Compressed";
            // 
            // edtIQMaxCompressed
            // 
            this.edtIQMaxCompressed.Location = new System.Drawing.Point(207, 65);
            this.edtIQMaxCompressed.Name = "edtIQMaxCompressed";
            this.edtIQMaxCompressed.ReadOnly = true;
            this.edtIQMaxCompressed.Size = new System.Drawing.Size(100, 19);
            this.edtIQMaxCompressed.TabIndex = 11;
            // 
            // stIQMaxCompressed
            // 
            this.stIQMaxCompressed.AutoSize = true;
            this.stIQMaxCompressed.Location = new System.Drawing.Point(8, 68);
            this.stIQMaxCompressed.Name = "stIQMaxCompressed";
            this.stIQMaxCompressed.Size = new System.Drawing.Size(105, 12);
            this.stIQMaxCompressed.TabIndex = 10;
            this.stIQMaxCompressed.Text = "4. Max Compressed";
            // 
            // edtIQFrontRearMismatch
            // 
            this.edtIQFrontRearMismatch.Location = new System.Drawing.Point(207, 85);
            this.edtIQFrontRearMismatch.Name = "edtIQFrontRearMismatch";
            this.edtIQFrontRearMismatch.ReadOnly = true;
            this.edtIQFrontRearMismatch.Size = new System.Drawing.Size(100, 19);
            this.edtIQFrontRearMismatch.TabIndex = 13;
            // 
            // stIQFrontRearMismatch
            // 
            this.stIQFrontRearMismatch.AutoSize = true;
            this.stIQFrontRearMismatch.Location = new System.Drawing.Point(8, 88);
            this.stIQFrontRearMismatch.Name = "stIQFrontRearMismatch";
            this.stIQFrontRearMismatch.Size = new System.Drawing.Size(125, 12);
            this.stIQFrontRearMismatch.TabIndex = 12;
            this.stIQFrontRearMismatch.Text = "5. Image Size Mismatch";
            // 
            // edtIQTooLight
            // 
            this.edtIQTooLight.Location = new System.Drawing.Point(207, 105);
            this.edtIQTooLight.Name = "edtIQTooLight";
            this.edtIQTooLight.ReadOnly = true;
            this.edtIQTooLight.Size = new System.Drawing.Size(100, 19);
            this.edtIQTooLight.TabIndex = 17;
            // 
            // stIQTooLight
            // 
            this.stIQTooLight.AutoSize = true;
            this.stIQTooLight.Location = new System.Drawing.Point(8, 108);
            this.stIQTooLight.Name = "stIQTooLight";
            this.stIQTooLight.Size = new System.Drawing.Size(65, 12);
            this.stIQTooLight.TabIndex = 16;
            this.stIQTooLight.Text = "6. Too Light";
            // 
            // edtIQTooDark
            // 
            this.edtIQTooDark.Location = new System.Drawing.Point(207, 125);
            this.edtIQTooDark.Name = "edtIQTooDark";
            this.edtIQTooDark.ReadOnly = true;
            this.edtIQTooDark.Size = new System.Drawing.Size(100, 19);
            this.edtIQTooDark.TabIndex = 19;
            // 
            // stIQTooDark
            // 
            this.stIQTooDark.AutoSize = true;
            this.stIQTooDark.Location = new System.Drawing.Point(8, 128);
            this.stIQTooDark.Name = "stIQTooDark";
            this.stIQTooDark.Size = new System.Drawing.Size(64, 12);
            this.stIQTooDark.TabIndex = 18;
            this.stIQTooDark.Text = "7. Too Dark";
            // 
            // edtIQHorizontalStreaks
            // 
            this.edtIQHorizontalStreaks.Location = new System.Drawing.Point(207, 145);
            this.edtIQHorizontalStreaks.Name = "edtIQHorizontalStreaks";
            this.edtIQHorizontalStreaks.ReadOnly = true;
            this.edtIQHorizontalStreaks.Size = new System.Drawing.Size(100, 19);
            this.edtIQHorizontalStreaks.TabIndex = 21;
            // 
            // stIQHorizontalStreaks
            // 
            this.stIQHorizontalStreaks.AutoSize = true;
            this.stIQHorizontalStreaks.Location = new System.Drawing.Point(8, 148);
            this.stIQHorizontalStreaks.Name = "stIQHorizontalStreaks";
            this.stIQHorizontalStreaks.Size = new System.Drawing.Size(111, 12);
            this.stIQHorizontalStreaks.TabIndex = 20;
            this.stIQHorizontalStreaks.Text = "8. Horizontal Streaks";
            // 
            // edtIQSpotNoise
            // 
            this.edtIQSpotNoise.Location = new System.Drawing.Point(207, 165);
            this.edtIQSpotNoise.Name = "edtIQSpotNoise";
            this.edtIQSpotNoise.ReadOnly = true;
            this.edtIQSpotNoise.Size = new System.Drawing.Size(100, 19);
            this.edtIQSpotNoise.TabIndex = 23;
            // 
            // stIQSpotNoise
            // 
            this.stIQSpotNoise.AutoSize = true;
            this.stIQSpotNoise.Location = new System.Drawing.Point(8, 168);
            this.stIQSpotNoise.Name = "stIQSpotNoise";
            this.stIQSpotNoise.Size = new System.Drawing.Size(69, 12);
            this.stIQSpotNoise.TabIndex = 22;
            this.stIQSpotNoise.Text = "9. SpotNoise";
            // 
            // edtIQOutOfFocus
            // 
            this.edtIQOutOfFocus.Location = new System.Drawing.Point(207, 185);
            this.edtIQOutOfFocus.Name = "edtIQOutOfFocus";
            this.edtIQOutOfFocus.ReadOnly = true;
            this.edtIQOutOfFocus.Size = new System.Drawing.Size(100, 19);
            this.edtIQOutOfFocus.TabIndex = 25;
            // 
            // stIQOutOfFocus
            // 
            this.stIQOutOfFocus.AutoSize = true;
            this.stIQOutOfFocus.Location = new System.Drawing.Point(8, 188);
            this.stIQOutOfFocus.Name = "stIQOutOfFocus";
            this.stIQOutOfFocus.Size = new System.Drawing.Size(92, 12);
            this.stIQOutOfFocus.TabIndex = 24;
            this.stIQOutOfFocus.Text = "10. Out Of Focus";
            // 
            // edtIQDocCorners
            // 
            this.edtIQDocCorners.Location = new System.Drawing.Point(207, 205);
            this.edtIQDocCorners.Name = "edtIQDocCorners";
            this.edtIQDocCorners.ReadOnly = true;
            this.edtIQDocCorners.Size = new System.Drawing.Size(100, 19);
            this.edtIQDocCorners.TabIndex = 27;
            // 
            // stIQDocCorners
            // 
            this.stIQDocCorners.AutoSize = true;
            this.stIQDocCorners.Location = new System.Drawing.Point(8, 208);
            this.stIQDocCorners.Name = "stIQDocCorners";
            this.stIQDocCorners.Size = new System.Drawing.Size(81, 12);
            this.stIQDocCorners.TabIndex = 26;
            this.stIQDocCorners.Text = "11. Doc Corner";
            // 
            // edtIQDocEdges
            // 
            this.edtIQDocEdges.Location = new System.Drawing.Point(207, 225);
            this.edtIQDocEdges.Name = "edtIQDocEdges";
            this.edtIQDocEdges.ReadOnly = true;
            this.edtIQDocEdges.Size = new System.Drawing.Size(100, 19);
            this.edtIQDocEdges.TabIndex = 31;
            // 
            // stIQDocEdges
            // 
            this.stIQDocEdges.AutoSize = true;
            this.stIQDocEdges.Location = new System.Drawing.Point(8, 228);
            this.stIQDocEdges.Name = "stIQDocEdges";
            this.stIQDocEdges.Size = new System.Drawing.Size(78, 12);
            this.stIQDocEdges.TabIndex = 30;
            this.stIQDocEdges.Text = "12. Doc Edges";
            // 
            // edtIQFramingError
            // 
            this.edtIQFramingError.Location = new System.Drawing.Point(207, 245);
            this.edtIQFramingError.Name = "edtIQFramingError";
            this.edtIQFramingError.ReadOnly = true;
            this.edtIQFramingError.Size = new System.Drawing.Size(100, 19);
            this.edtIQFramingError.TabIndex = 33;
            // 
            // stIQFramingError
            // 
            this.stIQFramingError.AutoSize = true;
            this.stIQFramingError.Location = new System.Drawing.Point(8, 248);
            this.stIQFramingError.Name = "stIQFramingError";
            this.stIQFramingError.Size = new System.Drawing.Size(93, 12);
            this.stIQFramingError.TabIndex = 32;
            this.stIQFramingError.Text = "13. Framing Error";
            // 
            // edtIQSkew
            // 
            this.edtIQSkew.Location = new System.Drawing.Point(207, 265);
            this.edtIQSkew.Name = "edtIQSkew";
            this.edtIQSkew.ReadOnly = true;
            this.edtIQSkew.Size = new System.Drawing.Size(100, 19);
            this.edtIQSkew.TabIndex = 35;
            // 
            // stIQSkew
            // 
            this.stIQSkew.AutoSize = true;
            this.stIQSkew.Location = new System.Drawing.Point(8, 268);
            this.stIQSkew.Name = "stIQSkew";
            this.stIQSkew.Size = new System.Drawing.Size(50, 12);
            this.stIQSkew.TabIndex = 34;
            this.stIQSkew.Text = "14. Skew";
            // 
            // edtIQCarbonStrip
            // 
            this.edtIQCarbonStrip.Location = new System.Drawing.Point(207, 285);
            this.edtIQCarbonStrip.Name = "edtIQCarbonStrip";
            this.edtIQCarbonStrip.ReadOnly = true;
            this.edtIQCarbonStrip.Size = new System.Drawing.Size(100, 19);
            this.edtIQCarbonStrip.TabIndex = 37;
            // 
            // stIQCarbonStrip
            // 
            this.stIQCarbonStrip.AutoSize = true;
            this.stIQCarbonStrip.Location = new System.Drawing.Point(8, 288);
            this.stIQCarbonStrip.Name = "stIQCarbonStrip";
            this.stIQCarbonStrip.Size = new System.Drawing.Size(87, 12);
            this.stIQCarbonStrip.TabIndex = 36;
            this.stIQCarbonStrip.Text = "15. Carbon Strip";
            // 
            // edtIQPiggyback
            // 
            this.edtIQPiggyback.Location = new System.Drawing.Point(207, 305);
            this.edtIQPiggyback.Name = "edtIQPiggyback";
            this.edtIQPiggyback.ReadOnly = true;
            this.edtIQPiggyback.Size = new System.Drawing.Size(100, 19);
            this.edtIQPiggyback.TabIndex = 39;
            // 
            // stIQPiggyback
            // 
            this.stIQPiggyback.AutoSize = true;
            this.stIQPiggyback.Location = new System.Drawing.Point(8, 308);
            this.stIQPiggyback.Name = "stIQPiggyback";
            this.stIQPiggyback.Size = new System.Drawing.Size(75, 12);
            this.stIQPiggyback.TabIndex = 38;
            this.stIQPiggyback.Text = "16. Piggyback";
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(120, 330);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 42;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // IqaResultForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(314, 357);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.edtIQPiggyback);
            this.Controls.Add(this.stIQPiggyback);
            this.Controls.Add(this.edtIQCarbonStrip);
            this.Controls.Add(this.stIQCarbonStrip);
            this.Controls.Add(this.edtIQSkew);
            this.Controls.Add(this.stIQSkew);
            this.Controls.Add(this.edtIQFramingError);
            this.Controls.Add(this.stIQFramingError);
            this.Controls.Add(this.edtIQDocEdges);
            this.Controls.Add(this.stIQDocEdges);
            this.Controls.Add(this.edtIQDocCorners);
            this.Controls.Add(this.stIQDocCorners);
            this.Controls.Add(this.edtIQOutOfFocus);
            this.Controls.Add(this.stIQOutOfFocus);
            this.Controls.Add(this.edtIQSpotNoise);
            this.Controls.Add(this.stIQSpotNoise);
            this.Controls.Add(this.edtIQHorizontalStreaks);
            this.Controls.Add(this.stIQHorizontalStreaks);
            this.Controls.Add(this.edtIQTooDark);
            this.Controls.Add(this.stIQTooDark);
            this.Controls.Add(this.edtIQTooLight);
            this.Controls.Add(this.stIQTooLight);
            this.Controls.Add(this.edtIQFrontRearMismatch);
            this.Controls.Add(this.stIQFrontRearMismatch);
            this.Controls.Add(this.edtIQMaxCompressed);
            this.Controls.Add(this.stIQMaxCompressed);
            this.Controls.Add(this.edtIQMinCompressed);
            this.Controls.Add(this.stIQMinCompressed);
            this.Controls.Add(this.edtIQOverSize);
            this.Controls.Add(this.stIQOverSize);
            this.Controls.Add(this.edtIQUnderSize);
            this.Controls.Add(this.stIQUnderSize);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "IqaResultForm";
            this.Text = "IqaResultDlg";
            this.Load += new System.EventHandler(this.IqaResultForm_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.IqaResultForm_FormClosing);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
