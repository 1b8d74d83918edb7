using System.Net;

namespace CalriNo.CommonLib.Extension
{
	/// <summary>
	/// Summary description for IPAddressEx.
	/// </summary>
	public class IPAddressEx
	{
		public IPAddressEx()
		{
		}

        public static IPAddress CurrentAddress
        {
            get
            {
                string strHost = Dns.GetHostName();
                if (strHost.Length == 0)
                    return IPAddress.Parse("0.0.0.0");

                // Resolution can throw SocketException; it is not caught here.
                IPHostEntry oHostEntry = Dns.GetHostEntry(strHost);

                IPAddress[] IpAddresses = oHostEntry.AddressList;

                if (IpAddresses.Length >= 1)
                    return IpAddresses[0];
                else
                    return IPAddress.Parse("0.0.0.0");
            }
        }

        /// <summary>
        /// Unlike CurrentAddress, this may return an empty array when the host has no addresses.
        /// </summary>
        public static IPAddress[] CurrentAddressList
        {
            get
            {
                string strHost = Dns.GetHostName();
                if (strHost.Length == 0)
                {
                    IPAddress[] IpAddresses = new IPAddress[1];
                    IpAddresses[0] = IPAddress.Parse("0.0.0.0");
                    return IpAddresses;
                }
                IPHostEntry oHostEntry = Dns.GetHostEntry(strHost);

                return oHostEntry.AddressList;
            }
        }

	}
}
