/*
 * Exposes the native I8120.dll interface to .NET through P/Invoke declarations, with its integer
 * status codes as constants and its two record layouts as structs. Each call names a card by a
 * byte slot number, and all calls except the version query return an int status to compare against
 * the error constants. Results come back through out or ref parameters or through arrays the
 * caller allocates. ConfigStruct feeds I8120_Config and PacketStruct is exchanged by I8120_SendMsg
 * and I8120_ReceiveMsg, while the WithoutStruct variants take the same values as separate
 * parameters.
 */
using System;
using System.Runtime.InteropServices;
namespace I8120net_PAC
{
    public class I8120
    {

        public const byte CAN_COMM_CMD_FROM_I8120 = 0xd1;

        /**** error code list ****/
        public const int I8120_NoError = 0;
        public const int I8120_SlotNumberError = 3;    /* slot should be 0~255  */
        public const int I8120_InitError = 7;    /* not init                */
        public const int I8120_SoftBufferIsEmpty = 21;   /* rx buffer is empty      */
        public const int I8120_SoftBufferIsFull = 22;   /* rx buffer is full       */
        public const int I8120_TimeOut = 23;   /* time out                */
        public const int I8120_SetCyclicMsgFailure = 24;   /* set cyclic msg failure  */
        public const int I8120_DpramOverRange = 25;   /* dpram address over range */
        public const int I8120_NoDpramCmd = 26;   /* no dpram command        */
        public const int I8120_ModeError = 27;   /* msg mode is 0 or 1      */
        public const int I8120_NoFileInside = 30;   /* there is no file inside */
        public const int I8120_DownloadFailure = 31;   /* download file failure   */
        public const int I8120_EEPROMDamage = 32;   /* EERPOM is damage        */
        public const int I8120_NotEnoughSpace = 33;   /* EEPROM  not enough space */
        public const int I8120_StillDownloading = 34;   /* still downloading       */
        public const int I8120_BoardModeError = 35;   /* board mode is 186       */
        public const int I8120_SetDateTimeFailure = 36;   /* Set Date Time Failure   */
        /// <summary>
        /// Codes 40 to 43 carry no description in this list, so match them by value against the int
        /// a call returns.
        /// </summary>
        public const int I8120_SlotNotConfig = 40;
        public const int I8120_SlotNotInit = 41;
        public const int I8120_ReplyError = 42;
        public const int I8120_WaitForReply = 43;



        /// <summary>
        /// Returns a UInt16 rather than a status code, so its result must not be compared with the
        /// error constants above.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern UInt16 I8120_GetDllVersion();

        [DllImport("I8120.dll")]
        public static extern int I8120_AdjustDateTime(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_Reset(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_Init(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_HardwareReset(byte SlotNo);

        /// <summary>
        /// Mode is written by the native side; status 35 in the list above is the code that names
        /// 186 board mode.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_Check186Mode(byte SlotNo, out byte Mode);

        [DllImport("I8120.dll")]
        public static extern int I8120_Status(byte SlotNo, out byte bStatus);

        /// <summary>
        /// Data is pinned or copied in both directions and must hold at least DataLen bytes. The
        /// Handle written here is the value later passed to the Delete, Enable, Disable and
        /// CheckCyclicTxRestMsg calls for this slot.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_AddCyclicTxMsg(byte SlotNo, byte Mode, UInt32 MsgID, byte RTR, byte DataLen, [In, Out] byte[] Data, UInt32 TimePeriod, UInt32 TransmitTimes, out byte Handle);

        [DllImport("I8120.dll")]
        public static extern int I8120_DeleteCyclicTxMsg(byte SlotNo, byte Handle);

        [DllImport("I8120.dll")]
        public static extern int I8120_EnableCyclicTxMsg(byte SlotNo, byte Handle);

        [DllImport("I8120.dll")]
        public static extern int I8120_DisableCyclicTxMsg(byte SlotNo, byte Handle);

        /// <summary>
        /// RestCount is written through the out parameter and only holds a result when the call
        /// returns I8120_NoError.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_CheckCyclicTxRestMsg(byte SlotNo, byte Handle, out UInt32 RestCount);

        [DllImport("I8120.dll")]
        public static extern int I8120_OutputByte(byte SlotNo, UInt16 wOffset, byte bValue);

        [DllImport("I8120.dll")]
        public static extern int I8120_InputByte(byte SlotNo, UInt16 wOffset, out byte GetData);

        [DllImport("I8120.dll")]
        public static extern int I8120_IsTxTimeout(byte SlotNo, out byte Status);

        [DllImport("I8120.dll")]
        public static extern int I8120_SetSystemMsg(byte SlotNo, byte Mode);

        [DllImport("I8120.dll")]
        public static extern int I8120_EnableSJA1000(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_DisableSJA1000(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_RestoreI8120(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_RunUserProgram(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_EndUserProgram(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_ClearSoftBuffer(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_ClearBufferStatus(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_ClearTxSoftBuffer(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_ClearRxSoftBuffer(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_ClearDataOverrun(byte SlotNo);

        /// <summary>
        /// Both arrays in the struct are marshaled as fixed 4-byte blocks, so allocate AccCode and
        /// AccMask as new byte[4] before the call.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_Config(byte SlotNo, ref ConfigStruct CanConfig);

        /// <summary>
        /// Takes the acceptance code and mask as single UInt32 values where ConfigStruct holds them
        /// as 4-byte arrays.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_ConfigWithoutStruct(byte SlotNo, UInt32 AccCode, UInt32 AccMask, byte BaudRate, byte BT0, byte BT1);

        [DllImport("I8120.dll")]
        public static extern int I8120_RxMsgCount(byte SlotNo, out UInt16 RxMsgCnt);

        /// <summary>
        /// PacketStruct is passed by reference, so allocate its data field as new byte[8] before
        /// the call to match the fixed 8-byte block the marshaler copies back.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_ReceiveMsg(byte SlotNo, ref PacketStruct CanPacket);

        /// <summary>
        /// The caller supplies Data with room for the frame; 8 bytes covers a full classic CAN
        /// payload. The timestamp arrives split into UpperTime and LowerTime, whereas PacketStruct
        /// carries it as one Int64.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_ReceiveWithoutStruct(byte SlotNo, out byte Mode, out UInt32 MsgID, out byte RTR, out byte DataLen, [In, Out] byte[] Data, out UInt32 UpperTime, out UInt32 LowerTime);

        [DllImport("I8120.dll")]
        public static extern int I8120_SendMsg(byte SlotNo, ref PacketStruct CanPacket);

        [DllImport("I8120.dll")]
        public static extern int I8120_SendWithoutStruct(byte SlotNo, byte Mode, UInt32 MsgID, byte RTR, byte DataLen, [In, Out] byte[] Data);

        [DllImport("I8120.dll")]
        public static extern int I8120_SJA1000Config(byte SlotNo, UInt32 AccCode, UInt32 AccMask, byte BaudRate, byte BT0, byte BT1);

        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMInttToI8120(byte SlotNo, byte Data);

        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMWriteByte(byte SlotNo, UInt16 Address, byte Data);

        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMWriteWord(byte SlotNo, UInt16 Address, UInt16 Data);

        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMWriteDword(byte SlotNo, UInt16 Address, UInt32 Data);

        /// <summary>
        /// The native side receives only a pointer, so Data must hold at least DataNum bytes.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMWriteMultiByte(byte SlotNo, UInt16 Address, [In, Out] byte[] Data, UInt16 DataNum);

        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMReadByte(byte SlotNo, UInt16 Address, out byte Data);

        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMReadWord(byte SlotNo, UInt16 Address, out UInt16 Data);

        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMReadDword(byte SlotNo, UInt16 Address, out UInt32 Data);

        /// <summary>
        /// Data must be allocated with at least DataNum bytes before the call, because the array is
        /// filled in place.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMReadMultiByte(byte SlotNo, UInt16 Address, [In, Out] byte[] Data, UInt16 DataNum);

        [DllImport("I8120.dll")]
        public static extern int I8120_DPRAMMemset(byte SlotNo, UInt16 Address, byte Data, UInt16 DataNum);

        /// <summary>
        /// The caller allocates Data, and DataNum reports how many of its bytes were filled.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_ReceiveCmd(byte SlotNo, [In, Out] byte[] Data, out UInt16 DataNum);

        [DllImport("I8120.dll")]
        public static extern int I8120_ClearReceiveCmd(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_SendCmd(byte SlotNo, [In, Out] byte[] Data, UInt16 DataNum);

        /// <summary>
        /// Both buffers are caller-allocated: SendLen bytes of SendData are sent, and RecLen
        /// reports how many bytes of RecData were filled.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_SendReceiveCmd(byte SlotNo, byte IsBlock, [In, Out] byte[] SendData, UInt16 SendLen, [In, Out] byte[] RecData, out UInt16 RecLen, UInt16 Timeout);

        /// <summary>
        /// The delegate becomes a native function pointer that stays valid only while the delegate
        /// object is alive, so keep a reference in a field until I8120_RemoveUserISR runs.
        /// </summary>
        [DllImport("I8120.dll")]
        public static extern int I8120_InstallUserISR(byte SlotNo, UserISR UserFuncISR);

        [DllImport("I8120.dll")]
        public static extern int I8120_ReadUserInttType(byte SlotNo, out byte InttType);

        [DllImport("I8120.dll")]
        public static extern int I8120_RemoveUserISR(byte SlotNo);

        [DllImport("I8120.dll")]
        public static extern int I8120_RemoveIrq(byte SlotNo);

    /// <summary>
    /// Takes no arguments and returns nothing, so the handler gets no data from the call itself;
    /// I8120_ReadUserInttType returns a type byte for a given slot.
    /// </summary>
    public delegate void UserISR();
   
}

    /// <summary>
    /// With default sequential layout the fields marshal in declaration order: 4 bytes of AccCode,
    /// 4 of AccMask, then BaudRate, BT0 and BT1, for 11 bytes.
    /// </summary>
    public struct ConfigStruct
    {

        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
        public byte[] AccCode;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
        public byte[] AccMask;
        public byte BaudRate;
        public byte BT0;
        public byte BT1;
    }

    /// <summary>
    /// With default sequential layout and natural alignment, MsgTimeStamps sits at offset 0, mode
    /// at 8, id at 12 after 3 padding bytes, rtr at 16, len at 17 and data at 18 to 25, and the
    /// total is padded to 32.
    /// </summary>
    public struct PacketStruct
    {

        // this should be 8 bytes !!
        public Int64 MsgTimeStamps;

        /// <summary>
        /// Status 27 in the list above describes the message mode as 0 or 1.
        /// </summary>
        public byte mode;
        public UInt32 id;
        public byte rtr;
        public byte len;
        /// <summary>
        /// Marshaled as exactly 8 bytes inline; len gives how many of them belong to the frame.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 8)]
        public byte[] data;
    }
}
