/*
 * Declares a managed wrapper for a COM RFID reader component, together with the enums its methods
 * take and return. RfidClass is marked ComImport with a fixed Guid, so constructing it asks COM to
 * create the registered object with that class id. Each extern method has no managed body, and the
 * runtime forwards the call to that COM object. Strings cross the boundary as BSTRs, and object
 * parameters and results cross as VARIANTs. The enums travel as plain 32-bit integers, so their
 * numeric values are part of the contract with the component.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace AlreDex
{
    /// <summary>
    /// FCanCreate marks the class as creatable in its type library. ClassInterfaceType.None stops
    /// the runtime from generating a class interface, so callers reach these members only through
    /// the implemented interfaces, and each member must match its declaration there.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("8C3D352C-80A2-44C0-AEDD-3A42401AD353")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    public class RfidClass : IRfid, Rfid
    {

        /// <summary>
        /// InternalCall on an extern method means there is no IL body; the runtime dispatches the
        /// call to the COM object. DispId 1 is the member id a late-bound IDispatch caller uses.
        /// Every member below follows this pattern, and each DispId must equal the id the component
        /// exposes for that member, or late-bound calls reach the wrong method.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern bool Open([MarshalAs(UnmanagedType.BStr)] string deviceName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern bool Close();

        /// <summary>
        /// The result is converted from a VARIANT into a managed object, so callers must check its
        /// runtime type before casting. An array inside the VARIANT arrives as a managed array.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ReadTagId();

        /// <summary>
        /// startPos and dataLength are passed through unchanged as 32-bit integers. The wrapper
        /// does no range checking, so any bounds on the bank are enforced only by the component.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ReadTagData([MarshalAs(UnmanagedType.BStr)] string tagId, MemoryBank bank, int startPos, int dataLength);

        /// <summary>
        /// writeData is marshaled as a VARIANT, so a managed string becomes a BSTR variant and a
        /// byte[] becomes a byte SAFEARRAY variant before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern bool WriteTagData([MarshalAs(UnmanagedType.BStr)] string tagId, MemoryBank bank, int startPos, [MarshalAs(UnmanagedType.Struct)] object writeData);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern bool FlushTagData([MarshalAs(UnmanagedType.BStr)] string tagId);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern bool LockTagData([MarshalAs(UnmanagedType.BStr)] string tagId, MemoryBank bank, int blockPos, int blockLength);

        /// <summary>
        /// Like the other object-returning members, this hands back whatever the component packs
        /// into the VARIANT; the wrapper performs no decoding.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetTagDataLocked([MarshalAs(UnmanagedType.BStr)] string tagId, MemoryBank bank);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetSupportedDeviceActions();

        /// <summary>
        /// Both action and value are sent as BSTR text, and the wrapper interprets neither of them.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern bool DoAction([MarshalAs(UnmanagedType.BStr)] string action, [MarshalAs(UnmanagedType.BStr)] string value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAirProtocol([MarshalAs(UnmanagedType.BStr)] string tagId);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetTagProtocol([MarshalAs(UnmanagedType.BStr)] string tagId);

        /// <summary>
        /// The block size and block count come back as raw ints. Nothing here relates them to the
        /// startPos or dataLength that ReadTagData accepts.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern int GetBlockSize([MarshalAs(UnmanagedType.BStr)] string tagId, MemoryBank bank);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern int GetNumberOfBlocks([MarshalAs(UnmanagedType.BStr)] string tagId, MemoryBank bank);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern bool EnableProtocol([MarshalAs(UnmanagedType.BStr)] string protocol, bool enable);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern bool IsProtocolEnabled([MarshalAs(UnmanagedType.BStr)] string protocol);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetAntennas();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern bool SetActiveAntenna([MarshalAs(UnmanagedType.BStr)] string antennaName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetActiveAntenna();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetInstalledDevices();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetSupportedProtocols();

        /// <summary>
        /// The status is returned as a raw int, because no enum is declared for it here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        public virtual extern int GetStatus();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        public virtual extern bool GetAutoFlush();

        /// <summary>
        /// By default, COM interop marshals bool parameters and bool results as VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        public virtual extern bool SetAutoFlush(bool enable);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDeviceName();

        /// <summary>
        /// The component's integer is converted to TagIdFormat without validation. An out-of-range
        /// value still yields an enum value that matches none of the declared members.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        public virtual extern TagIdFormat GetTagIdFormat();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        public virtual extern bool SetTagIdFormat(TagIdFormat format);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(29)]
        public virtual extern UserDataFormat GetUserDataFormat();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(30)]
        public virtual extern bool SetUserDataFormat(UserDataFormat format);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(31)]
        public virtual extern TagDataMode GetTagDataMode();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern bool SetTagDataMode(TagDataMode mode);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(33)]
        public virtual extern bool CheckTagId([MarshalAs(UnmanagedType.BStr)] string tatId);

        /// <summary>
        /// accessPassword and newTagId are passed as BSTR text, and the wrapper applies no
        /// formatting to them.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(34)]
        public virtual extern bool WriteTagId([MarshalAs(UnmanagedType.BStr)] string tagId, [MarshalAs(UnmanagedType.BStr)] string accessPassword, [MarshalAs(UnmanagedType.BStr)] string newTagId);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(35)]
        public virtual extern bool WriteTagDataWithPassword([MarshalAs(UnmanagedType.BStr)] string tagId, [MarshalAs(UnmanagedType.BStr)] string accessPassword, MemoryBank bank, int startPos, [MarshalAs(UnmanagedType.Struct)] object writeData);

        /// <summary>
        /// isPermanent is an ordinary bool and is marshaled the same way as the other bool
        /// parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(36)]
        public virtual extern bool LockTagDataWithPassword([MarshalAs(UnmanagedType.BStr)] string tagId, [MarshalAs(UnmanagedType.BStr)] string accessPassword, MemoryBank bank, bool isPermanent);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(37)]
        public virtual extern bool KillTag([MarshalAs(UnmanagedType.BStr)] string tagId, [MarshalAs(UnmanagedType.BStr)] string killPassword);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(38)]
        public virtual extern bool UnlockTagDataWithPassword([MarshalAs(UnmanagedType.BStr)] string tagId, [MarshalAs(UnmanagedType.BStr)] string accessPassword, MemoryBank bank);

        /// <summary>
        /// The timeout is a plain int. This wrapper defines no unit for it and places no limit on
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(39)]
        public virtual extern int GetTimeout(TimeoutType TimeoutType);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(40)]
        public virtual extern bool SetTimeout(TimeoutType TimeoutType, int timeout);

        /// <summary>
        /// Both the command and the reply are VARIANTs, so the caller chooses the payload type and
        /// must inspect the type of the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(41)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object SendRecvCommand([MarshalAs(UnmanagedType.Struct)] object command);
    }

    /// <summary>
    /// SetTagDataMode sends these values as 32-bit integers, and GetTagDataMode returns them the
    /// same way. Renumbering a member would change what the component receives.
    /// </summary>
    public enum TagDataMode : int
    {

        Normal = 0,

        ReverseTagId = 1,

        ReverseTagUserData = 2,
    }

    /// <summary>
    /// The values 0 and 1 are exchanged with the component through GetTagIdFormat and
    /// SetTagIdFormat, so they must keep these numbers.
    /// </summary>
    public enum TagIdFormat : int
    {

        btfHexString = 0,

        btfHexArray = 1,
    }

    /// <summary>
    /// GetTimeout and SetTimeout use this value to select which timeout they read or write, and it
    /// is passed as an int.
    /// </summary>
    public enum TimeoutType : int
    {

        btoReadTagIdTimeout = 0,

        btoCommonTimeout = 1,
    }

    /// <summary>
    /// GetUserDataFormat and SetUserDataFormat exchange these three values as integers 0 to 2. Any
    /// other integer arriving from the component still casts to this type.
    /// </summary>
    public enum UserDataFormat : int
    {

        bufTextString = 0,

        bufHexString = 1,

        bufByteArray = 2,
    }
}
