using System;
using FTD2XX_NET;

namespace FT_Prog
{
    [System.Xml.Serialization.XmlRoot("FT_EEPROM")]
    public class FT232A : FTDevice
    {
        const string DEVICE_TYPE = "FT232/245AM";
        const string DEFAULT_PID = "6001";

        public FT232A()    // serialization requires default constructor
        {
            Chip_Details.Type = DEVICE_TYPE;
            EEPROMSize = 0x40;
        }

        // constructor requires FTDevice object base plus extra chip details
        public FT232A(FTDevice ft)
        {
            Chip_Details.Type = DEVICE_TYPE;
            if (ft != null)
                Copy(ft);
        }

        public FT232A(FTDI d2xx, uint locID)
        {
            ushort data = 0;

            Chip_Details.Type = DEVICE_TYPE;
            LocationID = locID;
            OpenDevice(d2xx);

            // set the new attributes here
            EEPROMSize = 0x40;
            EEPROMType = EEPROM.TYPE_46;

            // check that the EEPROM is blank
            d2xx.ReadEEPROMLocation(3, ref data);
            // Word 3 reading 0xffff marks the whole EEPROM as blank; any other value is taken to
            // mean the chip has been programmed.
            if (data == 0xffff)
                EEPROMBlank = true;
        }

        [System.Xml.Serialization.XmlIgnore]
        public override ushort stringDescriptorLength
        {
            get
            {
                // Fixed size for these chips; excluded from XML so it is not saved to or loaded
                // from configuration files.
                return 50;
            }
        }
        /*
         * Function to update the main dialog with chip specific information
         */
        public override void LoadDevice(FTDIreprogrammer form)
        {
            LoadCommon(form);

            // controls to load
            form.chbIOPullDown.Enabled = true;
            // The A chip has no USB version word, so the selector is fixed at the first entry and
            // disabled.
            form.cbUSBVerNo.Enabled = false;
            form.cbUSBVerNo.SelectedIndex = 0;
            form.chbiSerialNumber.Enabled = true;
        }

        // Common set up for FT232
        private void Copy(FTDevice ft)
        {
            CopyDevice(ft);

            // overwrite the Vendor ID as this changes for each device format
            if (USB_Device_Descriptor.VID_PID == 0)
            {	// default FTDI VIDPID
                USB_Device_Descriptor.idProduct = DEFAULT_PID;
            }
        }

        public override bool ParseEEPROM(ushort[] dataRead)
        {
            if (EEPROMBlank)
            {
                DefaultDevice();
                return (true);	// return OK
            }

            USB_Device_Descriptor.idVendor = dataRead[1].ToString("X4");
            USB_Device_Descriptor.idProduct = dataRead[2].ToString("X4");
            // VID_PID codes: 0 means the default vendor with DEFAULT_PID, 1 the default vendor
            // with another product ID, 2 any other vendor. Ids are compared as upper-case
            // four-digit hex text, e.g. word 0x6001 gives "6001".
            USB_Device_Descriptor.VID_PID = 2; // not recognised
            if ((USB_Device_Descriptor.idVendor == FTDI_Default_VID) && (USB_Device_Descriptor.idProduct == DEFAULT_PID))
            {
                USB_Device_Descriptor.VID_PID = 0;
            }
            else if ((USB_Device_Descriptor.idVendor == FTDI_Default_VID))
            {
                USB_Device_Descriptor.VID_PID = 1;
            }

            GetUSBConfig(dataRead[4]);

            int offset = 0;
            // extract string data
            USB_String_Descriptors.Manufacturer = GetStringDescriptor(0x0a, dataRead, ref offset);
            USB_String_Descriptors.Product_Description = GetStringDescriptor(offset, dataRead, ref offset);
            USB_String_Descriptors.SerialNumber = GetStringDescriptor(offset, dataRead, ref offset);
            // Must run after SerialNumber is set, since the prefix is derived from it.
            USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();

            return (true);
        }

        public override ushort[] DataEEPROM()
        {
            // allocate space for the EEPROM data
            ushort[] buffer = new ushort[EEPROMSize];

            // get the Vendor ID and product ID for this device from the device descriptor
            buffer[1] = (ushort)(Int32.Parse(USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber));
            // Word 3 is written as 0x200 here while the B class writes 0x0400; both constructors
            // treat 0xffff in this word as a blank EEPROM, so any value written here keeps a
            // programmed chip from reading back as blank.
            buffer[2] = (ushort)(Int32.Parse(USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber));
            buffer[3] = 0x200;

            SetUSBConfig(ref buffer[4]);

            // point to start of indirect strings (set in SetStringDescriptor)
            int offset = 10;
            // Get text data, then insert it
            SetStringDescriptor(USB_String_Descriptors.Manufacturer, ref buffer, ref offset, 7, true);
            SetStringDescriptor(USB_String_Descriptors.Product_Description, ref buffer, ref offset, 8, true);
            // With the serial number disabled its string and pointer word are not written, so they
            // stay zero in the new buffer.
            if (USB_String_Descriptors.SerialNumber_Enabled == true)
                SetStringDescriptor(USB_String_Descriptors.SerialNumber, ref buffer, ref offset, 9, true);

            return (buffer);
        }

        public override byte ProgramDevice(FTDI d2xx)
        {
            ushort[] buffer = DataEEPROM();

            // The final argument 0x3f is the last word index of the 0x40-word EEPROM; a nonzero
            // return from this method means programming failed.
            bool status = ProgramEEPROM(d2xx, buffer, 0x3f);

            if (status == true)
                return (0);
            else
                return (5);	// generic programming error
        }

    } // end of FT232A device class

    [System.Xml.Serialization.XmlRoot("FT_EEPROM")]
    public class FT232B : FTDevice
    {
        const string DEVICE_TYPE = "FT232/245BM";
        const string DEFAULT_PID = "6001";

        public FT232B()    // serialization requires default constructor
        {
            Chip_Details.Type = DEVICE_TYPE;
            EEPROMSize = 0x40;
        }

        // constructor requires FTDevice object base plus extra chip details
        public FT232B(FTDevice ft)
        {
            Chip_Details.Type = DEVICE_TYPE;
            if (ft != null)
                CopyDevice(ft);
        }

        public FT232B(FTDI d2xx, uint locID)
        {
            ushort data = 0;

            Chip_Details.Type = DEVICE_TYPE;
            LocationID = locID;
            OpenDevice(d2xx);

            // set the new attributes here
            EEPROMSize = 0x40;
            EEPROMType = EEPROM.TYPE_46;

            // check that the EEPROM is blank
            d2xx.ReadEEPROMLocation(3, ref data);
            if (data == 0xffff)
                EEPROMBlank = true;
        }

        [System.Xml.Serialization.XmlIgnore]
        public override ushort stringDescriptorLength
        {
            get
            {
                return 50;
            }
        }
        /*
         * Function to update the main dialog with chip specific information
         */
        public override void LoadDevice(FTDIreprogrammer form)
        {
            LoadCommon(form);

            // controls to load
            form.chbIOPullDown.Enabled = true;

            // load the USB Version number, blank EEPROM will have 0x0 in this 
            // field - will need to user to set this
            form.cbUSBVerNo.Enabled = true;
            // bcdUSB holds display text, not a number; the comparison must match the exact string
            // set in ParseEEPROM.
            if (USB_Device_Descriptor.bcdUSB == "USB 2.0")
                form.cbUSBVerNo.SelectedIndex = 1;
            else
                form.cbUSBVerNo.SelectedIndex = 0;
        }

        public override bool ParseEEPROM(ushort[] dataRead)
        {
            // A blank EEPROM holds 0xffff words, so parsing it would yield vendor and product
            // "FFFF" and garbage strings; defaults are loaded instead. The A class has the same
            // check.
            if (EEPROMBlank)
            {
                DefaultDevice();
                return (true);	// return OK
            }

            USB_Device_Descriptor.idVendor = dataRead[1].ToString("X4");
            USB_Device_Descriptor.idProduct = dataRead[2].ToString("X4");
            USB_Device_Descriptor.VID_PID = 2; // not recognised
            if ((USB_Device_Descriptor.idVendor == FTDI_Default_VID) && (USB_Device_Descriptor.idProduct == DEFAULT_PID))
            {
                USB_Device_Descriptor.VID_PID = 0;
            }
            else if ((USB_Device_Descriptor.idVendor == FTDI_Default_VID))
            {
                USB_Device_Descriptor.VID_PID = 1;
            }

            GetUSBConfig(dataRead[4]);
            GetDeviceControl(dataRead[5]);
            // Only exactly 0x200 maps to USB 2.0; 0x110, a blank 0x0000 or any other value reads
            // as USB 1.1, so a round trip can turn an unknown value into 0x110.
            if (dataRead[6] == 0x200)
                USB_Device_Descriptor.bcdUSB = "USB 2.0";
            else
                USB_Device_Descriptor.bcdUSB = "USB 1.1";

            int offset = 0;
            // extract string data
            USB_String_Descriptors.Manufacturer = GetStringDescriptor(0x0a, dataRead, ref offset);
            USB_String_Descriptors.Product_Description = GetStringDescriptor(offset, dataRead, ref offset);
            USB_String_Descriptors.SerialNumber = GetStringDescriptor(offset, dataRead, ref offset);
            USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();

            return (true);
        }

        public override ushort[] DataEEPROM()
        {
            // allocate space for the EEPROM data
            ushort[] buffer = new ushort[EEPROMSize];

            // get the Vendor ID and product ID for this device from the device descriptor
            buffer[1] = (ushort)(Int32.Parse(USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber));
            buffer[2] = (ushort)(Int32.Parse(USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber));
            // Word 3 differs from the A class value (0x200), so the two chip types write distinct
            // values to it; the constructor reads 0xffff here as a blank EEPROM.
            buffer[3] = 0x0400;

            SetUSBConfig(ref buffer[4]);
            SetDeviceControl(ref buffer[5]);
            // Bit 0x10 is forced on after SetDeviceControl, so word 5 always has it set whatever
            // the device control settings hold; ParseEEPROM does not clear it when reading back.
            buffer[5] |= 0x10;

            // set the USB version
            if (USB_Device_Descriptor.bcdUSB == "USB 2.0")
            {
                // Full USB Device, USB 2.0 supported
                buffer[6] = 0x200;
            }
            else
            {
                // Full USB Device, USB 1.1 supported
                buffer[6] = 0x110;
            }

            // point to start of indirect strings (set in SetStringDescriptor)
            int offset = 10;
            // Get text data, then insert it 
            SetStringDescriptor(USB_String_Descriptors.Manufacturer, ref buffer, ref offset, 7, true);
            SetStringDescriptor(USB_String_Descriptors.Product_Description, ref buffer, ref offset, 8, true);
            if (USB_String_Descriptors.SerialNumber_Enabled == true)
                SetStringDescriptor(USB_String_Descriptors.SerialNumber, ref buffer, ref offset, 9, true);

            return (buffer);
        }

        public override byte ProgramDevice(FTDI d2xx)
        {
            ushort[] buffer = DataEEPROM();

            bool status = ProgramEEPROM(d2xx, buffer, 0x3f);

            if (status == true)
                return (0);
            else
                return (5);	// generic programming error
        }

    } // end of FT232B device class
}
