/*
 * Checks the two polynomial fits by evaluating GetValue on its input points and elsewhere: a line
 * through two points and a quartic through five.
 */
using TORLATIX.LaserScan;
using Xunit;

namespace LaserScan.Tests
{
    public class FitTests
    {
        [Fact]
        public void LineThroughTwoPoints()
        {
            clsFktThrough2Points line = new clsFktThrough2Points();
            // The points (1,3) and (4,9) give slope 2 and intercept 1, so x = 10 yields 21.
            line.gleichungssystem_aufstellen(1, 3, 4, 9);   // y = 2x + 1
            Assert.Equal(3, line.GetValue(1), 9);
            Assert.Equal(21, line.GetValue(10), 9);
        }

        [Fact]
        public void QuarticThroughFivePoints()
        {
            // y = x^4 - 2x^3 + 0.5x + 3
            double[] x = { -2, -1, 0.5, 1, 3 };
            double[] y = new double[5];
            for (int i = 0; i < 5; i++) y[i] = P(x[i]);
            clsFktThrough5Points fit = new clsFktThrough5Points();
            fit.gleichungssystem_aufstellen(x, y);
            for (int i = 0; i < 5; i++) Assert.Equal(y[i], fit.GetValue(x[i]), 6);
            // Five points fix a quartic uniquely, so points outside the input must match too: P(2)
            // = 16 - 16 + 1 + 3 = 4.
            Assert.Equal(P(2), fit.GetValue(2), 6);
            Assert.Equal(P(-0.3), fit.GetValue(-0.3), 6);
        }

        static double P(double x)
        {
            return x * x * x * x - 2 * x * x * x + 0.5 * x + 3;
        }
    }
}
