/*
 * Tests clsPipeDeform.GetParallelLaserRadiusMM on synthetic frames. FrameFor places two laser
 * spots as far apart as a pinhole camera would see them for a given pipe radius. Radius makes the
 * call with fixed camera geometry. Besides the radius, the tests check the spot list, the static
 * mid0X/mid1X/mid0Y/mid1Y values, the binary image bmBW, region filtering, the spot limit,
 * vertical lasers and misalignment.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using TORLATIX.LaserScan.ParallelLaser;
using Xunit;

namespace LaserScan.Tests
{
    public class PipeDeformTests
    {
        // camera: 60 degrees across 640 pixels, lasers 40 mm apart, rotation axis 30 mm behind the camera
        const float ViewAngle = 60, LaserDist = 40, CenterDist = 30;
        /// <summary>
        /// 320 / tan(30°) ≈ 554.3 px, the horizontal focal length for 60° across 640 pixels.
        /// </summary>
        static readonly double F = 320 / Math.Tan(Math.PI / 6);

        static float Radius(Bitmap frame, out List<Rectangle> spots, Rectangle region = default(Rectangle), bool vertical = false, int maxSpots = 15, float missAlign = 0)
        {
            return clsPipeDeform.GetParallelLaserRadiusMM(frame, 2.5f, 0, 200, ViewAngle, LaserDist, CenterDist, out spots, true,
                20, 15000, maxSpots, region, vertical, missAlign, missAlign);
        }

        static Bitmap FrameFor(double radius, bool vertical = false)
        {
            // Inverts radius = F·LaserDist/d + CenterDist; for r = 150, d = 554.3·40/120 ≈ 184.8
            // px.
            float d = (float)(F * LaserDist / (radius - CenterDist));
            return vertical
                ? TestEnvironment.Frame(new PointF(320, 240 - d / 2), new PointF(320, 240 + d / 2))
                : TestEnvironment.Frame(new PointF(320 - d / 2, 240), new PointF(320 + d / 2, 240));
        }


        [Fact]
        public void RadiusFollowsTheSpotDistanceForTwoPipes()
        {
            foreach (double pipe in new[] { 150.0, 300.0 })
            {
                using (Bitmap frame = FrameFor(pipe))
                {
                    float r = Radius(frame, out List<Rectangle> spots);
                    Assert.Equal(2, spots.Count);
                    Assert.InRange(r, pipe - 1.5, pipe + 1.5);
                    Assert.True(clsPipeDeform.mid0X < clsPipeDeform.mid1X);
                    // The first spot's centre is white in the binarised image.
                    Assert.Equal(255, clsPipeDeform.bmBW.GetPixel((int)clsPipeDeform.mid0X, 240).R);
                }
            }
        }

        [Fact]
        public void NoSpotsGiveNoRadius()
        {
            using (Bitmap frame = TestEnvironment.Frame())
            {
                Assert.Equal(0, Radius(frame, out List<Rectangle> spots));
                Assert.Empty(spots);
                // With no spots, the centre of the binary image stays black.
                Assert.Equal(0, clsPipeDeform.bmBW.GetPixel(320, 240).R);
            }
        }

        [Fact]
        public void SpotOutsideTheSearchRegionIsNotCounted()
        {
            using (Bitmap frame = FrameFor(150))
            {
                // The left half holds only the spot at x ≈ 227.6; one spot is found, and that
                // gives a radius of 0.
                Assert.Equal(0, Radius(frame, out List<Rectangle> spots, new Rectangle(0, 0, 320, 480)));
                Assert.Single(spots);
            }
        }

        [Fact]
        public void MoreSpotsThanAllowedGiveNoRadius()
        {
            using (Bitmap frame = TestEnvironment.Frame(new PointF(100, 240), new PointF(300, 240), new PointF(500, 240)))
            {
                // Three spots exceed maxSpots = 2, so the radius is 0, yet all three are still
                // returned.
                Assert.Equal(0, Radius(frame, out List<Rectangle> spots, maxSpots: 2));
                Assert.Equal(3, spots.Count);
            }
        }

        [Fact]
        public void VerticalLasersUseTheImageHeight()
        {
            using (Bitmap frame = FrameFor(200, vertical: true))
            {
                // the pixel distance was made with the horizontal focal length; over 480 pixels
                // the same view angle gives a focal length 3/4 as long
                float r = Radius(frame, out List<Rectangle> spots, vertical: true);
                // For 200 mm: 170·0.75 + 30 = 157.5 mm.
                Assert.InRange(r, (200 - CenterDist) * 0.75 + CenterDist - 1.5, (200 - CenterDist) * 0.75 + CenterDist + 1.5);
                Assert.True(clsPipeDeform.mid0Y < clsPipeDeform.mid1Y);
            }
        }

        [Fact]
        public void OutwardMisalignedLasersShortenTheRadius()
        {
            using (Bitmap frame = FrameFor(150))
            {
                // spots 184.8 px apart; each laser 2 degrees outward adds 2*F*tan(2deg) = 38.7 px spread
                float r = Radius(frame, out List<Rectangle> spots, missAlign: 2);
                double spread = 2 * F * Math.Tan(2 * Math.PI / 180);
                // Worked through: 184.8 - 38.7 = 146.1 px, and 40·554.3/146.1 + 30 ≈ 181.8 mm.
                double expected = LaserDist * F / (F * LaserDist / 120 - spread) + CenterDist;
                Assert.InRange(r, expected - 2, expected + 2);
            }
        }
    }
}
