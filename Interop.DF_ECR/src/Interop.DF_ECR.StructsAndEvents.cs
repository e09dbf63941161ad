// Types that Interop.DF_ECR.cs names but does not declare, with only the members that the
// declarations and 004 (DF_ECR_Net) use.
namespace DF_ECR
{
    using System.Runtime.InteropServices;
    using VBA;

    // Port, speed, parity, data bits and stop bits go to the driver as their numbers.
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct COM
    {
        public int Port;
        public int Speed;
        public int Parity;
        public int DataBits;
        public int StopBits;
        public int TimeOut;
    }

    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct DataProcessPLU
    {
        public float PLU1, PLU2, PLU3, PLU4, PLU5, PLU6, PLU7, PLU8, PLU9, PLU10;
    }

    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct DataProcessDetails
    {
        public DataProcessPLU plu;

        [MarshalAs(UnmanagedType.BStr)]
        public string pathFpConnector;
    }

    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct Descriptions
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string Description_1;

        [MarshalAs(UnmanagedType.BStr)]
        public string Description_2;
    }

    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct item
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string ItemCode;

        public Descriptions description;

        public int Quantity;

        public double SubTotal;

        public float Discount;

        public float TAX;
    }

    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct BillPayment
    {
        public double Payed;

        [MarshalAs(UnmanagedType.BStr)]
        public string PaymentType;
    }

    // Items holds the item structures, in the order they were queued.
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct Bill
    {
        public BillPayment BillPayment;

        [MarshalAs(UnmanagedType.Interface)]
        public Collection Items;
    }

    public interface ItemsQueue : _ItemsQueue
    {
    }

    public interface Main : _Main, __Main_Event
    {
    }

    public delegate void __Main_ErrorsEventHandler(string Source, string Time, string Message);
    public delegate void __Main_PrintingEventHandler(string Source, string Time, string Message);
    public delegate void __Main_LicenseMessageEventHandler(string Source, string Time, string Message);
    public delegate void __Main_MessageEventHandler(string Source, string Time, string Message);
    public delegate void __Main_GrandTotalEventHandler(string Source, string Time, double Money);
    public delegate void __Main_ChangeEventHandler(string Source, string Time, double Money);
    public delegate void __Main_SetUpEventHandler(string Source, string Time, string Information);
    public delegate void __Main_LogsEventHandler(string Source, string Time, string Message);
    public delegate void __Main_CurrentBillEventHandler(string Source, string Time, string ID);

    // The driver's event source (__Main), as .NET events.
    public interface __Main_Event
    {
        event __Main_ErrorsEventHandler Errors;
        event __Main_PrintingEventHandler Printing;
        event __Main_LicenseMessageEventHandler LicenseMessage;
        event __Main_MessageEventHandler Message;
        event __Main_GrandTotalEventHandler GrandTotal;
        event __Main_ChangeEventHandler Change;
        event __Main_SetUpEventHandler SetUp;
        event __Main_LogsEventHandler Logs;
        event __Main_CurrentBillEventHandler CurrentBill;
    }
}

namespace VBA
{
    // The VBA Collection as the driver hands it out: counted and enumerable.
    public interface Collection : System.Collections.IEnumerable
    {
        int Count();
    }
}

namespace stdole
{
    // The OLE picture the driver's get_Picture returns; nothing here reads its members.
    public interface StdPicture
    {
    }
}
