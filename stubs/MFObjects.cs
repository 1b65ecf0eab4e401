// Stand-in for the bank scanner driver: the settings and result objects that the device fills
// (Get...Data) or takes (SCNMICRFunctionContinuously). Not the published driver.
using System.Drawing;

namespace com.epson.bank.driver
{
    // Scan settings.
    public class MFScan
    {
        public ScanUnit Unit;
        public ImageTypeOption ImageType;
        public ColorDepth RGBColorDepth = ColorDepth.CLR_24_FULL_COLOR;
        public ColorDepth IRColorDepth = ColorDepth.CLR_8_GRAY;
        public MfScanDpi Resolution = MfScanDpi.SCN_DPI_200;
        public int NumberOfDocuments = 1;
    }

    // MICR settings, and the MICR result of one document.
    public class MFMicr
    {
        public MfMicrFont Font;
        public bool SpaceRemove;
        public bool Parsing;
        public ErrorCode Result;
        public string MicrStr;
        public ASB Status;
        public int Detail;
        public string AccountNumber, Amount, BankNumber, SerialNumber, EPC, TransitNumber, OnUSField, AuxiliaryOnUSField;
        public string CheckType = "", CountryCode = "";
    }

    // OCR-A/OCR-B settings, and the OCR result of one document.
    public class MFOcrAb
    {
        public MfOcrType OcrType = MfOcrType.OCRTYPE_OCR_A_RELIABILITY;
        public bool Detect;
        public ErrorCode Result;
        public string OcrStr;
        public OcrReliableInfoClass OcrReliableInfo = new OcrReliableInfoClass();

        // One entry per character, ended by a null character.
        public class OcrReliableInfoClass
        {
            public char[] FirstSelectString = new char[1];
            public int[] FirstSelectPercentage = new int[1];
            public char[] SecondSelectString = new char[1];
            public int[] SecondSelectPercentage = new int[1];
        }
    }

    public class MFBuzzer
    {
        public bool Success, DoubleFeed, Error;
    }

    // What the device does when it detects one kind of fault on a document.
    public class MFErrorOption
    {
        public MfErrorSelect Detect;
        public MfCancel Cancel;
        public MfEject Eject = MfEject.EJT_INHG_INOUT;
    }

    public class MFOption
    {
        public MFErrorOption PaperMisInsertion = new MFErrorOption(), Noise = new MFErrorOption(),
            DoubleFeed = new MFErrorOption(), NoData = new MFErrorOption(), BadData = new MFErrorOption();
        public WaterfallMode Waterfall;
        public MfActivateMode Activation;
    }

    // The request (side, light, resolution, depth, format) and the image it gives.
    public class MFImage
    {
        public ScanSide Side;
        public ImageType Light;
        public MfScanDpi Resolution = MfScanDpi.SCN_DPI_200;
        public ColorDepth ColorDepth = ColorDepth.CLR_24_FULL_COLOR;
        public Format Format;
        public Bitmap Bitmap;
        public byte[] Data;
    }

    public class MFBarcode
    {
        public BarcodeInfo[] Info = { new BarcodeInfo() };
        public MfErrorSelect ErrorSelect;
        public MfEject ErrorEject = MfEject.EJT_INHG_INOUT;
        public MfCancel Cancel;
        public BarcodeData[] Data;

        public class BarcodeInfo
        {
            public MfBarcodeSymbol SymbolMask;
        }

        // The text of one barcode, ended by a null byte.
        public class BarcodeData
        {
            public byte[] Data;
        }
    }

    public class MFIqa
    {
        public MfErrorSelect ErrorSelect;
        public MfEject ErrorEject = (MfEject)34;
        public MfScanDpi Resolution = MfScanDpi.SCN_DPI_200;
        public MfCancel Cancel;
        public Format ImageFormat = Format.EPS_BI_SCN_TIFF;
        public MfIqaTest Undersize, Oversize, Mincompressed, Maxcompressed, Front_rear, Toolight, Toodark, Streaks,
            Noise, Focus, Corners, Edges, Framing, Skew, Carbon, Piggyback;
    }

    public class MFIqaResultItem
    {
        public MfIqaResultValue Result;
    }

    public class MFIqaResult
    {
        public MFIqaResultItem UndersizeImage = new MFIqaResultItem(), OversizeImage = new MFIqaResultItem(),
            MinCompressedImageSize = new MFIqaResultItem(), MaxCompressedImageSize = new MFIqaResultItem(),
            FrontRearImageMismatch = new MFIqaResultItem(), ImageTooLight = new MFIqaResultItem(),
            ImageTooDark = new MFIqaResultItem(), HorizontalStreaksPresent = new MFIqaResultItem(),
            ExcessiveSpotNoise = new MFIqaResultItem(), ImageOutOfFocus = new MFIqaResultItem(),
            FoldedTornDocCorners = new MFIqaResultItem(), FoldedTornDocEdges = new MFIqaResultItem(),
            DocFramingError = new MFIqaResultItem(), ExcessiveDocSkew = new MFIqaResultItem(),
            CarbonStripDetection = new MFIqaResultItem(), Piggyback = new MFIqaResultItem();
    }

    public enum MFEvent { Micr, Image, OcrAb, Barcode, Iqa, Confirmation, Error, Status, InkStatus }

    // Raised on the device's worker thread.
    public delegate void MFEventCallback(MFEvent kind, int transactionNumber, ErrorCode result);
}
