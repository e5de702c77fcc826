using System;
using System.Xml.Serialization;
using FTD2XX_NET;

namespace FT_Prog
{
    /// <summary>
    /// Device model for the X series (FT_DEVICE_X_SERIES). Only the common settings are kept: the
    /// image is laid out like the single-port siblings, with the string pointers in words 7 to 9,
    /// the strings from word 0x0C and the checksum in word 0x3F.
    /// </summary>
    [XmlRoot("FT_EEPROM")]
    public class FT232X : FTDevice
    {
        const string DEVICE_TYPE = "FT232X";
        const string DEFAULT_PID = "6015";

        public FT232X()    // serialization requires default constructor
        {
            Chip_Details.Type = DEVICE_TYPE;
            EEPROMSize = 0x80;
            EEPROMType = EEPROM.TYPE_MTP;
            ChecksumLocation = 0x3F;
        }

        public FT232X(FTDevice ft)
        {
            Chip_Details.Type = DEVICE_TYPE;
            if (ft != null)
                Copy(ft);
            ChecksumLocation = 0x3F;
        }

        public FT232X(FTDI d2xx, uint locID)
        {
            ushort data = 0;

            Chip_Details.Type = DEVICE_TYPE;
            LocationID = locID;
            OpenDevice(d2xx);

            EEPROMSize = 0x80;
            EEPROMType = EEPROM.TYPE_MTP;
            ChecksumLocation = 0x3F;

            // Word 3 reading 0xffff marks the memory as blank, as for the A and B classes.
            d2xx.ReadEEPROMLocation(3, ref data);
            if (data == 0xffff)
                EEPROMBlank = true;
        }

        [XmlIgnore]
        public override ushort stringDescriptorLength
        {
            // Strings from word 0x0C with three header words must end before the checksum word.
            get { return 0x0030; }
        }

        public override string DefaultPID()
        {
            return DEFAULT_PID;
        }

        private void Copy(FTDevice ft)
        {
            CopyDevice(ft);
            if (USB_Device_Descriptor.VID_PID == 0)
            {
                USB_Device_Descriptor.idProduct = DEFAULT_PID;
            }
        }

        public override void LoadDevice(FTDIreprogrammer form)
        {
            LoadCommon(form);

            form.chbIOPullDown.Enabled = true;
            form.cbUSBVerNo.Enabled = false;
            form.cbUSBVerNo.SelectedIndex = 1;
        }

        public override bool ParseEEPROM(ushort[] dataRead)
        {
            if (EEPROMBlank)
            {
                DefaultDevice();
                return true;
            }

            USB_Device_Descriptor.idVendor = dataRead[1].ToString("X4");
            USB_Device_Descriptor.idProduct = dataRead[2].ToString("X4");
            USB_Device_Descriptor.VID_PID = 2;
            if ((USB_Device_Descriptor.idVendor == FTDI_Default_VID) && (USB_Device_Descriptor.idProduct == DEFAULT_PID))
            {
                USB_Device_Descriptor.VID_PID = 0;
            }
            else if (USB_Device_Descriptor.idVendor == FTDI_Default_VID)
            {
                USB_Device_Descriptor.VID_PID = 1;
            }
            USB_Device_Descriptor.bcdUSB = "USB 2.0";

            GetUSBConfig(dataRead[4]);
            GetDeviceControl(dataRead[5]);

            int end = 0;
            USB_String_Descriptors.Manufacturer = GetStringDescriptor(GetStringPointer(dataRead[7]), dataRead, ref end);
            USB_String_Descriptors.Product_Description = GetStringDescriptor(GetStringPointer(dataRead[8]), dataRead, ref end);
            USB_String_Descriptors.SerialNumber = GetStringDescriptor(GetStringPointer(dataRead[9]), dataRead, ref end);
            USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();

            return true;
        }

        public override ushort[] DataEEPROM()
        {
            ushort[] data = new ushort[EEPROMSize];

            data[1] = (ushort)(Int32.Parse(USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber));
            data[2] = (ushort)(Int32.Parse(USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber));
            data[3] = 0x1000;
            SetUSBConfig(ref data[4]);
            SetDeviceControl(ref data[5]);

            int offset = 0x0C;
            SetStringDescriptor(USB_String_Descriptors.Manufacturer, ref data, ref offset, 7, false);
            SetStringDescriptor(USB_String_Descriptors.Product_Description, ref data, ref offset, 8, false);
            if (USB_String_Descriptors.SerialNumber_Enabled)
                SetStringDescriptor(USB_String_Descriptors.SerialNumber, ref data, ref offset, 9, false);

            CalculateChecksum(data);
            return data;
        }

        public override byte ProgramDevice(FTDI d2xx)
        {
            bool status = ProgramEEPROM(d2xx, DataEEPROM(), 0x3F);

            if (status == true)
                return 0;
            else
                return 5;	// generic programming error
        }
    }
}
