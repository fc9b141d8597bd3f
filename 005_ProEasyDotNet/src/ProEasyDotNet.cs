using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Threading;

namespace ProEasyDotNet
{
    /// <summary>
    /// ProEasy 
    /// </summary>
    public partial class ProEasy
    {
        #region Constant
        /// <summary>
        /// Handle value used as the queuing-table key for calls made without a server handle, so
        /// they share a single entry. It is -1 so it cannot match a valid server handle.
        /// </summary>
        private static IntPtr COMMON_HANDLE_NO = (IntPtr)(-1);
        #endregion

        #region Enum
        /// <summary>
        /// Data Kind
        /// </summary>
        /// <remarks>
        /// <seealso cref="ProEasy"/>
        /// </remarks>
        enum eD_KIND : int
        {
            /// <summary>
            /// BIT Vaiable
            /// </summary>
            D_BIT,
            /// <summary>
            /// INT8 Variable
            /// </summary>
            D_INT8,
            /// <summary>
            /// INT16 Variable
            /// </summary>
            D_INT16,
            /// <summary>
            /// INT32 Variable
            /// </summary>
            D_INT32,
            /// <summary>
            /// FLOAT Variable
            /// </summary>
            D_FLOAT,
            /// <summary>
            /// DOUBLE Variable
            /// </summary>
            D_DOUBLE,
            /// <summary>
            /// STRING Variable
            /// </summary>
            D_STR,
            /// <summary>
            /// Variant Variable
            /// </summary>
            D_VARIANT,
            /// <summary>
            /// Symbol Variable
            /// </summary>
            D_SYMBOL,
            /// <summary>
            /// Time Variable
            /// </summary>
            D_TIME,
            /// <summary>
            /// TOD Variable
            /// </summary>
            D_TOD,
            /// <summary>
            /// Date Variable
            /// </summary>
            D_DATE,
            /// <summary>
            /// DT Variable
            /// </summary>
            D_DT
        };

        /// <summary>
        /// Application Kind
        /// </summary>
        /// <remarks>
        /// <code lang="vb">
        /// Public Enum Application Kind
        ///     <memberName>Default</memberName> = 0
        ///     <memberName>Bit</memberName> = 1
        ///     <memberName>SignedWord</memberName> = 2
        ///     <memberName>UnsignedWord</memberName> = 3
        ///     <memberName>HexWord</memberName> = 4
        ///     <memberName>BCDWord</memberName> = 5
        ///     <memberName>SignedDWord</memberName> = 6
        ///     <memberName>UnsignedDWord</memberName> = 7
        ///     <memberName>HexDWord</memberName> = 8
        ///     <memberName>BCDDWord</memberName> = 9
        ///     <memberName>Float</memberName> = 10
        ///     <memberName>Real</memberName> = 11
        ///     <memberName>Str</memberName> = 12
        ///     <memberName>SignedByte</memberName> = 13
        ///     <memberName>UnsignedByte</memberName> = 14
        ///     <memberName>HexByte</memberName> = 15
        ///     <memberName>BCDByte</memberName> = 16
        ///     <memberName>Time</memberName> = 17
        ///     <memberName>TimeOfDay</memberName> = 18
        ///     <memberName>Date</memberName> = 19
        ///     <memberName>DateAndTime</memberName> = 20
        ///     <memberName>BOOL</memberName> = 513
        ///     <memberName>SymbolSheet</memberName> = &amp;H9000
        ///     <memberName>Group</memberName> = &amp;H8000
        /// End Enum
        /// </code>
        /// </remarks>
        /// <seealso cref="WriteDeviceVariant(string, string, ProEasy.EasyObject, short, short)"/>
        /// <seealso cref="WriteDeviceVariantD(string, string, ProEasy.EasyObject, short, short)"/>
        /// <seealso cref="EasyBackupDataCreateWorkbook"/>
        /// <seealso cref="EasyBackupDataRead"/>
        /// <seealso cref="EasyBackupDataReadEx"/>
        public enum eEASY_AppKind : short
        {
            /// <summary>
            /// Default
            /// </summary>
            Default = 0,
            /// <summary>
            /// Bit
            /// </summary>
            Bit = 1,
            /// <summary>
            /// Signed Word
            /// </summary>
            SignedWord = 2,
            /// <summary>
            /// Unsigned Word
            /// </summary>
            UnsignedWord = 3,
            /// <summary>
            /// Hex Word
            /// </summary>
            HexWord = 4,
            /// <summary>
            /// BCD Word
            /// </summary>
            BCDWord = 5,
            /// <summary>
            /// Signed DWord
            /// </summary>
            SignedDWord = 6,
            /// <summary>
            /// Unsigned DWord
            /// </summary>
            UnsignedDWord = 7,
            /// <summary>
            /// Hex DWord
            /// </summary>
            HexDWord = 8,
            /// <summary>
            /// BCD DWord
            /// </summary>
            BCDDWord = 9,
            /// <summary>
            /// Float
            /// </summary>
            Float = 10,
            /// <summary>
            /// Real
            /// </summary>
            Real = 11,
            /// <summary>
            /// String
            /// </summary>
            Str = 12,
            /// <summary>
            /// Signed Byte
            /// </summary>
            SignedByte = 13,
            /// <summary>
            /// Unsigned Byte
            /// </summary>
            UnsignedByte = 14,
            /// <summary>
            /// Hex Byte
            /// </summary>
            HexByte = 15,
            /// <summary>
            /// BCD Byte
            /// </summary>
            BCDByte = 16,
            /// <summary>
            /// Time
            /// </summary>
            TIME = 17,
            /// <summary>
            /// TOD
            /// </summary>
            TIME_OF_DAY = 18,
            /// <summary>
            /// Date
            /// </summary>
            DATE = 19,
            /// <summary>
            /// Date and Time
            /// </summary>
            DATE_AND_TIME = 20,
            /// <summary>
            /// BOOL
            /// </summary>
            BOOL = 0x0201,
            /// <summary>
            /// Symbol Sheet Variable
            /// </summary>
            SymbolSheet = unchecked((short)0x9000),
            /// <summary>
            /// Group Variable
            /// </summary>
            Group = unchecked((short)0x8000)
        };

        /// <summary>
        /// Log Level
        /// </summary>
        /// <remarks>
        /// <seealso cref="EasyBackupDataReadLOG"/>
        /// </remarks>
        public enum eEASY_LogLevel : byte
        {
            /// <summary>
            /// App Message2
            /// </summary>
            AppMessage2 = 0x80,
            /// <summary>
            /// App Message1
            /// </summary>
            AppMessage1 = 0x40,
            /// <summary>
            /// App Warning
            /// </summary>
            AppWarning = 0x20,
            /// <summary>
            /// App End
            /// </summary>
            AppEnd = 0x10,
            /// <summary>
            /// App Start
            /// </summary>
            AppStart = 0x08,
            /// <summary>
            /// App Error
            /// </summary>
            AppError = 0x04,
            /// <summary>
            /// System Error
            /// </summary>
            SysError = 0x02,
            /// <summary>
            /// System Message
            /// </summary>
            SysMessage = 0x01
        };

        /// <summary>
        /// Backup Data Kind
        /// </summary>
        /// <remarks>
        /// <seealso cref="EasyBackupDataReadEx"/>
        /// </remarks>
        public enum eEASY_BackupDataType : short
        {
            /// <summary>
            /// Filing
            /// </summary>
            FILING = 1,
            /// <summary>
            /// Log
            /// </summary>
            LOG = 2,
            /// <summary>
            /// Trend
            /// </summary>
            TREND = 3,
            /// <summary>
            /// Sampling
            /// </summary>
            SAMPLING = 4,
            /// <summary>
            /// Alarm Log
            /// </summary>
            ALARMLOG = 7,
            /// <summary>
            /// Alarm History
            /// </summary>
            ALARMHISTRY = 6,
            /// <summary>
            /// Alarm Block1
            /// </summary>
            ALARMBLOCK1 = 5,
            /// <summary>
            /// Alarm Block2
            /// </summary>
            ALARMBLOCK2 = 6,
            /// <summary>
            /// Alarm Block3
            /// </summary>
            ALARMBLOCK3 = 7,
            /// <summary>
            /// Alarm Block4
            /// </summary>
            ALARMBLOCK4 = 8,
            /// <summary>
            /// Alarm Block5
            /// </summary>
            ALARMBLOCK5 = 9,
            /// <summary>
            /// Alarm Block6
            /// </summary>
            ALARMBLOCK6 = 10,
            /// <summary>
            /// Alarm Block7
            /// </summary>
            ALARMBLOCK7 = 11,
            /// <summary>
            /// Alarm Block8
            /// </summary>
            ALARMBLOCK8 = 12,
            /// <summary>
            /// Sampling With Group Specification
            /// </summary>
            SAMPLING_With_Group = unchecked((short)0x8002)
        };

        /// <summary>
        /// Save Mode
        /// </summary>
        /// <remarks>
        /// <seealso cref="EasyBackupDataReadEx"/>
        /// </remarks>
        public enum eEASY_BackupData_SaveMode : short
        {
            /// <summary>
            /// Rewrite
            /// </summary>
            SaveMode_Rewrite = 0,
            /// <summary>
            /// Append
            /// </summary>
            SaveMode_Append = 1
        };

        /// <summary>
        /// Queuing Status
        /// </summary>
        enum eQueingStatus : byte
        {
            /// <summary>
            /// Initial Status
            /// </summary>
            InitialStatus = 0,
            /// <summary>
            /// Queing Set
            /// </summary>
            ReadQuing = 1,
            /// <summary>
            /// Executed
            /// </summary>
            AfterExecuted = 2,
        };
        #endregion

        #region Class (SymbolInformation,QueuingStatusCard,QueuingTblCell)
        /// <summary>Custor Data ExchangeClass</summary>
        /// <include file='include/Summary.xml' path='doc/Member[@name="SymbolInformation"]/*'/>
        public struct SymbolInformation
        {
            /// <summary>Device Kind</summary>
            public short m_wAppKind;
            /// <summary>Symbol count</summary>
            public short m_wDataCount;
            /// <summary>Data size of Symbol</summary>
            public int m_dwSizeOf;
            /// <summary>Character string of Symbol name</summary>
            public string m_sSymbolName;
            /// <summary>Character string of Symbol address</summary>
            public string m_sDeviceAddress;
        };

        /// <summary>Multi Para Data Class</summary>
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyObject"]/*'/>
        public class EasyObject
        {
            /// <summary>
            /// Holds whatever value the caller supplies, and may be null when the parameterless
            /// constructor is used. It is passed unchanged to the object-based overloads.
            /// </summary>
            private object m_obData;
            /// <include file='include/Summary.xml' path='doc/Member[@name="EasyObject.New(Object)"]/*'/>
            public EasyObject(object in_Object)
            {
                m_obData = in_Object;
            }
            /// <include file='include/Summary.xml' path='doc/Member[@name="EasyObject.New()"]/*'/>
            public EasyObject()
            {
            }
            /// <include file='include/Summary.xml' path='doc/Member[@name="EasyObject.SetObject"]/*'/>
            public void SetObject(object in_Object)
            {
                m_obData = in_Object;
            }
            /// <include file='include/Summary.xml' path='doc/Member[@name="EasyObject.GetObject"]/*'/>
            public object GetObject()
            {
                return (m_obData);
            }
            /// <include file='include/Summary.xml' path='doc/Member[@name="EasyObject.GetStringData"]/*'/>
            public string GetStringData()
            {
                // Returns null both when the stored value is null and when it is not a string.
                // Callers cannot tell the two cases apart.
                string sData = null;
                try
                {
                    // The explicit cast throws InvalidCastException for non-string values, and the
                    // catch below turns that into null.
                    sData = (string)m_obData;
                }
                catch (Exception)
                {
                    sData = null;
                }
                return (sData);
            }
            /// <include file='include/Summary.xml' path='doc/Member[@name="EasyObject.GetArray"]/*'/>
            public System.Array GetArray()
            {
                // Same contract as GetStringData: any non-array value, or null, gives null and no
                // exception.
                System.Array ary = null;
                try
                {
                    ary = (System.Array)m_obData;
                }
                catch (Exception)
                {
                    ary = null;
                }
                return (ary);
            }
        }

        /// <summary>
        /// Per-handle queuing state: the current status plus the list of queued cells added during
        /// the session.
        /// </summary>
        class QueuingStatusCard
        {
            public eQueingStatus STATUS;
            /// <summary>
            /// Holds QueuingTblCell entries. It is created empty in QueuingStart.
            /// </summary>
            public ArrayList CellArray;
        }

        /// <summary>
        /// One queued data item: its kind, its size, a pointer to its data, and a GC handle stored
        /// as an IntPtr.
        /// </summary>
        class QueuingTblCell
        {
            public eD_KIND DataKind;
            public int DataSize;
            public IntPtr DataPtr;
            public IntPtr GcHndl;
        }
        #endregion

        #region Structure
        /// <summary>
        /// Cf Card Directory
        /// </summary>
        /// <remarks>
        /// <seealso cref="EasyGetListInCfCard"/>
        /// </remarks>
        [StructLayout(LayoutKind.Sequential,CharSet=CharSet.Ansi)]
        public struct EasyDirInfo
        {
            /// <summary>
            /// Filename
            /// </summary>
            [ MarshalAs( UnmanagedType.ByValArray, SizeConst = 9 )]
            public byte[] bFileName;
            /// <summary>
            /// Extension
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public byte[] bExt;
            /// <summary>
            /// Dummy Area
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
            public byte[] bDummy;
            /// <summary>
            /// File size
            /// </summary>
            /// <remarks>
            /// Unit: Byte
            /// </remarks>
            public System.UInt32 dwFileSize;
            /// <summary>
            /// Timestamp
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 9)]
            public byte[] bFileTimeStamp;
            /// <summary>
            /// Dummy Area
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
            public byte[] bDummy2;
        };

        /// <summary>
        /// Native layout for recursive listing entries. Field order and SizeConst values must match
        /// the native structure. With sequential layout the offsets are name 0, extension 9, dummy
        /// 13, size 16, timestamp 20, folder 29 and padding 290, for a total of 292 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        public struct EasyRecursiveDirInfo
        {
            /// <summary>
            /// Filename
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 9)]
            public byte[] bFileName;
            /// <summary>
            /// Extension
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public byte[] bExt;
            /// <summary>
            /// Dummy Area
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
            public byte[] bDummy;
            /// <summary>
            /// File size
            /// </summary>
            public System.UInt32 dwFileSize;
            /// <summary>
            /// Timestamp
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 9)]
            public byte[] bFileTimeStamp;
            /// <summary>
            /// Folder name that file exists
            /// </summary>
            /// <remarks>
            /// It becomes set for the end of 1 Byte in Null-Code.
            /// </remarks>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 261)]
            public byte[] bFolderName;
            /// <summary>
            /// Dummy field
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            public byte[] bDummy2;
        };
        #endregion

        #region Functions
        /// <include file='include/Summary.xml' path='doc/Member[@name="WriteDeviceVariant(String,String,Object,Int16)"]/*' />
        public static int WriteDeviceVariant(string sNodeName, string sDeviceName, EasyObject pwData, System.Int16 wCount, System.Int16 wAppKind)
        {
            // Unwraps the EasyObject and forwards to the object-based overload. A null pwData
            // throws NullReferenceException here, before any device access.
            return (WriteDeviceVariant(sNodeName, sDeviceName, pwData.GetObject(), wCount, wAppKind));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="WriteDeviceVariantD(String,String,Object,Int16)"]/*' />
        public static int WriteDeviceVariantD(string sNodeName, string sDeviceName, EasyObject pwData, System.Int16 wCount, System.Int16 wAppKind)
        {
            // Same unwrapping as WriteDeviceVariant, forwarding to the D overload. A null pwData
            // throws here.
            return (WriteDeviceVariantD(sNodeName, sDeviceName, pwData.GetObject(), wCount, wAppKind));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyBackupDataRead(String,String,Int16)"]/*'/>
        public static int EasyBackupDataReadEx(string sSaveFileName, string sNodeName, System.Int16 iBackupDataType, System.Int16 iSaveMode)
        {
            // Short form of the read: both trailing arguments default to 0.
            return (EasyBackupDataReadEx(sSaveFileName, sNodeName, iBackupDataType, iSaveMode, 0, 0));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyBackupDataRead(String,String,Int16,Int32)"]/*' />
        public static int EasyBackupDataReadEx(string sSaveFileName, string sNodeName, System.Int16 iBackupDataType, System.Int16 iSaveMode, System.Int32 iNumber)
        {
            // Adds iNumber but still passes 0 for the last argument.
            return (EasyBackupDataReadEx(sSaveFileName, sNodeName, iBackupDataType, iSaveMode, iNumber, 0));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyLoadNetworkProject"]/*'/>
        public static int EasyLoadNetworkProject(string sDBName)
        {
            // Loads the project with the second argument fixed at 1.
            return (EasyLoadNetworkProject(sDBName, 1));
        }

        /// <include file='include/Summary.xml' path='doc/Member[@name="WriteDeviceVariantM"]/*' />
        public static int WriteDeviceVariantM(IntPtr hProServer, string sNodeName, string sDeviceName, EasyObject pwData, System.Int16 wCount, System.Int16 wAppKind)
        {
            // Per-server form of the EasyObject overload. The handle is passed through unchanged.
            return (WriteDeviceVariantM(hProServer, sNodeName, sDeviceName, pwData.GetObject(), wCount, wAppKind));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="WriteDeviceVariantDM"]/*' />
        public static int WriteDeviceVariantDM(IntPtr hProServer, string sNodeName, string sDeviceName, EasyObject pwData, System.Int16 wCount, System.Int16 wAppKind)
        {
            return (WriteDeviceVariantDM(hProServer, sNodeName, sDeviceName, pwData.GetObject(), wCount, wAppKind));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyBackupDataReadM"]/*'/>
        public static int EasyBackupDataReadExM(IntPtr hProServer, string sSaveFileName, string sNodeName, System.Int16 iBackupDataType, System.Int16 iSaveMode)
        {
            // Per-server form, with the trailing arguments defaulting to 0 as in
            // EasyBackupDataReadEx.
            return (EasyBackupDataReadExM(hProServer, sSaveFileName, sNodeName, iBackupDataType, iSaveMode, 0, 0));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyBackupDataReadM2"]/*'/>
        public static int EasyBackupDataReadExM(IntPtr hProServer, string sSaveFileName, string sNodeName, System.Int16 iBackupDataType, System.Int16 iSaveMode, System.Int32 iNumber)
        {
            // Passes iNumber and 0 for the last argument, matching the handle-free overload.
            return (EasyBackupDataReadExM(hProServer, sSaveFileName, sNodeName, iBackupDataType, iSaveMode, iNumber, 0));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyLoadNetworkProjectM"]/*'/>
        public static int EasyLoadNetworkProjectM(IntPtr hProServer, string sDBName)
        {
            // Uses the same fixed second argument of 1 as EasyLoadNetworkProject.
            return (EasyLoadNetworkProjectM(hProServer, sDBName, 1));
        }

        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyGetCfFreeSpace(sNodeName,oiUnallocated)"]/*'/>
        public static int EasyGetCfFreeSpace(string sNodeName, out int oiUnallocated)
        {
            // The high part of the free space is read and then discarded, so oiUnallocated carries
            // only the low 32 bits. Cards with more space than that report a truncated value; use
            // the Ex form to get both halves.
            int oiUnallocatedH = 0;
            return (EasyGetCfFreeSpaceEx(sNodeName, out oiUnallocated, out oiUnallocatedH));
        }

        /// <include file='include/Summary.xml' path='doc/Member[@name="WriteSymbolVariant"]/*'/>
        public static int WriteSymbolVariant(string sNodeName, string sSymbolName, EasyObject poData)
        {
            // Unwraps poData for the symbol write. A null poData throws NullReferenceException.
            return (WriteSymbolVariant(sNodeName, sSymbolName, poData.GetObject()));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="WriteSymbolVariantD"]/*'/>
        public static int WriteSymbolVariantD(string sNodeName, string sSymbolName, EasyObject poData)
        {
            // Same as WriteSymbolVariant, but calls the D overload.
            return (WriteSymbolVariantD(sNodeName, sSymbolName, poData.GetObject()));
        }

        /// <include file='include/Summary.xml' path='doc/Member[@name="WriteSymbolVariantM"]/*'/>
        public static int WriteSymbolVariantM(IntPtr hProServer, string sNodeName, string sSymbolName, EasyObject poData)
        {
            // Per-server symbol write; unwrapping and null behaviour are the same as
            // WriteSymbolVariant.
            return (WriteSymbolVariantM(hProServer, sNodeName, sSymbolName, poData.GetObject()));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="WriteSymbolVariantDM"]/*'/>
        public static int WriteSymbolVariantDM(IntPtr hProServer, string sNodeName, string sSymbolName, EasyObject poData)
        {
            // Per-server D symbol write; unwrapping and null behaviour are the same.
            return (WriteSymbolVariantDM(hProServer, sNodeName, sSymbolName, poData.GetObject()));
        }

        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyGetSdFreeSpace(sNodeName,oiUnallocated)"]/*'/>
        public static int EasyGetSdFreeSpace(string sNodeName, out int oiUnallocated)
        {
            // The SD call uses the CF free-space routine, so SD and CF results come from the same
            // native call, and only the low 32 bits are kept.
            int oiUnallocatedH = 0;
            return (EasyGetCfFreeSpaceEx(sNodeName, out oiUnallocated, out oiUnallocatedH));
        }

        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyGetListInSdCard(1)"]/*'/>
        public static int EasyGetListInSdCard(string sNodeName, string sDirectory, out int oiCount, string sSaveFileName)
        {
            // The SD listing forwards to the CF listing with the same arguments.
            return (EasyGetListInCfCard(sNodeName, sDirectory, out oiCount, sSaveFileName));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyFileDeleteInSdCard"]/*'/>
        public static int EasyFileDeleteInSdCard(string sNodeName, string sFolderName, string sFileName)
        {
            // The SD delete forwards to the CF delete.
            return (EasyFileDeleteInCfCard(sNodeName, sFolderName, sFileName));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyFileReadInSdCard"]/*'/>
        public static int EasyFileReadInSdCard(string sNodeName, string sFolderName, string sFileName, string sWriteFileName, out int odwFileSize)
        {
            // The SD read forwards to the CF read. odwFileSize is set by that call.
            return (EasyFileReadInCfCard(sNodeName, sFolderName, sFileName, sWriteFileName, out odwFileSize));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyFileWriteInSdCard"]/*'/>
        public static int EasyFileWriteInSdCard(string sNodeName, string sReadFileName, string sFolderName, string sFileName)
        {
            // The SD write forwards to the CF write. Argument order is read file first, then
            // folder and file name.
            return (EasyFileWriteInCfCard(sNodeName, sReadFileName, sFolderName, sFileName));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyFileRenameInSdCard"]/*'/>
        public static int EasyFileRenameInSdCard(string sNodeName, string sFolderName, string sFileName, string sFileRename)
        {
            // The SD rename forwards to the CF rename.
            return (EasyFileRenameInCfCard(sNodeName, sFolderName, sFileName, sFileRename));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyGetSdFreeSpaceEx(sNodeName,oiUnallocatedL,oiUnallocatedH)"]/*'/>
        public static int EasyGetSdFreeSpaceEx(string sNodeName, out int oiUnallocatedL, out int oiUnallocatedH)
        {
            // Returns both halves of the free space from the CF routine, low part first.
            return (EasyGetCfFreeSpaceEx(sNodeName, out oiUnallocatedL, out oiUnallocatedH));
        }
        /// <include file='include/Summary.xml' path='doc/Member[@name="EasyGetListRecursivelyInSdCard(1)"]/*'/>
        public static int EasyGetListRecursivelyInSdCard(string sNodeName, string sDirectory, out int oiCount, string sSaveFileName)
        {
            // The SD recursive listing forwards to the CF recursive listing.
            return (EasyGetListRecursivelyInCfCard(sNodeName, sDirectory, out oiCount, sSaveFileName));
        }
        #endregion

        #region Queueing Functions
        /// <summary>
        /// Maps each server handle (or COMMON_HANDLE_NO) to its QueuingStatusCard. Every read and
        /// write of the table locks the table object itself, so any new code that touches it must
        /// take the same lock.
        /// </summary>
        private static Hashtable m_pQueuingTable = new Hashtable();

        /// <summary>
        /// Returns the status as a raw byte, to be compared with casts of eQueingStatus. An unknown
        /// handle yields InitialStatus rather than an error, so "never started" and "ended" look
        /// the same to callers.
        /// </summary>
        static byte QueuingCheck(IntPtr hProServer)
        {
            byte retByte;

            // Takes the same lock as QueuingStart, so the lookup and the cast see a consistent
            // entry.
            Monitor.Enter(m_pQueuingTable);

            if (m_pQueuingTable.ContainsKey(hProServer))
            {
                // The stored value is always a QueuingStatusCard, because QueuingStart only ever
                // inserts that type.
                retByte = (byte)((QueuingStatusCard)m_pQueuingTable[hProServer]).STATUS;
            }
            else
            {
                retByte = (byte)eQueingStatus.InitialStatus;
            }

            Monitor.Exit(m_pQueuingTable);

            return (retByte);
        }

        /// <summary>
        /// Convenience overload that checks the session for the common handle.
        /// </summary>
        static byte QueuingCheck()
        {
            return (QueuingCheck(COMMON_HANDLE_NO));
        }

        /// <summary>
        /// Starts a fresh queuing session for the handle. Any existing session, whatever its
        /// status, is ended first, so the new card always starts empty with status ReadQuing.
        /// </summary>
        static void QueuingStart(IntPtr hProServer)
        {
            byte chkStatus;

            chkStatus = QueuingCheck(hProServer);

            // A handle with no table entry reports InitialStatus, so this loop runs only while an
            // entry exists.
            if (chkStatus != (byte)eQueingStatus.InitialStatus)
            {
                // The loop ends only when QueuingCheck returns InitialStatus again. That relies on
                // QueuingEnd removing the handle's entry; if QueuingEnd leaves it in place, this
                // never returns.
                do
                {
                    if (chkStatus == (byte)eQueingStatus.ReadQuing)
                    {
                        QueuingEnd(hProServer);
                    }
                    else
                    {
                        QueuingEnd(hProServer);
                    }
                    // The status is read again after each QueuingEnd, because another thread may
                    // have changed the entry between the calls.
                    chkStatus = QueuingCheck(hProServer);
                }
                while (chkStatus != (byte)eQueingStatus.InitialStatus);
            }

            // The card is built outside the lock. Only the table insertion needs to be serialised.
            QueuingStatusCard exQueuingStatusCard = new QueuingStatusCard();
            exQueuingStatusCard.CellArray = new ArrayList();
            exQueuingStatusCard.STATUS = eQueingStatus.ReadQuing;
            Monitor.Enter(m_pQueuingTable);

            // Hashtable.Add throws ArgumentException if the key already exists. The check above
            // and this insertion happen under separate locks, so the handle must not be started
            // from two threads at once.
            m_pQueuingTable.Add(hProServer, exQueuingStatusCard);

            Monitor.Exit(m_pQueuingTable);
        }

        /// <summary>
        /// Starts a session on the common handle; any existing one is ended first, as in
        /// QueuingStart(IntPtr).
        /// </summary>
        static void QueuingStart()
        {
            QueuingStart(COMMON_HANDLE_NO);
        }

        /// <summary>
        /// Ends the common-handle session without cancelling any queued access in the module.
        /// </summary>
        static void QueuingEnd()
        {
            QueuingEnd(COMMON_HANDLE_NO);
        }

        /// <summary>
        /// Cancels queued access in the module first. The local session is ended only when the
        /// cancel call returns 0; on any other result the table entry and its cells stay in place.
        /// </summary>
        static void QueingDelete(IntPtr hProServer)
        {
            int iRet;

            // The common handle has no server handle to pass, so it uses the handle-free cancel
            // call. Every other handle uses the per-server variant.
            if (hProServer == COMMON_HANDLE_NO)
            {
                iRet = Module1.CancelQueuingAccess();
            }
            else
            {
                iRet = Module1.CancelQueuingAccessM(hProServer);
            }

            if (iRet == 0)
            {
                QueuingEnd(hProServer);
            }
        }

        /// <summary>
        /// Behaves the same as QueingDelete(COMMON_HANDLE_NO), but calls the handle-free cancel
        /// directly.
        /// </summary>
        static void QueingDelete()
        {
            if (Module1.CancelQueuingAccess() == 0)
            {
                QueuingEnd(COMMON_HANDLE_NO);
            }
        }
        #endregion
    }
}
