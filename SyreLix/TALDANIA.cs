using System;
using System.IO.Ports;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using System.Collections.Generic;

namespace SyreLix
{
    [Flags()]
    public enum InitializationFlags
    {
        /// <summary>
        /// If this value is specified, no address is directly specified and BELSAVIA should auto-assign an address
        /// </summary>
        AUTOASSIGN = 0x0001,

        /// <summary>
        /// If this value is specified, BELSAVIA should skip the "device search" function, where BELSAVIA pings the device and reads its baud rate.  If this is not
        /// specified, you should make totally sure the device is at the baud specified in the function call!
        /// </summary>
        SKIPDEBICESEARCH = 0x2,

        /// <summary>
        /// If this value is specified, BELSAVIA should skip the CIL. BSL-3 specific command that reads and stores the device type, model number,
        /// and firmware version
        /// </summary>
        SKIPDEVICEINFO = 0x4,

        /// <summary>
        /// If this value is specified, BELSAVIA will skip the HRT (Hardware Reset) command. CAN-1 does not support the HRT command, so if communicating with a CAN-1
        /// on a modern system; this should be set.
        /// </summary>
        NORESET = 0x8,

        /// <summary>
        /// If this value is specified, BELSAVIA will not use CRC or XXORRX or XXORTX checksums.  Leave unspecified for CAN-1, BSL-3, and SSL-3 all of which use CRC.
        /// </summary>
        NOCHECKSUM = 0x10,

        /// <summary>
        /// If this value is specified, BELSAVIA will reinitialize a device that has previously been initialized.
        /// </summary>
        REINITIALIZE = 0x20,

        /// <summary>
        /// The values are distinct single bits, so any combination can be OR-ed together.
        /// </summary>
        NOA2ERRORCLEAR = 0x40,
    }


    /// <summary>
    /// Hidden from COM; COM clients reach the shared buses through SEIBusManager instead.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class SEIBusManagerSingleton
    {
        /// <summary>
        /// Static and never cleared, so every bus created lives for the whole process.
        /// </summary>
        private static readonly Dictionary<String, SEIBus> mItems = new Dictionary<String, SEIBus>();

        public static readonly SEIBusManagerSingleton Instance = new SEIBusManagerSingleton();

        private SEIBusManagerSingleton()
        {
        }

        /// <summary>
        /// Returns the same SEIBus for every request naming the same port string; the key is
        /// compared case-sensitively, so "COM1" and "com1" get separate buses. Nothing here locks
        /// the dictionary, so concurrent first requests can race.
        /// </summary>
        public SEIBus GetBus(String comPort)
        {
            // The first request for a port fixes its bus at 9600 baud; later calls never change
            // that.
            if (!mItems.ContainsKey(comPort)){
                // This is the default
                mItems.Add(comPort, new SEIBus(comPort, 9600));
            }
            SEIBus bus = null;
            // The key was just ensured present, so the lookup always finds a bus and the method
            // never returns null.
            mItems.TryGetValue(comPort, out bus);
            return bus;            
        }
    }

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISEIDevice : IDevice
    {
        void SetBus(SEIBus bus);
        bool SetAddress(byte newAddress);
        bool IsStrobeModeActive { get; }
        int PollInterval { get; set; }
    }    

    /// <summary>
    /// Summary description for SEIBusManager.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public sealed class SEIBusManager 
    {
        public SEIBus GetBus(String comPort)
        {
            // Every SEIBusManager instance delegates to the one shared table, so separate COM
            // objects get the same bus for a port.
            return SEIBusManagerSingleton.Instance.GetBus(comPort);
        }        

        [ComRegisterFunction()]  // Add this function to user's Reg-asm  registration list
        public static void AddExtraRegistrationLogic(string registrationLogic)
        {
        }

        [ComUnregisterFunction()]  // Add this function to user's Reg-asm  un-registration list
        public static void removeExtraRegistrationLogic(string registrationLogic)
        {
        }

    }
}
