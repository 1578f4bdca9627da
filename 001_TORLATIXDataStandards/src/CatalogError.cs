/*
 * Defines a catalog exception that carries an ErrorLevel, together with a static hook for
 * reporting errors. Both _throw overloads do not throw. They call the shared Module_Error handler
 * with the error and return whatever ErrorBehavior the handler wrote into its ref argument.
 */
using System;
using System.Reflection;
using System.ComponentModel;

namespace TORLATIX.Data.Standards
{
	public class CatalogError : System.Exception
	{
		private static event Module_Error m_moduleError = null;
		private ErrorLevel m_errLevel = ErrorLevel.Undefined;
		public CatalogError(string message) : base(message)
		{
			m_errLevel = ErrorLevel.Undefined;
		}
		
		public CatalogError(string message, ErrorLevel level) : base(message)
        {
            m_errLevel = level;
        }
		public ErrorLevel ErrLevel
		{
			get { return m_errLevel; }
			internal set { m_errLevel = value; }
		}
		public static Module_Error ModuleError
		{
			get { return m_moduleError; }
			set { m_moduleError = value; }
		}
		[ReadOnly(true)]
		public static Assembly Module
		{
			get { return Assembly.GetExecutingAssembly(); }
		}

        /// <summary>
        /// Returns ErrorBehavior.Undefined when no handler is assigned. Assigning ModuleError
        /// replaces the single shared handler for every caller.
        /// </summary>
        public static ErrorBehavior _throw(Object sender, string message, ErrorLevel level)
        {
            var err = ErrorBehavior.Undefined;
            if (m_moduleError != null)
                m_moduleError(sender, new CatalogError(message, level), ref err);
            return err;
        }
        /// <summary>
        /// Overwrites the level of the passed error before reporting it, so the level given here
        /// wins over any level set earlier.
        /// </summary>
        public static ErrorBehavior _throw(Object sender, CatalogError err, ErrorLevel level)
        {
            var behavior = ErrorBehavior.Undefined;
            err.m_errLevel = level;
            if (m_moduleError != null)
                m_moduleError(sender, err, ref behavior);
            return behavior;
        }
	}
}
