/*
 * Renders chessboard photos through a known pinhole camera, runs the folder calibration of
 * clsCameraCalibratorEmgu, then reloads the saved XML and compares the result with the rendering
 * camera. Photo builds the homography H = K·[r1 r2 t] from board millimetres to pixels. It then
 * inverts H so that each pixel can be mapped back onto the board and coloured. Inverse computes
 * the 3x3 inverse as the adjugate divided by the determinant. The three photos are taken at
 * different tilts.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Xunit;

namespace LaserScan.Tests
{
    public class CalibrationTests
    {
        /// <summary>
        /// With 640x480 pixels indexed from 0, the centre is (319.5, 239.5), which is the cx and cy
        /// used below.
        /// </summary>
        const double Focal = 520;   // pixels, principal point in the image centre

        /// <summary>
        /// A 640x480 photo of a chessboard (9x7 squares of 30 mm, so 8x6 inner corners) turned by
        /// rx/ry degrees, 600 mm in front of a pinhole camera with focal length Focal.
        /// </summary>
        static void Photo(string file, double rx, double ry)
        {
            double a = rx * Math.PI / 180, b = ry * Math.PI / 180;
            // columns of the rotation Ry*Rx for the board axes x, y; board centred on the optical axis
            double[] r1 = { Math.Cos(b), 0, -Math.Sin(b) };
            double[] r2 = { Math.Sin(b) * Math.Sin(a), Math.Cos(a), Math.Cos(b) * Math.Sin(a) };
            // Moves the board's centre point (4.5*30, 3.5*30) = (135, 105) mm onto the optical
            // axis, 600 mm in front of the camera.
            double[] t = { -4.5 * 30 * r1[0] - 3.5 * 30 * r2[0], -4.5 * 30 * r1[1] - 3.5 * 30 * r2[1], 600 - 4.5 * 30 * r1[2] - 3.5 * 30 * r2[2] };
            double cx = 319.5, cy = 239.5;
            // H maps board millimetres (X, Y, 1) to the image; inverted per pixel
            double[,] H = new double[3, 3];
            for (int i = 0; i < 3; i++)
            {
                // k0, k1 and k2 form row i of K = [[Focal,0,cx],[0,Focal,cy],[0,0,1]], so each H
                // row is that row applied to r1, r2 and t.
                double k0 = i == 0 ? Focal : 0, k1 = i == 1 ? Focal : 0, k2 = i == 0 ? cx : i == 1 ? cy : 1;
                H[i, 0] = k0 * r1[0] + k1 * r1[1] + k2 * r1[2];
                H[i, 1] = k0 * r2[0] + k1 * r2[1] + k2 * r2[2];
                H[i, 2] = k0 * t[0] + k1 * t[1] + k2 * t[2];
            }
            double[,] inv = Inverse(H);
            using (Bitmap bm = new Bitmap(640, 480, PixelFormat.Format24bppRgb))
            {
                for (int v = 0; v < 480; v++)
                    for (int u = 0; u < 640; u++)
                    {
                        // w is the homogeneous divisor; dividing by 30 turns millimetres into
                        // square units, so the image centre maps to about (4.5, 3.5), the middle
                        // of the board.
                        double w = inv[2, 0] * u + inv[2, 1] * v + inv[2, 2];
                        double X = (inv[0, 0] * u + inv[0, 1] * v + inv[0, 2]) / w / 30;
                        double Y = (inv[1, 0] * u + inv[1, 1] * v + inv[1, 2]) / w / 30;
                        bool onBoard = X >= 0 && X < 9 && Y >= 0 && Y < 7;
                        // Squares whose floor indices sum to an even number are dark; anything off
                        // the board is light.
                        bool dark = onBoard && (((int)Math.Floor(X) + (int)Math.Floor(Y)) % 2 == 0);
                        bm.SetPixel(u, v, dark ? Color.FromArgb(20, 20, 20) : Color.FromArgb(230, 230, 230));
                    }
                bm.Save(file, ImageFormat.Bmp);
            }
        }

        static double[,] Inverse(double[,] m)
        {
            // Cofactor expansion along the first row.
            double det = m[0, 0] * (m[1, 1] * m[2, 2] - m[1, 2] * m[2, 1]) - m[0, 1] * (m[1, 0] * m[2, 2] - m[1, 2] * m[2, 0]) + m[0, 2] * (m[1, 0] * m[2, 1] - m[1, 1] * m[2, 0]);
            double[,] r = new double[3, 3];
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                {
                    // Cyclic indices give, with the right sign, the cofactor of m[j,i]; storing it
                    // at r[i,j] transposes it into the adjugate.
                    int a0 = (j + 1) % 3, a1 = (j + 2) % 3, b0 = (i + 1) % 3, b1 = (i + 2) % 3;
                    r[i, j] = (m[a0, b0] * m[a1, b1] - m[a0, b1] * m[a1, b0]) / det;
                }
            return r;
        }

        [Fact]
        public void CalibrationFromAFolderIsSavedAndReadBack()
        {
            string folder = Path.Combine(TestEnvironment.Root, "calib");
            Directory.CreateDirectory(folder);
            Photo(Path.Combine(folder, "1.bmp"), 25, 0);
            Photo(Path.Combine(folder, "2.bmp"), 0, 25);
            Photo(Path.Combine(folder, "3.bmp"), -15, 15);
            string xml = Path.Combine(folder, "params.xml");

            try
            {
                // 8 and 6 are the inner corner counts of the 9x7 board.
                Assert.True(new clsCameraCalibratorEmgu().Calibrate2(folder, 8, 6, xml));

                clsCameraCalibratorEmgu loaded = new clsCameraCalibratorEmgu(xml);
                loaded.LoadIntrinsicCameraParametersFromXML(xml);
                Assert.True(loaded.IsCalibrated);
                // A 3% tolerance allows 504.4 to 535.6 px.
                Assert.InRange(loaded.IntrinsicMatrix[0, 0], Focal * 0.97, Focal * 1.03);
                Assert.InRange(loaded.IntrinsicMatrix[1, 1], Focal * 0.97, Focal * 1.03);
                // Compared to 3 decimal places.
                Assert.Equal(319.5, loaded.CenterX(), 3);
                // 2*atan(319.5/520) = 63.1 degrees
                Assert.InRange(loaded.FOVX(), 62, 64.5);
                Assert.Equal(8, loaded.DistortionCoeffs.Rows);
            }
            finally
            {
                // Runs even when an assertion fails, so the photos and the XML are removed.
                Directory.Delete(folder, true);
            }
        }
    }
}
