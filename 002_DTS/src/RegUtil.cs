/*
 * Provides typed registry readers that return the caller's default when a value is missing or of
 * the wrong type.
 */
using System;
using System.Text;
using Microsoft.Win32;

namespace DTS
{
	class RegUtil
	{
		/// <summary>
		/// Floats are stored as their 32-bit pattern in a DWORD, so the integer's bytes are
		/// reinterpreted as a float rather than numerically converted.
		/// </summary>
		public static float ReadValue(RegistryKey key, String name, float def)
		{
			try {
				object result = key.GetValue(name);
				if (result == null)
					return def;
				return BitConverter.ToSingle(BitConverter.GetBytes((int)key.GetValue(name)), 0);
			} catch {
				return def;
			}
		}
		public static int ReadValue(RegistryKey key, String name, int def)
		{
			try {
				return (int)key.GetValue(name, def);
			} catch {
				return def;
			}
		}
		public static Boolean ReadValue(RegistryKey key, String name, Boolean def)
		{
			try {
				return (Boolean)key.GetValue(name, def);
			} catch {
				return def;
			}
		}
		public static String ReadValue(RegistryKey key, String name, String def)
		{
			try {
				return (String)key.GetValue(name, def);
			} catch {
				return def;
			}
		}
	}
}
