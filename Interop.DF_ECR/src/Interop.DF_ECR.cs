/*
 * Describes a COM cash-register driver to the .NET runtime so managed code can call it. It
 * declares enums for models, drawers and displays, fixed-layout setup structs that cross the COM
 * boundary by value, and imported interfaces and coclasses whose extern members the runtime
 * forwards to the COM object. A caller fills an ECRSetUp with a model and its detail blocks and
 * passes it by reference to set_ECR_Setup. It then reads state back through properties, prints
 * through Print_Bill and receives notifications as events on MainClass. ItemsQueueClass is a
 * separate object that exposes its queue as a VBA Collection.
 */
namespace DF_ECR
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;
    using VBA;
    
    
    /// <summary>
    /// Drawer numbers start at 1 and there is no zero member, so default(Drawers), which is 0,
    /// names no drawer. Open_Drawer sends Drawer1 when the argument is omitted.
    /// </summary>
    [Guid("3044D6CA-CD76-4D43-AEAC-6EE42859A88F")]
    public enum Drawers
    {
        
        Drawer1 = 1,
        
        Drawer2 = 2,
        
        Drawer3 = 3,
    }
    
    /// <summary>
    /// Model numbers are grouped in blocks of a hundred by name prefix: for example, 400 to 419
    /// form one block and 1200 to 1207 another, and the 900 block starts at 901. The values have
    /// gaps, so code must not loop over them or range-check them by arithmetic. The same numbers
    /// select a model in ECRSetUp, get_Picture and get_ECRDescription.
    /// </summary>
    [Guid("E9C0C17F-4F4C-40BE-BAFC-CA1031C3F6F6")]
    public enum ECRModel
    {
        DataProcess_Staturn = 1200,
        
        DataProcess_270GE = 1201,
        
        DataProcess_DELPHISALPHA = 1202,
        
        DataProcess_40SILVER = 1203,
        
        DataProcess_DT200S = 1204,
        
        DataProcess_200SE = 1205,
        
        DataProcess_200SB = 1206,
        
        DataProcess_270M = 1207,
        
        ELSI_R503_XonXoff = 700,
        
        ELSI_R1000_XonXoff = 701,
        
        IBM_EntrySeries_01_XonXoff = 100,
        
        IBM_EntrySeries_02_XonXoff = 101,
        
        KABEL_Piccolino = 200,
        
        MWCR_S500A_XonXoff = 300,
        
        OLIVETTI_Crf_4080_Logic_Step2 = 400,
        
        OLIVETTI_Crf_Pj = 401,
        
        OLIVETTI_Crf_Ej = 402,
        
        OLIVETTI_Crf_Logic = 403,
        
        OLIVETTI_Yard_80 = 404,
        
        OLIVETTI_Open = 405,
        
        OLIVETTI_ORS_8000_David = 406,
        
        OLIVETTI_Prt100F = 407,
        
        OLIVETTI_Nettuna_JET = 408,
        
        OLIVETTI_Nettuna_200 = 409,
        
        OLIVETTI_Nettuna_400 = 410,
        
        OLIVETTI_Nettuna_500 = 411,
        
        OLIVETTI_Nettuna_600 = 412,
        
        OLIVETTI_Nettuna_200_Start = 413,
        
        OLIVETTI_Nettuna_250 = 414,
        
        OLIVETTI_Nettuna_300 = 415,
        
        OLIVETTI_Nettuna_700 = 416,
        
        OLIVETTI_Prt100FX = 417,
        
        OLIVETTI_Prt200F = 418,
        
        OLIVETTI_Prt200FX = 419,
        
        RCH_G1200 = 1100,
        
        RCH_G2000 = 1101,
        
        RCH_G3000 = 1102,
        
        RCH_Onda = 1103,
        
        RCH_XOnda = 1104,
        
        ROYAL_Cms_2_Ps = 500,
        
        ROYAL_Cms_400_Dialog_Step2 = 501,
        
        ROYAL_Cms_Dialog = 502,
        
        ROYAL_Cms_EJ = 503,
        
        ROYAL_Nettuna_JET = 504,
        
        ROYAL_Nettuna_200 = 505,
        
        ROYAL_Nettuna_400 = 506,
        
        ROYAL_Nettuna_500 = 507,
        
        ROYAL_Nettuna_600 = 508,
        
        ROYAL_Open = 509,
        
        ROYAL_Nettuna_200_Start = 510,
        
        ROYAL_Nettuna_250 = 511,
        
        ROYAL_Nettuna_300 = 512,
        
        ROYAL_Nettuna_700 = 513,
        
        ROYAL_Prt100F = 514,
        
        ROYAL_Prt100FX = 515,
        
        ROYAL_Prt200F = 516,
        
        ROYAL_Prt200FX = 517,
        
        SAREMA_Extra_XonXoff = 600,
        
        SAREMA_Frontiera_Sx3_XonXoff = 601,
        
        SAREMA_Record_XonXoff = 602,
        
        SICO_6000_XonXoff = 800,
        
        SICO_Club_XonXoff = 801,
        
        UNDERWOOD_Umf_38_Format_Step2 = 1000,
        
        UNDERWOOD_Umf_Format = 1001,
        
        UNDERWOOD_Nettuna_JET = 1002,
        
        UNDERWOOD_Nettuna_200 = 1003,
        
        UNDERWOOD_Nettuna_400 = 1004,
        
        UNDERWOOD_Nettuna_500 = 1005,
        
        UNDERWOOD_Nettuna_600 = 1006,
        
        UNDERWOOD_Open = 1007,
        
        UNDERWOOD_Umf_2P = 1008,
        
        UNDERWOOD_Umf_Ej = 1009,
        
        UNDERWOOD_Nettuna_200_Start = 1010,
        
        UNDERWOOD_Nettuna_250 = 1011,
        
        UNDERWOOD_Nettuna_300 = 1012,
        
        UNDERWOOD_Nettuna_700 = 1013,
        
        UNDERWOOD_Prt100F = 1014,
        
        UNDERWOOD_Prt100FX = 1015,
        
        UNDERWOOD_Prt200F = 1016,
        
        UNDERWOOD_Prt200FX = 1017,
        
        YARD_Actual_T = 901,
        
        YARD_Alladia_FD = 902,
        
        YARD_Alladia_EJ = 903,
        
        YARD_Nettuna_JET = 904,
        
        YARD_Nettuna_200 = 905,
        
        YARD_Nettuna_400 = 906,
        
        YARD_Nettuna_500 = 907,
        
        YARD_Nettuna_600 = 908,
        
        YARD_Twelve = 909,
        
        YARD_Nettuna_200_Start = 910,
        
        YARD_Nettuna_250 = 911,
        
        YARD_Nettuna_300 = 912,
        
        YARD_Nettuna_700 = 913,
        
        YARD_Prt100F = 914,
        
        YARD_Prt100FX = 915,
        
        YARD_Prt200F = 916,
        
        YARD_Prt200FX = 917,
        
        TREi_Manhattan = 1300,
        
        TREi_Dallas = 1301,
        
        TREi_Ftp = 1302,
        
        TREi_Miami = 1303,
        
        TREi_Chicago = 1304,
        
        /// <summary>
        /// Only this member uses the 1400 block.
        /// </summary>
        MP100 = 1400,
    }
    
    /// <summary>
    /// The complete setup exchanged with the driver. Sequential layout with Pack=4 means field
    /// order and sizes must match the type library exactly. Reordering or inserting a field shifts
    /// every later offset and misaligns what set_ECR_Setup and Fire_ExtendedSetUp exchange.
    /// </summary>
    [Guid("BDA3EDE7-7544-4AE2-A09A-2F34250D6721")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct ECRSetUp
    {
        
        /// <summary>
        /// Stored as the enum's underlying 32-bit integer, so it takes the first four bytes of the
        /// struct.
        /// </summary>
        public ECRModel ECRModel;
        
        /// <summary>
        /// Embedded by value, so copying an ECRSetUp also copies every detail block inside it.
        /// </summary>
        public ECR_Details ECRDetails;
        
        public COM COM;
    }
    
    /// <summary>
    /// Holds one detail block per protocol kind side by side, not overlapped, so every setup
    /// carries all four blocks whichever ECRModel is chosen.
    /// </summary>
    [Guid("9CC07EEC-6E8A-412F-B115-D570D832F149")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct ECR_Details
    {
        
        /// <summary>
        /// First of the four embedded blocks. The order XonXoff, KABEL, RCH_Onda, DataProcess fixes
        /// their offsets.
        /// </summary>
        public XonXoffDetails XonXoff;
        
        public KABELDetails KABEL;
        
        public RCHONDADetails RCH_Onda;
        
        public DataProcessDetails DataProcess;
    }
    
    /// <summary>
    /// The same PLU-and-tenders pairing as the other detail blocks, but with fifteen PLU slots and
    /// four tenders instead of ten and three.
    /// </summary>
    [Guid("26F4477F-36A7-4021-BFBD-22466727187E")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct KABELDetails
    {
        
        public KABELPLU plu;
        
        public KABELTenders Tenders;
    }
    
    /// <summary>
    /// Fifteen single-precision values, 60 bytes, in order PLU1 to PLU15. A float keeps about seven
    /// significant digits, so 123456.78 is stored as 123456.78125.
    /// </summary>
    [Guid("52797187-F879-4394-8DE5-8E207BEC4040")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct KABELPLU
    {
        
        public float PLU1;
        
        public float PLU2;
        
        public float PLU3;
        
        public float PLU4;
        
        public float PLU5;
        
        public float PLU6;
        
        public float PLU7;
        
        public float PLU8;
        
        public float PLU9;
        
        public float PLU10;
        
        public float PLU11;
        
        public float PLU12;
        
        public float PLU13;
        
        public float PLU14;
        
        public float PLU15;
    }
    
    /// <summary>
    /// Each tender is marshalled as a BSTR pointer, so the struct holds pointers rather than
    /// characters. A null string crosses as a null BSTR.
    /// </summary>
    [Guid("4C0253D0-41DE-40EC-B70A-7F8D788CCFE7")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct KABELTenders
    {
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender1;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender2;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender3;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender4;
    }
    
    /// <summary>
    /// Ten PLU slots and three tenders. The layout matches XonXoffDetails, but this is a distinct
    /// type with its own GUID, so the two cannot be swapped in COM signatures.
    /// </summary>
    [Guid("CFD75085-68C5-4B6C-A253-2B318034B157")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct RCHONDADetails
    {
        
        public RCHONDAPLU plu;
        
        public RCHONDATenders Tenders;
    }
    
    [Guid("4954FDE7-0784-41E6-9170-8687A6F760C2")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct RCHONDAPLU
    {
        
        public float PLU1;
        
        public float PLU2;
        
        public float PLU3;
        
        public float PLU4;
        
        public float PLU5;
        
        public float PLU6;
        
        public float PLU7;
        
        public float PLU8;
        
        public float PLU9;
        
        public float PLU10;
    }
    
    [Guid("1587A580-B667-45EB-94B6-02227750AB92")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct RCHONDATenders
    {
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender1;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender2;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender3;
    }
    
    /// <summary>
    /// Value 2 is not defined. Casting 2 to WhichDisplay therefore yields an unnamed value, which
    /// ShowMessage passes through unchanged.
    /// </summary>
    [Guid("EC8FBAB4-BF54-4331-9BAB-54796B830C98")]
    public enum WhichDisplay
    {
        
        Operator = 0,
        
        Customer = 1,
        
        Both = 3,
    }
    
    [Guid("067059AF-170F-458D-BAED-4BCDCE0CF6FD")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct XonXoffDetails
    {
        
        public XonXoffPLU plu;
        
        public XonXoffTenders Tenders;
    }
    
    /// <summary>
    /// 40 bytes: ten floats at offsets 0 to 36, so the Tenders field of XonXoffDetails starts at
    /// offset 40.
    /// </summary>
    [Guid("55EBA5FD-4019-407A-A364-9A7BDD8CB1FB")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct XonXoffPLU
    {
        
        public float PLU1;
        
        public float PLU2;
        
        public float PLU3;
        
        public float PLU4;
        
        public float PLU5;
        
        public float PLU6;
        
        public float PLU7;
        
        public float PLU8;
        
        public float PLU9;
        
        public float PLU10;
    }
    
    /// <summary>
    /// Under Pack=4 the three BSTR pointers sit at offsets 0, 4 and 8 in a 32-bit process and at 0,
    /// 8 and 16 in a 64-bit one.
    /// </summary>
    [Guid("9CFAB704-450A-450A-B9C4-5B94BB0265D2")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct XonXoffTenders
    {
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender1;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender2;
        
        [MarshalAs(UnmanagedType.BStr)]
        public string Tender3;
    }
    
    /// <summary>
    /// Interface of the item queue. Member order defines the vtable slots, and DispIds identify
    /// members for late binding, so neither may change without the COM type library changing too.
    /// </summary>
    [Guid("61DA2FC4-3173-4460-BC75-D379880F56AF")]
    [ComImport()]
    [TypeLibType(((short)(4304)))]
    public interface _ItemsQueue
    {
        /// <summary>
        /// UnmanagedType.Struct on an object return marshals it as a VARIANT, so the caller gets
        /// whatever boxed value or null the server sends.
        /// </summary>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object clear_Queue();
        
        /// <summary>
        /// The item is passed in and out by reference, so any change the server makes is copied
        /// back into the caller's variable when the call returns.
        /// </summary>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void put_Item([In(), Out()] ref item newItem);
        
        /// <summary>
        /// Returns a VBA Collection as a COM interface pointer, and its contents are read through
        /// that Collection's own members.
        /// </summary>
        [DispId(1610809348)]
        Collection Queue {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get; }
    }

/// <summary>
/// Creatable coclass: new ItemsQueueClass() makes the runtime create the COM object registered
/// under this GUID. ClassInterfaceType.None generates no extra class interface, so callers work
/// through _ItemsQueue or ItemsQueue.
/// </summary>
[Guid("A86FB8CE-7EBC-47A9-AC80-FC351257E77E")]
[ComImport()]
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType(((short)(2)))]
public class ItemsQueueClass : _ItemsQueue, ItemsQueue
{
    /// <summary>
    /// extern with a Runtime code type has no managed body, and each call is dispatched to the
    /// member with the same DispId on the underlying COM object.
    /// </summary>
    [DispId(1610809346)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.Struct)]
    public virtual extern object clear_Queue();

    [DispId(1610809347)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void put_Item([In(), Out()] ref item newItem);

    [DispId(1610809348)]
    public virtual extern Collection Queue {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.Interface)]
    get; }
}

/// <summary>
/// The DispIds skip 1610809368, 1610809370 and 1610809383, so the members cannot be renumbered
/// consecutively without breaking late-bound callers.
/// </summary>
[Guid("E3DF9963-5838-4C55-967C-9829D927C58D")]
[ComImport()]
[TypeLibType(((short)(4304)))]
public interface _Main
{
    /// <summary>
    /// Returns the struct by value, so changing fields on the result edits only a local copy. To
    /// apply changes, pass an ECRSetUp to set_ECR_Setup.
    /// </summary>
    [DispId(1610809366)]
    ECRSetUp ECRSetup {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    get; }

    [DispId(1610809367)]
    string Version {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    get; }

    /// <summary>
    /// Passed in and out by reference, so the server can change the caller's struct. The BSTR
    /// tender fields are marshalled in both directions.
    /// </summary>
    [DispId(1610809369)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void set_ECR_Setup([In(), Out()] ref ECRSetUp ECRInfo);

    /// <summary>
    /// Where picks the display, and MessageToShow crosses as a BSTR.
    /// </summary>
    [DispId(1610809371)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void ShowMessage([In()] WhichDisplay Where, [MarshalAs(UnmanagedType.BStr), In()] string MessageToShow);

    /// <summary>
    /// Takes the model as a parameter instead of reading it from ECRSetup, and returns an OLE
    /// picture interface.
    /// </summary>
    [DispId(1610809372)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.Interface)]
    stdole.StdPicture get_Picture([In()] ECRModel ECR);

    /// <summary>
    /// Takes the Bill by reference and returns a COM boolean. NewBill is the member of this
    /// interface that supplies a Bill value.
    /// </summary>
    [DispId(1610809373)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    bool Print_Bill([In(), Out()] ref Bill Bill_ToPrint);

    [DispId(1610809374)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void ECR_Close();

    /// <summary>
    /// This is a C# default parameter: managed callers that omit Drawer pass Drawer1 (value 1),
    /// while late-bound callers get whatever default the server applies.
    /// </summary>
    [DispId(1610809375)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Open_Drawer([In()]Drawers Drawer=Drawers.Drawer1);

    [DispId(1610809376)]
    string ECR_SerialNumber {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    get; }

    [DispId(1610809377)]
    string ECR_Firmware {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    get; }

    [DispId(1610809378)]
    string ECR_SetUpSuggested {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    get; }

    /// <summary>
    /// Managed callers that omit the argument pass true.
    /// </summary>
    [DispId(1610809379)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void ECR_Reset([In()]bool ShowLoggingMessages=true);

    [DispId(1610809380)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    bool register([MarshalAs(UnmanagedType.BStr), In()] string Serial);

    /// <summary>
    /// Uses the same in/out struct passing as set_ECR_Setup, so the caller's ECRSetUp can come back
    /// changed.
    /// </summary>
    [DispId(1610809381)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Fire_ExtendedSetUp([In(), Out()] ref ECRSetUp SetUpToExtend);

    [DispId(1610809382)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.Interface)]
    Collection get_ECRModels();

    /// <summary>
    /// Returns the text for one model value as a BSTR. get_ECRModels returns the model list as a
    /// VBA Collection.
    /// </summary>
    [DispId(1610809384)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string get_ECRDescription([In()] ECRModel ECR);

    /// <summary>
    /// Getter only. Each read calls into the server, so two reads need not return the same Bill.
    /// </summary>
    [DispId(1610809385)]
    Bill NewBill {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    get; }

    // Driver switches that 004 reads and sets (Simulate, Log, LogAllInOne, SuppressNAMessages).
    bool Simulate { get; set; }
    bool Log { get; set; }
    bool LogAllInOne { get; set; }
    bool SuppressNAMessages { get; set; }
}

/// <summary>
/// Creatable coclass for the driver. ComSourceInterfaces names __Main as the event source, written
/// in the double-null-terminated list form the attribute expects. Subscribing to an event below
/// connects a sink through COM connection points.
/// </summary>
[Guid("DF414CA2-ECDC-4494-B455-321F78C63CB7")]
[ComImport()]
[ClassInterface(ClassInterfaceType.None)]
[ComSourceInterfaces("DF_ECR.__Main\0\0")]
[TypeLibType(((short)(2)))]
public class MainClass : _Main, Main, __Main_Event
{
    /// <summary>
    /// Each member repeats the DispId of its counterpart on _Main, so the numbers on the class and
    /// on the interface must stay equal.
    /// </summary>
    [DispId(1610809366)]
    public virtual extern ECRSetUp ECRSetup {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    get; }

    [DispId(1610809367)]
    public virtual extern string Version {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    get; }

    [DispId(1610809369)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void set_ECR_Setup([In(), Out()] ref ECRSetUp ECRInfo);

    [DispId(1610809371)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void ShowMessage([In()] WhichDisplay Where, [MarshalAs(UnmanagedType.BStr), In()] string MessageToShow);

    [DispId(1610809372)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern stdole.StdPicture get_Picture([In()] ECRModel ECR);

    [DispId(1610809373)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern bool Print_Bill([In(), Out()] ref Bill Bill_ToPrint);

    [DispId(1610809374)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void ECR_Close();

    [DispId(1610809375)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void Open_Drawer([In()]Drawers Drawer=Drawers.Drawer1);

    [DispId(1610809376)]
    public virtual extern string ECR_SerialNumber {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    get; }

    [DispId(1610809377)]
    public virtual extern string ECR_Firmware {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    get; }

    [DispId(1610809378)]
    public virtual extern string ECR_SetUpSuggested {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    get; }

    [DispId(1610809379)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void ECR_Reset([In()]bool ShowLoggingMessages=true);

    [DispId(1610809380)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern bool register([MarshalAs(UnmanagedType.BStr), In()] string Serial);

    [DispId(1610809381)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void Fire_ExtendedSetUp([In(), Out()] ref ECRSetUp SetUpToExtend);

    [DispId(1610809382)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern Collection get_ECRModels();

    [DispId(1610809384)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string get_ECRDescription([In()] ECRModel ECR);

    [DispId(1610809385)]
    public virtual extern Bill NewBill {
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    get; }

    /// <summary>
    /// These four switches mirror those on _Main and, as there, carry no DispId or MethodImpl
    /// attributes.
    /// </summary>
    public virtual extern bool Simulate { get; set; }
    public virtual extern bool Log { get; set; }
    public virtual extern bool LogAllInOne { get; set; }
    public virtual extern bool SuppressNAMessages { get; set; }

    /// <summary>
    /// The event add and remove accessors are extern, so the runtime handles subscriptions through
    /// the __Main source interface. Handler signatures come from the __Main_*EventHandler delegate
    /// types.
    /// </summary>
    public virtual extern event __Main_ErrorsEventHandler Errors;
    public virtual extern event __Main_PrintingEventHandler Printing;
    public virtual extern event __Main_LicenseMessageEventHandler LicenseMessage;
    public virtual extern event __Main_MessageEventHandler Message;
    public virtual extern event __Main_GrandTotalEventHandler GrandTotal;
    public virtual extern event __Main_ChangeEventHandler Change;
    public virtual extern event __Main_SetUpEventHandler SetUp;
    public virtual extern event __Main_LogsEventHandler Logs;
    public virtual extern event __Main_CurrentBillEventHandler CurrentBill;
}
}
