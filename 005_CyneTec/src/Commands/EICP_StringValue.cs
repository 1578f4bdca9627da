/*
 * Selects a text reading for ICyneTec.GetStringValue, the only method that takes it.
 */
using System;
using System.Runtime.InteropServices;

namespace CyneTec.Commands
{
    [ComVisible(true)]
    [Guid("71429300-e39e-452f-a69a-96915e8e3ec6")]
    public enum EICP_StringValue
    {
        SystemVersion = 1,
        PowerSupplyVersion = 2,
        CameraVersion = 3,
        ServerVersion = 4
    }
}
