// Stand-in for the FTDI USB driver wrapper (FTD2XX_NET), which can't be had here. It is a device
// driver, so this plain stand-in reports no device attached: every call answers FT_OK, the device
// count is zero and the device list stays empty. Only the members SettingsForm.Handlers.cs calls.
namespace FTD2XX_NET
{
    public class FTDI
    {
        public enum FT_STATUS
        {
            FT_OK,
            FT_DEVICE_NOT_FOUND = 2,
            FT_DEVICE_NOT_OPENED
        }

        public class FT_DEVICE_INFO_NODE
        {
            public uint Type;
            public uint ID;
            public uint LocId;
            public string SerialNumber;
            public string Description;
            public System.IntPtr Handle;
        }

        private bool isOpen;

        public FT_STATUS GetNumberOfDevices(ref uint devcount)
        {
            devcount = 0;
            return FT_STATUS.FT_OK;
        }

        public FT_STATUS GetDeviceList(FT_DEVICE_INFO_NODE[] devicelist)
        {
            return FT_STATUS.FT_OK;
        }

        public FT_STATUS OpenByIndex(uint index)
        {
            // No device is attached, so there is no index to open.
            return FT_STATUS.FT_DEVICE_NOT_FOUND;
        }

        public FT_STATUS GetSerialNumber(out string SerialNumber)
        {
            SerialNumber = string.Empty;
            return isOpen ? FT_STATUS.FT_OK : FT_STATUS.FT_DEVICE_NOT_OPENED;
        }

        public FT_STATUS GetHighSpeedModeClock(ref uint clock)
        {
            return isOpen ? FT_STATUS.FT_OK : FT_STATUS.FT_DEVICE_NOT_OPENED;
        }

        public FT_STATUS GetBreakStatus(ref byte status)
        {
            return isOpen ? FT_STATUS.FT_OK : FT_STATUS.FT_DEVICE_NOT_OPENED;
        }

        public FT_STATUS Close()
        {
            isOpen = false;
            return FT_STATUS.FT_OK;
        }
    }
}
