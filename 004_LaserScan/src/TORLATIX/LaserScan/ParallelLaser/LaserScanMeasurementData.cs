using System;

namespace TORLATIX.LaserScan.ParallelLaser
{
    /// <summary>
    /// One sample of a parallel-laser scan: the radius found in a frame, the time since the scan
    /// started (ms), the spots seen and their two centres. angle (radians) is set when the scan is
    /// complete (clsLaserScanSelviNix.TimeToAngle).
    /// </summary>
    public class LaserScanMeasurementData
    {
        public float radius;
        public long time;
        public int spots;
        public float mid0X;
        public float mid1X;
        public float mid0Y;
        public float mid1Y;
        public int width;
        public int height;
        public double angle;

        public LaserScanMeasurementData(float radius, long time, int spots, float mid0X, float mid1X, float mid0Y, float mid1Y, int width, int height)
        {
            this.radius = radius;
            this.time = time;
            this.spots = spots;
            this.mid0X = mid0X;
            this.mid1X = mid1X;
            this.mid0Y = mid0Y;
            this.mid1Y = mid1Y;
            this.width = width;
            this.height = height;
        }
    }
}
