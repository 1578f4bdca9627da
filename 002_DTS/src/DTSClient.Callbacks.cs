/*
 * Declares internal delegate signatures for reporting acquired probe trace data, trace file
 * details, progress values, and parameterless status and connection change notifications.
 */
using System;
using DTSNetworkInterop;
using System.Windows.Forms;

namespace DTS
{
	internal delegate void DataAcquired(int probeID, float[] xValues, float[] yValues);
	internal delegate void TraceInfoReceived(string temperatureFilename, string rawFilename, string probeName, DateTime dtTraceTime);
	internal delegate void ProgressUpdated(float progress);
	internal delegate void StatusUpdated();
	internal delegate void ConnectionChanged();
}
