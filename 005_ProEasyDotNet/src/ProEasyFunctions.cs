/*
 * Declares the entry points of ProEasy.dll for initialization, error text, device reads and
 * writes, backup data, network projects and card files, and adds managed wrappers over some of
 * them. The variant writes take an untyped object and choose a typed write kind, either from an
 * app-kind code (device writes) or from the runtime element type (symbol writes). ToArray then
 * converts the data into an array of that type, and WriteForm selects the plain, D, M or DM
 * export: M when a server handle other than COMMON_HANDLE_NO is given, D when the direct flag is
 * set. QueuingEnd removes a handle's card from the shared queuing table under a lock on that table
 * and frees the GC handles held by its cells.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;

namespace ProEasyDotNet
{
    /// <summary>
    /// ProEasy: the calls into ProEasy.dll
    /// </summary>
    public partial class ProEasy
    {
        #region Initialize and Error Message
        /// <summary>Initializes the API. 0 on success.</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyInit();

        /// <summary>
        /// This is the raw export behind the public overload of the same name. StringBuilder is
        /// marshalled as a writable character buffer, ANSI by the DllImport default, and iSize
        /// tells the DLL how much room that buffer has.
        /// </summary>
        [DllImport("ProEasy.dll")]
        static extern int EasyLoadErrorMessageEx(int iErrorCode, StringBuilder sbMessage, int iSize);

        /// <summary>Gives the message of an error code.</summary>
        public static int EasyLoadErrorMessageEx(int iErrorCode, out string sMessage)
        {
            // The buffer holds 256 characters. Its Capacity is passed as the size, so the DLL is
            // told the true room of the buffer it writes into.
            StringBuilder sbMessage = new StringBuilder(256);
            int iRet = EasyLoadErrorMessageEx(iErrorCode, sbMessage, sbMessage.Capacity);
            // sMessage is set whatever iRet reports, so callers must check the return code before
            // relying on the text.
            sMessage = sbMessage.ToString();
            return (iRet);
        }
        #endregion

        #region Device Read / Write
        // Each write comes in four forms: plain, D (direct), M (on a server handle) and DM.
        [DllImport("ProEasy.dll")] public static extern int ReadDeviceBit(string sNodeName, string sDeviceName, [In, Out] short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int ReadDevice16(string sNodeName, string sDeviceName, [In, Out] short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int ReadDevice32(string sNodeName, string sDeviceName, [In, Out] int[] pdwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int ReadDeviceFloat(string sNodeName, string sDeviceName, [In, Out] float[] pfData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int ReadDeviceDouble(string sNodeName, string sDeviceName, [In, Out] double[] pdData, short wCount);
        /// <summary>
        /// The caller must give the StringBuilder enough capacity for the string the DLL writes
        /// back. Text crosses the boundary as ANSI under the default CharSet.
        /// </summary>
        [DllImport("ProEasy.dll")] public static extern int ReadDeviceStr(string sNodeName, string sDeviceName, StringBuilder sData, short wCount);

        /// <summary>
        /// Write arrays are passed in only. When they come from WriteVariant, ToArray has already
        /// sized them to at least wCount elements, padding with zeros.
        /// </summary>
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceBit(string sNodeName, string sDeviceName, short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDevice16(string sNodeName, string sDeviceName, short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDevice32(string sNodeName, string sDeviceName, int[] pdwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceFloat(string sNodeName, string sDeviceName, float[] pfData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceDouble(string sNodeName, string sDeviceName, double[] pdData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceStr(string sNodeName, string sDeviceName, string sData, short wCount);

        [DllImport("ProEasy.dll")] public static extern int WriteDeviceBitD(string sNodeName, string sDeviceName, short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDevice16D(string sNodeName, string sDeviceName, short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDevice32D(string sNodeName, string sDeviceName, int[] pdwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceFloatD(string sNodeName, string sDeviceName, float[] pfData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceDoubleD(string sNodeName, string sDeviceName, double[] pdData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceStrD(string sNodeName, string sDeviceName, string sData, short wCount);

        /// <summary>
        /// Each M form takes the server handle as its first argument. WriteForm calls an M form
        /// whenever the handle differs from COMMON_HANDLE_NO.
        /// </summary>
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceBitM(IntPtr hProServer, string sNodeName, string sDeviceName, short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDevice16M(IntPtr hProServer, string sNodeName, string sDeviceName, short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDevice32M(IntPtr hProServer, string sNodeName, string sDeviceName, int[] pdwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceFloatM(IntPtr hProServer, string sNodeName, string sDeviceName, float[] pfData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceDoubleM(IntPtr hProServer, string sNodeName, string sDeviceName, double[] pdData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceStrM(IntPtr hProServer, string sNodeName, string sDeviceName, string sData, short wCount);

        [DllImport("ProEasy.dll")] public static extern int WriteDeviceBitDM(IntPtr hProServer, string sNodeName, string sDeviceName, short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDevice16DM(IntPtr hProServer, string sNodeName, string sDeviceName, short[] pwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDevice32DM(IntPtr hProServer, string sNodeName, string sDeviceName, int[] pdwData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceFloatDM(IntPtr hProServer, string sNodeName, string sDeviceName, float[] pfData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceDoubleDM(IntPtr hProServer, string sNodeName, string sDeviceName, double[] pdData, short wCount);
        [DllImport("ProEasy.dll")] public static extern int WriteDeviceStrDM(IntPtr hProServer, string sNodeName, string sDeviceName, string sData, short wCount);
        #endregion

        #region Variant Write
        /// <summary>Writes an object (one value or an array) by the typed write its app kind names.</summary>
        public static int WriteDeviceVariant(string sNodeName, string sDeviceName, object pwData, System.Int16 wCount, System.Int16 wAppKind)
        {
            // wCount is passed through unchanged and only wAppKind picks the typed write. An app
            // kind with no case in KindOf throws ArgumentException before anything reaches the
            // DLL.
            return (WriteVariant(COMMON_HANDLE_NO, false, sNodeName, sDeviceName, pwData, wCount, KindOf(wAppKind)));
        }
        /// <summary>Direct form of WriteDeviceVariant.</summary>
        public static int WriteDeviceVariantD(string sNodeName, string sDeviceName, object pwData, System.Int16 wCount, System.Int16 wAppKind)
        {
            return (WriteVariant(COMMON_HANDLE_NO, true, sNodeName, sDeviceName, pwData, wCount, KindOf(wAppKind)));
        }
        /// <summary>WriteDeviceVariant on a server handle.</summary>
        public static int WriteDeviceVariantM(IntPtr hProServer, string sNodeName, string sDeviceName, object pwData, System.Int16 wCount, System.Int16 wAppKind)
        {
            return (WriteVariant(hProServer, false, sNodeName, sDeviceName, pwData, wCount, KindOf(wAppKind)));
        }
        /// <summary>Direct form of WriteDeviceVariantM.</summary>
        public static int WriteDeviceVariantDM(IntPtr hProServer, string sNodeName, string sDeviceName, object pwData, System.Int16 wCount, System.Int16 wAppKind)
        {
            return (WriteVariant(hProServer, true, sNodeName, sDeviceName, pwData, wCount, KindOf(wAppKind)));
        }

        /// <summary>Writes an object to a symbol by the typed write its element type names.</summary>
        public static int WriteSymbolVariant(string sNodeName, string sSymbolName, object poData)
        {
            // Both the count and the kind come from the data. CountOf runs before KindOf, so a
            // null poData gets a count of 1 and then fails in KindOf. For example, new int[] {1,
            // 2, 3} gives count 3 and D_INT32, which goes to WriteDevice32 with an int[3]; the
            // string "ABC" gives count 3 and D_STR; a single 1.5 gives count 1 and D_DOUBLE.
            return (WriteVariant(COMMON_HANDLE_NO, false, sNodeName, sSymbolName, poData, CountOf(poData), KindOf(poData)));
        }
        /// <summary>Direct form of WriteSymbolVariant.</summary>
        public static int WriteSymbolVariantD(string sNodeName, string sSymbolName, object poData)
        {
            return (WriteVariant(COMMON_HANDLE_NO, true, sNodeName, sSymbolName, poData, CountOf(poData), KindOf(poData)));
        }
        /// <summary>WriteSymbolVariant on a server handle.</summary>
        public static int WriteSymbolVariantM(IntPtr hProServer, string sNodeName, string sSymbolName, object poData)
        {
            return (WriteVariant(hProServer, false, sNodeName, sSymbolName, poData, CountOf(poData), KindOf(poData)));
        }
        /// <summary>Direct form of WriteSymbolVariantM.</summary>
        public static int WriteSymbolVariantDM(IntPtr hProServer, string sNodeName, string sSymbolName, object poData)
        {
            return (WriteVariant(hProServer, true, sNodeName, sSymbolName, poData, CountOf(poData), KindOf(poData)));
        }

        /// <summary>The typed write an app kind names. Byte kinds sit in a device word.</summary>
        static eD_KIND KindOf(System.Int16 wAppKind)
        {
            // The short is cast to the enum without a range check, so a number with no case below
            // falls through to the ArgumentException at the end.
            switch ((eEASY_AppKind)wAppKind)
            {
                case eEASY_AppKind.Bit:
                case eEASY_AppKind.BOOL:
                    return (eD_KIND.D_BIT);
                case eEASY_AppKind.Default:
                case eEASY_AppKind.SignedWord:
                case eEASY_AppKind.UnsignedWord:
                case eEASY_AppKind.HexWord:
                case eEASY_AppKind.BCDWord:
                case eEASY_AppKind.SignedByte:
                case eEASY_AppKind.UnsignedByte:
                case eEASY_AppKind.HexByte:
                case eEASY_AppKind.BCDByte:
                    return (eD_KIND.D_INT16);
                case eEASY_AppKind.SignedDWord:
                case eEASY_AppKind.UnsignedDWord:
                case eEASY_AppKind.HexDWord:
                case eEASY_AppKind.BCDDWord:
                // Time and date kinds go out as 32-bit integers. The data must therefore be
                // convertible to int by Convert.ChangeType; a DateTime value makes it throw
                // InvalidCastException.
                case eEASY_AppKind.TIME:
                case eEASY_AppKind.TIME_OF_DAY:
                case eEASY_AppKind.DATE:
                case eEASY_AppKind.DATE_AND_TIME:
                    return (eD_KIND.D_INT32);
                case eEASY_AppKind.Float:
                    return (eD_KIND.D_FLOAT);
                case eEASY_AppKind.Real:
                    return (eD_KIND.D_DOUBLE);
                case eEASY_AppKind.Str:
                    return (eD_KIND.D_STR);
            }
            throw new ArgumentException("No typed write for app kind " + wAppKind + ".", "wAppKind");
        }

        /// <summary>The typed write the element type of a symbol's data names.</summary>
        static eD_KIND KindOf(object poData)
        {
            // For arrays only the declared element type counts. An object[] of ints therefore
            // gives TypeCode.Object and throws, as does a jagged array, whose element type is
            // itself an array. A null poData throws NullReferenceException here.
            Type type = (poData is Array) ? poData.GetType().GetElementType() : poData.GetType();
            switch (Type.GetTypeCode(type))
            {
                case TypeCode.Boolean:
                    return (eD_KIND.D_BIT);
                case TypeCode.SByte:
                case TypeCode.Byte:
                case TypeCode.Int16:
                // A UInt16 above 32767 is accepted here but fails later in ToArray, because
                // Convert.ChangeType to short is checked and throws OverflowException. The same
                // happens for a UInt32 above int.MaxValue. Int64, Char and Decimal have no case
                // and throw ArgumentException.
                case TypeCode.UInt16:
                    return (eD_KIND.D_INT16);
                case TypeCode.Int32:
                case TypeCode.UInt32:
                    return (eD_KIND.D_INT32);
                case TypeCode.Single:
                    return (eD_KIND.D_FLOAT);
                case TypeCode.Double:
                    return (eD_KIND.D_DOUBLE);
                case TypeCode.String:
                    return (eD_KIND.D_STR);
            }
            throw new ArgumentException("No typed write for " + type.Name + ".", "poData");
        }

        /// <summary>A symbol's count: the array's length, the string's length, or one value.</summary>
        static System.Int16 CountOf(object poData)
        {
            // Array.Length counts every element of a multi-dimensional array. In the default
            // unchecked context, a length above 32767 wraps in the short cast; for example, 40000
            // becomes -25536.
            if (poData is Array)
            {
                return ((short)((Array)poData).Length);
            }
            if (poData is string)
            {
                // A string counts its UTF-16 characters.
                return ((short)((string)poData).Length);
            }
            return (1);
        }

        /// <summary>One value or the array's values as T, at least wCount of them.</summary>
        static T[] ToArray<T>(object pData, System.Int16 wCount)
        {
            // A single value is wrapped in a one-element object array, so single values and arrays
            // follow the same loop. Wrapping a null gives { null }, and converting null to a value
            // type throws InvalidCastException.
            Array src = (pData as Array) ?? new object[] { pData };
            // The result has at least wCount slots, and slots with no source value keep the
            // default 0. For example, pData 5 with wCount 3 gives {5, 0, 0}. A longer source keeps
            // all its values, but the DLL is told only wCount. A zero or negative wCount leaves
            // the source length.
            T[] dst = new T[Math.Max(src.Length, wCount)];
            for (int i = 0; i < src.Length; i++)
            {
                // Convert.ChangeType rounds half to even (2.5 becomes 2, 3.5 becomes 4) and throws
                // OverflowException when a value is out of range. It parses numeric strings, so
                // "12" becomes 12, and turns true into 1, which is how a bool reaches a bit write.
                dst[i] = (T)Convert.ChangeType(src.GetValue(i), typeof(T));
            }
            return (dst);
        }

        /// <summary>
        /// These two delegate shapes let one WriteForm serve all six element types. The extern
        /// methods bind to them through method-group conversion at each call in WriteVariant.
        /// </summary>
        delegate int TypedWrite<T>(string sNodeName, string sDeviceName, T pData, System.Int16 wCount);
        delegate int TypedWriteM<T>(IntPtr hProServer, string sNodeName, string sDeviceName, T pData, System.Int16 wCount);

        /// <summary>The plain, D, M or DM form of a typed write: M where a server handle is given.</summary>
        static int WriteForm<T>(IntPtr hProServer, bool bDirect, string sNodeName, string sDeviceName, T pData, System.Int16 wCount,
            TypedWrite<T> plain, TypedWrite<T> direct, TypedWriteM<T> onServer, TypedWriteM<T> directOnServer)
        {
            // A handle equal to COMMON_HANDLE_NO selects the plain or D export. For this reason,
            // an M variant called with COMMON_HANDLE_NO behaves exactly like its non-M
            // counterpart.
            if (hProServer != COMMON_HANDLE_NO)
            {
                return ((bDirect ? directOnServer : onServer)(hProServer, sNodeName, sDeviceName, pData, wCount));
            }
            return ((bDirect ? direct : plain)(sNodeName, sDeviceName, pData, wCount));
        }

        /// <summary>Turns the data into the typed write of its kind.</summary>
        static int WriteVariant(IntPtr hProServer, bool bDirect, string sNodeName, string sDeviceName, object pData, System.Int16 wCount, eD_KIND eKind)
        {
            switch (eKind)
            {
                case eD_KIND.D_BIT:
                    return (WriteForm(hProServer, bDirect, sNodeName, sDeviceName, ToArray<short>(pData, wCount), wCount, WriteDeviceBit, WriteDeviceBitD, WriteDeviceBitM, WriteDeviceBitDM));
                case eD_KIND.D_INT16:
                    return (WriteForm(hProServer, bDirect, sNodeName, sDeviceName, ToArray<short>(pData, wCount), wCount, WriteDevice16, WriteDevice16D, WriteDevice16M, WriteDevice16DM));
                case eD_KIND.D_INT32:
                    return (WriteForm(hProServer, bDirect, sNodeName, sDeviceName, ToArray<int>(pData, wCount), wCount, WriteDevice32, WriteDevice32D, WriteDevice32M, WriteDevice32DM));
                case eD_KIND.D_FLOAT:
                    return (WriteForm(hProServer, bDirect, sNodeName, sDeviceName, ToArray<float>(pData, wCount), wCount, WriteDeviceFloat, WriteDeviceFloatD, WriteDeviceFloatM, WriteDeviceFloatDM));
                case eD_KIND.D_DOUBLE:
                    return (WriteForm(hProServer, bDirect, sNodeName, sDeviceName, ToArray<double>(pData, wCount), wCount, WriteDeviceDouble, WriteDeviceDoubleD, WriteDeviceDoubleM, WriteDeviceDoubleDM));
                // D_STR, and any kind without its own case, ends here as a string write.
                // Convert.ToString turns a null into an empty string. wCount is passed as given:
                // the caller's count on the device path, the string length on the symbol path.
                default:
                    return (WriteForm(hProServer, bDirect, sNodeName, sDeviceName, Convert.ToString(pData), wCount, WriteDeviceStr, WriteDeviceStrD, WriteDeviceStrM, WriteDeviceStrDM));
            }
        }
        #endregion

        #region Backup Data and Network Project
        /// <summary>Reads a node's backup data into a file, rewriting or appending as iSaveMode says. The last argument is reserved (0).</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyBackupDataReadEx(string sSaveFileName, string sNodeName, System.Int16 iBackupDataType, System.Int16 iSaveMode, System.Int32 iNumber, System.Int32 iReserve);
        /// <summary>EasyBackupDataReadEx on a server handle.</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyBackupDataReadExM(IntPtr hProServer, string sSaveFileName, string sNodeName, System.Int16 iBackupDataType, System.Int16 iSaveMode, System.Int32 iNumber, System.Int32 iReserve);
        /// <summary>Loads a network project file.</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyLoadNetworkProject(string sDBName, System.Int32 iMode);
        /// <summary>EasyLoadNetworkProject on a server handle.</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyLoadNetworkProjectM(IntPtr hProServer, string sDBName, System.Int32 iMode);
        #endregion

        #region CF Card
        /// <summary>Free space of the node's card, low and high 32 bits.</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyGetCfFreeSpaceEx(string sNodeName, out int oiUnallocatedL, out int oiUnallocatedH);
        /// <summary>Writes an EasyDirInfo record for each file of the card's folder into sSaveFileName.</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyGetListInCfCard(string sNodeName, string sDirectory, out int oiCount, string sSaveFileName);
        /// <summary>Writes an EasyRecursiveDirInfo record for each file under the card's folder into sSaveFileName.</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyGetListRecursivelyInCfCard(string sNodeName, string sDirectory, out int oiCount, string sSaveFileName);
        /// <summary>Copies a card file into sWriteFileName.</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyFileReadInCfCard(string sNodeName, string sFolderName, string sFileName, string sWriteFileName, out int odwFileSize);
        /// <summary>Copies sReadFileName onto the card.</summary>
        [DllImport("ProEasy.dll")]
        public static extern int EasyFileWriteInCfCard(string sNodeName, string sReadFileName, string sFolderName, string sFileName);
        [DllImport("ProEasy.dll")]
        public static extern int EasyFileDeleteInCfCard(string sNodeName, string sFolderName, string sFileName);
        [DllImport("ProEasy.dll")]
        public static extern int EasyFileRenameInCfCard(string sNodeName, string sFolderName, string sFileName, string sFileRename);
        #endregion

        #region Queueing Functions
        /// <summary>
        /// Ends the handle's queuing session: the GC handles of its cells are freed and its entry
        /// leaves the table, so QueuingCheck reports InitialStatus again.
        /// </summary>
        static void QueuingEnd(IntPtr hProServer)
        {
            // The lock is taken on the table object itself, so other code that locks the same
            // table cannot see a card part-way through being freed.
            Monitor.Enter(m_pQueuingTable);

            // When the handle has no card in the table, nothing is freed or removed, so ending a
            // handle that was never started, or ending it a second time, leaves the table as it
            // is.
            QueuingStatusCard card = (QueuingStatusCard)m_pQueuingTable[hProServer];
            if (card != null)
            {
                foreach (QueuingTblCell cell in card.CellArray)
                {
                    // A zero GcHndl marks a cell that never got a GC handle. GCHandle.FromIntPtr
                    // throws InvalidOperationException on zero, so this check is required.
                    if (cell.GcHndl != IntPtr.Zero)
                    {
                        // Freeing the handle releases the object it kept alive or pinned. The cell
                        // still holds the old IntPtr, which must not be used afterwards; removing
                        // the card from the table drops the only path to it here.
                        GCHandle.FromIntPtr(cell.GcHndl).Free();
                    }
                }
                m_pQueuingTable.Remove(hProServer);
            }

            Monitor.Exit(m_pQueuingTable);
        }
        #endregion
    }
}
