/*
 * Finds the FTDI USB chips attached to the PC through the D2XX driver, wraps each one in an
 * FTDevice subclass chosen by the type the driver reports, and reads and parses its EEPROM. It can
 * also re-read, program, erase or power-cycle one device. Every operation uses the single shared
 * FTDI handle: it opens the device by location ID, does its work, and closes the handle again.
 * During scanning, a null status delegate turns off both the progress reports and the warning
 * message boxes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using FTD2XX_NET;

namespace FT_Prog
{
    public class ScanDevice
    {
        /// <summary>
        /// The one driver handle used by every method, so only one device is open at a time and
        /// calls must not overlap.
        /// </summary>
        FTDI d2xx = new FTDI();

        /// <summary>
        /// Result of ProgramDevice that means the device was programmed.
        /// </summary>
        public enum ReprogrammingStatus
        {
            /// <summary>
            /// ProgramDevice returns 0 in this case; it returns 1 for a null device or a failed
            /// open and 2 for strings that are too long.
            /// </summary>
            FT_Success = 0
        }

        /// <summary>
        /// Scans for FTDI USB devices that are connected to the PC
        /// </summary>
        public uint ScanForDevices(ref List<FTDevice> deviceList, FTDIreprogrammer.UpdateReadProgressDelegate status)
        {
            FTDI.FT_DEVICE_INFO_NODE[] devInfoNodes = null;
            uint numDevices = 0;
            uint scanResult = 0;
            // The node array is sized from the device count, so GetDeviceList fills exactly one
            // slot per enumerated interface.
            d2xx.GetNumberOfDevices(ref numDevices);
            devInfoNodes = new FTDI.FT_DEVICE_INFO_NODE[numDevices];
            d2xx.GetDeviceList(devInfoNodes);
            // Entries for extra channels of multi-channel parts are set to null here, and the loop
            // skips those null slots.
            FT_RemoveDuplicate(numDevices, ref devInfoNodes);
            for(int devIndex = 0 ; devIndex < (int)numDevices; devIndex++)
            {
                if(devInfoNodes[devIndex] != null)
                {
                    switch (devInfoNodes[devIndex].Type)
                    {
                        // The programmer board is not added as a device; FT4222 entries find it
                        // later through FT_FindFT4222ProgBoard.
                        case FTDI.FT_DEVICE.FT_DEVICE_4222_PROG:
                            // ignore the 4222 Prog board here
                            continue;
                        case FTDI.FT_DEVICE.FT_DEVICE_AM:
                            deviceList.Add(new FT232A(d2xx, devInfoNodes[devIndex].LocId));
                            break;
                        case FTDI.FT_DEVICE.FT_DEVICE_BM:
                            deviceList.Add(new FT232B(d2xx, devInfoNodes[devIndex].LocId));            
                            break;
                        case FTDI.FT_DEVICE.FT_DEVICE_232R:
                            // The driver reports one type for two different chips. Bit 0 of EEPROM
                            // word 0 tells them apart: 0x0001 gives FT245R and 0x0000 gives
                            // FT232R. If the open fails, nothing is added.
                            UInt16 value = 0;
                            d2xx.OpenByLocation(devInfoNodes[devIndex].LocId);
                            if(d2xx.IsOpen)
                            {
							    d2xx.ReadEEPROMLocation((uint)0, ref value);
							    d2xx.Close();
								if( (value & 0x1) == 0x1 )
								{
									deviceList.Add(new FT245R(d2xx, devInfoNodes[devIndex].LocId));
								}
								else
								{
									deviceList.Add(new FT232R(d2xx, devInfoNodes[devIndex].LocId));
								}
                            }
							break;
                        case FTDI.FT_DEVICE.FT_DEVICE_2232:
                            deviceList.Add(new FT2232D(d2xx, devInfoNodes[devIndex].LocId));
                            break;
                        case FTDI.FT_DEVICE.FT_DEVICE_2232H:
                            deviceList.Add(new FT2232H(d2xx, devInfoNodes[devIndex].LocId));
                            break;
                        case FTDI.FT_DEVICE.FT_DEVICE_4232H:
                            deviceList.Add(new FT4232H(d2xx, devInfoNodes[devIndex].LocId));
                            break;
                        case FTDI.FT_DEVICE.FT_DEVICE_232H:
                            deviceList.Add(new FT232H(d2xx, devInfoNodes[devIndex].LocId));
                            break;
                        case FTDI.FT_DEVICE.FT_DEVICE_X_SERIES:
                            deviceList.Add(new FT232X(d2xx, devInfoNodes[devIndex].LocId));
                            break;
                        case FTDI.FT_DEVICE.FT_DEVICE_4222H_0:
                        case FTDI.FT_DEVICE.FT_DEVICE_4222H_1_2:
                        case FTDI.FT_DEVICE.FT_DEVICE_4222H_3:
                            // The whole node list is searched, so the board is found whether it is
                            // listed before or after the FT4222. The FT4222 is added even when no
                            // board is present, with a null node.
                            FTDI.FT_DEVICE_INFO_NODE ft_node = FT_FindFT4222ProgBoard(devInfoNodes);
                            if ((ft_node == null) && (status != null))
                            {
                                MessageBox.Show("The FT4222 requires the UMFT4222PROG board to program the OTP of this device.\r\n\r\nIt is not possible to program this device until a programmer board is connected.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                            deviceList.Add(new FT4222H(d2xx, devInfoNodes[devIndex].LocId, ft_node));
                            break;
                        // Unknown types are not added, and `continue` skips the EEPROM read below.
                        default:                            
                            if (status != null)
                            {                                
                                MessageBox.Show("FT_Prog has detected an FTDI device but cannot determine its type.\r\n\r\nIf Windows is still enumerating a device, please wait a few moments and try again.\r\n\r\nIf you have enabled Selective Suspend for a COM port, please disable it and try again.", "Unknown Device", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            }
                            continue;
                    }
                    // The EEPROM is read only when the shared handle is open after the new object
                    // is built. Otherwise every list entry with this location ID is removed,
                    // including any that were already in the list passed in.
                    if (d2xx.IsOpen == true)
                    {
                        // Last() is the object added in this loop pass, because each case that
                        // reaches this point adds exactly one.
                        ushort[] deviceData = ReadDeviceData(deviceList.Last().EEPROMSize, status);
                        deviceList.Last().ParseEEPROM(deviceData);
                        deviceList.Last().CloseDevice(d2xx);
                        // switch on SerialNumber_AutoGenerate
                        deviceList.Last().USB_String_Descriptors.SerialNumber_AutoGenerate = true;
                        // The raw words are kept next to the parsed fields.
                        deviceList.Last().DeviceData = deviceData;
                        deviceList.Last().isTemplate = false;
                        // Counts only devices whose EEPROM was read.
                        scanResult++;
                    }
                    else
                    {
                        // remove and invalid ones                        
                        deviceList.RemoveAll(d => d.LocationID == devInfoNodes[devIndex].LocId);                        
                    }
                }                                
            }
            return scanResult;            
        }

        /// <summary>
        /// Re-reads one known device. It returns false if the device cannot be opened.
        /// </summary>
        public bool ReadandParseDevice(FTDevice ft, FTDIreprogrammer.UpdateReadProgressDelegate status)
        {
            d2xx.OpenByLocation(ft.LocationID);
            if (d2xx.IsOpen == true)
            {                
                var data = ReadDeviceData(ft.EEPROMSize, status);
                ft.DeviceData = data;
                ft.ParseEEPROM(data);
                d2xx.Close();
                if (data.Length == ft.EEPROMSize)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                // should not happen
                return false;
            }                               
        }
        /// <summary>
        /// Returns 0 on success, 1 for a null device or a failed open, 2 for strings that are too
        /// long, and otherwise whatever code ft.ProgramDevice gives. The 0xFF start value is always
        /// replaced once the open succeeds.
        /// </summary>
        public byte ProgramDevice(FTDevice ft)
        {
            byte res = 0xFF;
            if(ft == null)
            {
                return 1;
            }
            // The length check runs before the open, so an invalid template never touches
            // hardware.
            if (ft.CheckStringLengths() == false)
            {
                MessageBox.Show("The maximum number of characters for the Manufacturer, \nProduct Description and Serial Number is " + ft.stringDescriptorLength + ".", "Exceeded Maximum Descriptor Length", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return 2; 
            }
            d2xx.OpenByLocation(ft.LocationID);
            if (d2xx.IsOpen == true)
            {
                // An empty serial number is replaced with a generated one before programming,
                // which changes the caller's object.
                if (ft.USB_String_Descriptors.SerialNumber == "")
                {
                    ft.USB_String_Descriptors.SerialNumber = ft.generateSerialNumber();
                }
                res = ft.ProgramDevice(d2xx);
                if (res == 0)
                {
                    // Only a zero result marks the EEPROM as no longer blank.
                    ft.EEPROMBlank = false;
                }
            }
            else
            {
                return 1;
            }
            d2xx.Close();
            return res;
        }       
        /// <summary>
        /// Returns false for a null device or a failed open. Otherwise it returns the device's own
        /// CycleDevice result and closes the handle.
        /// </summary>
        public bool CycleDevice(FTDevice ft)
        {
            bool res = false; 
            if (ft == null)
            {
                return false;
            }
            d2xx.OpenByLocation(ft.LocationID);
            if (d2xx.IsOpen == true)
            {
                res = ft.CycleDevice(d2xx);
            }
            else
            {
                return false;
            }
            d2xx.Close();
            return res;
        }
        /// <summary>
        /// Reads the EEPROM one word at a time into an array of EEPROMSize words. Progress is
        /// reported at the start, at every eighth offset, and at the end. For example, a size of
        /// 128 gives calls with 0, then 0, 8 and so on up to 120, then 128, which is 18 calls in
        /// all.
        /// </summary>
        private ushort[] ReadDeviceData(uint EEPROMSize, FTDIreprogrammer.UpdateReadProgressDelegate status)
        {
            ushort[] data = new ushort[EEPROMSize];
            if (status != null)
            {
                status(0, EEPROMSize);
            }
            for (uint offset = 0; offset < EEPROMSize; offset++)
            {
                // Expects the caller to have opened the shared handle already; this method neither
                // opens nor closes it.
                d2xx.ReadEEPROMLocation(offset, ref data[offset]);
                if ((offset % 8 == 0) && (status != null))
                {
                    status(offset, EEPROMSize);
                }
            }
            if (status != null)
            {
                status(EEPROMSize, EEPROMSize);
            }
            return data;
        }
        /// <summary>
        /// Devices that are not erasable return false without being opened. If the open fails, the
        /// status stays FT_OTHER_ERROR, so the result is false.
        /// </summary>
        public bool EraseDevice(FTDevice ft)
        {
            FTDI.FT_STATUS ft_status = FTDI.FT_STATUS.FT_OTHER_ERROR;
            if (ft.isErasable() == false)
            {
                return false;
            }
            d2xx.OpenByLocation(ft.LocationID);            
            if (d2xx.IsOpen == true)
            {
                ft_status = d2xx.EraseEEPROM();                
                // The blank flag is set whenever the device was opened, whatever status
                // EraseEEPROM returned.
                ft.EEPROMBlank = true;
                d2xx.Close();
            }
            if (ft_status == FTDI.FT_STATUS.FT_OK)
            {
                return true;
            }
            else
            {
                return false;
            }                      
        }
        /// <summary>
        /// Multi-channel types appear once per channel, each with a suffix on the description.
        /// Entries ending in " B", " C" or " D" are set to null so one entry remains for each chip.
        /// For example, a node whose description ends in " A" is kept and the matching " B" node is
        /// dropped.
        /// </summary>
        private void FT_RemoveDuplicate(uint numDevices, ref FTDI.FT_DEVICE_INFO_NODE[] devlist)
        {
            for (int i = 0; i < (int)numDevices; i++)
            {
                if (devlist[i] == null)
                {
                    continue;
                }
                // Types not listed here, such as FT232H or FT4222H_3, are never removed.
                switch (devlist[i].Type)
                {
                    case FTDI.FT_DEVICE.FT_DEVICE_2232H:
                    case FTDI.FT_DEVICE.FT_DEVICE_4232H:
                    case FTDI.FT_DEVICE.FT_DEVICE_4222H_0:
                    case FTDI.FT_DEVICE.FT_DEVICE_4222H_1_2:
                    case FTDI.FT_DEVICE.FT_DEVICE_2232:
                        string desc = devlist[i].Description;
                        if ((desc.EndsWith(" B")) || (desc.EndsWith(" C")) || (desc.EndsWith(" D")))
                        {
                            devlist[i] = null;
                        }
                        break;
                }
            }
        }
        /// <summary>
        /// Returns the first programmer-board node, or null if there is none. Null slots left by
        /// FT_RemoveDuplicate are skipped.
        /// </summary>
        private FTDI.FT_DEVICE_INFO_NODE FT_FindFT4222ProgBoard(FTDI.FT_DEVICE_INFO_NODE[] devlist)
        {
            foreach (FTDI.FT_DEVICE_INFO_NODE ft_device_node in devlist)
            {
                if ((ft_device_node != null) && (ft_device_node.Type == FTDI.FT_DEVICE.FT_DEVICE_4222_PROG))
                {
                    return (ft_device_node);
                }
            }
            return null;
        }
    }
}
