// Stand-in for the 3D gyro module MIRAVEL3DGS_Internal (position tracking of the camera from its
// IMU and the length counter). No IMU here: from the start position, the start direction and the
// length run since StartMeasurement it computes the position on the straight line along that
// direction (z stays at the start). Calls out of order get the EIBAK3DGS_ReturnValue codes.
using System;

namespace CyneTec.MIRAVEL3DGS
{
    internal class MIRAVEL3DGS_Internal : IIBAK3DGS
    {
        private readonly IHardwareProvider m_Provider;
        private bool m_Activated;
        private bool m_ControlPanelActive;
        private double[] m_StartPosition;
        private double[] m_StartDirection;    // unit vector in the x/y plane
        private double? m_StartLength;

        public MIRAVEL3DGS_Internal(IHardwareProvider aProvider)
        {
            m_Provider = aProvider;
        }

        public void ActivateControlPanel3DGS(EICP_ReturnValue aHardwareRc)
        {
            m_ControlPanelActive = aHardwareRc == EICP_ReturnValue.OK;
        }

        public void DeactivateControlPanel3DGS()
        {
            m_ControlPanelActive = false;
        }

        public EIBAK3DGS_ReturnValue Activate(string aId)
        {
            if (m_Provider == null) return EIBAK3DGS_ReturnValue.ControlPanelCannotProvideSensorData;
            if (string.IsNullOrEmpty(aId)) return EIBAK3DGS_ReturnValue.ActivationFailed;
            m_Activated = true;
            return EIBAK3DGS_ReturnValue.OK;
        }

        public EIBAK3DGS_ReturnValue SetStartPosition(double aX, double aY, double aZ)
        {
            if (!m_Activated) return EIBAK3DGS_ReturnValue.IsNotActivated;
            if (!IsFinite(aX) || !IsFinite(aY) || !IsFinite(aZ)) return EIBAK3DGS_ReturnValue.InvalidPosition;
            m_StartPosition = new[] { aX, aY, aZ };
            return EIBAK3DGS_ReturnValue.OK;
        }

        public EIBAK3DGS_ReturnValue SetStartDirection(double aX, double aY)
        {
            if (!m_Activated) return EIBAK3DGS_ReturnValue.IsNotActivated;
            double length = Math.Sqrt(aX * aX + aY * aY);
            if (!IsFinite(length) || length == 0) return EIBAK3DGS_ReturnValue.InvalidDirection;
            m_StartDirection = new[] { aX / length, aY / length };
            return EIBAK3DGS_ReturnValue.OK;
        }

        public EIBAK3DGS_ReturnValue StartMeasurement(double aLengthCounterValue)
        {
            EIBAK3DGS_ReturnValue rc = CheckReady();
            if (rc != EIBAK3DGS_ReturnValue.OK) return rc;
            if (m_StartPosition == null) return EIBAK3DGS_ReturnValue.NoStartPositionHasBeenSet;
            if (m_StartDirection == null) return EIBAK3DGS_ReturnValue.NoStartDirectionHasBeenSet;
            if (m_StartLength != null) return EIBAK3DGS_ReturnValue.MeasurementAlreadyStarted;
            m_StartLength = aLengthCounterValue;
            return EIBAK3DGS_ReturnValue.OK;
        }

        public EIBAK3DGS_ReturnValue Update(double aLengthCounterValue, out double aX, out double aY, out double aZ)
        {
            aX = aY = aZ = 0;
            EIBAK3DGS_ReturnValue rc = CheckReady();
            if (rc != EIBAK3DGS_ReturnValue.OK) return rc;
            if (m_StartLength == null) return EIBAK3DGS_ReturnValue.MeasurementNotStarted;
            double run = aLengthCounterValue - m_StartLength.Value;
            aX = m_StartPosition[0] + run * m_StartDirection[0];
            aY = m_StartPosition[1] + run * m_StartDirection[1];
            aZ = m_StartPosition[2];
            return EIBAK3DGS_ReturnValue.OK;
        }

        public EIBAK3DGS_ReturnValue StopMeasurement()
        {
            if (!m_Activated) return EIBAK3DGS_ReturnValue.IsNotActivated;
            if (m_StartLength == null) return EIBAK3DGS_ReturnValue.MeasurementNotStarted;
            m_StartLength = null;
            return EIBAK3DGS_ReturnValue.OK;
        }

        private EIBAK3DGS_ReturnValue CheckReady()
        {
            if (!m_Activated) return EIBAK3DGS_ReturnValue.IsNotActivated;
            if (!m_ControlPanelActive) return EIBAK3DGS_ReturnValue.ControlPanelNotActive;
            return EIBAK3DGS_ReturnValue.OK;
        }

        private static bool IsFinite(double aValue)
        {
            return !double.IsNaN(aValue) && !double.IsInfinity(aValue);
        }
    }
}
