/*
 * Models the FT2232D chip's EEPROM settings as an XML-serializable object and converts them both
 * ways. ParseEEPROM decodes a word array read from the chip into port modes, driver choices, USB
 * IDs and strings, and DataEEPROM encodes the same state back into words that ProgramDevice
 * writes. Port settings live in the nested Hardware_Specific tree. LoadDevice copies that tree
 * into the reprogrammer form's controls, and ParseFT2232D maps it by XML element name to help
 * panels on tree nodes. Each constructor sets the chip type and installs ParseFT2232D as the
 * XML_Parse callback; the device constructor calls NewFTDevice first and applies chip defaults
 * when the EEPROM is blank.
 */
using System;
using System.Xml;
using System.Xml.Serialization;

namespace FT_Prog
{
    /// <summary>
    /// Serialized under the root element FT_EEPROM; property names and the XmlElement renames below
    /// decide the element names that ParseFT2232D switches on.
    /// </summary>
    [XmlRoot("FT_EEPROM")]
    public class FT2232D : FTDevice
    {        
        /// <summary>
        /// Word index handed to NewFTDevice; DataEEPROM stores EEPROMType in data[10], the same
        /// index.
        /// </summary>
        const byte EEPROM_SIZE_LOCATION = 10;
        /// <summary>
        /// Compared as text against idProduct as formatted by ToString("X4") in ParseEEPROM, so it
        /// must stay four uppercase hex digits for the VID_PID match to work.
        /// </summary>
        const string DEFAULT_PID = "6010";
        const string CHIP_TYPE = "FT2232D";

        /// <summary>
        /// Initialized here so a freshly built object always has a full port tree before any
        /// defaults or parsing touch it.
        /// </summary>
        FT_Hardware_Specific hardware_specific = new FT_Hardware_Specific();
        /// <summary>
        /// XmlIgnore keeps this fixed length out of the saved and loaded XML.
        /// </summary>
        [XmlIgnore()]
        public override ushort stringDescriptorLength
        {
            get { return 49;}
        }
        /// <summary>
        /// Public get and set so XmlSerializer can round-trip the port settings; assigning replaces
        /// the whole tree at once.
        /// </summary>
        public FT_Hardware_Specific Hardware_Specific
        {
            get { return hardware_specific; }
            set { hardware_specific = value; }
        }

        /// <summary>
        /// Parameterless constructor, which XmlSerializer requires; it assumes a 128-word EEPROM of
        /// TYPE_56 until real values are loaded.
        /// </summary>
        public FT2232D()
        {
            Chip_Details.Type = CHIP_TYPE;
            XML_Parse = ParseFT2232D;            
            EEPROMSize = 128;
            EEPROMType = EEPROM.TYPE_56;
        }

        /// <summary>
        /// Builds an FT2232D from another device's settings; with a null argument only the chip
        /// type and the parse callback are set.
        /// </summary>
        public FT2232D(FTDevice ft)
        {
            Chip_Details.Type = CHIP_TYPE;
            if (ft != null)
                Copy(ft);

            XML_Parse = ParseFT2232D; 
        }

        /// <summary>
        /// Reads the attached device at locID through NewFTDevice, passing the word index where the
        /// EEPROM type is kept.
        /// </summary>
        public FT2232D(FTD2XX_NET.FTDI d2xx, uint locID)
        {
            Chip_Details.Type = CHIP_TYPE;           
            NewFTDevice(d2xx, locID, EEPROM_SIZE_LOCATION);
            // When EEPROMBlank is true after NewFTDevice, chip defaults replace whatever was read.
            if(EEPROMBlank)
                DefaultFT2232D();
            

            XML_Parse = ParseFT2232D;                       
        }

        /// <summary>
        /// Copies the common settings, then puts both ports in UART mode with the VCP driver
        /// whatever the source device was; other port flags keep their current values.
        /// </summary>
        private void Copy(FTDevice ft)
        {
            CopyDevice(ft);        
            Hardware_Specific.Port_A.Hardware_A.UART = true;
            Hardware_Specific.Port_A.Driver_A.VCP = true;
            Hardware_Specific.Port_B.Hardware_B.UART = true;
            Hardware_Specific.Port_B.Driver_B.VCP = true;

            // A VID_PID of 0 marks the default-ID case (see ParseEEPROM), so this chip's own
            // default PID is filled in.
            if (USB_Device_Descriptor.VID_PID == 0)
                USB_Device_Descriptor.idProduct = DEFAULT_PID;
        }

        /// <summary>
        /// Gives base-class code this chip's default PID string.
        /// </summary>
        public override string DefaultPID()
        {
            return DEFAULT_PID;
        }

        /// <summary>
        /// Resets common settings through DefaultDevice, then sets the default PID and puts each
        /// port in UART mode with the VCP driver, clearing every other mode and driver flag so
        /// exactly one of each is true; HighIO is not touched.
        /// </summary>
        private void DefaultFT2232D()
        {
            DefaultDevice();
            USB_Device_Descriptor.idProduct = DEFAULT_PID;
            Hardware_Specific.Port_A.Driver_A.VCP = true;
            Hardware_Specific.Port_A.Driver_A.D2XX = false;
            Hardware_Specific.Port_A.Hardware_A.UART = true;
            Hardware_Specific.Port_A.Hardware_A._245FIFO = false;
            Hardware_Specific.Port_A.Hardware_A.CPUFIFO = false;
            Hardware_Specific.Port_A.Hardware_A.OPTO = false;
            Hardware_Specific.Port_B.Driver_B.VCP = true;
            Hardware_Specific.Port_B.Driver_B.D2XX = false;
            Hardware_Specific.Port_B.Hardware_B.UART = true;
            Hardware_Specific.Port_B.Hardware_B._245FIFO = false;
            Hardware_Specific.Port_B.Hardware_B.CPUFIFO = false;
            Hardware_Specific.Port_B.Hardware_B.OPTO = false;
        }

        /// <summary>
        /// Copies the common template settings through applyTemplate and, only when that returns
        /// true, every port mode, HighIO and driver flag from the template; returns false
        /// otherwise.
        /// </summary>
        public override bool ApplyTemplate(object obj)
        {
            // The as cast yields null when obj is not an FT2232D; port fields are read only after
            // applyTemplate has returned true.
            FT2232D ft = obj as FT2232D;
            if (applyTemplate(ft))
            {
                Hardware_Specific.Port_A.Hardware_A.UART = ft.Hardware_Specific.Port_A.Hardware_A.UART;
                Hardware_Specific.Port_A.Hardware_A.OPTO = ft.Hardware_Specific.Port_A.Hardware_A.OPTO;
                Hardware_Specific.Port_A.Hardware_A.CPUFIFO = ft.Hardware_Specific.Port_A.Hardware_A.CPUFIFO;
                Hardware_Specific.Port_A.Hardware_A._245FIFO = ft.Hardware_Specific.Port_A.Hardware_A._245FIFO;
                Hardware_Specific.Port_A.Hardware_A.HighIO = ft.Hardware_Specific.Port_A.Hardware_A.HighIO;
                Hardware_Specific.Port_A.Hardware_A.HighIO = ft.Hardware_Specific.Port_A.Hardware_A.HighIO;
                Hardware_Specific.Port_A.Driver_A.D2XX = ft.Hardware_Specific.Port_A.Driver_A.D2XX;
                Hardware_Specific.Port_A.Driver_A.VCP = ft.Hardware_Specific.Port_A.Driver_A.VCP;

                Hardware_Specific.Port_B.Hardware_B.UART = ft.Hardware_Specific.Port_B.Hardware_B.UART;
                Hardware_Specific.Port_B.Hardware_B.OPTO = ft.Hardware_Specific.Port_B.Hardware_B.OPTO;
                Hardware_Specific.Port_B.Hardware_B.CPUFIFO = ft.Hardware_Specific.Port_B.Hardware_B.CPUFIFO;
                Hardware_Specific.Port_B.Hardware_B._245FIFO = ft.Hardware_Specific.Port_B.Hardware_B._245FIFO;
                Hardware_Specific.Port_B.Hardware_B.HighIO = ft.Hardware_Specific.Port_B.Hardware_B.HighIO;
                Hardware_Specific.Port_B.Driver_B.D2XX = ft.Hardware_Specific.Port_B.Driver_B.D2XX;
                Hardware_Specific.Port_B.Driver_B.VCP = ft.Hardware_Specific.Port_B.Driver_B.VCP;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Fills the form's FT2232D controls after LoadCommon; any exception is swallowed, so a
        /// failure part way leaves the controls partly updated.
        /// </summary>
        public override void LoadDevice(FTDIreprogrammer form)
        {
            try
            {
                LoadCommon(form);

                form.chbIOPullDown.Enabled = true;

                form.cbUSBVerNo.Enabled = true;
                // Only the exact text "USB 2.0" selects index 1; every other bcdUSB value shows
                // index 0.
                if (USB_Device_Descriptor.bcdUSB == "USB 2.0")
                    form.cbUSBVerNo.SelectedIndex = 1;
                else
                    form.cbUSBVerNo.SelectedIndex = 0;

                form.rb_FT2232D_PortA_UART.Checked = Hardware_Specific.Port_A.Hardware_A.UART;
                form.rb_FT2232D_PortA_FIFO245.Checked = Hardware_Specific.Port_A.Hardware_A._245FIFO;
                form.rb_FT2232D_PortA_FIFOCPU.Checked = Hardware_Specific.Port_A.Hardware_A.CPUFIFO;
                form.rb_FT2232D_PortA_OPTO.Checked = Hardware_Specific.Port_A.Hardware_A.OPTO;
                form.chb_FT2232D_PortA_HighIO.Checked = Hardware_Specific.Port_A.Hardware_A.HighIO;
                form.rb_FT2232D_PortA_VCP.Checked = Hardware_Specific.Port_A.Driver_A.VCP;
                form.rb_FT2232D_PortA_D2XX.Checked = Hardware_Specific.Port_A.Driver_A.D2XX;

                form.rb_FT2232D_PortB_UART.Checked = Hardware_Specific.Port_B.Hardware_B.UART;
                form.rb_FT2232D_PortB_FIFO245.Checked = Hardware_Specific.Port_B.Hardware_B._245FIFO;
                form.rb_FT2232D_PortB_FIFOCPU.Checked = Hardware_Specific.Port_B.Hardware_B.CPUFIFO;
                form.rb_FT2232D_PortB_OPTO.Checked = Hardware_Specific.Port_B.Hardware_B.OPTO;
                form.chb_FT2232D_PortB_HighIO.Checked = Hardware_Specific.Port_B.Hardware_B.HighIO;
                form.rb_FT2232D_PortB_VCP.Checked = Hardware_Specific.Port_B.Driver_B.VCP;
                form.rb_FT2232D_PortB_D2XX.Checked = Hardware_Specific.Port_B.Driver_B.D2XX;
            }
            catch { }
        }


        /// <summary>
        /// Called per XML node while the settings tree view is built; it attaches a Panels object
        /// (an editor panel or null plus help text) to the tree node according to the element name,
        /// and leaves tn.Tag unchanged for names not listed.
        /// </summary>
        private void ParseFT2232D(XmlNode xmlNode, ref System.Windows.Forms.TreeNode tn, FTDIreprogrammer f)
        {
            switch (xmlNode.Name)
            {
                case "Hardware_Specific":
                    tn.Tag = new Panels(null, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                    break;

                case "Port A":
                    tn.Tag = new Panels(null, "Port A\r\rThis device has 2 independently configurable ports available.  Expand for options.");
                    break;

                case "Port B":
                    tn.Tag = new Panels(null, "Port B\r\rThis device has 2 independently configurable ports available.  Expand for options.");
                    break;

                // The Hardware and Driver container elements check their parent; any parent other
                // than Port_A gets the port B panel.
                case "Hardware":
                    switch (xmlNode.ParentNode.Name)
                    {
                        case "Port_A":
                            tn.Tag = new Panels(f.p2232D_Hardware_A, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                        default:
                            tn.Tag = new Panels(f.p2232D_Hardware_B, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                    }
                    break;

                case "Driver":
                    switch (xmlNode.ParentNode.Name)
                    {
                        case "Port_A":
                            tn.Tag = new Panels(f.p2232D_Driver_A, "Virtual COM Port / D2XX\r\rThe driver that is installed and used by each channel can be set by selecting Virtual COM Port or D2XX Direct option.");
                            break;
                        default:
                            tn.Tag = new Panels(f.p2232D_Driver_B, "Virtual COM Port / D2XX\r\rThe driver that is installed and used by each channel can be set by selecting Virtual COM Port or D2XX Direct option.");
                            break;
                    }
                    break;

                // Leaf flags sit two levels below the port element (Port_A, then Hardware, then
                // UART), so the grandparent's name picks the A or B panel.
                case "UART":
                    switch (xmlNode.ParentNode.ParentNode.Name)
                    {
                        case "Port_A":
                            tn.Tag = new Panels(f.p2232D_Hardware_A, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                        default:
                            tn.Tag = new Panels(f.p2232D_Hardware_B, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                    }
                    break;

                case "_245FIFO":
                    switch (xmlNode.ParentNode.ParentNode.Name)
                    {
                        case "Port_A":
                            tn.Tag = new Panels(f.p2232D_Hardware_A, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                        default:
                            tn.Tag = new Panels(f.p2232D_Hardware_B, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                    }
                    break;

                case "CPUFIFO":
                    switch (xmlNode.ParentNode.ParentNode.Name)
                    {
                        case "Port_A":
                            tn.Tag = new Panels(f.p2232D_Hardware_A, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                        default:
                            tn.Tag = new Panels(f.p2232D_Hardware_B, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                    }
                    break;

                case "OPTO":
                    switch (xmlNode.ParentNode.ParentNode.Name)
                    {
                        case "Port_A":
                            tn.Tag = new Panels(f.p2232D_Hardware_A, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                        default:
                            tn.Tag = new Panels(f.p2232D_Hardware_B, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details.");
                            break;
                    }
                    break;

                // HighIO shares the hardware panel but carries its own help text.
                case "HighIO":
                    switch (xmlNode.ParentNode.ParentNode.Name)
                    {
                        case "Port_A":
                            tn.Tag = new Panels(f.p2232D_Hardware_A, "High Current I/O's\r\rSetting this option will enable the high output drive level. The UART IO pins will drive out at 12mA instead of their normal 4mA.  This will also cause the CBus and DBus pins to drive at 12mA.");
                            break;
                        default:
                            tn.Tag = new Panels(f.p2232D_Hardware_B, "High Current I/O's\r\rSetting this option will enable the high output drive level. The UART IO pins will drive out at 12mA instead of their normal 4mA.  This will also cause the CBus and DBus pins to drive at 12mA.");
                            break;
                    }
                    break;

                case "VCP":
                    switch (xmlNode.ParentNode.ParentNode.Name)
                    {
                        case "Port_A":
                            tn.Tag = new Panels(f.p2232D_Driver_A, "Virtual COM Port / D2XX\r\rThe driver that is installed and used by each channel can be set by selecting Virtual COM Port or D2XX Direct option.");
                            break;
                        default:
                            tn.Tag = new Panels(f.p2232D_Driver_B, "Virtual COM Port / D2XX\r\rThe driver that is installed and used by each channel can be set by selecting Virtual COM Port or D2XX Direct option.");
                            break;
                    }
                    break;

                case "D2XX":
                    switch (xmlNode.ParentNode.ParentNode.Name)
                    {
                        case "Port_A":
                            tn.Tag = new Panels(f.p2232D_Driver_A, "Virtual COM Port / D2XX\r\rThe driver that is installed and used by each channel can be set by selecting Virtual COM Port or D2XX Direct option.");
                            break;
                        default:
                            tn.Tag = new Panels(f.p2232D_Driver_B, "Virtual COM Port / D2XX\r\rThe driver that is installed and used by each channel can be set by selecting Virtual COM Port or D2XX Direct option.");
                            break;
                    }
                    break;
            }
        }


        

        /// <summary>
        /// Decodes the words read from the chip into port settings, USB IDs, USB version and
        /// strings; returns true on both paths, and dataRead must hold at least ten words or
        /// indexing throws.
        /// </summary>
        public override bool ParseEEPROM(ushort[] dataRead)
        {
            // A blank EEPROM skips decoding entirely and loads chip defaults instead.
            if (EEPROMBlank)
            {
                DefaultFT2232D();
                return true;
            }
       
                // Bits 0 to 2 of word 0 give channel A's mode: 0 UART, 1 245 FIFO, 2 CPU FIFO, 4
                // OPTO; values 3, 5, 6 and 7 set no mode flag. Flags are only set to true here, so
                // any flag already true stays true.
                ushort channelA = (ushort)(dataRead[0] & (ushort)(0x0007));
                switch (channelA)
                {
                    case 0:
                        Hardware_Specific.Port_A.Hardware_A.UART = true;
                        break;
                    case 1:
                        Hardware_Specific.Port_A.Hardware_A._245FIFO = true;
                        break;
                    case 2:
                        Hardware_Specific.Port_A.Hardware_A.CPUFIFO = true;
                        break;
                    case 4:
                        Hardware_Specific.Port_A.Hardware_A.OPTO = true;
                        break;
                }                

                // Bit 3 picks the driver, 1 for VCP and 0 for D2XX, so exactly one driver flag is
                // set; bit 4 turns on high-current I/O.
                ushort channelAdriver = (ushort)((dataRead[0] & (ushort)(0x0008))>>3);                
                if (channelAdriver == 1)
                    Hardware_Specific.Port_A.Driver_A.VCP = true;                
                else
                    Hardware_Specific.Port_A.Driver_A.D2XX = true;
                
                ushort channelAhighcurrent = (ushort)((dataRead[0] & (ushort)(0x0010)) >> 4);
                if (channelAhighcurrent == 1)
                    Hardware_Specific.Port_A.Hardware_A.HighIO = true;
                
                // Channel B uses the same layout shifted up by 8: mode in bits 8 to 10, driver in
                // bit 11, high current in bit 12. For example, 0x0819 decodes as A = 245 FIFO,
                // VCP, HighIO and B = UART, VCP.
                ushort channelB = (ushort)((dataRead[0] & (ushort)(0x700))>>8);
                switch (channelB)
                {
                    case 0:
                        Hardware_Specific.Port_B.Hardware_B.UART = true;
                        break;
                    case 1:
                        Hardware_Specific.Port_B.Hardware_B._245FIFO = true;
                        break;
                    case 2:
                        Hardware_Specific.Port_B.Hardware_B.CPUFIFO = true;
                        break;
                    case 4:
                        Hardware_Specific.Port_B.Hardware_B.OPTO = true;
                        break;
                }
                
                ushort channelBdriver = (ushort)((dataRead[0] & (ushort)(0x0800))>>11);                
                if (channelBdriver == 1)
                    Hardware_Specific.Port_B.Driver_B.VCP = true;                
                else
                    Hardware_Specific.Port_B.Driver_B.D2XX = true;
                
                ushort channelBhighcurrent = (ushort)((dataRead[0] & (ushort)(0x1000))>>12);
                if (channelBhighcurrent == 1)
                    Hardware_Specific.Port_B.Hardware_B.HighIO = true;            
                
                // IDs become four-digit uppercase hex strings, e.g. 0x6010 becomes "6010", the
                // form DataEEPROM parses back.
                USB_Device_Descriptor.idVendor = dataRead[1].ToString("X4");
                USB_Device_Descriptor.idProduct = dataRead[2].ToString("X4");
                // VID_PID is 0 when both IDs equal the FTDI default VID and this chip's default
                // PID, 1 when only the VID matches, and 2 otherwise.
                USB_Device_Descriptor.VID_PID = 2;
                if (USB_Device_Descriptor.idVendor == FTDI_Default_VID && USB_Device_Descriptor.idProduct == DEFAULT_PID)
                    USB_Device_Descriptor.VID_PID = 0;
                else if (USB_Device_Descriptor.idVendor == FTDI_Default_VID)
                    USB_Device_Descriptor.VID_PID = 1;
                
                // Words 4 and 5 go to the base-class decoders; DataEEPROM writes them back with
                // the matching Set helpers.
                GetUSBConfig(dataRead[4]);
                GetDeviceControl(dataRead[5]);
                
                // Only exactly 0x0200 reads as USB 2.0; every other value, including the 0x0110
                // that DataEEPROM writes, reads as USB 1.1.
                if (dataRead[6] == 0x0200)
                    USB_Device_Descriptor.bcdUSB = "USB 2.0";
                else
                    USB_Device_Descriptor.bcdUSB = "USB 1.1";

                // strOffset is shared by reference across the three string reads below.
                int ManOffset = 0, ProdOffset = 0, SerOffset = 0, strOffset = 0;
               
                if (EEPROMType == FTDevice.EEPROM.TYPE_46)
                {
                    // For TYPE_46 the low byte of each pointer word has 0x80 subtracted and is
                    // halved, e.g. 0x8A gives (0x8A - 0x80) / 2 = 5; a low byte under 0x80 gives a
                    // negative offset.
                    ManOffset = (((dataRead[7] & 0xff) - 0x80) / 2);
                    ProdOffset = (((dataRead[8] & 0xff) - 0x80) / 2);
                    SerOffset = (((dataRead[9] & 0xff) - 0x80) / 2);                   
                }
                else
                {
                    ManOffset = GetStringPointer(dataRead[7]);
                    ProdOffset = GetStringPointer(dataRead[8]);
                    SerOffset = GetStringPointer(dataRead[9]);
                }

                // The strings are read in this order through the shared strOffset, so reordering
                // the calls changes what each one receives; GetSerialNumberPrefix runs last, after
                // SerialNumber is filled in.
                USB_String_Descriptors.Manufacturer = GetStringDescriptor(ManOffset, dataRead, ref strOffset);
                USB_String_Descriptors.Product_Description = GetStringDescriptor(ProdOffset, dataRead, ref strOffset);
                USB_String_Descriptors.SerialNumber = GetStringDescriptor(SerOffset, dataRead, ref strOffset);
                USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();

                return true;
        }

        /// <summary>
        /// Encodes the current settings into a fresh EEPROMSize-word array laid out as ParseEEPROM
        /// reads it; words not written here stay 0.
        /// </summary>
        public override ushort[] DataEEPROM()
        {
            ushort[] data = new ushort[EEPROMSize];

            data[0] = (ushort)0x00;
            // When UART is false a mode is always written: 245 FIFO wins over CPU FIFO, and if
            // neither is set the port is encoded as OPTO (4) even when OPTO is false; with UART
            // true the mode bits stay 0 and the other mode flags are ignored.
            if (!Hardware_Specific.Port_A.Hardware_A.UART)
            {
                if (Hardware_Specific.Port_A.Hardware_A._245FIFO)
                    data[0] |= (ushort)0x0001;
                else if (Hardware_Specific.Port_A.Hardware_A.CPUFIFO)
                    data[0] |= (ushort)2;
                else
                    data[0] |= (ushort)0x0004;
            }                        
            if (Hardware_Specific.Port_A.Hardware_A.HighIO)
                data[0] |= (ushort)0x0010;
            // Only VCP is encoded; a clear bit 3 is what ParseEEPROM reads back as D2XX.
            if (Hardware_Specific.Port_A.Driver_A.VCP)
                data[0] |= (ushort)0x0008;                                   
            // Channel B's bits sit 8 higher. For example, A in CPU FIFO with VCP and B in UART
            // with HighIO gives 0x0002 | 0x0008 | 0x1000 = 0x100A.
            if (!Hardware_Specific.Port_B.Hardware_B.UART)
            {
                if (Hardware_Specific.Port_B.Hardware_B._245FIFO)
                    data[0] |= (ushort)0x0100;
                else if (Hardware_Specific.Port_B.Hardware_B.CPUFIFO)
                    data[0] |= (ushort)0x0200;
                else
                    data[0] |= (ushort)0x0400;
            }
            if (Hardware_Specific.Port_B.Hardware_B.HighIO)
                data[0] |= (ushort)0x1000;                
            if (Hardware_Specific.Port_B.Driver_B.VCP)
                data[0] |= (ushort)0x0800;                                    

            // int.Parse with HexNumber throws FormatException for an empty or non-hex ID, and the
            // exception leaves this method and ProgramDevice uncaught; the ushort cast keeps only
            // the low 16 bits of larger values.
            data[1] = (ushort)(int.Parse(USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber));
            data[2] = (ushort)(int.Parse(USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber));
            // Word 3 is always 0x0500; ParseEEPROM does not read it.
            data[3] = (ushort)0x0500;
            SetUSBConfig(ref data[4]);
            SetDeviceControl(ref data[5]);
            if (USB_Device_Descriptor.bcdUSB == "USB 2.0")
                data[6] = 0x0200;
            else
                data[6] = 0x0110;
            
            // String data starts at 0x0B for TYPE_46 and at 0x4b otherwise; strStart is shared by
            // reference across the calls, and the pointer slot passed is word 7, 8 or 9.
            bool type46 = false;
            int strStart = 0x4b;           
            if (EEPROMType == EEPROM.TYPE_46)
            {
                strStart = 0x0B;
                type46 = true;
            }

            SetStringDescriptor(USB_String_Descriptors.Manufacturer, ref data, ref strStart, 7, type46);
            SetStringDescriptor(USB_String_Descriptors.Product_Description, ref data, ref strStart, 8, type46);
            // With the serial number disabled, no serial string or pointer is written here.
            if (USB_String_Descriptors.SerialNumber_Enabled)
                SetStringDescriptor(USB_String_Descriptors.SerialNumber, ref data, ref strStart, 9, type46);

            // EEPROMType is written last, at word 10, the index named by EEPROM_SIZE_LOCATION.
            data[10] = (ushort)EEPROMType;
            
            return data;
        }

        /// <summary>
        /// Encodes with DataEEPROM and writes from word 0; returns 0x00 when ProgramEEPROM reports
        /// success and 0x05 otherwise.
        /// </summary>
        public override byte ProgramDevice(FTD2XX_NET.FTDI d2xx)
        {
            ushort[] data = DataEEPROM();
            bool status = ProgramEEPROM(d2xx, data, 0);
            if (status)
                return 0x00;
            return 0x05;
        }

        /// <summary>
        /// Specify the UART, 245 and OPTO options for each channel for the FT2232D device.
        /// </summary>
        public class FT_Hardware_Specific
        {            
            /// <summary>
            /// Both ports are created up front so the Port_A and Port_B paths used throughout the
            /// class are never null on a new object.
            /// </summary>
            FT_Port_A portA = new FT_Port_A();
            public FT_Port_A Port_A
            {
                get { return portA; }
                set { portA = value; }
            }

            FT_Port_B portB = new FT_Port_B();
            public FT_Port_B Port_B
            {
                get { return portB; }
                set { portB = value; }
            }
            public FT_Hardware_Specific() { }

            /// <summary>
            /// The XmlElement renames give port A the Hardware and Driver elements that
            /// ParseFT2232D matches by name.
            /// </summary>
            public class FT_Port_A
            {
                FT_Hardware_A hardware_a = new FT_Hardware_A();
                [XmlElement("Hardware")]
                public FT_Hardware_A Hardware_A
                {
                    get { return hardware_a; }
                    set { hardware_a = value; }
                }

                FT_Driver_A driver_a = new FT_Driver_A();
                [XmlElement("Driver")]
                public FT_Driver_A Driver_A
                {
                    get { return driver_a; }
                    set { driver_a = value; }
                }

                /// <summary>
                /// The mode flags are independent booleans and nothing here keeps exactly one true;
                /// DataEEPROM settles conflicts in the order UART, 245 FIFO, CPU FIFO, then OPTO.
                /// </summary>
                public class FT_Hardware_A
                {                   
                    public bool UART { get; set; }
                    public bool _245FIFO { get; set; }
                    public bool CPUFIFO { get; set; }
                    public bool OPTO { get; set; }
                    public bool HighIO { get; set; }
                }

                /// <summary>
                /// VCP and D2XX are meant as opposites; only VCP reaches the EEPROM word.
                /// </summary>
                public class FT_Driver_A
                { 
                    public bool VCP { get; set; }                
                    public bool D2XX { get; set; }                
                }
            }

            /// <summary>
            /// Port B has the same shape as port A, with its own types, so its XML also uses
            /// Hardware and Driver elements; ParseFT2232D gives it the B panels whenever the
            /// ancestor is not Port_A.
            /// </summary>
            public class FT_Port_B
            {
                FT_Hardware_B hardware_b = new FT_Hardware_B();
                [XmlElement("Hardware")]
                public FT_Hardware_B Hardware_B
                {
                    get { return hardware_b; }
                    set { hardware_b = value; }
                }

                FT_Driver_B driver_b = new FT_Driver_B();
                [XmlElement("Driver")]
                public FT_Driver_B Driver_B
                {
                    get { return driver_b; }
                    set { driver_b = value; }
                }


                /// <summary>
                /// Same flags and conflict rule as FT_Hardware_A, encoded in bits 8 to 12 of word
                /// 0.
                /// </summary>
                public class FT_Hardware_B
                {
                    public bool UART { get; set; }
                    public bool _245FIFO { get; set; }
                    public bool CPUFIFO { get; set; }
                    public bool OPTO { get; set; }
                    public bool HighIO { get; set; }
                }

                public class FT_Driver_B
                {
                    public bool VCP { get; set; }
                    public bool D2XX { get; set; }
                }
            }            
        }        
    }
}
