// Stand-in for the LEC broadcast client library (CalriNo.LECBroadcast), which attaches to a
// discovery listener that another program runs and reads the system information the controllers
// broadcast. No such listener runs here, so every attach reports that none is listening and the
// session logs in to the address it was given. It sends and joins no multicast traffic.
using System.Collections;
using CalriNo.CommonLib.Protocol;

namespace CalriNo.LECBroadcast
{
	public class Broadcast
	{
		/// <summary>
		/// Returned when no discovery listener is attached.
		/// </summary>
		public const uint NotListening = 1;

		private static readonly Broadcast instance = new Broadcast();

		public static Broadcast Instance
		{
			get { return instance; }
		}

		private Broadcast()
		{
		}

		/// <summary>
		/// 0 and a handle when a listener for the group is running; NotListening otherwise.
		/// </summary>
		public uint clientAttachBroadcast(string pstrGroup, string pstrLocalAddress, int piPort, out int piHandle)
		{
			piHandle = 0;
			return NotListening;
		}

		public uint clientDetachBroadcast(int piHandle)
		{
			return NotListening;
		}

		/// <summary>
		/// 0 and the configuration (piConfigID, an AtConfigID) last broadcast by the controller at
		/// pstrAddress; NotListening and null without a listener.
		/// </summary>
		public uint getBroadcastData(int piHandle, string pstrAddress, int piConfigID, out BaseConfig poData)
		{
			poData = null;
			return NotListening;
		}

		/// <summary>
		/// Names of the controllers heard so far; none without a listener.
		/// </summary>
		public uint getLECServerList(int piHandle, out int piCount, out ArrayList plstNames)
		{
			piCount = 0;
			plstNames = new ArrayList();
			return NotListening;
		}
	}
}
