/*
 * COM-visible facade that hands every control-panel call to one internal ICyneTec object and every
 * measurement call to one 3DGS object, creating each on first use. The 3DGS object is built from
 * the control-panel object, so touching it first also creates the control-panel object. Activating
 * or deactivating the panel also informs the 3DGS object. The IHardwareUser handlers declared on
 * this class do nothing.
 */
using System;
using System.Runtime.InteropServices;

namespace CyneTec
{
	using MIRAVEL3DGS;
	using Commands;

	/// <summary>
	/// COM clients find this class by its GUID, so changing it breaks clients already registered
	/// against it.
	/// </summary>
	[ComVisible(true)]
	[Guid("81d9b09a-f3f8-4884-85a8-b178a0f54885")]				// !!need to be global unique!!
	public class CyneTec : ICyneTec, MIRAVEL3DGS.IIBAK3DGS, IHardwareUser
	{
		/// <summary>
		/// Stays null until a member first reads CyneTec_Instance.
		/// </summary>
		[ComVisible(false)] private ICyneTec m_CyneTec_Instance = null;
		[ComVisible(false)] private ICyneTec CyneTec_Instance
		{
			get
			{
				// Created once, on the first ICyneTec call or the first use of
				// MIRAVEL3DGS_Instance, then reused for this object's lifetime.
				if (m_CyneTec_Instance == null) {m_CyneTec_Instance = new CyneTec_Internal();}
				return m_CyneTec_Instance;
			}
		}

		#region API ICyneTec

		// API ICyneTec
		public EICP_ReturnValue SetControlPanelInitTimeoutInMillseconds(int aTimeInMs) 
		{
			return CyneTec_Instance.SetControlPanelInitTimeoutInMillseconds(aTimeInMs);
		}

		// API ICyneTec
		public EICP_ReturnValue SetComPortName(string aComPortName)
		{
			return CyneTec_Instance.SetComPortName(aComPortName);
		}

		// API ICyneTec
		public EICP_ReturnValue ActivateControlPanel(EICP_ControlPanelType aDevice)
		{
			EICP_ReturnValue Rc = CyneTec_Instance.ActivateControlPanel(aDevice);
			// The panel's return code goes to the 3DGS object even when activation failed, so the
			// 3DGS object can act on the result itself. The caller still gets the panel code
			// unchanged.
			MIRAVEL3DGS_Instance.ActivateControlPanel3DGS(Rc);
			return Rc;
		}

		// API ICyneTec
		public EICP_ReturnValue DeactivateControlPanel()
		{
			EICP_ReturnValue Rc = CyneTec_Instance.DeactivateControlPanel();
			// The 3DGS object is told to deactivate whatever the panel returned, and only the
			// panel's code reaches the caller.
			MIRAVEL3DGS_Instance.DeactivateControlPanel3DGS();
			return Rc;
		}

		// API ICyneTec discovery
		public EICP_ReturnValue ResetAvailableControlPanelTypeOutput()
		{
			return CyneTec_Instance.ResetAvailableControlPanelTypeOutput();
		}

		// API ICyneTec discovery
		public EICP_ReturnValue GetNextAvailableControlPanelTypeName(out EICP_ControlPanelType aAvailableControlPanelType, out string aControlPanelName)
		{
			return CyneTec_Instance.GetNextAvailableControlPanelTypeName(out aAvailableControlPanelType, out aControlPanelName);
		}

		// API ICyneTec
		public EICP_ReturnValue Execute(EICP_ExecuteCommand aCommand)
		{
			return CyneTec_Instance.Execute(aCommand);
		}

		// API ICyneTec
		public EICP_ReturnValue SetIntValue(EICP_IntValue aIntValue, int aValue)
		{
			return CyneTec_Instance.SetIntValue(aIntValue, aValue);
		}

		// API ICyneTec
		public EICP_ReturnValue SetDoubleValue(EICP_DoubleValue aDoubleValue, double aValue)
		{
			return CyneTec_Instance.SetDoubleValue(aDoubleValue, aValue);
		}

		// API ICyneTec
		public EICP_ReturnValue GetBoolValue(EICP_BoolValue aBoolValue, out bool aValue)
		{
			return CyneTec_Instance.GetBoolValue(aBoolValue, out aValue);
		}

		// API ICyneTec
		public EICP_ReturnValue GetIntValue(EICP_IntValue aIntValue, out int aValue)
		{
			return CyneTec_Instance.GetIntValue(aIntValue, out aValue);
		}

		// API ICyneTec
		public EICP_ReturnValue GetDoubleValue(EICP_DoubleValue aDoubleValue, out double aValue)
		{
			return CyneTec_Instance.GetDoubleValue(aDoubleValue, out aValue);
		}

		// API ICyneTec
		public EICP_ReturnValue GetStringValue(EICP_StringValue aStringValue, out string aValue)
		{
			return CyneTec_Instance.GetStringValue(aStringValue, out aValue);
		}

		#endregion API ICyneTec

		#region API IIBAK3DGS

		/// <summary>
		/// Stays null until MIRAVEL3DGS_Instance is first read, either by an IIBAK3DGS call or by
		/// panel activation or deactivation.
		/// </summary>
		[ComVisible(false)] private MIRAVEL3DGS.IIBAK3DGS m_MIRAVEL3DGS_Instance = null;
		[ComVisible(false)] private MIRAVEL3DGS.IIBAK3DGS MIRAVEL3DGS_Instance
		{
			get
			{
				// Casting through object with as gives the constructor the control-panel object as
				// IHardwareProvider. If that object does not implement the interface, the
				// constructor gets null. Reading CyneTec_Instance here creates the control-panel
				// object if it does not exist yet.
				if (m_MIRAVEL3DGS_Instance == null) {m_MIRAVEL3DGS_Instance = new MIRAVEL3DGS_Internal((object) CyneTec_Instance as IHardwareProvider);}
				return m_MIRAVEL3DGS_Instance;
			}
		}

		// API IIBAK3DGS
		public EIBAK3DGS_ReturnValue Activate(string aId)
		{
			// The first call to any IIBAK3DGS method creates both internal objects through the
			// lazy properties.
			return MIRAVEL3DGS_Instance.Activate(aId);
		}

		// API IIBAK3DGS
		public EIBAK3DGS_ReturnValue SetStartPosition(double aX, double aY, double aZ)
		{
			return MIRAVEL3DGS_Instance.SetStartPosition(aX, aY, aZ);
		}

		// API IIBAK3DGS
		public EIBAK3DGS_ReturnValue SetStartDirection(double aX, double aY)
		{
			return MIRAVEL3DGS_Instance.SetStartDirection(aX, aY);
		}

		// API IIBAK3DGS
		public EIBAK3DGS_ReturnValue StartMeasurement(double aLengthCounterValue)
		{
			return MIRAVEL3DGS_Instance.StartMeasurement(aLengthCounterValue);
		}

		// API IIBAK3DGS
		public EIBAK3DGS_ReturnValue Update(double aLengthCounterValue, out double aX, out double aY, out double aZ)
		{
			// The X, Y and Z outputs come straight from the 3DGS object for the given length
			// counter value.
			return MIRAVEL3DGS_Instance.Update(aLengthCounterValue, out aX, out aY, out aZ);
		}

		// API IIBAK3DGS
		public EIBAK3DGS_ReturnValue StopMeasurement()
		{
			return MIRAVEL3DGS_Instance.StopMeasurement();
		}

		// API IHardwareUser
		public void ActivateControlPanel3DGS(EICP_ReturnValue aHardwareRc)
		{
		}
		// API IHardwareUser
		public void DeactivateControlPanel3DGS()
		{
		}

		#endregion API IIBAK3DGS
	}
}
