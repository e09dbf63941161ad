// Stands in for the parts of the AlreDex RFID reader's type library interop that the repository
// lacks: the class interface IRfid, the coclass interface Rfid and the MemoryBank enum. The
// interfaces' GUIDs are not known, so they are plain interfaces; RfidClass is COM, which Mono
// cannot create, and nothing calls it: this only lets the declarations build.
using System.Runtime.InteropServices;

namespace AlreDex
{
    /// <summary>The tag memory banks of an EPC Class 1 Gen 2 tag.</summary>
    public enum MemoryBank : int
    {
        Reserved = 0,
        Epc = 1,
        Tid = 2,
        User = 3,
    }

    public interface IRfid
    {
        [DispId(1)] bool Open(string deviceName);
        [DispId(2)] bool Close();
        [DispId(3)] object ReadTagId();
        [DispId(4)] object ReadTagData(string tagId, MemoryBank bank, int startPos, int dataLength);
        [DispId(5)] bool WriteTagData(string tagId, MemoryBank bank, int startPos, object writeData);
        [DispId(6)] bool FlushTagData(string tagId);
        [DispId(7)] bool LockTagData(string tagId, MemoryBank bank, int blockPos, int blockLength);
        [DispId(8)] object GetTagDataLocked(string tagId, MemoryBank bank);
        [DispId(9)] object GetSupportedDeviceActions();
        [DispId(10)] bool DoAction(string action, string value);
        [DispId(11)] string GetAirProtocol(string tagId);
        [DispId(12)] string GetTagProtocol(string tagId);
        [DispId(13)] int GetBlockSize(string tagId, MemoryBank bank);
        [DispId(14)] int GetNumberOfBlocks(string tagId, MemoryBank bank);
        [DispId(15)] bool EnableProtocol(string protocol, bool enable);
        [DispId(16)] bool IsProtocolEnabled(string protocol);
        [DispId(17)] object GetAntennas();
        [DispId(18)] bool SetActiveAntenna(string antennaName);
        [DispId(19)] string GetActiveAntenna();
        [DispId(20)] object GetInstalledDevices();
        [DispId(21)] object GetSupportedProtocols();
        [DispId(22)] int GetStatus();
        [DispId(24)] bool GetAutoFlush();
        [DispId(25)] bool SetAutoFlush(bool enable);
        [DispId(26)] string GetDeviceName();
        [DispId(27)] TagIdFormat GetTagIdFormat();
        [DispId(28)] bool SetTagIdFormat(TagIdFormat format);
        [DispId(29)] UserDataFormat GetUserDataFormat();
        [DispId(30)] bool SetUserDataFormat(UserDataFormat format);
        [DispId(31)] TagDataMode GetTagDataMode();
        [DispId(32)] bool SetTagDataMode(TagDataMode mode);
        [DispId(33)] bool CheckTagId(string tatId);
        [DispId(34)] bool WriteTagId(string tagId, string accessPassword, string newTagId);
        [DispId(35)] bool WriteTagDataWithPassword(string tagId, string accessPassword, MemoryBank bank, int startPos, object writeData);
        [DispId(36)] bool LockTagDataWithPassword(string tagId, string accessPassword, MemoryBank bank, bool isPermanent);
        [DispId(37)] bool KillTag(string tagId, string killPassword);
        [DispId(38)] bool UnlockTagDataWithPassword(string tagId, string accessPassword, MemoryBank bank);
        [DispId(39)] int GetTimeout(TimeoutType TimeoutType);
        [DispId(40)] bool SetTimeout(TimeoutType TimeoutType, int timeout);
        [DispId(41)] object SendRecvCommand(object command);
    }

    [CoClass(typeof(RfidClass))]
    public interface Rfid : IRfid
    {
    }
}
