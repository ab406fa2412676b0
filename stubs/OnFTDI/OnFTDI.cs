// Stand-in for the vendor's OnFTDI COM library (the FTDI MPSSE USB adapter driver), which is not
// to be had here. It holds only the members the project calls: the adapter class, found by
// CreateObject("OnFTDI.clsFTDIMPSSE") through its full name, and its GPIO port, which keeps the
// level last set on each pin. No USB device is driven.
using System.Collections.Generic;

namespace OnFTDI
{
    public enum eFTDIGPIOH
    {
        eftGPIOH3 = 3
    }

    public enum eFTDIGPIOL
    {
        eftGPIOL3 = 3
    }

    public interface clsFTDIMPSSE___v1
    {
        clsMPSSEPortIO MPSSEPortIO { get; }
    }

    public class clsFTDIMPSSE : clsFTDIMPSSE___v1
    {
        private readonly clsMPSSEPortIO portIO = new clsMPSSEPortIO();

        public clsMPSSEPortIO MPSSEPortIO
        {
            get { return portIO; }
        }
    }

    public class clsMPSSEPortIO
    {
        // The level (the integer of SolleNex.eBit) last set on each pin.
        public readonly Dictionary<eFTDIGPIOH, int> GPIOHLevels = new Dictionary<eFTDIGPIOH, int>();
        public readonly Dictionary<eFTDIGPIOL, int> GPIOLLevels = new Dictionary<eFTDIGPIOL, int>();

        public void set_GPIOHSignalOutput(eFTDIGPIOH pin, int level)
        {
            GPIOHLevels[pin] = level;
        }

        public void set_GPIOLSignalOutput(eFTDIGPIOL pin, int level)
        {
            GPIOLLevels[pin] = level;
        }
    }
}
