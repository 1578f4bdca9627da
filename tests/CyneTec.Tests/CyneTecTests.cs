/*
 * Checks how a CyneTec control panel gates the 3DGS measurement. NewPanel builds an activated 3DGS
 * with its start position and direction set. Each test then activates, fails to activate or
 * deactivates the control panel before calling StartMeasurement or Update. The tests expect
 * ControlPanelNotActive when the panel was never activated or was deactivated.
 */
using CyneTec;
using CyneTec.MIRAVEL3DGS;
using Xunit;

namespace CyneTec.Tests
{
    public class CyneTecTests
    {
        private static CyneTec NewPanel(string aComPort)
        {
            var cp = new CyneTec();
            // A null port leaves the com port unset, which the failed-activation test relies on.
            if (aComPort != null) cp.SetComPortName(aComPort);
            cp.SetControlPanelInitTimeoutInMillseconds(1000);
            Assert.Equal(EIBAK3DGS_ReturnValue.OK, cp.Activate("3DGS"));
            Assert.Equal(EIBAK3DGS_ReturnValue.OK, cp.SetStartPosition(0, 0, 0));
            Assert.Equal(EIBAK3DGS_ReturnValue.OK, cp.SetStartDirection(1, 0));
            return cp;
        }

        [Fact]
        public void ActivatedPanelLetsTheMeasurementRun()
        {
            var cp = NewPanel("COM1");
            Assert.Equal(EICP_ReturnValue.OK, cp.ActivateControlPanel(EICP_ControlPanelType.Standard));
            Assert.Equal(EIBAK3DGS_ReturnValue.OK, cp.StartMeasurement(2));
            double x, y, z;
            Assert.Equal(EIBAK3DGS_ReturnValue.OK, cp.Update(7, out x, out y, out z));
            // x is compared to 5 to six decimal places, after Update with 7 following
            // StartMeasurement with 2.
            Assert.Equal(5, x, 6);
        }

        [Fact]
        public void FailedPanelActivationReachesThe3DGS()
        {
            var cp = NewPanel(null);
            // Without a com port, activation reports ComPortNotSet, and the 3DGS then sees the
            // panel as inactive.
            Assert.Equal(EICP_ReturnValue.ComPortNotSet, cp.ActivateControlPanel(EICP_ControlPanelType.Standard));
            Assert.Equal(EIBAK3DGS_ReturnValue.ControlPanelNotActive, cp.StartMeasurement(0));
        }

        [Fact]
        public void DeactivationStopsTheUpdates()
        {
            var cp = NewPanel("COM1");
            cp.ActivateControlPanel(EICP_ControlPanelType.Standard);
            cp.StartMeasurement(0);
            Assert.Equal(EICP_ReturnValue.OK, cp.DeactivateControlPanel());
            double x, y, z;
            Assert.Equal(EIBAK3DGS_ReturnValue.ControlPanelNotActive, cp.Update(1, out x, out y, out z));
        }
    }
}
