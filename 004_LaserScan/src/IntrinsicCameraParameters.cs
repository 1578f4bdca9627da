/*
 * Holds the camera matrix and distortion coefficients as one object that XmlSerializer writes to
 * and reads from an XML file.
 */
using Emgu.CV;
using System.Xml.Serialization;

[XmlRootAttribute("IntrinsicCameraParameters")]
[System.Serializable] //needed for serialization
public class IntrinsicCameraParameters
{
    public Matrix<double> DistortionCoeffs { get; set; }

    public Matrix<double> IntrinsicMatrix { get; set; }
}
