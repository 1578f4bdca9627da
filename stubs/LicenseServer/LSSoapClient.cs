// Stand-in for the client of the licence web service (the WCF service reference
// "LicenseServer" of 011, Form1.6.vb prolonglic/callLicenseServer). There is no licence server
// here: every request is refused with the server's answer for a licence that is already in use.
// Nothing (setting, file, argument) changes that.
using System;

namespace LicenseServer
{
    public class LSSoapClient
    {
        /// <summary>The server's reply for a licence that is already in use.</summary>
        public const string LicenceInUse = "1";

        private bool m_open;

        public void Open()
        {
            m_open = true;
        }

        /// <summary>
        /// Asks the server to renew licence <paramref name="licence"/> of <paramref name="id"/>.
        /// Always answers "1" (already in use); no renewed licence text is ever returned.
        /// </summary>
        public string CL(string id, string licence)
        {
            m_open = true;
            return LicenceInUse;
        }

        public void Close()
        {
            m_open = false;
        }
    }
}
