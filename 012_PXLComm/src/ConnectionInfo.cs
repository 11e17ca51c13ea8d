using System;

namespace PXLComm
{
    /// <summary>
    /// How to reach a primary PXL: a COM port (direct or through a modem with the number to dial),
    /// or a TCP host and port.
    /// </summary>
    public class ConnectionInfo
    {
        public ConnectionType connectiontype = ConnectionType.SerialDirect;
        public string comport = "COM1";
        public string pxlmodemphone = "";
        public string ipaddress = "";
        public int tcpport;

        private int m_ConnectTimeoutMilliseconds;

        public string PXLName { get; set; }

        /// <summary>Zero picks the KDPConstants default for the connection type.</summary>
        public int ConnectTimeoutMilliseconds
        {
            get
            {
                if (m_ConnectTimeoutMilliseconds > 0) return m_ConnectTimeoutMilliseconds;
                switch (connectiontype)
                {
                    case ConnectionType.SerialModem: return KDPConstants.TIMEOUT_CONNECT_MODEM;
                    case ConnectionType.Tcpip: return KDPConstants.TIMEOUT_CONNECT_TCPIP;
                    default: return KDPConstants.TIMEOUT_CONNECT_DIRECT;
                }
            }
            set { m_ConnectTimeoutMilliseconds = value; }
        }
    }

    /// <summary>Result code and error text that the Connect, Send and Listen calls fill in.</summary>
    public class PXLCommResult
    {
        public CommResult result = CommResult.Success;
        public string errormsg = "";
    }
}
