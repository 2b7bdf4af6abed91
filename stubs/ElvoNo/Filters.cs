// Stand-ins for the filters of the camera graph (stubs/ElvoNo/ElvoNo.cs holds the graph): the
// camera source, crop, lookup table, linear filter and grabber. The camera is a device: it
// reads its frame from the picture file named by an environment variable (RACK_CAMERA_IMAGE for
// the rack camera "Scanner", READER_1D_IMAGE for the 1D reader "Reader"). The crop cuts its
// rectangle out of the frame; flips, lookup and linear settings are kept as the program sets them.
// The grabber writes the frame that reaches it to a file. Only the members the program uses.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace ElvoNo
{
    /// <summary>A filter that frames pass through on their way down the graph.</summary>
    public interface IFrameFilter
    {
        Bitmap Process(Bitmap frame);
    }
}

namespace ABSCameraSource
{
    public interface IABSCameraSettings
    {
        int VerticalFlip { get; set; }
        int HorizontalFlip { get; set; }
    }

    public class CameraSource : IABSCameraSettings
    {
        private readonly string pictureVariable;

        public CameraSource(string pictureVariable)
        {
            this.pictureVariable = pictureVariable;
        }

        public int VerticalFlip { get; set; }
        public int HorizontalFlip { get; set; }

        private string loadedPath;
        private DateTime loadedTime;
        private Bitmap loaded;

        /// <summary>The current frame, or null while no picture is there. The picture is read again when its file changes.</summary>
        public Bitmap Capture()
        {
            string path = Environment.GetEnvironmentVariable(pictureVariable);
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                return null;
            if (path != loadedPath || File.GetLastWriteTimeUtc(path) != loadedTime)
            {
                using (Image picture = Image.FromFile(path))
                    loaded = new Bitmap(picture);
                loadedPath = path;
                loadedTime = File.GetLastWriteTimeUtc(path);
            }
            return loaded.Clone(new Rectangle(Point.Empty, loaded.Size), PixelFormat.Format24bppRgb);
        }
    }
}

namespace MVCrop
{
    public interface IMVCrop
    {
        int xOffset { get; set; }
        int yOffset { get; set; }
        int OutputWidth { get; set; }
        int OutputHeight { get; set; }
    }

    public class Crop : IMVCrop, ElvoNo.IFrameFilter
    {
        public int xOffset { get; set; }
        public int yOffset { get; set; }
        public int OutputWidth { get; set; }
        public int OutputHeight { get; set; }

        public Bitmap Process(Bitmap frame)
        {
            if (OutputWidth <= 0 || OutputHeight <= 0)
                return frame;
            Rectangle area = Rectangle.Intersect(new Rectangle(xOffset, yOffset, OutputWidth, OutputHeight), new Rectangle(Point.Empty, frame.Size));
            if (area.Width <= 0 || area.Height <= 0)
                return frame;
            return frame.Clone(area, PixelFormat.Format24bppRgb);
        }
    }
}

namespace MVLookUpTable
{
    public enum eMVLookUpTableMode
    {
        LUT_MODE_NONE = 0,
        LUT_MODE_TWOVALUE = 1
    }

    public enum enumMVLUTModeConstants
    {
        eMVLUTNone = 0,
        eMVLUTInvert = 2
    }

    public interface IMVLookUpTable
    {
        int LUTMode { get; set; }
        void Reset();
        void PutLUTMark(int low, int high);
    }

    public class LookUpTable : IMVLookUpTable
    {
        public int LUTMode { get; set; }
        public int MarkLow { get; private set; }
        public int MarkHigh { get; private set; }

        public void Reset()
        {
            MarkLow = 0;
            MarkHigh = 255;
        }

        public void PutLUTMark(int low, int high)
        {
            MarkLow = low;
            MarkHigh = high;
        }
    }
}

namespace MVLinFilter
{
    public enum eMVLinFilterType
    {
        LINFILTER_NONE = 0,
        LINFILTER_DEDFILTER = 1
    }

    public enum enumLinFilterType
    {
        eNone = 0,
        eDirectional = 2
    }

    public enum enumLinFilterCombinationType
    {
        eAnd = 0,
        eOr = 1
    }

    public interface IMVLinFilter
    {
        int FilterType { get; set; }
        int CombinationMethod { get; set; }
    }

    public class LinFilter : IMVLinFilter
    {
        public int FilterType { get; set; }
        public int CombinationMethod { get; set; }
    }
}

namespace MVGrabber
{
    public enum ENUM_GRAPH_STATE
    {
        STATE_STOPPED = 0,
        STATE_PAUSED = 1,
        STATE_RUNNING = 2
    }

    public enum MVImageCaptureFileFormat
    {
        mvBITMAPFORMAT = 0
    }

    public enum MVImageCaptureNameCreationMethod
    {
        mvFix = 0
    }

    public interface IMVImageCapture
    {
        MVImageCaptureFileFormat FileFormat { get; set; }
        string FixedFileName { get; set; }
        MVImageCaptureNameCreationMethod NameCreationMethod { get; set; }
        string OutputPath { get; set; }
        void ResetImageCounter();
    }

    public interface IMVTrigger
    {
        void Trigger();
    }

    /// <summary>
    /// Writes one frame a trigger: the file name is the fixed name with the image counter
    /// (six digits, from 1) before its extension, e.g. ROIImage000001.bmp.
    /// </summary>
    public class Grabber : IMVImageCapture, IMVTrigger, ElvoNo.IFrameFilter
    {
        private readonly Func<Bitmap> currentFrame;
        private int counter;

        public Grabber(Func<Bitmap> currentFrame)
        {
            this.currentFrame = currentFrame;
        }

        public MVImageCaptureFileFormat FileFormat { get; set; }
        public string FixedFileName { get; set; }
        public MVImageCaptureNameCreationMethod NameCreationMethod { get; set; }
        public string OutputPath { get; set; }

        public void ResetImageCounter()
        {
            counter = 0;
        }

        public Bitmap Process(Bitmap frame)
        {
            return frame;
        }

        public void Trigger()
        {
            using (Bitmap frame = currentFrame())
                if (frame != null)
                    Save(frame);
        }

        private void Save(Bitmap frame)
        {
            counter++;
            // Stored bottom-up, as the camera's frames are; the program turns the picture back.
            frame.RotateFlip(RotateFlipType.RotateNoneFlipY);
            string name = Path.GetFileNameWithoutExtension(FixedFileName) + counter.ToString("000000") + Path.GetExtension(FixedFileName);
            frame.Save(Path.Combine(OutputPath.Replace('\\', Path.DirectorySeparatorChar), name), ImageFormat.Bmp);
        }
    }
}
