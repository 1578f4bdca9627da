// Example: the caller's part of the CyneTec control panel and its 3DGS position tracking.
using System;
using CyneTec;
using CyneTec.Commands;
using CyneTec.MIRAVEL3DGS;

namespace CyneTecExample
{
    internal static class Program
    {
        private static void Main()
        {
            var cp = new CyneTec.CyneTec();
            // Each call's return value is printed beside its name, so the console shows which step
            // did not return as expected.
            Console.WriteLine("SetComPortName: " + cp.SetComPortName("COM3"));
            Console.WriteLine("SetControlPanelInitTimeoutInMillseconds: " + cp.SetControlPanelInitTimeoutInMillseconds(2000));

            // Resets the enumeration so the loop starts from the first available type. The loop
            // runs until GetNextAvailableControlPanelTypeName returns something other than OK.
            cp.ResetAvailableControlPanelTypeOutput();
            EICP_ControlPanelType type;
            string name;
            while (cp.GetNextAvailableControlPanelTypeName(out type, out name) == EICP_ReturnValue.OK)
                Console.WriteLine("available panel: " + (int)type + " " + name);

            Console.WriteLine("ActivateControlPanel(HD): " + cp.ActivateControlPanel(EICP_ControlPanelType.HD));
            Console.WriteLine("Execute(LaserOn): " + cp.Execute(EICP_ExecuteCommand.LaserOn));
            Console.WriteLine("Execute(AutofocusOn): " + cp.Execute(EICP_ExecuteCommand.AutofocusOn));

            // The set calls' return values are not checked here. The Get calls below read the same
            // values back and print both the return value and the value.
            cp.SetIntValue(EICP_IntValue.Lighting, 75);
            cp.SetDoubleValue(EICP_DoubleValue.RotationAngle, 12.5);
            int lighting;
            double angle;
            Console.WriteLine("GetIntValue(Lighting): " + cp.GetIntValue(EICP_IntValue.Lighting, out lighting) + " " + lighting);
            Console.WriteLine("GetDoubleValue(RotationAngle): " + cp.GetDoubleValue(EICP_DoubleValue.RotationAngle, out angle) + " " + angle);

            bool laser, hd;
            string version;
            Console.WriteLine("GetBoolValue(LaserOn): " + cp.GetBoolValue(EICP_BoolValue.LaserOn, out laser) + " " + laser);
            Console.WriteLine("GetBoolValue(HD): " + cp.GetBoolValue(EICP_BoolValue.HD, out hd) + " " + hd);
            Console.WriteLine("GetStringValue(SystemVersion): " + cp.GetStringValue(EICP_StringValue.SystemVersion, out version) + " " + version);

            double x, y, z;
            Console.WriteLine("3DGS Activate: " + cp.Activate("3DGS-1"));
            // Update is called before StartMeasurement so the output shows the return value in
            // that state.
            Console.WriteLine("3DGS Update before StartMeasurement: " + cp.Update(0.0, out x, out y, out z));
            Console.WriteLine("3DGS SetStartPosition: " + cp.SetStartPosition(100.0, 200.0, 5.0));
            Console.WriteLine("3DGS SetStartDirection: " + cp.SetStartDirection(3.0, 4.0));
            Console.WriteLine("3DGS StartMeasurement(1.0): " + cp.StartMeasurement(1.0));
            // The two lengths are passed in increasing order, and each Update prints the x, y and
            // z returned for that length.
            foreach (double length in new[] { 6.0, 11.0 })
            {
                EIBAK3DGS_ReturnValue rc = cp.Update(length, out x, out y, out z);
                Console.WriteLine("3DGS Update(" + length + "): " + rc + " x=" + x + " y=" + y + " z=" + z);
            }
            // Measurement is stopped before the panel is deactivated.
            Console.WriteLine("3DGS StopMeasurement: " + cp.StopMeasurement());
            Console.WriteLine("DeactivateControlPanel: " + cp.DeactivateControlPanel());
        }
    }
}
