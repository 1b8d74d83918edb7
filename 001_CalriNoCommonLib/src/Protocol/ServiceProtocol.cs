/*
 * Builds protocol messages as byte arrays, each starting with a 4-byte message ID. AtStopCurSeq
 * encodes to just that ID, and it can also recognize a StopCurrentSequence request in XML.
 * AtAdjust packs offsets, gains, timing and mode behind its ID, and its byte-array constructor
 * reads them back from the same fixed offsets. BitConverter follows the host's byte order, so both
 * sides must share that order.
 */
using System;
using System.IO;
using System.Xml;
using System.Text;


namespace CalriNo.CommonLib.Protocol
{
	public class AtStopCurSeq : AtStopCurSeqReader
	{

		public AtStopCurSeq( )
		{
		}



		/// <summary>
		/// Converts the object into a data stream
		/// </summary>
		public Byte[] ToBytes( )
		{
			int		iSize;
			Byte[]	okBytes;

			int		iOffset;

			// This message has no fields of its own, so its encoding is only the 4 ID bytes.
			iSize = 4;
			okBytes = new Byte[ iSize ];
			iOffset = 0;

			Array.Copy( BitConverter.GetBytes( AtStopCurSeqReader.ID ), 0, okBytes, iOffset, 4 );
			iOffset += 4;

			return okBytes;
		}



		/// <summary>
		/// Loads the data from an XML string into the object
		/// </summary>
		public bool FromXML( string pstrData )
		{
			StringReader oData = new StringReader( pstrData );
			XmlTextReader xmlRead = new XmlTextReader ( oData );
			xmlRead.XmlResolver = null;
			bool bOK = false;

			bool	bReadOK;
			bReadOK = xmlRead.Read( );
			// Returns true at the first Msg element with id "StopCurrentSequence", and false as
			// soon as a Data or Msg element carries any other value. Both elements must have the
			// attribute being checked. A Msg with no enclosing Data element is still accepted.
			while ( bReadOK )
			{
				if ( XmlNodeType.Element == xmlRead.NodeType )
				{
					if ( 0 == xmlRead.Name.CompareTo( "Data" ) )
					{
						if ( 0 == xmlRead.GetAttribute( "type" ).CompareTo( "ServiceData" ) )
						{
							// good to go do nothing
						}
						else
						{
							xmlRead.Close( );
							oData.Close( );
							return false;
						}
					}

					if ( 0 == xmlRead.Name.CompareTo( "Msg" ) )
					{
						if ( 0 == xmlRead.GetAttribute( "id" ).CompareTo( "StopCurrentSequence" ) )
						{
							bOK = true;
						}
						else
						{
							xmlRead.Close( );
							oData.Close( );
							return false;
						}
					}

					// Stops at the match, so anything after the Msg element is never read.
					if ( bOK )
						break;
				}

				bReadOK = xmlRead.Read( );

			}

			xmlRead.Close( );
			oData.Close( );

			return bOK;
		}
	}

	public class AtAdjust
	{
		public static readonly int	ID = (int)PriorityIDs.Adjust;
		public enum AdjustType {AdjustNone = 0, AdjustRectangle };

		public AtAdjust()
		{
		}

		/// <summary>
		/// Skips the 4-byte ID without checking it, then reads XOffset at 4, YOffset at 6, XGain at
		/// 8, YGain at 12, MarkPeriod at 16, MarkStep at 18 and Mode at 20. The array needs at
		/// least 24 bytes, or BitConverter throws.
		/// </summary>
		public AtAdjust( Byte[] pbyteData )
		{
			int i;

			i = 4;
			XOffset = System.BitConverter.ToInt16( pbyteData, i );
			i += 2;
			YOffset = System.BitConverter.ToInt16( pbyteData, i );
			i += 2;

			XGain = System.BitConverter.ToSingle( pbyteData, i );
			i += 4;
			YGain = System.BitConverter.ToSingle( pbyteData, i );
			i += 4;

			MarkPeriod = System.BitConverter.ToInt16( pbyteData, i );
			i += 2;
			MarkStep = System.BitConverter.ToInt16( pbyteData, i );
			i += 2;
			// Any 32-bit value is cast to AdjustType without a range check.
			Mode = (AdjustType)System.BitConverter.ToInt32( pbyteData, i );
			i += 4;
		}

		private Int16 m_sXOffset  = 0;

		private Int16 m_sYOffset  = 0;

		private Single m_fXGain = 1.0f;

		private Single m_fYGain = 1.0f;

		// Duration for mark sequence.
		// The time period for which a sequence is to repeat when continuous mode is set for executing the sequence.
		private Int16 m_sMarkPeriod = 0;

		// Point-to-point time period in microseconds
		// Time period (in us) between calculating the next target point when spot mode is set for marking operation.
		private Int16 m_sMarkStep  = 0;

		private AdjustType m_enumMode = AdjustType.AdjustNone;

		public Int16 XOffset
		{
			get{ return m_sXOffset; }
			set{ m_sXOffset = value; }
		}

		public Int16 YOffset
		{
			get{ return m_sYOffset; }
			set{ m_sYOffset = value; }
		}

		public Single XGain
		{
			get{ return m_fXGain; }
			set{ m_fXGain = value; }
		}

		public Single YGain
		{
			get{ return m_fYGain; }
			set{ m_fYGain = value; }
		}

		public Int16 MarkPeriod
		{
			get{ return m_sMarkPeriod; }
			set{ m_sMarkPeriod = value; }
		}

		public Int16 MarkStep
		{
			get{ return m_sMarkStep; }
			set{ m_sMarkStep = value; }
		}

		public AdjustType Mode
		{
			get{ return m_enumMode; }
			set{ m_enumMode = value; }
		}

		/// <summary>
		/// Converts the object into a data stream
		/// </summary>
		public Byte[] ToBytes( )
		{
			int		iSize;
			Byte[]	okBytes;
			Byte[]	XOffsetBytes;
			Byte[]	YOffsetBytes;
			Byte[]	XGainBytes;
			Byte[]	YGainBytes;
			Byte[]	MarkPeriodBytes;
			Byte[]	MarkStepBytes;
			Byte[]	ModeBytes;


			int		iOffset;


			// The field order here must match the offsets read by the byte-array constructor.
			XOffsetBytes = BitConverter.GetBytes( this.XOffset );
			YOffsetBytes = BitConverter.GetBytes( this.YOffset );
			XGainBytes = BitConverter.GetBytes( this.XGain );
			YGainBytes = BitConverter.GetBytes( this.YGain );
			MarkPeriodBytes = BitConverter.GetBytes( this.MarkPeriod );
			MarkStepBytes = BitConverter.GetBytes( this.MarkStep );
			ModeBytes = BitConverter.GetBytes( (Int32)this.Mode );

			// 4 + 2 + 2 + 4 + 4 + 2 + 2 + 4 = 24 bytes in total.
			iSize = 4 +
					   XOffsetBytes.Length +
					   YOffsetBytes.Length +
					   XGainBytes.Length +
					   YGainBytes.Length +
					   MarkPeriodBytes.Length +
					   MarkStepBytes.Length +
					   ModeBytes.Length;
			okBytes = new Byte[ iSize ];
			iOffset = 0;

			// The int ID fills bytes 0 to 3, ahead of the fields.
			Array.Copy( BitConverter.GetBytes( AtAdjust.ID ), 0, okBytes, iOffset, 4 );
			iOffset += 4;
			Array.Copy(XOffsetBytes, 0, okBytes, iOffset, XOffsetBytes.Length);
			iOffset += XOffsetBytes.Length;
			Array.Copy(YOffsetBytes, 0, okBytes, iOffset, YOffsetBytes.Length);
			iOffset += YOffsetBytes.Length;
			Array.Copy(XGainBytes, 0, okBytes, iOffset, XGainBytes.Length);
			iOffset += XGainBytes.Length;
			Array.Copy(YGainBytes, 0, okBytes, iOffset, YGainBytes.Length);
			iOffset += YGainBytes.Length;
			Array.Copy(MarkPeriodBytes, 0, okBytes, iOffset, MarkPeriodBytes.Length);
			iOffset += MarkPeriodBytes.Length;
			Array.Copy(MarkStepBytes, 0, okBytes, iOffset, MarkStepBytes.Length);
			iOffset += MarkStepBytes.Length;
			Array.Copy(ModeBytes, 0, okBytes, iOffset, ModeBytes.Length);
			iOffset += ModeBytes.Length;

			return okBytes;
		}
	}
}
