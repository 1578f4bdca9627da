using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Aga.Controls.Tree;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Represents a materials catalog directory row.
	/// </summary>
    [ComVisibleAttribute(false)]
	public class CatalogDirectory : ICatalogDirectory
	{
        #region ICatalogDirectory Members
        
        private Guid m_Key = Guid.Empty;
        public Guid Key
        {
            get 
            { 
                return m_Key;
            }
            set 
            {
                m_Key = value;
            }
        }

        private int m_Ordinal = 0;
        public int Ordinal
        {
            get
            {
                return m_Ordinal;
            }
            set
            {
                m_Ordinal = value;
            }
        }

        private string m_Country = null;
        public string Country
        {
            get
            {
                return m_Country;
            }
            set
            {
                m_Country = value;
            }
        }

        private string m_Language = null;
        public string Language
        {
            get
            {
                return m_Language;
            }
            set
            {
                m_Language = value;
            }
        }

        private string m_ObjectType = null;
        public string ObjectType
        {
            get
            {
                return m_ObjectType;
            }
            set
            {
                m_ObjectType = value;
            }
        }

        private string m_BaseType = null;
        public string BaseType
        {
            get
            {
                return m_BaseType;
            }
            set
            {
                m_BaseType = value;
            }
        }

        private string m_CustomType = null;
        public string CustomType
        {
            get
            {
                return m_CustomType;
            }
            set
            {
                m_CustomType = value;
            }
        }

        private string m_Version = null;
        public string Version
        {
            get
            {
                return m_Version;
            }
            set
            {
                m_Version = value;
            }
        }

        private DateTime m_Created;
        public DateTime Created
        {
            get
            {
                return m_Created;
            }
            set
            {
                m_Created = value;
            }
        }

        private string m_Description = null;
        public string Description
        {
            get
            {
                return m_Description;
            }
            set
            {
                m_Description = value;
            }
        }

        private string m_Publisher = null;
        /// <summary>
        /// Callers that read this property through reflection must use this exact spelling, which
        /// differs from the constructor's publisher parameter.
        /// </summary>
        public string Publiher
        {
            get
            {
                return m_Publisher;
            }
            set
            {
                m_Publisher = value;
            }
        }

        private long m_Control = 0;
        /// <summary>
        /// This has the same name as the Control column on table rows, but here it is a plain field
        /// that no table reset touches.
        /// </summary>
        public long Control
        {
            get
            {
                return m_Control;
            }
            set
            {
                m_Control = value;
            }
        }

        private string m_Url = null;
        public string Url
        {
            get
            {
                return m_Url;
            }
            set
            {
                m_Url = value;
            }
        }

        #endregion

        /// <summary>
		/// Initializes a new and empty instance of the catalog library directory.
		/// </summary>
        public CatalogDirectory()
        {
        }

		/// <summary>
		/// Initializes the catalog library directory entry with its element values.
		/// </summary>
		/// <param name="key">The unique identifier for the materials catalog directory entry.</param>
        /// <param name="ordinal">The ordinal number that's used with some key structures.</param>
        /// <param name="country">The two character ISO abbreviation for the country of publication.</param>
        /// <param name="language">The language identifier in the format language-culture.</param>
        /// <param name="objType">The object type specifier.</param>
        /// <param name="baseType">The base type specifier for virtual extensions of the above.</param>
        /// <param name="custType">The custom type specifier.</param>
        /// <param name="version">The materials catalog version.</param>
        /// <param name="created">The creation date.</param>
        /// <param name="description">A short text describing the catalog content.</param>
        /// <param name="publisher">The name of the publisher.</param>
        /// <param name="control">For internal use. Used during catalog maintenance.</param>
        /// <param name="url">Hyperlink used in internet applications.</param>
        public void Initialize(string key, string ordinal, string country, string language, string objType, string baseType, string custType, string version, string created, string description, string publisher, long control, string url)
        {
            // Throws FormatException when the key is not a valid Guid, and in that case only
            // fields assigned earlier keep their new values; here that is none.
            m_Key = new Guid(key);
            // The ordinal arrives as text and is converted with Lib.ToInt, unlike Control, which
            // is passed as a number.
            m_Ordinal = Lib.ToInt(ordinal);
            m_Country = country;
            m_Language = language;
            m_ObjectType = objType;
            m_BaseType = baseType;
            m_CustomType = custType;
            m_Version = version;
            // DateTime.Parse uses the current culture and throws on text it cannot parse. When it
            // throws, Key and Ordinal through Version have already been overwritten.
            m_Created = DateTime.Parse(created);
            m_Description = description;
            m_Publisher = publisher;
            m_Control = control;
            m_Url = url;
        }

		/// <summary>
		/// Specifies the name of the member that identifies the key attribute.
		/// </summary>
		public static string KEY_PROPERTY = "Key";

		/// <summary>
		/// Specifies the name of the member that identifies the user assigned description.
		/// </summary>
		public static string DESC_PROPERTY = "Description";
    }
}
