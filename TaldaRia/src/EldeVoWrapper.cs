namespace TaldaRia
{
    using System;
    using System.Text;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;
    using System.Runtime.Remoting.Contexts;
    using System.Runtime.CompilerServices;

    using TaldaRia;

    /// <summary>
    /// Wraps unmanged API calls to provide device communications for a USB to Serial bridge.
    /// </summary>
    [Synchronization()]
    public class EldeVoWrapper : ContextBoundObject
    {
        /// <summary>
        /// Size in bytes of the receive buffer given to the native device at creation and of each
        /// line read by readData; a reply longer than this cannot come back whole in one read.
        /// </summary>
        const int READ_BUFFER_SIZE = 256;
        /// <summary>
        /// A zero handle means no device. connectDevice resets the handle to this value first, so
        /// every early return leaves it reporting failure.
        /// </summary>
        const int INVALID_DEV_COMM_HANDLE = 0;
        private IntPtr _deviceHandle;
        #region EldeVo.dll functions

        /// <summary>
        /// Creates a device manager for USB to Serial bridges.
        /// </summary>
        /// <param name="p_handle"> device manager handle.</param>
        /// <return>Non zero if successful.</return>
        [DllImport("EldeVo.dll")]
        public static extern int comm_createWBS5012USBDevMngr(out IntPtr p_handle);

        /// <summary>
        /// Builds a list of devices supported by the device manager.
        /// </summary>
        /// <param name="h">Device manager handle.</param>
        /// <param name="p_numDevFound">Pointer to an integer value indicating number of USB devices found.</param>
        /// <returns>Non zero if successful.</returns>
        [DllImport("EldeVo.dll")]
        public static extern int comm_buildWBS5012USBDevList(IntPtr h, out int p_numDevsFound);

        /// <summary>
        /// Creates a device capable of communication with a USB device.
        /// </summary>
        /// <param name="h">Device manager handle.</param>
        /// <param name="index">For this function, indediates dependancy list index of the device to create.</param>
        /// <param name="p_handle">Communications device handle.</param>
        /// <returns>Non zero if successful.</returns>
        [DllImport("EldeVo.dll")]
        public static extern int comm_createWBS5012USB(IntPtr h, int index, out IntPtr p_handle, int rcvBufSz);

        /// <summary>
        /// Opens a channel to a USB device.
        /// </summary>
        /// <param name="h">Device Communications handle.</param>
        /// <returns>Non-zero if successful.</returns>
        [DllImport("EldeVo.dll")]
        public static extern int comm_openWBS5012USB(IntPtr h);

        /// <summary>
        /// Closes a channel to a USB device.
        /// </summary>
        /// <param name="h">Device Communications handle.</param>
        /// <returns>Non-zero if successful.</returns>
        [DllImport("EldeVo.dll")]
        private static extern int comm_close(IntPtr h);

        /// <summary>
        /// Writes a byte buffer to a USB device.
        /// </summary>
        /// <param name="h">Device Communications handle.</param>
        /// <param name="buf">Byte array to write to device.</param>
        /// <param name="bytesToWrite">Number of bytes to be written.</param>
        /// <param name="bytesWritten">Number of bytes written.</param>
        /// <param name="timeoutMS">Operation time out in milliseconds.</param>
        /// <returns>Non zero if successful.</returns>
        [DllImport("EldeVo.dll")]
        private static extern int comm_write(IntPtr h, string buf, int bytesToWrite, out int bytesWritten, int timeoutMS);

        /// <summary>
        /// Reads a sequence of bytes from a USB device.
        /// </summary>
        /// <param name="h">Device Communications handle.</param>
        /// <param name="buf">Byte array to contain bytes from device.</param>
        /// <param name="bytesToRead">Number of bytes to be read.</param>
        /// <param name="bytesRead">Pointer to byte count returned.</param>
        /// <param name="timeoutMS">Operation time out in milliseconds.</param>
        /// <returns>Non zero if successful.</returns>
        [DllImport("EldeVo.dll")]
        public static extern int comm_read(IntPtr h, IntPtr p_buf, int bytesToRead, out int bytesRead, int timeoutMS);

        /// <summary>
        /// Retrieves the last error code.
        /// </summary>
        /// <param name="h">Device Communications handle.</param>
        /// <returns>Error code.</returns>
        [DllImport("EldeVo.dll")]
        private static extern int comm_getLastErr(IntPtr h);

        /// <summary>
        /// Retrieves the last error string.
        /// </summary>
        /// <param name="h">Device Communications handle.</param>
        /// <returns>Error string.</returns>
        [DllImport("EldeVo.dll")]
        private static extern int comm_translateLastErr(IntPtr h, int errCode, [MarshalAs(UnmanagedType.LPTStr)] StringBuilder buf, int numChars, int includeDebugInfo);

        
        /// <summary>
        /// Reads from an Input Buffer of an USB I/O Device.
        /// </summary>
        /// <param name="h">Device Communications handle.</param>
        /// <param name="p_buf">Pointer to byte array to contain data read.</param>
        /// <param name="bytesToRead">Number of bytes to be read.</param>
        /// <param name="bytesRead">Pointer to byte count read to be returned.</param>
        /// <returns>Non-zero if successful.</returns>
        [DllImport("EldeVo.dll")]
        private static extern int comm_readInBuff(IntPtr h, IntPtr buf, int bytesToRead, out int bytesRead);

        /// <summary>
        /// Empties either the out or in buffers, or both, of a USB I/O device.
        /// </summary>
        /// <param name="h">Device Communications handle.</param>
        /// <param name="purgeMask">Indication of buffers to be purged.</param>
        /// <returns>Non-zero if successful.</returns>
        [DllImport("EldeVo.dll")]
        private static extern int comm_purge(IntPtr h, int purgeMask);

        /// <summary>
        /// Reads from a device one end of line character terminated ASCII string.
        /// </summary>
        /// <param name="h">Device Communications handle.</param>
        /// <param name="p_buf">String buffer offered for data.</param>
        /// <param name="bufSz">Buffer size.</param>
        /// <param name="lineLen">Pointer to integer to recieve string length.</param>
        /// <param name="timeoutMS">Operation timeout in milliseconds.</param>
        /// <returns>True if successful.</returns>
        [DllImport("EldeVo.dll")]
        private static extern bool comm_readLine(IntPtr h, IntPtr buf, int bufSz, out int lineLen, int timeoutMS);


        #endregion

        #region Device Control / Access Methods

         /// <summary>
         /// Create device, buffer, open communications connection to the device.
         /// </summary>
         /// <param name="deviceName">Device Name string.</param>
         /// <returns>True if successful.</returns>
        public bool connectDevice(string deviceName)
        {
            IntPtr p_DeviceManager;
            int numDevs = 0;
            // derive ordinal from name - W5012USB2 would be index 1
            int index = int.Parse(deviceName.Replace("5012USB", "")) - 1;
            // Reset before any native call so that a failed or interrupted attempt leaves the
            // handle at zero and the final check returns false.
            _deviceHandle = new IntPtr(INVALID_DEV_COMM_HANDLE);
            try
            {
                // create device manager
                if (0 == comm_createWBS5012USBDevMngr(out p_DeviceManager))
                {
                    return false;
                }
                // build list of all devices managed
                if (0 == comm_buildWBS5012USBDevList(p_DeviceManager, out numDevs))
                {
                    return false;
                }
                // ensure index within range
                if ((index < 0) || (index >= numDevs))
                {
                    // Names are 1-based, so "5012USB0" gives index -1. That index, and any ordinal
                    // beyond the count the list reports, is rejected before a device is created.
                    return false;
                }
                // create the device            
                if (0 == comm_createWBS5012USB(p_DeviceManager, index, out _deviceHandle, READ_BUFFER_SIZE))
                {
                    return false;
                }
                //open the device
                if (0 == comm_openWBS5012USB(_deviceHandle))
                {
                    return false;
                }
            }
            catch (Exception exc)
            {
                // Exceptions from the native calls are only logged here. The return value then
                // depends only on whether a handle had already been obtained.
                Console.WriteLine(exc.Message);
                Console.WriteLine(exc.StackTrace);
            }

            // A failed open has already returned false; otherwise success is judged by a non-zero
            // handle.
            return (_deviceHandle.ToInt64() != INVALID_DEV_COMM_HANDLE);
        }

        /// <summary>
        /// Write data string to device.
        /// </summary>
        /// <param name="buffer">Data to be written to instrument.</param>
        /// <returns>True if successful.</returns>
        public bool writeData(string buffer)
        {
            int bytesWritten = 0;
            // The length passed is the string's character count, and the write may block for up to
            // 1000 ms.
            int result = comm_write(_deviceHandle, buffer, buffer.Length, out bytesWritten, 1000);
            return (0 != result) && (bytesWritten == buffer.Length);
        }

        /// <summary>
        /// Read one response line from device.
        /// </summary>
        /// <param name="response">Data read from instrument.</param>
        /// <returns>True if successful.</returns>
        public bool readData(ref string response)
        {
            int bytesRead = 0;
            // Unmanaged memory is used because the native reader fills a raw buffer. The finally
            // block frees it on every path, including the successful return.
            IntPtr p_buf = Marshal.AllocHGlobal(READ_BUFFER_SIZE);
            try
            {
                // Blocks for up to 1000 ms waiting for one line ended by an end of line character.
                if (!comm_readLine(_deviceHandle, p_buf, READ_BUFFER_SIZE, out bytesRead, 1000)) // milliseconds
                {
                    return false;
                }
                // Decodes exactly the length the native call reports, so the result does not
                // depend on a null terminator in the buffer.
                response = Marshal.PtrToStringAnsi(p_buf, bytesRead);
                // An empty line counts as no data, so callers such as the reader loop never
                // receive a blank reply.
                if (response.Equals(string.Empty))
                {
                    return false;
                }
                
                return true;
            }
            catch
            {
            }
            finally
            {
                Marshal.FreeHGlobal(p_buf);
            }

            // Reached only after an exception from the native read or the decoding has been
            // swallowed.
            return false;
        }


        /// <summary>
        /// Disconnect insrumentation layer from hardware.
        /// </summary>
        public void disconnectDevice()
        {
            // The handle keeps its value after closing. A later connectDevice resets it before
            // reuse.
            comm_close(_deviceHandle);
        }

        /// <summary>
        /// Finds what USB devices are connected to the system.
        /// </summary>
        /// <returns>List of device names.</returns>
        public static string[] GetDeviceList( )
            {
                string[] deviceList = null;
                int numDevices = 0;
                IntPtr p_DeviceManager;

                // create device manager, get list of devices
                if (0 == comm_createWBS5012USBDevMngr(out p_DeviceManager))
                {
                    return null;
                }
                if (0 == comm_buildWBS5012USBDevList(p_DeviceManager, out numDevices))
                {
                    return null;
                }
                   
                // populate the string list
                if (numDevices > 0)
                {
                    deviceList = new string[numDevices];
                    // Names are 1-based: list entry 0 is "5012USB1". This matches the "- 1" that
                    // connectDevice applies to the ordinal parsed from the name.
                    for (int i = 1; i <= numDevices; i++)
                    {
                        deviceList[i - 1] = "5012USB" + i;
                    }
                }

                // Null, not an empty array, is returned both when no devices are found and when a
                // native call fails.
                return deviceList;
            }  
		#endregion Device Control / Access Methods
    }
}
