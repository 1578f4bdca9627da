/*
 * Calibrates a camera with Emgu CV from a folder of chessboard images, keeps the resulting camera
 * matrix and distortion coefficients, and undistorts images with them. Calibrate and Calibrate2
 * run the same steps: find and refine the corners in each image, pair them with a flat grid of
 * object points, run CalibrateCamera, then hand the results to SetCameraParameters and toXML. The
 * parameters can instead be read from XML through fromXML, which also goes through
 * SetCameraParameters. SetCameraParameters clears the cached remap tables, so UndistortImg
 * rebuilds them on its next call.
 */
using System;
using System.Linq;
using System.Text;
using System.Drawing;
using Emgu.CV.Structure;
using Emgu.CV.Flann;
using Emgu.CV;
using Emgu.CV.CvEnum;
using Emgu.CV.Util;
using System.Xml;
using System.Xml.Serialization;
using System.IO;
using System.Windows.Forms;


public class clsCameraCalibratorEmgu
{
    private FileInfo m_calibFile;
    private Matrix<double> m_intrParam;
    /// <summary>
    /// Cached remap tables for UndistortImg. They are built on first use and disposed whenever the
    /// parameters change.
    /// </summary>
    private Mat m_mapx;
    private Mat m_mapy;

    /// <summary>
    /// Set by Calibrate and by LoadIntrinsicCameraParametersFromXML. Calibrate2 leaves it
    /// unchanged.
    /// </summary>
    private bool m_isCalibrated;

    private Matrix<double> m_distCoeffs;

    public FileInfo CalibFile
    {
        get
        {
            return this.m_calibFile;
        }
    }

    public bool IsCalibrated
    {
        get
        {
            return m_isCalibrated;
        }
    }

    public Matrix<double> IntrinsicMatrix
    {
        get
        {
            return m_intrParam;
        }
    }

    public Matrix<double> DistortionCoeffs
    {
        get
        {
            return m_distCoeffs;
        }
    }

    /// <summary>
    /// Returns the principal point x (cx, matrix entry [0,2]), or -1 when no matrix is loaded.
    /// </summary>
    public float CenterX()
    {
        if (this.m_intrParam != null)
        {
            return (float)this.m_intrParam[0, 2];
        }
        else
        {
            return -1;
        }
    }
    public float CenterY()
    {
        if (this.m_intrParam != null)
        {
            return (float)this.m_intrParam[1, 2];
        }
        else
        {
            return -1;
        }
    }

    /// <summary>
    /// Vertical field of view in degrees, computed as 2·atan(cy/fy). For example, fy = 800 and cy =
    /// 240 give atan(0.3) ≈ 16.7°, so the result is about 33.4°. Returns -1 without a matrix.
    /// </summary>
    public float FOVY()
    {
        if (this.m_intrParam != null)
        {
            var w = this.m_intrParam[1, 1];
            var dw = this.m_intrParam[1, 2];
            return (float)(2 * Math.Atan(dw / w) * 180 / Math.PI);
        }
        else
        {
            return -1;
        }
    }

    /// <summary>
    /// Horizontal field of view in degrees, computed as 2·atan(cx/fx). For example, fx = 800 and cx
    /// = 320 give atan(0.4) ≈ 21.8°, so the result is about 43.6°.
    /// </summary>
    public float FOVX()
    {
        if (this.m_intrParam != null)
        {
            var w = this.m_intrParam[0, 0];
            var dw = this.m_intrParam[0, 2];

            return (float)(2 * Math.Atan(dw / w) * 180 / Math.PI);
        }
        else
        {
            return -1;
        }
    }

    /// <summary>
    /// Only records the path. Nothing is read until LoadIntrinsicCameraParametersFromXML is called.
    /// </summary>
    public clsCameraCalibratorEmgu(String calibFile)
    {
        this.m_calibFile = new FileInfo(calibFile);
    }

    public clsCameraCalibratorEmgu()
    {
    }

    /// <summary>
    /// Returns false when the folder has no images, when no image shows the full chessboard, or
    /// when any step throws; in that last case the exception is also shown in a message box. On
    /// success the parameters are applied, saved next to the images and marked as calibrated.
    /// </summary>
    public bool Calibrate(string imgFolder, PictureBox picOriginal, PictureBox picUndistorted, int chessBoardX, int chessBoardY)
    {
        try
        {
            DirectoryInfo di = new DirectoryInfo(imgFolder);
            // Looks for .jpg files first. .bmp files are searched only when no .jpg is present, so
            // the two types are never mixed.
            FileInfo[] imgs = di.GetFiles("*.jpg"); // Calibration Images

            if (imgs.Length == 0)
            {
                imgs = di.GetFiles("*.bmp");
            }

            int imagesNum = imgs.Length;
            if (imgs.Length == 0)
                return false;
            Matrix<double> distortion = null;
            int imageFindCount = 0;
            // number of corners on chessboard in X and Y  direction
            int xCorners = chessBoardX;
            int yCorners = chessBoardY;
            // chessBoardX and chessBoardY count inner corners. For a 9×6 board, 54 corners must be
            // found for an image to be used.
            int totalCorn = xCorners * yCorners;


            System.Drawing.Size squareSize = new System.Drawing.Size(xCorners, yCorners);
            // Ends up holding the size of the last image read. CalibrateCamera uses that size for
            // every image.
            System.Drawing.Size imgSize = new System.Drawing.Size();

            // Sized for every image, but filled from index 0 only for the images where the board
            // was found, with imageFindCount as the next free slot.
            PointF[][] points = new PointF[imagesNum][];
            MCvPoint3D32f[][] pts = new MCvPoint3D32f[imagesNum][];

            for (int k = 0; k < imagesNum; k++)
            {
                using (var image = new Image<Bgr, byte>(imgs[k].FullName)) //Read the files as an 8-bit Bgr image 
                using (Image<Gray, Byte> gray = image.Convert<Gray, Byte>()) //gray image
                using (var vec = new VectorOfPointF())
                {
                    imgSize = new Size(image.Width, image.Height);

                    bool found = CvInvoke.FindChessboardCorners(gray, squareSize, vec, CalibCbType.None);
                    //method: search in images for calibration patterns; show them if found.
                    if (found)
                    {
                        // Refines the corners to sub-pixel accuracy with a 10×10 half-window,
                        // stopping after 30 iterations or a 0.05 change.
                        CvInvoke.CornerSubPix(gray, vec, new Size(10, 10), new Size(-1, -1), new MCvTermCriteria(30, 0.05));
                        CvInvoke.DrawChessboardCorners(gray, squareSize, vec, found);
                        PointF[] pps = vec.ToArray();

                        picOriginal.Image = gray.ToBitmap();
                        picOriginal.SizeMode = PictureBoxSizeMode.Zoom;
                        picOriginal.Refresh();

                        // The board can be reported as found with fewer corners than expected.
                        // Such images are skipped so that every view pairs the same number of 2D
                        // and 3D points.
                        if (pps.Length == totalCorn) //if find all chessboard corners
                        {
                            pts[imageFindCount] = new MCvPoint3D32f[totalCorn];
                            for (int i = 0; i < totalCorn; i++)
                            {
                                points[imageFindCount] = pps;

                                // Lays the corners on a flat grid in square units with Z left at
                                // 0. X is the row and Y the column; for xCorners = 9, i = 10 gives
                                // (1, 1) and i = 8 gives (0, 8).
                                pts[imageFindCount][i].X = i / xCorners;
                                pts[imageFindCount][i].Y = i % xCorners;
                            }
                            imageFindCount++;

                            Console.WriteLine("Found another {0} corners. {1} to go.", pps.Length, imagesNum - imageFindCount);
                        }
                    }
                }
            }


            if (imageFindCount == 0)
                return false;

            // Copies only the filled slots, because CalibrateCamera needs arrays without the
            // unused trailing entries.
            PointF[][] twoDPoints = new PointF[imageFindCount][];
            MCvPoint3D32f[][] threeDPoints = new MCvPoint3D32f[imageFindCount][];

            distortion = new Matrix<double>(3, 3);
            var innitDistortion = new Matrix<double>(8, 1);
            for (int i = 0; i < imageFindCount; i++)
            {
                twoDPoints[i] = points[i];
                threeDPoints[i] = pts[i];
            }

            // `distortion` receives the 3×3 camera matrix and `innitDistortion` the 8×1 distortion
            // coefficients. The per-view rotation and translation vectors are not used, so they
            // are disposed right away.
            CvInvoke.CalibrateCamera(threeDPoints, twoDPoints, imgSize, distortion, innitDistortion, CalibType.Default, new MCvTermCriteria(30, 0.001), out var rotationVectors, out var translationVectors);
            if (rotationVectors != null)
            {
                foreach (var vec in rotationVectors)
                    vec?.Dispose();
            }
            if (translationVectors != null)
            {
                foreach (var vec in translationVectors)
                    vec?.Dispose();
            }

            SetCameraParameters(distortion, innitDistortion);

            DirectoryInfo folderInfo = di;

            // Writes the file as CamCalibParams_<folder name>.xml inside the image folder,
            // replacing any earlier file of that name.
            string camParamFile = folderInfo + "\\" + "CamCalibParams_" + folderInfo.Name + ".xml";
            this.toXML(distortion, innitDistortion, camParamFile);
            this.m_calibFile = new FileInfo(camParamFile);
            this.m_isCalibrated = true;

            //-----------convert image---------------

            using (var image = new Image<Bgr, byte>(imgs[imgs.Length - 1].FullName)) //Read the files as an 8-bit Bgr image
            using (Image<Bgr, byte> temp = UndistortImg(image))
            {
                picOriginal.Image = image.ToBitmap();
                picOriginal.SizeMode = PictureBoxSizeMode.Zoom;
                picOriginal.Refresh();
                picUndistorted.Image = temp.ToBitmap();
                picUndistorted.SizeMode = PictureBoxSizeMode.Zoom;
                picUndistorted.Refresh();
            }
        }
        catch (Exception x)
        {
            MessageBox.Show(x.ToString());
            return false;
        }


        return true;
    }

    /// <summary>
    /// Runs the same detection and calibration as Calibrate without any display and writes the
    /// result to xmlPath. It returns false on any exception, after showing it in a message box.
    /// </summary>
    public bool Calibrate2(string imgFolder, int chessBoardX, int chessBoardY, string xmlPath)
    {
        try
        {
            DirectoryInfo di = new DirectoryInfo(imgFolder);
            FileInfo[] imgs = di.GetFiles("*.jpg"); // Calibration Images

            if (imgs.Length == 0)
            {
                imgs = di.GetFiles("*.bmp");
            }

            int imagesNum = imgs.Length;


            Matrix<double> distortion = null;

            int imageFindCount = 0;
            // number of corners on chessboard in X and Y  direction
            int xCorners = chessBoardX;
            int yCorners = chessBoardY;
            int totalCorn = xCorners * yCorners;

            System.Drawing.Size squareSize = new System.Drawing.Size(xCorners, yCorners);
            System.Drawing.Size imgSize = new System.Drawing.Size();

            PointF[][] points = new PointF[imagesNum][];
            MCvPoint3D32f[][] pts = new MCvPoint3D32f[imagesNum][];

            for (int k = 0; k < imagesNum; k++)
            {
                using (var image = new Image<Bgr, byte>(imgs[k].FullName)) //Read the files as an 8-bit Bgr image 
                using (Image<Gray, Byte> gray = image.Convert<Gray, Byte>()) //gray image
                using (var vec = new VectorOfPointF())
                {
                    imgSize = new Size(image.Width, image.Height);

                    bool found = CvInvoke.FindChessboardCorners(gray, squareSize, vec, CalibCbType.None);

                    //method: search in images for calibration patterns; show them if found.
                    if (found)
                    {
                        CvInvoke.CornerSubPix(gray, vec, new Size(10, 10), new Size(-1, -1), new MCvTermCriteria(30, 0.05));
                        CvInvoke.DrawChessboardCorners(gray, squareSize, vec, found);
                        PointF[] pps = vec.ToArray();

                        if (pps.Length == totalCorn) //if find all chessboard corners
                        {
                            pts[imageFindCount] = new MCvPoint3D32f[totalCorn];
                            for (int i = 0; i < totalCorn; i++)
                            {
                                points[imageFindCount] = pps;

                                pts[imageFindCount][i].X = i / xCorners;
                                pts[imageFindCount][i].Y = i % xCorners;
                            }
                            imageFindCount++;
                        }
                    }
                }
            }

            // Shrinks both arrays to the images where the full board was found, just as Calibrate
            // does with its copy.
            Array.Resize(ref points, imageFindCount);
            Array.Resize(ref pts, imageFindCount);

            distortion = new Matrix<double>(3, 3);
            var innitDistortion = new Matrix<double>(8, 1);

            CvInvoke.CalibrateCamera(pts, points, imgSize, distortion, innitDistortion, CalibType.Default, new MCvTermCriteria(30, 0.001), out var rotationVectors, out var translationVectors);
            if (rotationVectors != null)
            {
                foreach (var vec in rotationVectors)
                    vec?.Dispose();
            }
            if (translationVectors != null)
            {
                foreach (var vec in translationVectors)
                    vec?.Dispose();
            }
           
            SetCameraParameters(distortion, innitDistortion);
            this.toXML(distortion, innitDistortion, xmlPath);

            return true;
        }
        catch (Exception x)
        {
            MessageBox.Show(x.ToString());
            return false;
        }
    }

    /// <summary>
    /// Returns a new image that the caller must dispose. Returns null when no camera matrix is set,
    /// when the input is null, or when remapping throws. The tables are built for the size of the
    /// first image seen after the parameters were last set and are reused for later calls.
    /// </summary>
    public Image<Bgr, Byte> UndistortImg(Image<Bgr, Byte> srcImage)
    {
        if (this.m_intrParam != null && srcImage != null)
        {
            try
            {
                if (this.m_mapx == null && this.m_mapy == null)
                {
                    this.m_mapx = new Mat();
                    this.m_mapy = new Mat();
                    // Parameters loaded without distortion coefficients fall back to a freshly
                    // allocated 8×1 matrix.
                    if (m_distCoeffs == null)
                    {
                        using (var distCoeffs = new Matrix<double>(8, 1))
                        {
                            InitializeUndistortionMaps(srcImage.Size, distCoeffs);
                        }
                    }
                    else
                    {
                        InitializeUndistortionMaps(srcImage.Size, m_distCoeffs);
                    }
                }

                Image<Bgr, Byte> newImg = new Image<Bgr, Byte>(srcImage.Size);
                // Uses bilinear sampling. Pixels that map outside the source are filled with
                // black.
                CvInvoke.Remap(srcImage, newImg, m_mapx, m_mapy, Inter.Linear, BorderType.Constant, new MCvScalar(0));
                return newImg;
            }
            catch (Exception x)
            {
                MessageBox.Show(x.ToString());
            }
        }

        return null;

    }

    /// <summary>
    /// IsCalibrated follows whether the file supplied a camera matrix. A missing file or invalid
    /// XML throws out of this method.
    /// </summary>
    public void LoadIntrinsicCameraParametersFromXML(string path)
    {

        this.m_calibFile = new FileInfo(path);
        this.fromXML(path);

        if (this.m_intrParam == null)
            this.m_isCalibrated = false;
        else
            this.m_isCalibrated = true;
    }

    public void SaveIntrinsicCameraParametersToXML(string path)
    {
        // Writes the current fields as they are, including nulls when nothing has been calibrated
        // or loaded.
        this.toXML(this.m_intrParam, this.m_distCoeffs, path);
    }

    public void toXML(Matrix<double> intrinsicMatrix, Matrix<double> distCoeffs, string path)
    {
        IntrinsicCameraParameters camera = new IntrinsicCameraParameters { IntrinsicMatrix = intrinsicMatrix, DistortionCoeffs = distCoeffs };
        // Creates the file or overwrites it, and writes indented UTF-8.
        using (XmlTextWriter writer = new XmlTextWriter(path, System.Text.Encoding.UTF8)
        {
            Formatting = Formatting.Indented
        })
        {
            XmlSerializer xs = new XmlSerializer(typeof(IntrinsicCameraParameters));
            xs.Serialize(writer, camera);
            writer.Flush();
        }
    }

    public void fromXML(string path)
    {
        using (XmlTextReader reader = new XmlTextReader(path)
        {
            WhitespaceHandling = WhitespaceHandling.None,
            XmlResolver = null
        })
        {
            XmlSerializer xs = new XmlSerializer(typeof(IntrinsicCameraParameters));
            IntrinsicCameraParameters camera = (IntrinsicCameraParameters)xs.Deserialize(reader);
            // If deserialization yields null, both parameters become null and the object counts as
            // uncalibrated.
            SetCameraParameters(camera?.IntrinsicMatrix, camera?.DistortionCoeffs);
        }
    }

    private void SetCameraParameters(Matrix<double> intrinsicMatrix, Matrix<double> distortionCoeffs)
    {
        // Disposing and clearing the maps makes UndistortImg rebuild them for the new parameters.
        // Without this, images would keep being remapped with the old camera.
        m_mapx?.Dispose();
        m_mapy?.Dispose();
        m_mapx = null;
        m_mapy = null;
        m_intrParam = intrinsicMatrix;
        m_distCoeffs = distortionCoeffs;        
    }

    /// <summary>
    /// Fills the already allocated m_mapx and m_mapy, which UndistortImg creates before calling
    /// this. The camera matrix is passed both as the input and as the new matrix, and no
    /// rectification is applied, so undistorted images keep the same intrinsics. The maps are
    /// stored as 32-bit floats.
    /// </summary>
    private void InitializeUndistortionMaps(Size imageSize, Matrix<double> distortionCoeffs)
    {
        CvInvoke.InitUndistortRectifyMap(
            m_intrParam,
            distortionCoeffs,
            null,
            m_intrParam,
            imageSize,
            DepthType.Cv32F,
            1,
            m_mapx,
            m_mapy);
    }
}
