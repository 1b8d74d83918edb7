/*
 * Provides shared helper types: a 3D point with component-wise arithmetic and Euclidean distance,
 * a reference-counted list keyed by integer ids, laser configuration bit constants, and two
 * separate tables of numeric result codes. In SharedArrayList, string ids are turned into integer
 * ids by CalcId before any lookup, and lookup is a linear scan over the wrapped ArrayList. Add
 * with a value either appends a new node with count 1 or raises the count of the node already
 * holding that id. Add with only an id raises the count of an existing node and adds nothing
 * otherwise. Remove and RemoveAt lower the count and drop the node once it reaches zero. The
 * indexer returns the stored value, while enumeration and CopyTo hand out the internal SharedNode
 * wrappers.
 */
using System;
using System.Collections;



namespace CalriNo.CommonLib.General
{
	/// <summary>
	/// Mutable 3D point whose operators each return a new instance and leave their operands
	/// unchanged.
	/// </summary>
	public class Point3D
	{
		public double X;
		public double Y;
		public double Z;

		public Point3D( double pdX, double pdY, double pdZ )
		{
			X = pdX;
			Y = pdY;
			Z = pdZ;
		}



		/// <summary>
		/// Subtracts component by component, e.g. (3,5,1) - (1,2,1) gives (2,3,0).
		/// </summary>
		public static Point3D operator- ( Point3D point1, Point3D point2 )
		{
			return new Point3D( point1.X - point2.X, point1.Y - point2.Y, point1.Z - point2.Z );
		}



		/// <summary>
		/// Adds component by component, e.g. (1,2,3) + (4,5,6) gives (5,7,9).
		/// </summary>
		public static Point3D operator + ( Point3D point1, Point3D point2 )
		{
			return new Point3D( point1.X + point2.X, point1.Y + point2.Y, point1.Z + point2.Z );
		}

		/// <summary>
		/// Abs - absolute value.
		/// </summary>
		public static Point3D Abs( Point3D point )
		{
			// Returns a new point built from the absolute value of each component, e.g.
			// (-2,3,-0.5) gives (2,3,0.5).
			return new Point3D(
				Math.Abs( point.X ),
				Math.Abs( point.Y ),
				Math.Abs( point.Z ) );
		}

		/// <summary>
		/// Straight-line distance, the square root of the summed squared differences. Because each
		/// difference is squared, swapping the arguments gives the same result, e.g. (0,0,0) to
		/// (3,4,0) is sqrt(9+16+0) = 5.
		/// </summary>
		public static double Distance( Point3D point1, Point3D point2 )
		{
			return Math.Sqrt(
				(point2.X - point1.X) * (point2.X - point1.X) +
				(point2.Y - point1.Y) * (point2.Y - point1.Y) +
				(point2.Z - point1.Z) * (point2.Z - point1.Z) );
		}
	}



	/// <summary>
	/// Each entry carries a value, an integer id and a reference count. Through the methods shown,
	/// an id is appended only when IndexOf does not already find it, so each id appears at most
	/// once.
	/// </summary>
	public class SharedArrayList : System.Collections.ICollection
	{
		/// <summary>
		/// Holds SharedNode objects rather than raw values, so every read casts each element back
		/// to SharedNode.
		/// </summary>
		private ArrayList recordList = new ArrayList();


		/// <summary>
		/// The SharedArrayList
		/// </summary>
		public SharedArrayList( )
		{
		}

		#region IList implementation

		/// <summary>
		/// Read-only indexer that unwraps the node and returns only the stored value. An index
		/// outside 0..Count-1 makes the ArrayList throw.
		/// </summary>
		public object this[int index]
		{
			get
			{
				SharedNode node = (SharedNode)recordList[index];
				return node.m_oNodeValue;
			}
		}

		public int IndexOf( string pstrId )
		{
			Int32 iId;

			// Uses the same hash-based id as Add and Remove, so a string finds the node that was
			// added under that same string.
			iId = SharedArrayList.CalcId( pstrId );
			return IndexOf( iId );
		}

		public int IndexOf(Int32 piId)
		{
			SharedNode sncurrent;
			int iRet = -1;
			int iLen = recordList.Count;
			// Scans from the front and stops at the first node whose id matches. If none matches,
			// the loop finishes and -1 is returned.
			for(int i=0; i<iLen; i++)
			{
				sncurrent = (SharedNode)recordList[i];
				if(sncurrent.m_iId == piId)
				{
					iRet = i;
					break;
				}
			}
			return iRet;
		}


		/// <summary>
		/// Converts the string to its hash id first. Two different strings with equal hash codes
		/// therefore map to the same node.
		/// </summary>
		public int Add( object poValue, string pstrId )
		{
			Int32 iId;

			iId = SharedArrayList.CalcId( pstrId );
			return Add( poValue, iId );
		}

		public int Add(object poValue, Int32 piId)
		{
			int i;
			// check if this is a reuse
			i = IndexOf(piId);
			// The id is new, so a node is created with a count of 1 and appended. ArrayList.Add
			// returns the new element's index.
			if (i == -1)
			{
				SharedNode snTemp = new SharedNode();
				snTemp.m_oNodeValue = poValue;
				snTemp.m_iId = piId;
				snTemp.m_uiRefCount = 1;

				// we need to add new thing
				return recordList.Add(snTemp);
			}
			else
			{
				// we currently exist
				// move our reference count and return our index
				SharedNode node = (SharedNode)recordList[i];
				// The id already exists, so poValue is discarded and the original value is kept.
				// For example, Add(x,"a") followed by Add(y,"a") returns index 0 with a count of
				// 2, and the stored value is still x.
				node.m_uiRefCount++;
				recordList[i] = node;
				return i;
			}
		}


		public int Add( string pstrId )
		{
			Int32 iId;

			iId = SharedArrayList.CalcId( pstrId );
			return Add( iId );
		}

		/// <summary>
		/// Only adds a reference to an entry that is already present. For an unknown id it changes
		/// nothing and returns -1, so callers must check the result.
		/// </summary>
		public int Add(int piId)
		{
			int iRet;
			// make sure it currently has a value
			iRet = IndexOf( piId );
			if ( iRet != -1 )
			{
				// item is present. Just update the refcount.
				SharedNode node = (SharedNode)recordList[iRet];
				node.m_uiRefCount++;
				recordList[iRet] = node;
			}

            // this list only ever holds items that have
            // non-zero reference counts. If no references,
            // the item is removed.
			return iRet;
		}

		public void Remove( string pstrId )
		{
			Int32 iId;

			iId = SharedArrayList.CalcId( pstrId );

			this.Remove( iId );
		}

		public void Remove(Int32 piId)
		{
			// Removes a single reference. An item added twice needs two Remove calls before it
			// leaves the list, and an unknown id is silently ignored.
			int iFound = IndexOf(piId);
			if(iFound != -1)
			{
				RemoveAt(iFound);
			}
		}

		public void RemoveAt(int piLocation)
		{
			// The location must be valid, or the ArrayList throws before any count is changed.
			SharedNode node = (SharedNode)recordList[piLocation];
			node.m_uiRefCount--;

			// The count is unsigned, so this test is true only when the count has just fallen from
			// 1 to 0.
			if(node.m_uiRefCount <= 0)
			{
				// no references left
                // remove it from the list
				recordList.RemoveAt(piLocation);


			}
			else
			{
				// still have references
				// update the refcount
				recordList[piLocation] = node;
			}
		}


		/// <summary>
		/// Get's the node's reference count
		/// </summary>
		public System.UInt32 ShareCountAt(int piLocation)
		{
			// Returns the current number of references held on the node at the given list
			// position, not at a given id.
			return (((SharedNode)recordList[piLocation]).m_uiRefCount);
		}

		/// <summary>
		/// Convert the string into the list id
		/// </summary>
		public static Int32 CalcId( string pstrId )
		{
			// The id is whatever string.GetHashCode returns. A null string throws at this call.
			return pstrId.GetHashCode( );
		}

		#endregion // end IList

		#region ICollection members
		/// <summary>
		/// This and the other ICollection members just forward to the wrapped ArrayList.
		/// </summary>
		public bool IsSynchronized
		{
			get
			{
				return recordList.IsSynchronized;
			}
		}

		public int Count
		{
			get
			{
				return recordList.Count;
			}
		}

		/// <summary>
		/// Copies the SharedNode wrappers, not the stored values that the indexer returns.
		/// </summary>
		public void CopyTo(Array array, int index)
		{
			recordList.CopyTo(array, index);
		}

		public object SyncRoot
		{
			get
			{
				return recordList.SyncRoot;
			}
		}

		#endregion // end ICollection

		#region IEnumerable implementation
		/// <summary>
		/// Yields SharedNode objects, which are internal, so code outside this assembly sees them
		/// only as object.
		/// </summary>
		public System.Collections.IEnumerator GetEnumerator()
		{
			return recordList.GetEnumerator();
		}


		#endregion // end IEnumerable
	}

	/// <summary>
	/// Per-entry record: the caller's value, its integer id, and the number of outstanding
	/// references.
	/// </summary>
	internal class SharedNode
	{
		public object m_oNodeValue;
		public UInt32 m_uiRefCount;
		public Int32 m_iId;

		public SharedNode( )
		{
		}
	}

    // LaserControl.LaserConfig_t  
    public class LaserConfig
    {
        /// <summary>
        /// Each flag comes as a bit position and its mask, where mask = 1 &lt;&lt; bit, e.g.
        /// Mod1Polarity_bit 3 gives 1 &lt;&lt; 3 = 8.
        /// </summary>
        public const ushort On1Polarity_bit    = 0;
        public const ushort On1Polarity	       = 1;
        public const ushort On2Polarity_bit    = 1;
        public const ushort On2Polarity        = 2;
        public const ushort ReservedPolarity_bit = 2;
        public const ushort ReservedPolarity   = 4;
        public const ushort Mod1Polarity_bit   = 3;
        public const ushort Mod1Polarity       = 8;
        public const ushort Mod2Polarity_bit   = 4;
        public const ushort Mod2Polarity       = 16;
        public const ushort FPKPolarity_bit    = 5;
        public const ushort FPKPolarity        = 32;
        public const ushort EnablePolarity_bit = 6;
        public const ushort EnablePolarity     = 64;
        public const ushort PowerDOutPolarity_bit = 7;
        public const ushort PowerDOutPolarity  = 128;
        public const ushort Activate_bit	   = 8;
        public const ushort Activate		   = 256;

        public const ushort PowerMode_bit	   = 9;
        public const ushort PowerMode		   = 512;

        public const ushort On2Cfg_bit         = 10;   // LX5000_UV_patch ON2 Configuration for XRED
        /// <summary>
        /// Bits 10 and 11 (masks 1024 and 2048) together form a two-bit field, so the next flag,
        /// PowerPort, starts at bit 12.
        /// </summary>
        public const ushort On2Cfg0            = 1024;
        public const ushort On2Cfg1            = 2048;

        public const ushort PowerPort_bit      = 12;  // LX7000 Aluminium Ablation Laser    
        public const ushort PowerPort          = 4096;

        public const ushort On1Cfg_bit		   = 13;	// Only used with IDPS and IDPSLight
        public const ushort On1Cfg             = 8192;

	}

	/// <summary>
	/// Values are not contiguous: 6 and 7 are not assigned, and the list jumps from 38 to 100 and
	/// from 100 to 105.
	/// </summary>
	public class ErrorCodes
	{
		public const uint Success                 =  0;
		public const uint Error_AccessDenied      =  1;
		public const uint Error_CommunicationLink =  2;
		public const uint Error_NotConnected      =  3;
		public const uint Error_IllegalClientId   =  4;
		public const uint Error_InvalidPersistState = 5;
		public const uint Error_ServerNameNotFound = 8;
		public const uint Error_InvalidParameter   = 9;
		public const uint Error_Network            = 10;
		public const uint Error_DataNotFound       = 11;
		public const uint Error_PathNotFound       = 12;
		public const uint Error_Access             = 13;
		public const uint Error_LocalAccess        = 14;
		public const uint Error_DataUnknown        = 15;
		public const uint Error_EventHandling      = 16;
		public const uint Error_NotAvailable       = 17;
		public const uint Error_CancelByUser       = 18;
		public const uint Error_Aborting           = 19;
		public const uint Error_Aborted            = 20;
		public const uint Error_LicenseUnavailable      = 21;
		public const uint Error_LicenseAccessDenied     = 22;
		public const uint Error_Exception               = 23;
		public const uint Error_Timeout                 = 24;
		public const uint Error_NoData                  = 25;
		public const uint Error_DataExists              = 26;
		public const uint Error_LaserFile               = 27;
		public const uint Error_RemoteAccess            = 28;
		public const uint Error_StateError              = 29;
		public const uint Error_NotFound                = 30;
		public const uint Error_Buffer_Full             = 31;
		public const uint Error_RemoteAPIUnavailable    = 32;
		public const uint Error_RemoteAPITimeout        = 33;
		public const uint Error_SocketException            = 34;
		public const uint Error_MotionDriverNotFound    = 35;
		public const uint Error_CannotOpenRemoteCOMPort = 36;
		public const uint Error_CommandSyntax           = 37;
		public const uint Error_MotionControllerResponse = 38;
		public const uint Error_LoginInProgress			= 100;
		public const uint Error_System                    = 105;
        public const uint Error_WorkInProgress            = 106;
        public const uint Error_OutOfMemory               = 107;
		/// <summary>
		/// Each instance property returns the constant of the same meaning. This one is lower-case
		/// because C# does not allow a member named Success next to the constant Success.
		/// </summary>
		public uint success              { get { return Success; } }
		public uint AccessDenied         { get { return Error_AccessDenied; } }
		public uint CommunicationLink    { get { return Error_CommunicationLink; } }
		public uint NotConnected         { get { return Error_NotConnected; } }
		public uint IllegalClientId      { get { return Error_IllegalClientId; } }
		public uint InvalidPersistState  { get { return Error_InvalidPersistState; } }
		public uint ServerNameNotFound   { get { return Error_ServerNameNotFound; } }
		public uint InvalidParameter     { get { return Error_InvalidParameter; } }
		public uint Network              { get { return Error_Network; } }
		public uint DataNotFound         { get { return Error_DataNotFound; } }
		public uint PathNotFound         { get { return Error_PathNotFound; } }
		public uint Access               { get { return Error_Access; } }
		public uint LocalAccess          { get { return Error_LocalAccess; } }
		public uint DataUnknown          { get { return Error_DataUnknown; } }
		public uint EventHandling        { get { return Error_EventHandling; } }
		public uint NotAvailable         { get { return Error_NotAvailable; } }
		public uint CancelByUser         { get { return Error_CancelByUser; } }
		public uint Aborting             { get { return Error_Aborting; } }
		public uint Aborted              { get { return Error_Aborted; } }
		public uint LicenseUnavailable   { get { return Error_LicenseUnavailable; } }
		public uint LicenseAccessDenied  { get { return Error_LicenseAccessDenied; } }
		public uint Exception            { get { return Error_Exception; } }
		public uint Timeout              { get { return Error_Timeout; } }
		public uint NoData               { get { return Error_NoData; } }
		public uint DataExists           { get { return Error_DataExists; } }
		public uint LaserFile            { get { return Error_LaserFile; } }
		public uint RemoteAccess         { get { return Error_RemoteAccess; } }
		public uint StateError           { get { return Error_StateError; } }
		public uint NotFound             { get { return Error_NotFound; } }
		public uint Buffer_Full          { get { return Error_Buffer_Full; } }
		public uint RemoteAPIUnavailable { get { return Error_RemoteAPIUnavailable; } }
		public uint RemoteAPITimeout     { get { return Error_RemoteAPITimeout; } }
		public uint SocketException      { get { return Error_SocketException; } }
		public uint MotionDriverNotFound         { get { return Error_MotionDriverNotFound; } }
		public uint CannotOpenRemoteCOMPort      { get { return Error_CannotOpenRemoteCOMPort; } }
		public uint CommandSyntax                { get { return Error_CommandSyntax; } }
		public uint MotionControllerResponse     { get { return Error_MotionControllerResponse; } }
		public uint LoginInProgress              { get { return Error_LoginInProgress; } }
		public uint System               { get { return Error_System; } }
		public uint WorkInProgress       { get { return Error_WorkInProgress; } }
		public uint OutOfMemory          { get { return Error_OutOfMemory; } }
	}

	/// <summary>
	/// Uses its own numbering, which overlaps ErrorCodes, e.g. 1 here is Error_OutOfMemory but
	/// ErrorCodes.Error_AccessDenied there, so a number is only meaningful together with its table.
	/// </summary>
	public class ServerErrorCodes
	{
		public const uint Success                 = 0;
		public const uint Error_OutOfMemory       = 1;
		public const uint Error_BroadcastHunged   = 2;
		/// <summary>
		/// A warning, not an error, is numbered in the same sequence as the errors.
		/// </summary>
		public const uint Warning_BroadcastRecovered = 3;
		public const uint Error_ExceptionError    = 4;
		public const uint Error_SendDataTimeout   = 5;
		public const uint Error_JobSeqNotFound    = 6;
		public const uint Error_JobUsingNotFound  = 7;
		public const uint Error_SendDataFailed    = 8;
		public const uint Error_FlushDone         = 9;
		public const uint Error_StartJob          = 10;
		public uint success              { get { return Success; } }
		public uint OutOfMemory          { get { return Error_OutOfMemory; } }
		public uint BroadcastHunged      { get { return Error_BroadcastHunged; } }
		public uint BroadcastRecovered   { get { return Warning_BroadcastRecovered; } }
		public uint ExceptionError       { get { return Error_ExceptionError; } }
		public uint SendDataTimeout      { get { return Error_SendDataTimeout; } }
		public uint JobSeqNotFound       { get { return Error_JobSeqNotFound; } }
		public uint JobUsingNotFound     { get { return Error_JobUsingNotFound; } }
		public uint SendDataFailed       { get { return Error_SendDataFailed; } }
		public uint FlushDone            { get { return Error_FlushDone; } }
		public uint StartJob             { get { return Error_StartJob; } }
	}

}
