/*
 * Reads probe calibration and acquisition program setup from the Windows registry under
 * HKEY_LOCAL_MACHINE. GetProbe opens a probe's key directly, or first resolves an output folder
 * name to a channel name through the program keys. It then builds a ProbeInfo, which loads the
 * numbered section and winding zone subkeys. ProbeInfo converts between trace point indices and
 * fiber distance in meters by summing, for each point, the spacing of the section covering it
 * divided by that point's winding factor. Most registry failures are swallowed and become defaults
 * or null.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Win32;

namespace DTS
{
	public class DTSManagerSettings
	{
		public enum DistanceUnits { Meters = 0, Feet = 1 };
		public enum TemperatureUnits { Kelvin = 0, Celsius = 1, Fahrenheit = 2, Default = 0xFF };

		private static String DTSManagerKey = "SOFTWARE\\SPEC\\DTS33";
		private static String ProbeKey = DTSManagerKey + @"\Probe";
		private static String ProgramKey = DTSManagerKey + @"\Program";
		private static String CurrentProgramName = "Current Program";

		public class ChannelName : IEquatable<String>
		{
			public String ProbeName { get; private set; }
			public String OutputName { get; private set; }

			public ChannelName(String probe, String output)
			{
				this.ProbeName = probe;
				this.OutputName = output;
			}

			/// <summary>
			/// Matches when the string equals either the probe name or the output folder name; a
			/// null or empty string never matches.
			/// </summary>
			public bool Equals(String other)
			{
				if (String.IsNullOrEmpty(other))
					return false;
				return ProbeName == other || OutputName == other;
			}
		}

		public class ProbeInfo
		{
			public class SectionInfo
			{
				private const double SPEED_OF_LIGHT_IN_VACUUM = 2.99792458E8;

				public enum ConnectionType { Splice = 1, Connector = 2 }

				public int Idx { get; private set; }
				public int End { get; private set; }
				public ConnectionType Connection { get; private set; }

				public float DAF { get; private set; }
				public float C0 { get; private set; }
				public float C1 { get; private set; }
				public float C2 { get; private set; }
				public float C3 { get; private set; }
				public float Lambda1 { get; private set; }
				public float Lambda2 { get; private set; }
				public float RI1 { get; private set; }
				public float RI2 { get; private set; }
				public float ConnectorLoss { get; private set; }
				public float FiberLoss { get; private set; }
				public Boolean DAFOverride { get; private set; }
				public float Exponent { get; private set; }

				public SectionInfo(int idx, RegistryKey key)
				{
					this.Idx = idx;
					this.End = RegUtil.ReadValue(key, "End Point (pts)", 0);
					this.Connection = (ConnectionType)RegUtil.ReadValue(key, "Connection Type", (int)ConnectionType.Connector);
					this.DAF = RegUtil.ReadValue(key, "DAF", 0.0f);
					this.C0 = RegUtil.ReadValue(key, "C0", 0.0f);
					this.C1 = RegUtil.ReadValue(key, "C1", 1.0f);
					this.C2 = RegUtil.ReadValue(key, "C2", 0.0f);
					this.C3 = RegUtil.ReadValue(key, "C3", 0.0f);
					this.Lambda1 = RegUtil.ReadValue(key, "Refractive Wavelength 1", 850.0f);
					this.Lambda2 = RegUtil.ReadValue(key, "Refractive Wavelength 2", 1300.0f);
					this.RI1 = RegUtil.ReadValue(key, "Refractive Index 1", 1.483f);
					this.RI2 = RegUtil.ReadValue(key, "Refractive Index 2", 1.479f);
					this.ConnectorLoss = RegUtil.ReadValue(key, "Connection Loss Threshold", 0.0f);
					this.FiberLoss = RegUtil.ReadValue(key, "Fiber Loss Threshold", 0.0f);
					this.DAFOverride = RegUtil.ReadValue(key, "Manual DAF Override", 0) != 0;
					this.Exponent = RegUtil.ReadValue(key, "Exponent", 0.0f);
				}

				/// <summary>
				/// Interpolates linearly through the points (Lambda1, RI1) and (Lambda2, RI2). With
				/// the defaults, 850 gives 1.483, 1300 gives 1.479, and 1075 lands midway at 1.481.
				/// </summary>
				private double CalculateRefractiveIndex(float lambda)
				{
					double lambda_delta = Lambda1 - Lambda2;
					double ri_delta = RI1 - RI2;
					double lambda1_prod = Lambda1 * RI2;
					double lambda2_prod = Lambda2 * RI1;

					double center = (ri_delta * lambda + (lambda1_prod - lambda2_prod)) / lambda_delta;
					return center;
				}

				/// <summary>
				/// Computes c_sub_m * sample_period / 2e9, which is half the distance light travels
				/// in the fiber during one sample period, with 1000/megaSamples as that period in
				/// nanoseconds. For example, an index of 1.48 and a megaSamples of 100 give a 10 ns
				/// period and 2.0256e8 m/s in the fiber, so 2.0256e8 * 10 / 2e9 ≈ 1.013 m per
				/// point.
				/// </summary>
				public double CalculateMetersPerPoint(float lambda, int megaSamples)
				{
					var refractive_index = CalculateRefractiveIndex(lambda);
					var c_sub_m = SPEED_OF_LIGHT_IN_VACUUM / refractive_index;
					var sample_period = 1000.0 / megaSamples;

					var temp1 = 2000000000.0 / (c_sub_m * sample_period);
					return 1.0 / temp1;
				}
			}

			public class WindingInfo
			{
				public int Idx { get; private set; }
				public int Start { get; private set; }
				public int Stop { get; private set; }
				public float Factor { get; private set; }

				public WindingInfo(int idx, RegistryKey key)
				{
					this.Idx = idx;
					this.Start = RegUtil.ReadValue(key, "Start Point (pts)", 0);
					this.Stop = RegUtil.ReadValue(key, "Stop Point (pts)", 0);
					this.Factor = RegUtil.ReadValue(key, "Winding Factor", 1.0f);
				}

				/// <summary>
				/// The range is half-open, so Start 100 and Stop 200 cover indices 100 to 199.
				/// </summary>
				public Boolean InRange(int idx)
				{
					return Start <= idx && idx < Stop;
				}
			}


			public int FiberLength { get; private set; }
			public int DeadZone { get; private set; }

			public List<SectionInfo> Sections { get; private set; }
			public List<WindingInfo> Windings { get; private set; }

			public ProbeInfo(RegistryKey key)
			{
				// These direct casts throw if the values are not DWORDs, and GetProbe catches that
				// and returns null.
				this.FiberLength = (int)key.GetValue("Fiber Length (pts)", 1024 * 20);
				this.DeadZone = (int)key.GetValue("Probe Dead Zone (pts)", 0);

				Sections = ReadSections(key);
				Windings = ReadWindings(key);
			}

			private List<SectionInfo> ReadSections(RegistryKey key)
			{
				// Subkeys are looked up as Section #0, #1 and so on until the first missing
				// number, so a gap hides every later section. A section that fails to load is
				// skipped but still uses up its number, which keeps Idx equal to the subkey
				// number.
				var result = new List<SectionInfo>();
				try {
					int i = 0;
					while (true) {
						var section = key.OpenSubKey("Section #" + i.ToString());
						if (section == null)
							break;
						try {
							result.Add(new SectionInfo(i, section));
						} catch {}
						i += 1;
					}
				} catch {}
				return result;
			}

			private List<WindingInfo> ReadWindings(RegistryKey key)
			{
				var result = new List<WindingInfo>();
				try {
					int i = 0;
					while (true) {
						var section = key.OpenSubKey("Winding Zone #" + i.ToString());
						if (section == null)
							break;
						try {
							result.Add(new WindingInfo(i, section));
						} catch {}
						i += 1;
					}
				} catch {}
				return result;
			}

			/// <summary>
			/// Assumes the sections are ordered by ascending End and returns the first one whose
			/// End is at or past idx. With Ends of 99 and 499, idx 50 gives the first section, 300
			/// gives the second, and 800 falls back to the last.
			/// </summary>
			public SectionInfo GetSection(int idx)
			{
				// zero sections should never happen(this method should not be called in that case), but check it.
				if (Sections.Count == 0) return null;
				foreach (var section in Sections) {
					if (idx <= section.End)
						return section;
				}
				return Sections[Sections.Count - 1];					// if you go beyond the last section, use the last section.
			}

			public float GetWindingFactor(int idx)
			{
				foreach (var winding in Windings)
				{
					if (winding.InRange(idx))
						return winding.Factor > 0 ? winding.Factor : 1.0f;
				}
				return 1.0f;
			}

			public Boolean CanConvertLength {
				get {
					var result = true;
					foreach (var winding in Windings) {
						if (winding.Factor <= 0)
							result = false;
					}
					return result;
				}
			}

			/// <summary>
			/// Gives one past the last point covered by any section or winding zone, or 0 when
			/// there are none. For example, a section ending at 99 and a zone stopping at 150 give
			/// 150.
			/// </summary>
			public int MaxKnownIndex
			{
				get {
					int result = 0;
					foreach (var section in Sections)
						result = Math.Max(result, section.End + 1);
					foreach (var winding in Windings)
						result = Math.Max(result, winding.Stop);
					return result;
				}
			}

			/// <summary>
			/// Indices count from signalStart, and distance zero lies at signalStart + DeadZone.
			/// Take signalStart 10, DeadZone 5, one section ending at 99 with 1.0 m spacing, and no
			/// windings. Target 20 sums points 16 to 20, giving 5.0 m. Target 200 sums points 16 to
			/// 111 for 96 m, then adds 89 extrapolated points for 185 m in total. Target 12 gives
			/// -3 m.
			/// </summary>
			public double IdxToMeters(int target, int signalStart, float lambda, int sampleRate)
			{
				if (Sections.Count == 0) return 0.0;

				var start = signalStart + DeadZone;
				if (target <= start) {
					// goal is before start of fiber, calculate completely using the first one
					return Sections[0].CalculateMetersPerPoint(lambda, sampleRate) * (target - start);
				}
				else {
					double result = 0;
					var known_target = Math.Min(target, MaxKnownIndex + signalStart + 1);
					for (var i = start + 1; i <= known_target; i++) {
						// Each point uses the section and winding zone found at its index relative
						// to signalStart, so a winding factor of 2 halves that point's
						// contribution.
						result += GetSection(i - signalStart - 1).CalculateMetersPerPoint(lambda, sampleRate) / GetWindingFactor(i - signalStart - 1);
					}
					return result + (target - known_target) * Sections[Sections.Count - 1].CalculateMetersPerPoint(lambda, sampleRate);
				}
			}

			/// <summary>
			/// Walks the same points as IdxToMeters and returns the first point at which the
			/// accumulated spacing reaches target; in the example there, 5.0 m gives index 20.
			/// Beyond the known points it extrapolates with the last section's spacing. A target of
			/// zero or less counts back from the fiber start using the first section, and the
			/// result is truncated toward zero.
			/// </summary>
			public int MetersToIdx(double target, int signalStart, float lambda, int sampleRate)
			{
				// zero sections should never happen(this method should not be called in that case), but check it.
				if (Sections.Count == 0) return 0;

				var start = signalStart + DeadZone;
				if (target <= 0) {
					// goal is before start of fiber, calculate completely using the first one
					return start + (int)((target) / Sections[0].CalculateMetersPerPoint(lambda, sampleRate));
				}
				else {
					double distance = 0;
					var max_known = MaxKnownIndex + signalStart + 1;
					for (var i = start + 1; i <= max_known; i++) {
						distance += GetSection(i - signalStart - 1).CalculateMetersPerPoint(lambda, sampleRate) / GetWindingFactor(i - signalStart - 1);
						if (distance >= target)
							return i;
					}
					return max_known + (int)((target - distance) / Sections[Sections.Count - 1].CalculateMetersPerPoint(lambda, sampleRate));
				}
			}
		}

		public static String CurrentProgram {
			get { return Registry.GetValue(Registry.LocalMachine.Name + '\\' + DTSManagerKey, CurrentProgramName, null) as String; }
		}

		/// <summary>
		/// Each subkey of the named program is taken as a channel, and its name together with its
		/// Output Folder value forms a ChannelName. A missing key throws inside the try and is
		/// swallowed. When no channels are found the method returns null, not an empty array.
		/// </summary>
		public static ChannelName[] GetProgramChannels(String program)
		{
			var result = new List<ChannelName>();
			try {
				var regProgram = Registry.LocalMachine.OpenSubKey(ProgramKey);
				var regProgramInst = regProgram.OpenSubKey(program);
				foreach (var channelName in regProgramInst.GetSubKeyNames()) {
					var channel = regProgramInst.OpenSubKey(channelName);
					var output = channel.GetValue("Output Folder") as String;
					result.Add(new ChannelName(channelName, output));
				}
				regProgram.Close();
			} catch {}
			if (result.Count <= 0)
				return null;
			return result.ToArray();
		}

		/// <summary>
		/// Searches every channel of every program for one whose Output Folder equals name and that
		/// has a coupled channel. It returns that channel only if it is the signal side: the lower
		/// ChannelID when the probe is folded, the higher one otherwise. Registry errors propagate
		/// to GetProbe.
		/// </summary>
		private String FindProbeByProgram(String name)
		{
			var regProgram = Registry.LocalMachine.OpenSubKey(ProgramKey);
			foreach (String programName in regProgram.GetSubKeyNames()) {
				var regProgramInst = regProgram.OpenSubKey(programName);
				foreach (String channelName in regProgramInst.GetSubKeyNames()) {
					var regChannel = regProgramInst.OpenSubKey(channelName);
					int id = RegUtil.ReadValue(regChannel, "ChannelID", -1);
					int coupledId = RegUtil.ReadValue(regChannel, "Coupled Channel ID", -1);
					var isFolded = RegUtil.ReadValue(regChannel, "Probe Is Folded", false);
					String outputDir = RegUtil.ReadValue(regChannel, "Output Folder", "");
					if (outputDir == name && coupledId != -1) {
						if (isFolded && id < coupledId) {
							// we are the signal channel
							return channelName;
						} else if (!isFolded && id > coupledId) {
							// we are the signal channel
							return channelName;
						}
					}
				}
			}
			return null;
		}

		/// <summary>
		/// Tries name as a probe key first, then as an output folder resolved to a channel name;
		/// any exception gives null.
		/// </summary>
		public ProbeInfo GetProbe(String name)
		{
			try {
				var regProbe = Registry.LocalMachine.OpenSubKey(ProbeKey + "\\" + name);
				if (regProbe == null) {
					var probeName = FindProbeByProgram(name);
					if (!String.IsNullOrEmpty(probeName))
						regProbe = Registry.LocalMachine.OpenSubKey(ProbeKey + "\\" + probeName);
				}
				if (regProbe != null)
					return new ProbeInfo(regProbe);
				return null;
			} catch {
				return null;
			}
		}
	}
}
