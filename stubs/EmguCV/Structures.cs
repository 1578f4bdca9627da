// Stand-in for Emgu CV (Emgu.CV.Structure, Emgu.CV.CvEnum): the colour types, point/criteria
// structures and enums 004's clsCameraCalibratorEmgu passes to CvInvoke.
namespace Emgu.CV.Structure
{
    public struct Bgr : IColor { public int Dimension { get { return 3; } } }
    public struct Gray : IColor { public int Dimension { get { return 1; } } }

    public struct MCvPoint3D32f
    {
        public float X;
        public float Y;
        public float Z;
    }

    public struct MCvTermCriteria
    {
        public int MaxIter;
        public double Epsilon;
        public MCvTermCriteria(int maxIteration, double eps) { MaxIter = maxIteration; Epsilon = eps; }
    }

    public struct MCvScalar
    {
        public double V0;
        public MCvScalar(double v0) { V0 = v0; }
    }
}

namespace Emgu.CV.CvEnum
{
    public enum CalibCbType { Default = 0, AdaptiveThresh = 1, NormalizeImage = 2, FilterQuads = 4, FastCheck = 8, None = 0 }
    public enum CalibType { Default = 0, UseIntrinsicGuess = 1, FixPrincipalPoint = 4 }
    public enum Inter { Nearest = 0, Linear = 1 }
    public enum BorderType { Constant = 0, Replicate = 1 }
    public enum DepthType { Cv8U = 0, Cv32F = 5, Cv64F = 6 }
}
