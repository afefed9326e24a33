using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

namespace ScanLibCSharpNS
{
    /// <summary>
    /// IPv4 address stored as four octets in order, with addr[0] as the first octet.
    /// </summary>
    public class CSIPAddr
    {
        public byte[] addr = new byte[4];

        public CSIPAddr(byte b0, byte b1, byte b2, byte b3)
        {
            addr[0] = b0;
            addr[1] = b1;
            addr[2] = b2;
            addr[3] = b3;
        }

        public CSIPAddr()
        {
            addr[3] = 0;
            addr[2] = 0;
            addr[1] = 0;
            addr[0] = 0;
        }

        // checks if IP adresses are equal
        [return: MarshalAs(UnmanagedType.U1)]
        public bool equal(CSIPAddr other)
        {
            // Compares octet by octet; other must not be null, and both arrays must still have at
            // least four entries.
            bool result = ((addr[0] == other.addr[0]) && (addr[1] == other.addr[1])
                && (addr[2] == other.addr[2]) && (addr[3] == other.addr[3])) ? true : false;
            return result;
        }

    }

    /// <summary>
    /// Ranges given in the comments are not enforced anywhere in this class.
    /// </summary>
    public class CSOvcConfig
    {
        public int Framerate;          //{0..30}
        public Boolean AutoExposureControl;
        public double Luminosity;        //{0.0..1.0}
        public double ExposureTime;      //[s]
        public double Gain;              //{1..32}
        public Boolean isSaveOvcImageEnabled;

        public CSOvcConfig()
        {

        }
    }

    public class CSVersion
    {
        public int Major;
        public int Minor;
        public int Maintenance;
        public int Build;
        public String Commit;

        /// <summary>
        /// Build is not set here, so it relies on the int default of 0; Commit becomes empty
        /// instead of null.
        /// </summary>
        public CSVersion()
        {
            Major = 0;
            Minor = 0;
            Maintenance = 0;
            Commit = "";
        }
    }

    //
    // The compression modes for linear sensor data present in frame descriptors.
    //
    public class CSImageCompression
    {
        public Boolean useLowPassFiltering;     ///< Low-pass filtering active or not
        public Boolean useStrayPointRemoval;    ///< Whether to remove stray points
        public int strayPointThreshold;     ///< Minimum number of stray pixels
        public int maxSegmentHeight;        ///< Maximum height of image segments in pixels
        public CSImageDecimationMode decimation;
    }

    /// Simple 2D coordinate with two integer values for the x and y coordinate.
    public class CSCoord2D
    {
        public int X;                     ///<  x coordinate
        public int Y;                     ///<  y coordinate
    }

    /// A 2D line is defined by the coordinates of its two end points.
    public class CSLine2D
    {
        public CSCoord2D from;
        public CSCoord2D to;
        public CSLine2D()
        {
            from = new CSCoord2D();
            to = new CSCoord2D();
        }
    }

    /// This element holds param lines needed for diagonaling.
    public class CSDiagnoseInput
    {
        /// <summary>
        /// Number of lines allocated by the constructor; changing it afterwards does not resize the
        /// lines array.
        /// </summary>
        public int LEN = 3;
        public Boolean diagonalDef;          ///< true if lines are defined
        public CSLine2D[] lines;             ///<  the lines
        public CSDiagnoseInput()
        {
            // Every slot is filled, so lines[i] is never null just after construction.
            lines = new CSLine2D[LEN];
            for (int i = 0; i < LEN; i++)
            {
                CSLine2D line = new CSLine2D();
                lines[i] = line;
            }
        }

        /// <summary>
        /// Returns LEN, which can differ from lines.Length if LEN is changed after construction.
        /// </summary>
        public int Length()
        {
            int len = LEN;
            return len;
        }
    }

    public class ProcessingDetails
    {
        /// <summary>
        /// Counts are held as doubles, probably because they are averaged values.
        /// </summary>
        public struct imgsegs_
        {
            // imgsegs
            public double segmentCount;
            public double minLength;
            public double maxLength;
            public double meanLength;
            public double headerMaxLength;
            public double readerMaxCount;
            public double readerMaxLength;
            public int revision;  // - segment detector code revision
            public int procError; // - reserved for future use
        }

        public struct count_
        {
            public double remaining;
            public double deleted;
        }

        //
        // This represents a filtered mean value.
        //
        public struct mean_
        {
            public double val;      ///< The mean value for a number of peaks which passed filtering
            public double score;    ///< The mean score which is equal to val.
        }

        /// <summary>
        /// Example: a raw mean of 0.2 is stored as val 1.2 and absVal 0.2.
        /// </summary>
        public struct assym_
        {
            // assym
            public double val;     ///< The mean value for a number of peaks which passed filtering + offset of 1 (so the center is at 1)
            public double absVal;  ///< The mean value for a number of peaks which passed filtering, but without the offset
            public double score;
        }

        //
        // This represents min / max / mean value of a measured parameter.
        //
        public struct score_
        {
            public double mean;     ///< Mean value of a number of values for one frame.
            public double min;      ///< Minimum of a number of values for one frame
            public double max;      ///< Maximum of a number of values for one frame
        }

        public struct peaks_
        {
            // peaks
            public double count; // The number of peaks detected in an image.
            public mean_ amp;
            public mean_ sigma;
            public assym_ assym;
            public score_ score;
        }

        public struct paths_
        {
            // paths
            public count_ count;
            public score_ length;
            public score_ score;
        }

        public struct points_
        {
            // points
            public double count2D; // The number of points detected in an image.
            public double count3D; // The number of points detected in an image and returned in the scanner's coordinate frame.
        }

        public ProcessingDetails.imgsegs_ imageSegments;
        public ProcessingDetails.peaks_ peaks;
        public ProcessingDetails.paths_ paths;
        public ProcessingDetails.points_ points;

        /// <summary>
        /// The nested members are structs, so they exist already; the assignments only restate the
        /// zero defaults.
        /// </summary>
        public ProcessingDetails()
        {
            imageSegments.segmentCount = 0.0;
            imageSegments.minLength = 0.0;
            imageSegments.maxLength = 0.0;
            imageSegments.meanLength = 0.0;
            imageSegments.headerMaxLength = 0.0;
            imageSegments.readerMaxCount = 0.0;
            imageSegments.readerMaxLength = 0.0;
            imageSegments.revision = 0;
            imageSegments.procError = 0;

            peaks.count = 0.0;
            peaks.amp.val = 0.0;
            peaks.amp.score = 0.0;
            peaks.sigma.val = 0.0;
            peaks.sigma.score = 0.0;
            peaks.assym.val = 0.0;
            peaks.assym.absVal = 0.0;
            peaks.assym.score = 0.0;
            peaks.score.mean = 0.0;
            peaks.score.min = 0.0;
            peaks.score.max = 0.0;

            paths.count.remaining = 0.0;
            paths.count.deleted = 0.0;
            paths.length.mean = 0.0;
            paths.length.min = 0.0;
            paths.length.max = 0.0;
            paths.score.mean = 0.0;
            paths.score.min = 0.0;
            paths.score.max = 0.0;

            points.count2D = 0.0;
            points.count3D = 0.0;
        }
    }

    //
    // Element to hold x,y,z coordinates.
    //
    public class CSScanPoint
    {
        //
        // x-coordinate in millimeter.
        //
        public float X;

        //
        // y-coordinate in millimeter.
        //
        public float Y;

        //
        // z-coordinate in millimeter
        //
        public float Z;

        public CSScanPoint(float x, float y, float z)
        {
            X = x;
            Y = y;
            Z = z;
        }
    }

    /// Normal vector of a surface in 3d
    public class CSNormVector
    {
        public float I;     ///< x - component of the normal vector
        public float J;     ///< y - component of the normal vector     
        public float K;     ///< z - component of the normal vector   

        public CSNormVector(float i, float j, float k)
        {
            I = i;
            J = j;
            K = k;
        }
    }

    /// A scan line with x,y and z coordinates.
    public class CSScanLine
    {
        public int numPoints;               ///  number of points in this line
        public CSScanPoint[] points;               ///  the points
        public float[] intensity;               ///  intensity of each point
        public CSNormVector[] normals;               ///  normals of the bright peak for each spot
        public float workingDistance;       ///  the average working distance between sensor and points in the line

        /// <summary>
        /// Only numPoints is set; points, intensity and normals stay null until assigned.
        /// </summary>
        public CSScanLine()
        {
            numPoints = 0;
        }
    }

    /// Point with x and y coordinate
    public class CSPoint2D
    {
        public float X;                       ///  The point x-coordinate.
        public float Y;                       ///  The point y-coordinate.
        public CSPoint2D(float x, float y)
        {
            X = x;
            Y = y;
        }
    }

    /// Edge of a polygon
    public class CSEdge
    {
        public CSPoint2D from;
        public CSPoint2D to;

        public CSEdge(float fromX, float fromY, float toX, float toY)
        {
            from = new CSPoint2D(fromX, fromY);
            to = new CSPoint2D(toX, toY);
        }

        /// <summary>
        /// Each coordinate is scaled first and then offset. Example: x=10 with factor 2 and offset
        /// 5 gives 25.
        /// </summary>
        public void Scale(float xfactor, float yfactor, int xoffset, int yoffset)
        {
            // The arithmetic is done in double and the result is cast back to float.
            from.X = (float)((double)from.X * xfactor + xoffset);
            from.Y = (float)((double)from.Y * yfactor + yoffset);
            to.X = (float)((double)to.X * xfactor + xoffset);
            to.Y = (float)((double)to.Y * yfactor + yoffset);
        }
    }

    public class CSTriggerDescriptor
    {
        public int index;
        public int delaySinceLastTrigger;
        public int delaySinceImageAcquisition;

        public CSTriggerDescriptor()
        {
            index = 0;
            delaySinceImageAcquisition = 0;
            delaySinceLastTrigger = 0;
        }
    }

    public class CSStatistics
    {
        // rawdata reception
        public double AverageReceivePeriod; ///< The average period between two consecutive frame receptions in ms.
        public double MinReceivePeriod;     ///< The minimum period between two consecutive frame receptions in ms.
        public double MaxReceivePeriod;     ///< The maximum period between two consecutive frame receptions in ms.
        public double RollMaxReceived;      ///< The longest delay in ms between two frames within the last second.
        public double ReceivedFrameRate;    ///< The calculated framerate per second (1000 / average reception period).

        // frame processing
        public double AverageDelivered;     ///< The average period between two frame processings in ms.
        public double MinDelivered;         ///< The minimum period between two frame processings in ms.
        public double MaxDelivered;         ///< The maximum period between two frame processings in ms.
        public double RollMaxDelivered;     ///< The longest delay in ms between two processings within the last second.
        public double DeliveredFrameRate;   ///< The calculated framerate per second (1000 / average period).

        // environmental position request
        public double AverageEnvPosRequestTime; ///< The average time an application has to wait when calling getEnvPosition.
        public double MinEnvPosRequestTime;     ///< The minimum time an application has to wait when calling getEnvPosition.
        public double MaxEnvPosRequestTime;     ///< The maximum time an application has to wait when calling getEnvPosition.
        public double RollMaxEnvPosRequestTime; ///< The maximum time an application has to wait when calling getEnvPosition within the last second.

        // postprocessing
        public double AverageProcessingTime;    ///< The average time a raw frame needs until the point cloud is computed.
        public double MinProcessingTime;        ///< The minimum time a raw frame needs until the point cloud is computed.
        public double MaxProcessingTime;        ///< The maximum time a raw frame needs until the point cloud is computed.
        public double RollMaxProcessingTime;    ///< The longest processing time within the last second. A raw frame needs until the point cloud is computed.

        // aoi filter
        public double AverageAoiFilterTime; ///< The average time a calculated profile needs to be filtered by an active AOI. 
        public double MinAoiFilterTime;     ///< The minimum time a calculated profile needs to be filtered by an active AOI.
        public double MaxAoiFilterTime;     ///< The maximum time a calculated profile needs to be filtered by an active AOI.
        public double RollMaxAoiFilterTime; ///< The longest time within the last second where a calculated profile needed to be filtered by an active AOI. 

        // point numbers during processing
        public int AverageResultingPoints;  ///< The average number of points within a profile point cloud.
        public int MinResultingPoints;      ///< The minimum number of points within a profile point cloud.
        public int MaxResultingPoints;      ///< The maximum number of points within a profile point cloud.

        // forwarder information
        public double AvgForwarderWaitTime;     ///< This is the time a frame waited in the forwarder buffer until a data consumer acquired it.
        public int CurrFillLevelEnvPosBuffer;    ///< This number represents the amount of different environmental position values in the ring buffer.
        public int CurrFillLevelSingleFrameBuffer;   ///< This is the amount of frames in all four cache buffers added up.
        public ulong EnvPosBufferOverruns;           ///< This is the overall amount of how often frames had to wait.
        public ulong SingleFrameBufferOverruns;      ///< This is the overall amount how often a data consumer rejected to accept a frame.
        public ulong ReceivedImagesFromScanner;  ///< This is the overall amount of raw frames received from the imager via GigE Vision.
        public ulong SkippedImagesFromScanner;   ///< This is the overall amount of raw frames from the imager via GigE Vision that were skipped.   
        public ulong DroppedFrames;              ///< This is the overall amount of how many frames have been dropped in an xyz-mode because the environmental position request failed.
    }

    public class CSPicture
    {
        public CSPictureFormat Format;
        public int Width;                              /// Width of the picture in pixel.
        public int Height;                             /// Height of the picture in pixel.
        public byte PixelDepth;                    /// Number of bytes per pixel (eg. 1 for 8-bit or 2 for up to 16-bit greyscale
        /// <summary>
        /// The default constructor keeps 10 bits, which gives 2 bytes per pixel in SizeInBytes.
        /// </summary>
        public byte NbBitsPerPixel = 10;               /// Number of bits per pixel (8 for 8bit, 10 for 10bit)
        public ulong FrameNumber;                  /// FrameNumber 
        public byte[] Data;
        public CSPicture(CSPictureFormat fmt, int w, int h, byte pixelDepth, byte bitsPerPixel, ulong fid)
        {
            Format = fmt;
            Width = w;   // width of the picture in pixel
            Height = h;   // height of the picture in pixel
            PixelDepth = pixelDepth; // number of bytes per pixel (eg. 1 for 8-bit or 2 for up to 16-bit greyscale
            NbBitsPerPixel = bitsPerPixel;// number of bits per pixel (8 for 8bit, 10 for 10bit)
            FrameNumber = fid; // FrameNumber 
        }

        public CSPicture() { }

        /// <summary>
        /// Rounds bits up to whole bytes per pixel. Example: 10 bits gives 2 bytes, so a 640x480
        /// picture takes 614400 bytes.
        /// </summary>
        public int SizeInBytes()
        {
            // Integer division drops the partial byte; the remainder check below adds it back.
            int B = NbBitsPerPixel/8;
	        if (NbBitsPerPixel % 8 > 0)
	        {
                B = B + 1; // 2 bytes necessary to handle
	        }
            // Int arithmetic, so very large dimensions can overflow without an error.
            int size = Width * Height * B;
	        return size;
        }
    }

    /// To avoid ambiguities every frame (= one posetional measuring by the sensor) is identified by a unique frame number.
    public class CSFrameDescriptor
    {
        public int numTriggers;                              ///< Number of recorded triggers (always 1 in XYZ mode).
        /// <summary>
        /// Per the field comment, a frame number divisible by 10000 marks an erroneous frame.
        /// </summary>
        public int frameNumber;              ///< Multi-purpose. Counter for counting the frames. Also used as an erroneous frame, when divisible by 10000.
        public int timeStamp;              ///< Not used by the application (in microseconds).
        public long acqTimeStamp;              ///< Not used by the application (in microseconds).
        public CSBufferStrategy ringBufferStrategy;       ///< Read-only parameter, which shows wich ring-buffer strategy is currently selected.
        public CSFrameValidity validity;                   ///< Validation code. If code is 0, the frame is valid. Otherwise, another code is set (refer to constants in cscamera.h).
        public long creationTime;                 ///< A microsecond resolution timestamp depicting the UTC time at which the frame was created by the 3D sensor.
        public int exposureTime;                 ///< This is the duration in microseconds the sensor was exposing the image.
        public readonly List<CSTriggerDescriptor> triggers = new List<CSTriggerDescriptor>();                  ///< List of trigger states.
        public ProcessingDetails procDetails;               ///< Metrics from profile data processing.
        public byte frameStatus;
        public byte buttonStatus;

        /// <summary>
        /// Starts with one trigger while numTriggers is 0, so the two counts disagree until a
        /// caller sets them.
        /// </summary>
        public CSFrameDescriptor()
        {
            numTriggers = 0;
            triggers.Add(new CSTriggerDescriptor());
            exposureTime = 0;
        }

    }

    /// The environmental position is the help to define a known position where measured points are located.
    public class CSEnvPosition
    {
        public Boolean isAoiEnabled;    //true by default
        /// This array is an element of the homogeneous transformation matrix to define the location and orientation of a sensor in a robot tool environment.
        public double[] pose;//Length=16
        public Boolean posTransIsValid;
        public CSRecordingMode recMode;
        public CSCaptureMode captureMode;


        /// <summary>
        /// The pose is allocated as a 4x4 homogeneous matrix with all entries zero; it becomes a
        /// valid transform only once the caller fills it.
        /// </summary>
        public CSEnvPosition()
        {
            isAoiEnabled = true;
            recMode = CSRecordingMode.Off;
            pose = new double[16];
        }
    }
    /// This class represents the calculated scan line for each triggered frame within a frame set.
    public class CSScanLinesResult
    {
        public Boolean coeffDefined;                           // true if coefficients are defined.
        public int numScanLines;                          // number of scan lines within the result
        public List<CSScanLine> scanlines;               // pointer to the calculated scan lines 
        public List<CSFrameDescriptor> descriptors;            // frame descriptors

        /// <summary>
        /// numScanLines is tracked separately and is not updated from the list counts.
        /// </summary>
        public CSScanLinesResult()
        {
            numScanLines = 0;
            scanlines = new List<CSScanLine>();
            descriptors = new List<CSFrameDescriptor>();
        }

    }

    /// A list of all sensor status with the used encoding.
    public class CSSensorStatusList
    {
        public List<int> values;

        public CSSensorStatusList()
        {
            values = new List<int>();
        }
    }

    public class CSStatusList
    {
        public List<int> values;


        public CSStatusList()
        {
            values = new List<int>();
        }

    }

    /// "This structure holds the values of all known temperatures of the sensor, the fan status, the laser status and minutes on time."
    public class CSSensorStatusValues
    {
        /// <summary>
        /// Only meaningful when true; while it is false, the temperature and fan values below
        /// remain zero.
        /// </summary>
        public Boolean isValid;                    ///< This values are only valid after successful status request and if sensor reports none of the soft errors
        public int secSinceLastValid;      ///< Delta time since last valid values
        public double fpgaTemp;                ///< The sensor reports temperature in Celcius
        public double connBoardTemp;           ///< The sensor reports temperature in Celcius
        public double chainTempU0;             ///< The sensor reports temperature in Celcius
        public double chainTempL0;             ///< The sensor reports temperature in Celcius
        public double linelaserTemp;           ///< The sensor reports temperature in Celcius
        public double linelaserBrightnessOff;  ///< Normalized laser power in uW/um
        public double linelaserBrightnessOn;   ///< Normalized laser power in uW/um
        public double imagerTemp;              ///< The sensor imager temperature in Celcius
        public int fanRPM;                 ///< The current measured fan RPM
        public int fpgaOnTime;             ///< Sensor minutes on as saved in fpga status



        public CSSensorStatusValues()
        {
            isValid = false;
            fpgaTemp = 0.0;
            connBoardTemp = 0.0;
            chainTempU0 = 0.0;
            chainTempL0 = 0.0;
            linelaserTemp = 0.0;
            linelaserBrightnessOff = 0.0;
            linelaserBrightnessOn = 0.0;
            imagerTemp = 0.0;
            fanRPM = 0;
            fpgaOnTime = 0;
        }
    }

    /// This structure holds the values of the sensor smart block.
    public class CSSmartValues
    {
        public short blockId;
        public Boolean isValid;           ///  This applies to all of the values. If it has not yet been read they are invalid.
        public int numOfWrites;       ///  The amount of times the smart block has been written (=last block will be this value)
        public int numOfAcquisitions; ///  Number of times the autocalibration of the sensors laser has been processed
        public int numOfBootCycles;   ///  Number of times the sensor has been restarted
        public int numOfFwUpdates;    ///  Number of times the firmware has been updated on the device
        public int deviceOnTime;      ///  How long the device is powered on since the block has been written last (in min)
        public Int64 laserOnTime;       ///  How long the laser is on since last written smart block (in min)
        public Int64 scanningActiveTime;///  How long the device is sending images since last written smart block (in min)
        public Int64 ghostPulseOnTime;  ///< This is the ghost pulse time (in s) beeing used

        public CSSmartValues()
        {
            blockId = 0;
            isValid = false;
            numOfWrites = 0;
            numOfAcquisitions = 0;
            numOfBootCycles = 0;
            numOfFwUpdates = 0;
            deviceOnTime = 0;

            laserOnTime = 0;
            scanningActiveTime = 0;
            ghostPulseOnTime = 0;
        }

    }

    /// This structure holds the values of a crop area.
    public class CSCropArea
    {
        public Boolean IsDefined;
        public int StartX;
        public int StartY;
        public int SizeX;
        public int SizeY;

        /// <summary>
        /// Setting a size marks the area as defined; the parameterless constructor leaves it
        /// undefined with all values zero.
        /// </summary>
        public CSCropArea(int startX, int startY, int sizeX, int sizeY)
        {
            IsDefined = true;
            StartX = startX;
            StartY = startY;
            SizeX = sizeX;
            SizeY = sizeY;
        }

        public CSCropArea()
        {
            IsDefined = false;
        }
    }

    /// This structure holds the values of the linear camera calibration.
    public class CSCamLinearCalibrationValues
    {
        public byte Done;
        public byte PGA_gain;
        public byte ADC_gain;
        public byte V_ramp1;
        public byte V_ramp2;
        public short Offset;
    }

    /// This structure holds the values of the hdr camera calibration.
    public class CSCamHdrCalibrationValues
    {
        public byte Done;
        public byte Hdr1_VLow2;
        public byte Hdr1_VLow3;
        public byte Hdr2_VLow2;
        public byte Hdr2_VLow3;
        public byte Hdr3_VLow2;
        public byte Hdr3_VLow3;
        public byte Hdrx_Gain;
    }

    /// This structure holds the values of the photo diode check.
    public class CSPhotoDiodeCheckValues
    {
        public byte Off_Max;
        public byte On_Min;
        public byte On_Max;
    }

    /// This structure holds the values of the fan rpm check.
    public class CSFanRpmCheckValues
    {
        public short MinRpm;
        public short MaxRpm;
    }

    /// This structure holds the values of the fan speed.
    public class CSFanSpeedValues
    {
        public CSFanType Type;//uint8_t 
        public byte Speed;

    }
    /// This structure holds the values of the maximum temperature.
    public class CSMaxTempValues
    {
        public double Fpga;
    }


    /// This structure defines an anglar surrounding for an AreaOfInterest.
    /// This type of AOI deviates slightly from others since all of its values define an angle
    /// and no start / end position. 
    public class AoiAnglesS
    {
        public double a0;   //default 0.0
        public double a1;   //default 0.0
        public double a2;   //default 0.0
        public double a3;   //default 0.0
    }

    /// This class holds information about the playback configuration.
    //  This class must be passed to PlaybackScanner Constructor
    public class CSPlaybackConfiguration
    {
        /// <summary>
        /// The path is not checked here; a null or missing file is only noticed by whatever uses
        /// this configuration.
        /// </summary>
        public String FilePath;                    ///< Full path to the playback .oms container file (e.g. c:\ScanRecords\oct_1.oms)
        public CSSensorType SensorType;

        public Boolean UseEnvPos;                 ///< if true try to load and play back environment position (if recorded in .oms file)
        public Boolean Repeat;                    ///< if true start from file beginning when end of file is reached
        public Boolean UseTimestamps;             ///< if true the playback may artificially slow down if later than normal (if it needs to wait for the recorded time distance between two scans)

        /// This is the constructor of the class PlaybackConfiguration
        /// to write a playback configuration. If a playback-scanner is about to
        /// be constructed, this object should be passed to the constructor.
        /// filePath: This is the absolute path with filename (type: string) to the playback file.
        /// sensorType: This is the sensor type corresponding to the deployed file (type: ScanLibCSharpNS.CSSensorType).
        public CSPlaybackConfiguration(String filePath, CSSensorType sensorType)
        {
            FilePath = filePath;
            this.SensorType = sensorType;
            UseEnvPos = false;
            Repeat = false;
            UseTimestamps = false;
        }
    }

    /// This stuct holds the compensation for the calculation of the transformation matrix.
    public class CSCompensation
    {
        public double FactorI; ///< The scaling factors if i-axis of the points
        public double FactorK; ///< The scaling factors of the k-axis of the points
        public double OffsetK; ///< The offset factor for the k-axis of the points	
        public double QuadraticCoeffIK; ///< The quadratic coefficient for the k-axis of the points
    }

    /// This class holds information about the transformation matrix of a sensor.
    public class CSCompensationSetup
    {
        public CSCompensation Initial;      ///< All compensation values which will be used when performing a compensation
        public CSCompensation Current;      ///< All current compensation values which are estimated while scanner compensation
        /// <summary>
        /// A boxed DateTime, so null can mean that no date has been set.
        /// </summary>
        public ValueType CalculationDate = null;    ///< Time when setup was sent to scanner (read/write)

        public CSCompensationSetup()
        {
            Initial = new CSCompensation();
            Current = new CSCompensation();

            ValueType result;

            // The default DateTime is the minimum value and stands for "not yet sent".
            DateTime defaultCalculationDate = new DateTime();

            result = (ValueType)defaultCalculationDate;

            CalculationDate = result;
        }
    }

    /// Result object for one health information.
    public class CSMiuHealthEvent
    {
        public String testName;                ///< test name of the test
        public CSMiuHealthCheckExecution executionCheck;  ///< if this check was executed
        public double executionTime;            ///< execution time of the test
        public CSMiuHealthState healthState;       ///< Current health state of the test 

        /// <summary>
        /// Only the name and time get explicit defaults; the enum fields keep their zero values.
        /// </summary>
        public CSMiuHealthEvent()
        {
            executionTime = 0.0;
            testName = "";
        }
    }

    public class ScanLibStatistics
    {
    }
}
