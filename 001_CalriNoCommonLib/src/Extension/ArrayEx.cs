using System;
using System.Text;

namespace CalriNo.CommonLib.Extension
{
	/// <summary>
	/// Helper routines for byte arrays.
	/// </summary>
	public static class ArrayEx
	{

        /// <summary>
        /// Compare two byte arrays of equal length.
        /// </summary>
        public static bool CompareTo(byte[] pbCmp1, byte[] pbCmp2)
        {
            // Arrays of different length are unequal even if one is a prefix of the other.
            if (pbCmp1.Length != pbCmp2.Length)
                return false;

            return CompareTo(pbCmp1, 0, pbCmp2, 0, pbCmp1.Length);
        }

        /// <summary>
        /// Compare two byte arrays up to a maximum length.
        /// </summary>
        public static bool CompareTo(byte[] pbCmp1, byte[] pbCmp2, int piMaxLength)
        {
            return CompareTo(pbCmp1, 0, pbCmp2, 0, piMaxLength);
        }

        /// <summary>
        /// Compare two byte arrays from the given start positions up to a maximum length.
        /// </summary>
        public static bool CompareTo(byte[] pbCmp1, int piCmp1Start, byte[] pbCmp2, int piCmp2Start, int piMaxLength)
        {
            // A length of zero or less means compare everything, using the longer array's length.
            if (piMaxLength <= 0)
                piMaxLength = (pbCmp2.Length > pbCmp1.Length) ? pbCmp2.Length : pbCmp1.Length;

            if (piCmp1Start < 0)
                piCmp1Start = 0;
            if (piCmp2Start < 0)
                piCmp2Start = 0;

            // A start at or past the end returns false, so two empty arrays never compare equal.
            if (piCmp1Start >= pbCmp1.Length)
                return false;
            if (piCmp2Start >= pbCmp2.Length)
                return false;

            int iRemain1 = pbCmp1.Length - piCmp1Start;
            int iRemain2 = pbCmp2.Length - piCmp2Start;
            int iCount = piMaxLength;

            // When either tail is shorter than the requested length, the match holds only if both
            // tails are equally long, and then those whole tails are compared.
            if (iRemain1 < piMaxLength || iRemain2 < piMaxLength)
            {
                if (iRemain1 != iRemain2)
                    return false;

                iCount = iRemain1;
            }

            for (int i = 0; i < iCount; i++)
            {
                if (pbCmp1[piCmp1Start + i] != pbCmp2[piCmp2Start + i])
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Length in bytes of a null terminated Unicode value.
        /// </summary>
        public static int ValueLength(byte[] pbCmp, int piCmpStart, int piLength)
        {
            return ValueLength(pbCmp, piCmpStart, piLength, Encoding.Unicode);
        }

        /// <summary>
        /// Length in bytes of a null terminated value in the given encoding.
        /// </summary>
        public static int ValueLength(this byte[] pbCmp, int piCmpStart, int piLength, Encoding poType)
        {
            // Other encodings use their worst-case byte count per character, e.g. 4 for UTF-8 in
            // .NET, which may not match the real stride.
            int iCharSize = poType.GetMaxByteCount(1);
            if (poType == Encoding.ASCII)
                iCharSize = 1;
            if (poType == Encoding.Unicode)
                iCharSize = 2;

            int iIndex = piCmpStart;
            while (iIndex < piCmpStart + piLength)
            {
                bool bNull = true;
                // Reads up to iCharSize bytes past iIndex without a bounds check, so the array
                // must extend at least one whole character beyond the range.
                for (int i = iIndex; i < iIndex + iCharSize; i++)
                {
                    if (pbCmp[i] != 0)
                    {
                        bNull = false;
                        break;
                    }
                }

                if (bNull)
                    break;

                iIndex += iCharSize;
            }

            // With no terminator in range the full piLength is returned. Example: Unicode "AB\0"
            // at start 0 with length 10 returns 4.
            if (iIndex >= piCmpStart + piLength)
                return piLength;

            return iIndex - piCmpStart;
        }

        /// <summary>
        /// Allocate a byte array, halving the size until the allocation succeeds.
        /// </summary>
        public static byte[] Create(int piMaximumSize)
        {
            // Negative sizes are not rejected and make the allocation throw OverflowException.
            if (piMaximumSize == 0)
                return null;

            byte[] buffer = null;
            bool bAllocated = true;
            // Callers must check the returned Length, since it may be smaller than requested;
            // halving ends once the size reaches 0.
            do
            {
                try
                {
                    bAllocated = true;
                    buffer = new byte[piMaximumSize];
                }
                catch (OutOfMemoryException)
                {
                    bAllocated = false;
                    piMaximumSize /= 2;
                }
            } while (!bAllocated);

            return buffer;
        }

        /// <summary>
        /// Create a new byte array of the given size, keeping the first bytes of the source.
        /// </summary>
        public static byte[] Resize(byte[] pbyteSrc, int piNewSize, int piPreserveSize)
        {
            // The new size is raised so that the preserved bytes always fit.
            if (piPreserveSize > piNewSize)
                piNewSize = piPreserveSize;

            byte[] preserved = null;
            if (piPreserveSize > 0)
            {
                preserved = new byte[piPreserveSize];
                // The source must hold at least piPreserveSize bytes or Array.Copy throws.
                Array.Copy(pbyteSrc, 0, preserved, 0, piPreserveSize);
            }

            byte[] buffer = new byte[piNewSize];
            if (preserved != null)
                Array.Copy(preserved, 0, buffer, 0, piPreserveSize);

            return buffer;
        }
	}
}
