// Stand-in for the 2D/1D code decoder filter of the camera graph (SteribarDecoder) and its
// enumerations (MSGDecoder). The decoding itself is handed on to ZXing.Net. With DecodeCodeGrid
// the frame is split into NumOfXRegions x NumOfYRegions cells and each cell's DataMatrix is
// reported to the callback set with SetInterface, cell by cell from the top left, the bottom
// right cell last: SetCode (empty when nothing is readable), SetCodeDimension, SetGridPosition,
// then SetCodeRegionMean. A callback that takes background measurements (ISteribarDecoderCallback3)
// gets, per cell, SetGridPosition and SetBackgroundContrast with the cell's mean brightness
// (0-255). Without the grid one code is read from the whole frame (single tube); the
// "Linear Decoder" reads the linear symbologies. Only the members the program uses.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using ZXing;
using ZXing.Common;

namespace MSGDecoder
{
    public enum Environment
    {
        DarkOnLight = 0,
        LightOnDark = 1
    }

    public enum MSGDecoderType
    {
        MSG_BARC = 4
    }
}

namespace SteribarDecoder
{
    public interface ISteribarDecoderCallback
    {
        void SetCode(string bstrCode);
        void SetCodeDimension(int iX, int iY);
        void SetCodeRectangle(int iX1, int iY1, int iX2, int iY2, int iX3, int iY3, int iX4, int iY4);
        void SetCodeSubType(int iSubType);
        void SetCodeType(int iType);
        void SetDecodingTime(int iTime);
        void SetGridPosition(int iX, int iY);
        void SetNumOfCodes(int iFramenumber, int iNumOfCodes);
        void SetNumOfReedSolomons(int iNumOfReedSolomons);
        void SetPatternQuality(int iQuality);
        void SetRejectionReason(int iRejectionReason);
        void SetResult(bool bResult);
        void SetAxialNonUniformity(double dNonUniformity);
    }

    public interface ISteribarDecoderCallback2 : ISteribarDecoderCallback
    {
        new void SetCode(string bstrCode);
        new void SetCodeDimension(int iX, int iY);
        new void SetCodeRectangle(int iX1, int iY1, int iX2, int iY2, int iX3, int iY3, int iX4, int iY4);
        new void SetCodeSubType(int iSubType);
        new void SetCodeType(int iType);
        new void SetDecodingTime(int iTime);
        new void SetGridPosition(int iX, int iY);
        new void SetNumOfCodes(int iFramenumber, int iNumOfCodes);
        new void SetNumOfReedSolomons(int iNumOfReedSolomons);
        new void SetPatternQuality(int iQuality);
        new void SetRejectionReason(int iRejectionReason);
        new void SetResult(bool bResult);
        void SetCodeContrast(double dContrast);
        void SetCodeRegionMean(double dMean);
        void SetEx2Support(bool bSupported);
        void SetPrintGrowth(double dHorizontal, double dVertical);
    }

    public interface ISteribarDecoderCallback3 : ISteribarDecoderCallback2
    {
        new void SetCode(string bstrCode);
        new void SetCodeDimension(int iX, int iY);
        new void SetCodeRectangle(int iX1, int iY1, int iX2, int iY2, int iX3, int iY3, int iX4, int iY4);
        new void SetCodeSubType(int iSubType);
        new void SetCodeType(int iType);
        new void SetDecodingTime(int iTime);
        new void SetGridPosition(int iX, int iY);
        new void SetNumOfCodes(int iFramenumber, int iNumOfCodes);
        new void SetNumOfReedSolomons(int iNumOfReedSolomons);
        new void SetPatternQuality(int iQuality);
        new void SetRejectionReason(int iRejectionReason);
        new void SetResult(bool bResult);
        new void SetCodeContrast(double dContrast);
        new void SetCodeRegionMean(double dMean);
        new void SetEx2Support(bool bSupported);
        new void SetPrintGrowth(double dHorizontal, double dVertical);
        new void SetAxialNonUniformity(double dNonUniformity);
        void SetBackgroundContrast(double dContrast);
    }

    public enum enumColourFilter
    {
        eLuminance = 0,
        eRed = 1,
        eGreen = 2,
        eBlue = 3
    }

    public interface ISteribarDecoder5
    {
        void ReleaseInterface();
        int NumOfXRegions { get; set; }
        int NumOfYRegions { get; set; }
        bool DecodeCodeGrid { get; set; }
        int NumOfCodes { get; set; }
        int NumOfFrames { get; set; }
        int Fraction { get; set; }
        int Environment { get; set; }
        void SetColor(byte red, byte green, byte blue);
        int LineWidth { get; set; }
        bool OptimizeDotPeen { get; set; }
        int BrightnessRectPercent { get; set; }
        bool DrawBoundingRect { get; set; }
    }

    public class CSteribarDecoder : ISteribarDecoder5, ElvoNo.IFrameFilter
    {
        /// <summary>The linear symbologies, numbered as the decoder reports their subtype.</summary>
        private static readonly Dictionary<BarcodeFormat, int> LinearSubTypes = new Dictionary<BarcodeFormat, int>
        {
            { BarcodeFormat.CODE_128, 1 }, { BarcodeFormat.CODE_39, 2 }, { BarcodeFormat.CODABAR, 3 },
            { BarcodeFormat.ITF, 4 }, { BarcodeFormat.EAN_13, 5 }, { BarcodeFormat.UPC_A, 5 },
            { BarcodeFormat.EAN_8, 6 }, { BarcodeFormat.UPC_E, 7 }
        };

        private readonly bool linear;
        private readonly bool[] enabled = new bool[8];
        private object callback;

        public CSteribarDecoder(bool linear)
        {
            this.linear = linear;
        }

        public int NumOfXRegions { get; set; }
        public int NumOfYRegions { get; set; }
        public bool DecodeCodeGrid { get; set; }
        public int NumOfCodes { get; set; }
        public int NumOfFrames { get; set; }
        public int Fraction { get; set; }
        public int NumOfSteps { get; set; }
        public int FirstThreshold { get; set; }
        public int LastThreshold { get; set; }
        public int Environment { get; set; }
        public int LineWidth { get; set; }
        public bool OptimizeDotPeen { get; set; }
        public int BrightnessRectPercent { get; set; }
        public bool DrawBoundingRect { get; set; }
        public Color Color { get; private set; }

        public void SetColor(byte red, byte green, byte blue)
        {
            Color = Color.FromArgb(red, green, blue);
        }

        public void Enable(int what, bool on)
        {
            enabled[what] = on;
        }

        public void SetInterface(object decoderCallback)
        {
            callback = decoderCallback;
        }

        public void ReleaseInterface()
        {
            callback = null;
        }

        public Bitmap Process(Bitmap frame)
        {
            object target = callback;
            if (target == null)
                return frame;
            if (linear)
                DecodeLinear(frame, target as ISteribarDecoderCallback2);
            else if (target is ISteribarDecoderCallback3)
                MeasureGrid(frame, (ISteribarDecoderCallback3)target);
            else if (DecodeCodeGrid && target is ISteribarDecoderCallback2)
                DecodeGrid(frame, (ISteribarDecoderCallback2)target);
            else
                DecodeSingle(frame, (ISteribarDecoderCallback)target);
            return frame;
        }

        private void DecodeGrid(Bitmap frame, ISteribarDecoderCallback2 target)
        {
            callback = null;
            int started = System.Environment.TickCount;
            ForEachCell(frame, (x, y, cell) =>
            {
                Result result = Read(cell, BarcodeFormat.DATA_MATRIX);
                target.SetCode(result == null ? string.Empty : result.Text);
                int dimension = result == null ? 0 : Dimension(cell);
                target.SetCodeDimension(dimension, dimension);
                target.SetDecodingTime(System.Environment.TickCount - started);
                target.SetGridPosition(x, y);
                target.SetCodeRegionMean(MeanBrightness(cell));
            });
        }

        private void MeasureGrid(Bitmap frame, ISteribarDecoderCallback3 target)
        {
            callback = null;
            ForEachCell(frame, (x, y, cell) =>
            {
                target.SetGridPosition(x, y);
                target.SetBackgroundContrast(MeanBrightness(cell));
            });
        }

        private void DecodeSingle(Bitmap frame, ISteribarDecoderCallback target)
        {
            Result result = Read(frame, BarcodeFormat.DATA_MATRIX);
            if (result == null)
                return;
            target.SetCode(result.Text);
            target.SetCodeType(2);
            target.SetResult(true);
        }

        private void DecodeLinear(Bitmap frame, ISteribarDecoderCallback2 target)
        {
            Result result = Read(frame, new List<BarcodeFormat>(LinearSubTypes.Keys).ToArray());
            if (result == null || target == null)
                return;
            callback = null;
            target.SetCode(result.Text);
            target.SetCodeType(1);
            target.SetCodeSubType(LinearSubTypes[result.BarcodeFormat]);
            target.SetResult(true);
        }

        private void ForEachCell(Bitmap frame, Action<int, int, Bitmap> report)
        {
            int columns = Math.Max(1, NumOfXRegions), rows = Math.Max(1, NumOfYRegions);
            for (int y = 0; y < rows; y++)
                for (int x = 0; x < columns; x++)
                {
                    Rectangle area = Rectangle.FromLTRB(x * frame.Width / columns, y * frame.Height / rows, (x + 1) * frame.Width / columns, (y + 1) * frame.Height / rows);
                    using (Bitmap cell = frame.Clone(area, PixelFormat.Format24bppRgb))
                        report(x, y, cell);
                }
        }

        private static Result Read(Bitmap picture, params BarcodeFormat[] formats)
        {
            var reader = new BarcodeReader { AutoRotate = true, Options = new DecodingOptions { PossibleFormats = formats, TryHarder = true } };
            return reader.Decode(picture);
        }

        /// <summary>The symbol's size in modules (10 for a 10 x 10 DataMatrix).</summary>
        private static int Dimension(Bitmap cell)
        {
            try
            {
                var bits = new HybridBinarizer(new BitmapLuminanceSource(cell)).BlackMatrix;
                var found = new ZXing.Datamatrix.Internal.Detector(bits).detect();
                return found == null ? 0 : found.Bits.Width;
            }
            catch (Exception)
            {
                return 0;
            }
        }

        private static double MeanBrightness(Bitmap cell)
        {
            BitmapData data = cell.LockBits(new Rectangle(Point.Empty, cell.Size), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
            try
            {
                var row = new byte[cell.Width * 3];
                long sum = 0;
                for (int y = 0; y < cell.Height; y++)
                {
                    System.Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length);
                    for (int i = 0; i < row.Length; i += 3)
                        sum += (row[i] + row[i + 1] + row[i + 2]) / 3;
                }
                return Math.Round((double)sum / (cell.Width * cell.Height), 1);
            }
            finally
            {
                cell.UnlockBits(data);
            }
        }
    }
}
