/*
 * Models the one-time-programmable EEPROM image of an FT4222H for the programming tool: the
 * hardware-specific settings in Hardware_Specific, together with the common USB descriptor fields
 * inherited from FTDevice. ParseEEPROM decodes words read from a chip into those properties, and
 * DataEEPROM packs them back into a fresh 64-word array using the same bitmask constants.
 * ProgramDevice writes that array through the target handle while a separate programmer board
 * holds Vpp on. Word0x03 and Word0x06 carry raw bits from a parse into the next rebuild. The
 * DRIVE_STRENGTH and SUSPEND lists turn 2-bit fields into the strings that the form and the XML
 * templates use.
 */
using FTD2XX_NET;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;

namespace FT_Prog
{
    /// <summary>
    /// XmlSerializer writes this type with FT_EEPROM as the root element, so its public read/write
    /// properties, Hardware_Specific included, form a saved template; members marked XmlIgnore are
    /// left out of it.
    /// </summary>
    [XmlRootAttribute("FT_EEPROM")]
    public class FT4222H : FTDevice
    {
        /// <summary>
        /// Device-list entry for the separate programmer board. Only the three-argument constructor
        /// sets it, and ProgramDevice refuses to write, returning 3, while it is still null.
        /// </summary>
        private FTDI.FT_DEVICE_INFO_NODE FT4222Prog;

        /// <summary>
        /// Blank template: a 64-word image with the checksum slot at the last word (63), hardware
        /// settings at their defaults, and ParseFT4222H stored as the XML help handler.
        /// </summary>
        public FT4222H()
        {
            this.Chip_Details.Type = "FT4222H";
            EEPROMSize = 64;
            ChecksumLocation = 63;
            DeviceConstructor();
            XML_Parse = new VerifyXML(ParseFT4222H);
        }

        /// <summary>
        /// Builds from another device model. With null only the defaults are applied; otherwise
        /// Copy runs first. DeviceConstructor then runs again on both paths, so the
        /// hardware-specific fields end at the values DefaultFT4222H sets, whatever the source
        /// held.
        /// </summary>
        public FT4222H(FTDevice ft)
        {
            this.Chip_Details.Type = "FT4222H";

            if (ft != null)
            {
                Copy(ft);
            }

            DeviceConstructor();            
            XML_Parse = new VerifyXML(ParseFT4222H);
        }


        /// <summary>
        /// Builds from a connected chip: d2xx is the driver handle, locID identifies the target,
        /// and ft4222Prog is kept for ProgramDevice. The size and checksum slot match the blank
        /// constructor.
        /// </summary>
        public FT4222H(FTDI d2xx, uint locID, FTDI.FT_DEVICE_INFO_NODE ft4222Prog)
        {
            this.Chip_Details.Type = "FT4222H";
            FT4222Prog = ft4222Prog;
            LocationID = locID;
            OpenDevice(d2xx);
            EEPROMSize = 64;
            EEPROMType = EEPROM.TYPE_FT4222H;
            XML_Parse = new VerifyXML(ParseFT4222H);
            ChecksumLocation = 63;
            // IsProgrammed returns false without asking the chip unless d2xx is open, so it must
            // stay after OpenDevice. An already-programmed chip raises its warning box here, at
            // construction; ProgramDevice asks again before writing.
            IsProgrammed(d2xx);          
        }

        /// <summary>
        /// Fixed at 44 for this chip and overrides the base value; XmlIgnore keeps it out of saved
        /// templates.
        /// </summary>
        [XmlIgnore]
        public override ushort stringDescriptorLength
        {
            get
            {
                return 44;
            }
        }

        /// <summary>
        /// Shared reset step for the blank and copy constructors; it only reapplies the
        /// hardware-specific defaults.
        /// </summary>
        private void DeviceConstructor()
        {
            DefaultFT4222H();            
        }

        /// <summary>
        /// CopyDevice brings over the common fields first, and DeviceConstructor then resets the
        /// hardware-specific ones, so none of the source's chip-specific settings survive the copy.
        /// </summary>
        private void Copy(FTDevice ft)
        {
            CopyDevice(ft);
            DeviceConstructor();

            // VID_PID 0 is the state ParseEEPROM gives a default vendor ID paired with the default
            // product ID. In that case the product ID is replaced with this chip's DEFAULT_PID, so
            // the copy does not keep the source's product ID.
            if(USB_Device_Descriptor.VID_PID == 0)
            {
                USB_Device_Descriptor.idProduct = DEFAULT_PID;
            }
        }

        /* Hardware Specific Parameters */
        public class FT_Hardware_Specific
        {
            /// <summary>
            /// The four groups are created with the object, so DefaultFT4222H, ParseEEPROM and
            /// LoadDevice can write and read through Hardware_Specific without null checks; the
            /// setters let deserialization or assignment swap in whole groups.
            /// </summary>
            FT_I2C ftI2C = new FT_I2C();
            FT_QSPI ftQSPI = new FT_QSPI();
            FT_GPIO ftGPIO = new FT_GPIO();
            FT_Battery_Charge_Detect ftBCD = new FT_Battery_Charge_Detect();
                        
            /// <summary>
            /// Stored as bit 0 of word 0. DefaultFT4222H and ApplyTemplate do not touch it, so it
            /// keeps whatever value it already had.
            /// </summary>
            public bool EnableSuspendOut { get; set; }
            public FT_I2C I2C { get { return ftI2C; } set { ftI2C = value; } }
            public FT_QSPI QSPI { get { return ftQSPI; } set { ftQSPI = value; } }
            public FT_GPIO GPIO { get { return ftGPIO; } set { ftGPIO = value; } }
            public FT_Battery_Charge_Detect Battery_Charge_Detect { get { return ftBCD; } set { ftBCD = value; } }

            /// <summary>
            /// The address is stored in the high byte of word 0. ParseEEPROM keeps only its low 7
            /// bits, so only addresses 0 to 0x7F read back unchanged.
            /// </summary>
            public class FT_I2C
            {
                public UInt16 I2C_Slave_Address { get; set; }
            }

            /// <summary>
            /// The Drive properties hold DRIVE_STRENGTH entries and the Suspend properties hold
            /// SUSPEND entries. DataEEPROM turns them into 2-bit codes with IndexOf, so each string
            /// must match a list entry exactly, spaces included.
            /// </summary>
            public class FT_QSPI
            {
                public bool Clock_SlowSlew { get; set; }
                public string Clock_Drive { get; set; }

                public bool IO0_SlowSlew { get; set; }
                
                public bool IO1_SlowSlew { get; set; }

                public bool IO2_SlowSlew { get; set; }

                public bool IO3_SlowSlew { get; set; }

                public string IO_Drive { get; set; }

                /// <summary>
                /// Bit 4 of word 6's high byte. The pull-down below is bit 5, and the code lets
                /// both be set at once.
                /// </summary>
                public bool SlaveSelect_PullUp { get; set; }

                public bool SlaveSelect_PullDown { get; set; }

                public string SlaveSelect_Drive { get; set; }

                public bool SlaveSelect_SlowSlew { get; set; }
            
                public string MISO_Suspend { get; set; }

                public string SIMO_Suspend { get; set; }

                /// <summary>
                /// A single 2-bit field in word 0x0C, bits 4-5, covers IO2 and IO3 together.
                /// </summary>
                public string IO2_IO3_Suspend { get; set; }

                public string SlaveSelect_Suspend { get; set; }
            }

            /// <summary>
            /// Bit layout: drives fill word 6's low byte, slow slew fills the low nibble of word
            /// 0x0A's high byte, pull-ups fill bits 4-7 of word 0x0B's low byte, open drain and
            /// pull-down share word 0x0B's high byte, and suspend states fill word 0x0C's high
            /// byte.
            /// </summary>
            public class FT_GPIO
            {
                public string GPIO0_Drive { get; set; }

                public string GPIO1_Drive { get; set; }

                public string GPIO2_Drive { get; set; }

                public string GPIO3_Drive { get; set; }

                public bool GPIO0_SlowSlew { get; set; }

                public bool GPIO1_SlowSlew { get; set; }

                public bool GPIO2_SlowSlew { get; set; }

                public bool GPIO3_SlowSlew { get; set; }

                /// <summary>
                /// Held in bits 2-3 of word 0x0B's low byte; see GPIO_EDGE_TRAN for how the two
                /// bits are read.
                /// </summary>
                public bool FallingEdge { get; set; }

                public bool GPIO0_PullDown { get; set; }

                public bool GPIO1_PullDown { get; set; }

                public bool GPIO2_PullDown { get; set; }

                public bool GPIO3_PullDown { get; set; }

                public bool GPIO0_PullUp { get; set; }

                public bool GPIO1_PullUp { get; set; }

                public bool GPIO2_PullUp { get; set; }

                public bool GPIO3_PullUp { get; set; }

                public bool GPIO0_OpenDrain { get; set; }

                public bool GPIO1_OpenDrain { get; set; }

                public bool GPIO2_OpenDrain { get; set; }

                public bool GPIO3_OpenDrain { get; set; }

                public string GPIO0_Suspend { get; set; }

                public string GPIO1_Suspend { get; set; }

                public string GPIO2_Suspend { get; set; }

                public string GPIO3_Suspend { get; set; }
            }

            /// <summary>
            /// Disable and active-low are bits 0 and 1 of word 0x0B. The drive is bits 2-3 of word
            /// 6's high byte, beside the slave-select pulls.
            /// </summary>
            public class FT_Battery_Charge_Detect
            {
                public bool BCD_Disable { get; set; }

                public bool BCD_OutputActiveLow { get; set; }

                public string BCD_Drive { get; set; }
            }
        }


        /* Hardware Definitions */
        private const byte EEPROM_SIZE_LOCATION = 12;
        /// <summary>
        /// Compared as a string with idProduct, which ParseEEPROM builds with ToString("X4"). It
        /// must therefore stay four upper-case hex digits, or the default-PID match never succeeds.
        /// </summary>
        private const string DEFAULT_PID = "601C";
        /// <summary>
        /// Vendor command code sent to the programmer board with a one-byte payload: 1 before the
        /// write and 0 after it.
        /// </summary>
        private const UInt16 VPP_SUPPORT = 1;
        /// <summary>
        /// Vendor command code read from the target chip; IsProgrammed checks only the fourth byte
        /// of the 4-byte reply.
        /// </summary>
        private const UInt16 IS_PROGRAMMED = 2;
        /// <summary>
        /// Bit 0 of word 0.
        /// </summary>
        private const byte ENABLE_SUSPEND_OUT = 1;
        /// <summary>
        /// Three 2-bit drive fields in word 5's high byte, at bits 0-1, 2-3 and 4-5. The masked
        /// value is shifted right by 0, 2 or 4 to give an index into DRIVE_STRENGTH.
        /// </summary>
        private const byte QSPI_CLOCK_DRIVE = 3;
        private const byte QSPI_IO_DRIVE = 12;
        private const byte QSPI_SS_DRIVE = 48;
        /// <summary>
        /// GPIO 0-3 drive fields fill word 6's low byte, two bits each; after masking, shifting by
        /// 0, 2, 4 and 6 gives an index from 0 to 3.
        /// </summary>
        private const byte GPIO_0_DRIVE = 3;
        private const byte GPIO_1_DRIVE = 12;
        private const byte GPIO_2_DRIVE = 48;
        private const byte GPIO_3_DRIVE = 192;
        /// <summary>
        /// The debug fields share word 6's high byte with BCD_DRIVE and the slave-select pulls, at
        /// bits 0-1, 6 and 7. No property holds them; they pass from ParseEEPROM to DataEEPROM only
        /// through Word0x06.
        /// </summary>
        private const byte DBG_DRIVE = 3;
        private const byte BCD_DRIVE = 12;
        /// <summary>
        /// Bits 4 and 5 of word 6's high byte.
        /// </summary>
        private const byte SS_PULL_UP = 16;
        private const byte SS_PULL_DOWN = 32;
        private const byte DBG_PULL_UP = 64;
        private const byte DBG_PULL_DOWN = 128;
        /// <summary>
        /// One bit each in word 0x0A's low byte. IO2 and IO3 sit above the slave-select bit, so the
        /// order of bits differs from the order of the properties.
        /// </summary>
        private const byte QSPI_CLOCK_SLEW = 1;
        private const byte QSPI_IO0_SLEW = 2;
        private const byte QSPI_IO1_SLEW = 4;
        private const byte QSPI_SS_SLEW = 8;
        private const byte QSPI_IO2_SLEW = 16;
        private const byte QSPI_IO3_SLEW = 32;
        /// <summary>
        /// The same single-bit layout, in word 0x0A's high byte.
        /// </summary>
        private const byte GPIO_0_SLOW_SLEW = 1;
        private const byte GPIO_1_SLOW_SLEW = 2;
        private const byte GPIO_2_SLOW_SLEW = 4;
        private const byte GPIO_3_SLOW_SLEW = 8;
        /// <summary>
        /// Bits 0 and 1 of word 0x0B's low byte.
        /// </summary>
        private const byte BCD_DISABLE = 1;
        private const byte BCD_ACTIVE_LOW = 2;
        /// <summary>
        /// Two-bit mask over bits 2-3 of word 0x0B. ParseEEPROM treats only the pattern equal to
        /// GPIO_EDGE_FALLING (0x08) as falling, and DataEEPROM writes either that pattern or
        /// GPIO_EDGE_RISING (0).
        /// </summary>
        private const byte GPIO_EDGE_TRAN = 12;
        /// <summary>
        /// Pull-up bits 4-7 of word 0x0B's low byte; the low bits of that byte hold BCD and the
        /// edge field.
        /// </summary>
        private const byte GPIO_0_PULL_UP = 16;
        private const byte GPIO_1_PULL_UP = 32;
        private const byte GPIO_2_PULL_UP = 64;
        private const byte GPIO_3_PULL_UP = 128;
        /// <summary>
        /// Open-drain bits 0-3 and pull-down bits 4-7 share word 0x0B's high byte. That is why
        /// these masks repeat the pull-up values: they apply to a different byte.
        /// </summary>
        private const byte GPIO_0_OPEN_DRAIN = 1;
        private const byte GPIO_1_OPEN_DRAIN = 2;
        private const byte GPIO_2_OPEN_DRAIN = 4;
        private const byte GPIO_3_OPEN_DRAIN = 8;
        private const byte GPIO_0_PULL_DOWN = 16;
        private const byte GPIO_1_PULL_DOWN = 32;
        private const byte GPIO_2_PULL_DOWN = 64;
        private const byte GPIO_3_PULL_DOWN = 128;
        private const byte GPIO_EDGE_RISING = 0x00;
        private const byte GPIO_EDGE_FALLING = 0x08;

        /// <summary>
        /// Four 2-bit suspend fields in word 0x0C's low byte, each shifted down to an index into
        /// SUSPEND.
        /// </summary>
        private const byte QSPI_MISO_SUSPEND = 3;
        private const byte QSPI_SIMO_SUSPEND = 12;
        private const byte QSPI_IO2_3_SUSPEND = 48;
        private const byte QSPI_SS_SUSPEND = 192;
        /// <summary>
        /// The same layout for GPIO 0-3, applied to word 0x0C's high byte.
        /// </summary>
        private const byte GPIO0_SUSPEND = 3;
        private const byte GPIO1_SUSPEND = 12;
        private const byte GPIO2_SUSPEND = 48;
        private const byte GPIO3_SUSPEND = 192;

        /* Hardware Drive Strengths */
        [XmlIgnore]
        public List<string> DRIVE_STRENGTH = new List<string> { "4mA", "8mA", "12mA", "16mA" };
        /// <summary>
        /// In both lists, code n is entry n, so entry order is the encoding. SUSPEND's entry 1 is a
        /// single space, so code 1 reads back as that string. Field initializers run before
        /// constructor bodies, so DefaultFT4222H can index these lists from inside the
        /// constructors.
        /// </summary>
        [XmlIgnore]
        public List<string> SUSPEND = new List<string> { "No Change", " ", "Pull Low", "Pull High" };

        /* Hardware Specific*/
        private FT_Hardware_Specific hardware_specific = new FT_Hardware_Specific();
        /// <summary>
        /// XmlSerializer writes this property as the Hardware_Specific element, and its children
        /// use the nested property names. ParseFT4222H switches on those same names, so a renamed
        /// property also needs its case label renamed, or its tree node gets no help panel.
        /// </summary>
        public FT_Hardware_Specific Hardware_Specific
        {
            get { return hardware_specific; }
            set { hardware_specific = value; }
        }

        /* Properties for saving words */
        [XmlIgnore]
        private ushort Word0x03 { get; set; }
        /// <summary>
        /// Holds word 6 exactly as last read, and DataEEPROM copies back only its debug bits.
        /// Word0x03 above is written back whole. Only ParseEEPROM sets either one, so both are 0 on
        /// an instance that has not parsed a chip.
        /// </summary>
        [XmlIgnore]
        private ushort Word0x06 { get; set; }
        [XmlIgnore]
        private ushort Word0x0B { get; set; }
        [XmlIgnore]
        private ushort Word0x0C { get; set; }

        /* Programmer Functions */
        public bool IsProgrammed(FTDI d2xx)
        {
            // The vendor command fills a 4-byte reply, and only reply[3] decides the result.
            byte[] reply = new byte[4];
            // A closed handle is reported as not programmed without asking the chip.
            if (!d2xx.IsOpen)
            {
                return false;
            }
            d2xx.VendorCmdGet(IS_PROGRAMMED, reply, (UInt16)reply.Length);
            // Any nonzero fourth byte counts as programmed: the user is warned and true is
            // returned, which ProgramDevice turns into code 5.
            if (reply[3] != 0)
            {
                MessageBox.Show("This FT4222 device has already been programmed, it is not possible to program this device again.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Lets the base class read this chip's default product ID string.
        /// </summary>
        public override string DefaultPID()
        {
            return DEFAULT_PID;
        }

        /// <summary>
        /// Every field of Hardware_Specific except EnableSuspendOut is set here. Drive strengths
        /// start at DRIVE_STRENGTH[0] ("4mA") and flags at false. QSPI suspend fields start at
        /// SUSPEND[2] ("Pull Low"), while GPIO suspend fields start at SUSPEND[0] ("No Change").
        /// </summary>
        private void DefaultFT4222H()
        {
            Hardware_Specific.I2C.I2C_Slave_Address = 0;
            Hardware_Specific.QSPI.Clock_SlowSlew = false;
            Hardware_Specific.QSPI.Clock_Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.QSPI.IO0_SlowSlew = false;
            Hardware_Specific.QSPI.IO1_SlowSlew = false;
            Hardware_Specific.QSPI.IO2_SlowSlew = false;
            Hardware_Specific.QSPI.IO3_SlowSlew = false;
            Hardware_Specific.QSPI.IO_Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.QSPI.SlaveSelect_PullUp = false;
            Hardware_Specific.QSPI.SlaveSelect_PullDown = false;
            Hardware_Specific.QSPI.SlaveSelect_SlowSlew = false;
            Hardware_Specific.QSPI.SlaveSelect_Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.QSPI.MISO_Suspend = SUSPEND[2];
            Hardware_Specific.QSPI.SIMO_Suspend = SUSPEND[2];
            Hardware_Specific.QSPI.IO2_IO3_Suspend = SUSPEND[2];
            Hardware_Specific.QSPI.SlaveSelect_Suspend = SUSPEND[2];

            Hardware_Specific.GPIO.GPIO0_Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.GPIO.GPIO1_Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.GPIO.GPIO2_Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.GPIO.GPIO3_Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.GPIO.GPIO0_SlowSlew = false;
            Hardware_Specific.GPIO.GPIO1_SlowSlew = false;
            Hardware_Specific.GPIO.GPIO2_SlowSlew = false;
            Hardware_Specific.GPIO.GPIO3_SlowSlew = false;
            Hardware_Specific.GPIO.FallingEdge = false;
            Hardware_Specific.GPIO.GPIO0_PullDown = false;
            Hardware_Specific.GPIO.GPIO1_PullDown = false;
            Hardware_Specific.GPIO.GPIO2_PullDown = false;
            Hardware_Specific.GPIO.GPIO3_PullDown = false;
            Hardware_Specific.GPIO.GPIO0_PullUp = false;
            Hardware_Specific.GPIO.GPIO1_PullUp = false;
            Hardware_Specific.GPIO.GPIO2_PullUp = false;
            Hardware_Specific.GPIO.GPIO3_PullUp = false;
            Hardware_Specific.GPIO.GPIO0_OpenDrain = false;
            Hardware_Specific.GPIO.GPIO1_OpenDrain = false;
            Hardware_Specific.GPIO.GPIO2_OpenDrain = false;
            Hardware_Specific.GPIO.GPIO3_OpenDrain = false;
            Hardware_Specific.GPIO.GPIO0_Suspend = SUSPEND[0];
            Hardware_Specific.GPIO.GPIO1_Suspend = SUSPEND[0];
            Hardware_Specific.GPIO.GPIO2_Suspend = SUSPEND[0];
            Hardware_Specific.GPIO.GPIO3_Suspend = SUSPEND[0];

            Hardware_Specific.Battery_Charge_Detect.BCD_Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.Battery_Charge_Detect.BCD_Disable = false;
            Hardware_Specific.Battery_Charge_Detect.BCD_OutputActiveLow = false;     
        }

        public override bool ApplyTemplate(Object obj)
        {
            // temp is null when obj is not an FT4222H. The hardware fields are copied only after
            // applyTemplate returns true.
            FT4222H temp = obj as FT4222H;
            
            if (applyTemplate(temp))
            {
                // Values are copied one by one into this device's existing group objects, so it
                // never shares a group instance with the template and later edits to one do not
                // reach the other.
                Hardware_Specific.I2C.I2C_Slave_Address = temp.Hardware_Specific.I2C.I2C_Slave_Address;
                Hardware_Specific.QSPI.Clock_SlowSlew = temp.Hardware_Specific.QSPI.Clock_SlowSlew;
                Hardware_Specific.QSPI.Clock_Drive = temp.Hardware_Specific.QSPI.Clock_Drive;
                Hardware_Specific.QSPI.IO0_SlowSlew = temp.Hardware_Specific.QSPI.IO0_SlowSlew;
                Hardware_Specific.QSPI.IO1_SlowSlew = temp.Hardware_Specific.QSPI.IO1_SlowSlew;
                Hardware_Specific.QSPI.IO2_SlowSlew = temp.Hardware_Specific.QSPI.IO2_SlowSlew;
                Hardware_Specific.QSPI.IO3_SlowSlew = temp.Hardware_Specific.QSPI.IO3_SlowSlew;
                Hardware_Specific.QSPI.IO_Drive = temp.Hardware_Specific.QSPI.IO_Drive;
                Hardware_Specific.QSPI.SlaveSelect_PullUp = temp.Hardware_Specific.QSPI.SlaveSelect_PullUp;
                Hardware_Specific.QSPI.SlaveSelect_PullDown = temp.Hardware_Specific.QSPI.SlaveSelect_PullDown;
                Hardware_Specific.QSPI.SlaveSelect_SlowSlew = temp.Hardware_Specific.QSPI.SlaveSelect_SlowSlew;
                Hardware_Specific.QSPI.SlaveSelect_Drive = temp.Hardware_Specific.QSPI.SlaveSelect_Drive;
                Hardware_Specific.QSPI.MISO_Suspend = temp.Hardware_Specific.QSPI.MISO_Suspend;
                Hardware_Specific.QSPI.SIMO_Suspend = temp.Hardware_Specific.QSPI.SIMO_Suspend;
                Hardware_Specific.QSPI.IO2_IO3_Suspend = temp.Hardware_Specific.QSPI.IO2_IO3_Suspend;
                Hardware_Specific.QSPI.SlaveSelect_Suspend = temp.Hardware_Specific.QSPI.SlaveSelect_Suspend;
                Hardware_Specific.GPIO.GPIO0_Drive = temp.Hardware_Specific.GPIO.GPIO0_Drive;
                Hardware_Specific.GPIO.GPIO1_Drive = temp.Hardware_Specific.GPIO.GPIO1_Drive;
                Hardware_Specific.GPIO.GPIO2_Drive = temp.Hardware_Specific.GPIO.GPIO2_Drive;
                Hardware_Specific.GPIO.GPIO3_Drive = temp.Hardware_Specific.GPIO.GPIO3_Drive;
                Hardware_Specific.GPIO.GPIO0_SlowSlew = temp.Hardware_Specific.GPIO.GPIO0_SlowSlew;
                Hardware_Specific.GPIO.GPIO1_SlowSlew = temp.Hardware_Specific.GPIO.GPIO1_SlowSlew;
                Hardware_Specific.GPIO.GPIO2_SlowSlew = temp.Hardware_Specific.GPIO.GPIO2_SlowSlew;
                Hardware_Specific.GPIO.GPIO3_SlowSlew = temp.Hardware_Specific.GPIO.GPIO3_SlowSlew;
                Hardware_Specific.GPIO.FallingEdge = temp.Hardware_Specific.GPIO.FallingEdge;
                Hardware_Specific.GPIO.GPIO0_PullDown = temp.Hardware_Specific.GPIO.GPIO0_PullDown;
                Hardware_Specific.GPIO.GPIO1_PullDown = temp.Hardware_Specific.GPIO.GPIO1_PullDown;
                Hardware_Specific.GPIO.GPIO2_PullDown = temp.Hardware_Specific.GPIO.GPIO2_PullDown;
                Hardware_Specific.GPIO.GPIO3_PullDown = temp.Hardware_Specific.GPIO.GPIO3_PullDown;
                Hardware_Specific.GPIO.GPIO0_PullUp = temp.Hardware_Specific.GPIO.GPIO0_PullUp;
                Hardware_Specific.GPIO.GPIO1_PullUp = temp.Hardware_Specific.GPIO.GPIO1_PullUp;
                Hardware_Specific.GPIO.GPIO2_PullUp = temp.Hardware_Specific.GPIO.GPIO2_PullUp;
                Hardware_Specific.GPIO.GPIO3_PullUp = temp.Hardware_Specific.GPIO.GPIO3_PullUp;
                Hardware_Specific.GPIO.GPIO0_OpenDrain = temp.Hardware_Specific.GPIO.GPIO0_OpenDrain;
                Hardware_Specific.GPIO.GPIO1_OpenDrain = temp.Hardware_Specific.GPIO.GPIO1_OpenDrain;
                Hardware_Specific.GPIO.GPIO2_OpenDrain = temp.Hardware_Specific.GPIO.GPIO2_OpenDrain;
                Hardware_Specific.GPIO.GPIO3_OpenDrain = temp.Hardware_Specific.GPIO.GPIO3_OpenDrain;
                Hardware_Specific.GPIO.GPIO0_Suspend = temp.Hardware_Specific.GPIO.GPIO0_Suspend;
                Hardware_Specific.GPIO.GPIO1_Suspend = temp.Hardware_Specific.GPIO.GPIO1_Suspend;
                Hardware_Specific.GPIO.GPIO2_Suspend = temp.Hardware_Specific.GPIO.GPIO2_Suspend;
                Hardware_Specific.GPIO.GPIO3_Suspend = temp.Hardware_Specific.GPIO.GPIO3_Suspend;
                Hardware_Specific.Battery_Charge_Detect.BCD_Drive = temp.Hardware_Specific.Battery_Charge_Detect.BCD_Drive;
                Hardware_Specific.Battery_Charge_Detect.BCD_Disable = temp.Hardware_Specific.Battery_Charge_Detect.BCD_Disable;
                // Reads the template's private field rather than its property; both reach the same
                // group object.
                Hardware_Specific.Battery_Charge_Detect.BCD_OutputActiveLow = temp.hardware_specific.Battery_Charge_Detect.BCD_OutputActiveLow;

                // EnableSuspendOut is not among the copied fields, so it keeps this device's own
                // value after a template is applied.
                return true;
            }

            // Returned when applyTemplate rejects the template; this method has then changed no
            // hardware-specific field.
            return false;
        }

        /// <summary>
        /// Pushes the model into the form's controls: the common fields through LoadCommon, then
        /// each hardware setting into its checkbox, combo box or numeric box. The catch swallows
        /// any exception, so one failing control stops the lines after it from being filled, with
        /// no message.
        /// </summary>
        public override void LoadDevice(FTDIreprogrammer form)
        {
            try
            {
                LoadCommon(form);

                // This chip disables the IO pull-down checkbox and the USB version combo, and the
                // combo is pinned to its second entry.
                form.chbIOPullDown.Enabled = false;
                form.cbUSBVerNo.Enabled = false;
                form.cbUSBVerNo.SelectedIndex = 1;
                
                /* FT_Hardware_Specific */
                form.chb_FT4222_EnSuspend.Checked = Hardware_Specific.EnableSuspendOut;
                // NumericUpDown.Value throws when the address lies outside the control's
                // Minimum..Maximum. The catch below absorbs that, and every later control keeps
                // its previous value.
                form.nud_FT4222H_I2C_Slave_Addr.Value = Hardware_Specific.I2C.I2C_Slave_Address;
                form.chb_FT4222_ClockSlew.Checked = Hardware_Specific.QSPI.Clock_SlowSlew;
                form.cb_FT4222_ClockDrive.Text = Hardware_Specific.QSPI.Clock_Drive;
                form.chb_FT4222_IO0Slew.Checked = Hardware_Specific.QSPI.IO0_SlowSlew;
                form.chb_FT4222_IO1Slew.Checked = Hardware_Specific.QSPI.IO1_SlowSlew;
                form.chb_FT4222_IO2Slew.Checked = Hardware_Specific.QSPI.IO2_SlowSlew;
                form.chb_FT4222_IO3Slew.Checked = Hardware_Specific.QSPI.IO3_SlowSlew;
                form.cb_FT4222_IODrive.Text = Hardware_Specific.QSPI.IO_Drive;
                form.chb_FT4222_SSPullUp.Checked = Hardware_Specific.QSPI.SlaveSelect_PullUp;
                form.chb_FT4222_SSPullDown.Checked = Hardware_Specific.QSPI.SlaveSelect_PullDown;
                form.chb_FT4222_SSSlew.Checked = Hardware_Specific.QSPI.SlaveSelect_SlowSlew;
                form.cb_FT4222_SSDrive.Text = Hardware_Specific.QSPI.SlaveSelect_Drive;
                form.cb_FT4222_MISOSuspend.Text = Hardware_Specific.QSPI.MISO_Suspend;
                form.cb_FT4222_SIMOSuspend.Text = Hardware_Specific.QSPI.SIMO_Suspend;
                form.cb_FT4222_IO2IO3Suspend.Text = Hardware_Specific.QSPI.IO2_IO3_Suspend;
                form.cb_FT4222_SlaveSelectSuspend.Text = Hardware_Specific.QSPI.SlaveSelect_Suspend;
                
                /* FT_GPIO_Specific */
                form.cb_FT4222_Pin0Drive.Text = Hardware_Specific.GPIO.GPIO0_Drive;
                form.cb_FT4222_Pin1Drive.Text = Hardware_Specific.GPIO.GPIO1_Drive;
                form.cb_FT4222_Pin2Drive.Text = Hardware_Specific.GPIO.GPIO2_Drive;
                form.cb_FT4222_Pin3Drive.Text = Hardware_Specific.GPIO.GPIO3_Drive;
                form.chb_FT4222_Pin0Slew.Checked = Hardware_Specific.GPIO.GPIO0_SlowSlew;
                form.chb_FT4222_Pin1Slew.Checked = Hardware_Specific.GPIO.GPIO1_SlowSlew;
                form.chb_FT4222_Pin2Slew.Checked = Hardware_Specific.GPIO.GPIO2_SlowSlew;
                form.chb_FT4222_Pin3Slew.Checked = Hardware_Specific.GPIO.GPIO3_SlowSlew;
                form.chb_FT4222_FallingEdge.Checked = Hardware_Specific.GPIO.FallingEdge;
                form.chb_FT4222_Pin0PD.Checked = Hardware_Specific.GPIO.GPIO0_PullDown;
                form.chb_FT4222_Pin1PD.Checked = Hardware_Specific.GPIO.GPIO1_PullDown;
                form.chb_FT4222_Pin2PD.Checked = Hardware_Specific.GPIO.GPIO2_PullDown;
                form.chb_FT4222_Pin3PD.Checked = Hardware_Specific.GPIO.GPIO3_PullDown;
                form.chb_FT4222_Pin0PU.Checked = Hardware_Specific.GPIO.GPIO0_PullUp;
                form.chb_FT4222_Pin1PU.Checked = Hardware_Specific.GPIO.GPIO1_PullUp;
                form.chb_FT4222_Pin2PU.Checked = Hardware_Specific.GPIO.GPIO2_PullUp;
                form.chb_FT4222_Pin3PU.Checked = Hardware_Specific.GPIO.GPIO3_PullUp;
                form.chb_FT4222_Pin0OD.Checked = Hardware_Specific.GPIO.GPIO0_OpenDrain;
                form.chb_FT4222_Pin1OD.Checked = Hardware_Specific.GPIO.GPIO1_OpenDrain;
                form.chb_FT4222_Pin2OD.Checked = Hardware_Specific.GPIO.GPIO2_OpenDrain;
                form.chb_FT4222_Pin3OD.Checked = Hardware_Specific.GPIO.GPIO3_OpenDrain;
                form.cb_FT4222_Pin0Suspend.Text = Hardware_Specific.GPIO.GPIO0_Suspend;
                form.cb_FT4222_Pin1Suspend.Text = Hardware_Specific.GPIO.GPIO1_Suspend;
                form.cb_FT4222_Pin2Suspend.Text = Hardware_Specific.GPIO.GPIO2_Suspend;
                form.cb_FT4222_Pin3Suspend.Text = Hardware_Specific.GPIO.GPIO3_Suspend;
                
                /* FT_Battery_Charge_Detect_Specific */
                form.cb_FT4222_BCDDrive.Text = Hardware_Specific.Battery_Charge_Detect.BCD_Drive;
                form.chb_FT4222_BCDDisable.Checked = Hardware_Specific.Battery_Charge_Detect.BCD_Disable;
                form.chb_FT4222_BCDActiveLow.Checked = Hardware_Specific.Battery_Charge_Detect.BCD_OutputActiveLow;

            }
            catch (Exception)
            {
                /* Do nothing */
            }
        }

        /// <summary>
        /// Stored in XML_Parse by every constructor. For each XML node, it picks the form panel and
        /// help text by element name and puts them in tn.Tag. A name with no case leaves Tag
        /// unchanged, and tn is passed by ref but only its Tag is changed.
        /// </summary>
        private void ParseFT4222H(XmlNode xmlNode, ref System.Windows.Forms.TreeNode tn, FTDIreprogrammer f)
        {
            switch (xmlNode.Name)
            {
                // A group node and its child fields point at the same panel; only the help text
                // differs.
                case "Hardware_Specific":
                    tn.Tag = new Panels(f.p_FT4222H_HardwareSpecific, "Hardware Specific Settings\r" +
                                                                "\r" +
                                                                "Hardware specific settings for this device type.");
                    break;
                case "EnableSuspendOut":
                    tn.Tag = new Panels(f.p_FT4222H_HardwareSpecific, "Enable Suspend Out Signal\r\n" +
                                                                "\r\n" +
                                                                "The suspend out pin will be asserted when the chip enters suspend.  Select to enable this feature.");
                    break;
                case "I2C":
                    tn.Tag = new Panels(f.p_FT4222H_I2C, "I2C\r\n" +
                                                         "\r\n" +
                                                         "I2C settings for the FT4222H device.");
                    break;
                case "I2C_Slave_Address":
                    tn.Tag = new Panels(f.p_FT4222H_I2C, "I2C Slave Address\r\n" +
                                                         "\r\n");
                    break;
                // The QSPI group and each of its fields use the QSPI panel.
                case "QSPI":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Quad/Dual/Single-SPI Settings\r\n" +
                                                          "\r\n");
                    break;
                case "Clock_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Serial Clock Slow Slew\r" +
                                                          "\r" +
                                                          "The slow slew function can be selected for slower output driver.");
                    break;
                case "Clock_Drive":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Serial Clock Drive Strength\r" +
                                                          "\r");
                    break;
                case "IO0_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Data IO Slow Slew \r" +
                                                          "\r");
                    break;
                case "IO1_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Data IO Slow Slew \r" +
                                                          "\r");
                    break;
                case "IO2_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Data IO Slow Slew \r" +
                                                          "\r");
                    break;
                case "IO3_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Data IO Slow Slew \r" +
                                                          "\r");
                    break;
                case "IO_Drive":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Data IO Drive Strength\r" +
                                                          "\r");
                    break;
                case "SlaveSelect_PullUp":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Slave Select Pull Up\r" +
                                                          "\r" +
                                                          "This will set a weak pull-up on the QSPI slave select pin.");
                    break;
                case "SlaveSelect_PullDown":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Slave Select Pull Down\r" +
                                                          "\r" +
                                                          "This will set a weak pull-down on the QSPI slave select pin.");
                    break;
                case "SlaveSelect_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Slave Select Slow Slew\r" +
                                                          "\r" +
                                                          "The slow slew function can be selected for slower output driver.");
                    break;
                case "SlaveSelect_Drive":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Slave Select Drive Strength\r" +
                                                          "\r");
                    break;
                case "MISO_Suspend":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "MISO Suspend State\r" +
                                                          "\r" +
                                                          "Sets the QSPI MISO state as the device enters suspend.  Possible value are 'Pull Low' or 'Pull High'.");
                    break;
                case "SIMO_Suspend":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "SIMO Suspend State\r" +
                                                          "\r" +
                                                          "Sets the QSPI SIMO state as the device enters suspend.  Possible value are 'Pull Low' or 'Pull High'.");
                    break;
                case "IO2_IO3_Suspend":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "IO2 IO3 Suspend State\r" +
                                                          "\r" +
                                                          "Sets the QSPI IO2 and IO3 state as the device enters suspend.  Possible value are 'Pull Low' or 'Pull High'.");
                    break;
                case "SlaveSelect_Suspend":
                    tn.Tag = new Panels(f.p_FT4222H_QSPI, "Slave Select Suspend State\r" +
                                                          "\r" +
                                                          "Sets the QSPI Slave Select state as the device enters suspend.  Possible value are 'Pull Low' or 'Pull High'.");
                    break;

                // Every GPIO group and field node uses the GPIO panel.
                case "GPIO":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO\r" +
                                                          "\r" +
                                                          "GPIO settings for the FT4222H.");
                    break;
                case "GPIO0_Drive":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 0 Drive Strength\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin's drive strength. Available options are: 4mA, 8mA, 12mA or 16mA.");
                    break;
                case "GPIO1_Drive":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 1 Drive Strength\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin's drive strength. Available options are: 4mA, 8mA, 12mA or 16mA.");
                    break;
                case "GPIO2_Drive":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 2 Drive Strength\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin's drive strength. Available options are: 4mA, 8mA, 12mA or 16mA.");
                    break;
                case "GPIO3_Drive":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 3 Drive Strength\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin's drive strength. Available options are: 4mA, 8mA, 12mA or 16mA.");
                    break;
                case "GPIO0_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 0 Slow Slew\r" +
                                                          "\r" +
                                                          "The slow slew function can be selected for slower output driver.");
                    break;
                case "GPIO1_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 1 Slow Slew\r" +
                                                          "\r" +
                                                          "The slow slew function can be selected for slower output driver.");
                    break;
                case "GPIO2_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 2 Slow Slew\r" +
                                                          "\r" +
                                                          "The slow slew function can be selected for slower output driver.");
                    break;
                case "GPIO3_SlowSlew":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 3 Slow Slew\r" +
                                                          "\r" +
                                                          "The slow slew function can be selected for slower output driver.");
                    break;
                case "FallingEdge":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO Falling Edge Transition\r" +
                                                          "\r" +
                                                          "Setting this field will clock the GPIO Interrupt and Remote Wakeup lines on the falling edge.");
                    break;
                case "GPIO0_PullDown":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 0 Pull Down Enable\r" +
                                                          "\r" +
                                                          "This will set a weak pull-down on the GPIO pin.");
                    break;
                case "GPIO1_PullDown":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 1 Pull Down Enable\r" +
                                                          "\r" +
                                                          "This will set a weak pull-down on the GPIO pin.");
                    break;
                case "GPIO2_PullDown":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 2 Pull Down Enable\r" +
                                                          "\r" +
                                                          "This will set a weak pull-down on the GPIO pin.");
                    break;
                case "GPIO3_PullDown":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 3 Pull Down Enable\r" +
                                                          "\r" +
                                                          "This will set a weak pull-down on the GPIO pin.");
                    break;
                case "GPIO0_PullUp":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 0 Pull Up Enable\r" +
                                                          "\r" +
                                                          "This will set a weak pull-up on the GPIO pin.");
                    break;
                case "GPIO1_PullUp":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 1 Pull Up Enable\r" +
                                                          "\r" +
                                                          "This will set a weak pull-up on the GPIO pin.");
                    break;
                case "GPIO2_PullUp":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 2 Pull Up Enable\r" +
                                                          "\r" +
                                                          "This will set a weak pull-up on the GPIO pin.");
                    break;
                case "GPIO3_PullUp":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 3 Pull Up Enable\r" +
                                                          "\r" +
                                                          "This will set a weak pull-up on the GPIO pin.");
                    break;
                case "GPIO0_OpenDrain":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 0 Open Drain Enable\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin as an open drain output.");
                    break;
                case "GPIO1_OpenDrain":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 1 Open Drain Enable\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin as an open drain output.");
                    break;
                case "GPIO2_OpenDrain":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 2 Open Drain Enable\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin as an open drain output.");
                    break;
                case "GPIO3_OpenDrain":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 3 Open Drain Enable\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin as an open drain output.");
                    break;
                case "GPIO0_Suspend":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 0 Suspend State\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin behaviour as the device goes into suspend.  Possible values are 'No Change', 'Pull Low' or 'Pull High'.");
                    break;
                case "GPIO1_Suspend":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 1 Suspend State\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin behaviour as the device goes into suspend.  Possible values are 'No Change', 'Pull Low' or 'Pull High'.");
                    break;
                case "GPIO2_Suspend":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 2 Suspend State\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin behaviour as the device goes into suspend.  Possible values are 'No Change', 'Pull Low' or 'Pull High'.");
                    break;
                case "GPIO3_Suspend":
                    tn.Tag = new Panels(f.p_FT4222H_GPIO, "GPIO GPIO 3 Suspend State\r" +
                                                          "\r" +
                                                          "Sets the GPIO pin behaviour as the device goes into suspend.  Possible values are 'No Change', 'Pull Low' or 'Pull High'.");
                    break;

                // The battery charge detect group and its three fields use the BCD panel.
                case "Battery_Charge_Detect":
                    tn.Tag = new Panels(f.p_FT4222_BCD, "Battery Charge Detect Settings\r\n");
                    break;
                case "BCD_Disable":
                    tn.Tag = new Panels(f.p_FT4222_BCD, "Battery Charge Detect Disable\r\n" +
                                                        "With this set the battery charge detect feature will be disabled.");
                    break;
                case "BCD_OutputActiveLow":
                    tn.Tag = new Panels(f.p_FT4222_BCD, "Battery Charge Detect Output Active Low \r\n" +
                                                        "With this set the battery charge detect pin with be set as active low, otherwise it will be active high.");
                    break;
                case "BCD_Drive":
                    tn.Tag = new Panels(f.p_FT4222_BCD, "Battery Charge Detect Drive Strength\r\n" +
                                                        "The drive strength for the battery charge detect pin.");
                    break;
            }
        }

        /// <summary>
        /// Decodes an array read from the chip into this model, word by word from 0x00 to 0x0C, and
        /// follows the pointers in words 7-9 to read the strings. Indexes up to 0x0C are read
        /// directly, so dataRead needs at least 13 words. It returns true whenever it completes; a
        /// short array or an out-of-range index throws instead.
        /// </summary>
        public override bool ParseEEPROM(ushort[] dataRead)
        {
            ushort x;

            /* Word 0x00 - FT4222H */
            Hardware_Specific.I2C.I2C_Slave_Address = (byte)((dataRead[0] >> 8) & 0x7f);
            // Bit 0 of word 0. For example, word 0 = 0xA001 gives slave address 0xA0 & 0x7F = 0x20
            // and suspend-out true.
            Hardware_Specific.EnableSuspendOut = (dataRead[0] & ENABLE_SUSPEND_OUT) == ENABLE_SUSPEND_OUT ? true : false;

            /* Word 0x01 - USB Vendor ID */
            USB_Device_Descriptor.idVendor = dataRead[1].ToString("X4");

            /* Word 0x02 - USB Product ID */
            USB_Device_Descriptor.idProduct = dataRead[2].ToString("X4");
            // VID_PID starts at 2 for any other vendor ID. It becomes 0 for FTDI_Default_VID with
            // DEFAULT_PID, and 1 for the default vendor ID with any other product ID. The
            // comparison is between upper-case four-digit hex strings.
            USB_Device_Descriptor.VID_PID = 2;

            if (USB_Device_Descriptor.idVendor == FTDI_Default_VID && USB_Device_Descriptor.idProduct == DEFAULT_PID)
            {
                USB_Device_Descriptor.VID_PID = 0;
            }
            else if (USB_Device_Descriptor.idVendor == FTDI_Default_VID)
            {
                USB_Device_Descriptor.VID_PID = 1;
            }

            /* Word 0x03 - Release Number / USB Version Number","USB Power Settings" */
            Word0x03 = dataRead[0x03];
            // Word 3 is only stored, for DataEEPROM to write back unchanged; word 4 is decoded by
            // the base class's GetUSBConfig.
            GetUSBConfig(dataRead[0x04]);

            /* Word 0x05 - Hardware Specific */
            byte InputByte = (byte)(dataRead[5] >> 8);
            // Each drive is a masked, shifted 2-bit index. For example, a high byte of 0x1B gives
            // clock 3 ("16mA"), IO (0x08 >> 2) = 2 ("12mA") and slave select (0x10 >> 4) = 1
            // ("8mA").
            byte Test = (byte)(InputByte & QSPI_CLOCK_DRIVE);
            hardware_specific.QSPI.Clock_Drive = DRIVE_STRENGTH[Test];
            Test = (byte)((InputByte & QSPI_IO_DRIVE) >> 2);
            hardware_specific.QSPI.IO_Drive = DRIVE_STRENGTH[Test];
            Test = (byte)((InputByte & QSPI_SS_DRIVE) >> 4);
            hardware_specific.QSPI.SlaveSelect_Drive = DRIVE_STRENGTH[Test];
            // The serial-number flag is tested against the whole word 5 with the base class's
            // ENABLE_SERIAL_NUMBER mask, separately from the drive byte.
            if ((dataRead[0x05] & ENABLE_SERIAL_NUMBER) > 0)
            {
                USB_String_Descriptors.SerialNumber_Enabled = true;
            }
            else
            {
                USB_String_Descriptors.SerialNumber_Enabled = false;
            }

            /* Word 0x06 - Hardware Specific */
            InputByte = (byte)dataRead[0x06];
            // The low byte of word 6 holds the four GPIO drives. For example, 0xE4 (11 10 01 00)
            // gives GPIO0 "4mA", GPIO1 "8mA", GPIO2 "12mA" and GPIO3 "16mA".
            Test = (byte)(InputByte & GPIO_0_DRIVE);
            hardware_specific.GPIO.GPIO0_Drive = DRIVE_STRENGTH[Test];
            Test = (byte)((InputByte & GPIO_1_DRIVE) >> 2);
            hardware_specific.GPIO.GPIO1_Drive = DRIVE_STRENGTH[Test];
            Test = (byte)((InputByte & GPIO_2_DRIVE) >> 4);
            hardware_specific.GPIO.GPIO2_Drive = DRIVE_STRENGTH[Test];
            Test = (byte)((InputByte & GPIO_3_DRIVE) >> 6);
            hardware_specific.GPIO.GPIO3_Drive = DRIVE_STRENGTH[Test];
            // The whole word is kept, and DataEEPROM ORs its debug bits back into word 6.
            Word0x06 = dataRead[0x06];
            // x is word 6's high byte: BCD drive at bits 2-3, slave-select pull-up at bit 4 and
            // pull-down at bit 5. The debug bits 0-1, 6 and 7 are not decoded here and stay only
            // in Word0x06.
            x = (ushort)(Word0x06 >> 8);
            Test = (byte)((x & BCD_DRIVE) >> 2);
            hardware_specific.Battery_Charge_Detect.BCD_Drive = DRIVE_STRENGTH[Test];
            hardware_specific.QSPI.SlaveSelect_PullUp = (x & SS_PULL_UP) == SS_PULL_UP;
            hardware_specific.QSPI.SlaveSelect_PullDown = (x & SS_PULL_DOWN) == SS_PULL_DOWN;

            /* Word 0x07 - 0x09 - String Descriptors */
            int stringEnd = 0;
            int manufacturerPointer = 0;
            int productPointer = 0;
            int serialPointer = 0;

            // The low byte holds the string's byte address, and halving it gives its word address.
            // For example, 0x1A (26) becomes word 13.
            manufacturerPointer = (dataRead[0x07] & 0xff) / 2;
            productPointer = (dataRead[0x08] & 0xff) / 2;
            serialPointer = (dataRead[0x09] & 0xff) / 2;

            // The three strings are packed one after another. stringEnd carries the running
            // position, so they must be read in this order.
            this.USB_String_Descriptors.Manufacturer = GetStringDescriptor(manufacturerPointer, dataRead, ref stringEnd);
            this.USB_String_Descriptors.Product_Description = GetStringDescriptor(productPointer, dataRead, ref stringEnd);
            this.USB_String_Descriptors.SerialNumber = GetStringDescriptor(serialPointer, dataRead, ref stringEnd);
            USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();

            /* Word 0x0A - Hardware Specific */
            Hardware_Specific.QSPI.Clock_SlowSlew = (dataRead[0x0A] & QSPI_CLOCK_SLEW) == QSPI_CLOCK_SLEW;
            Hardware_Specific.QSPI.IO0_SlowSlew = (dataRead[0x0A] & QSPI_IO0_SLEW) == QSPI_IO0_SLEW;
            Hardware_Specific.QSPI.IO1_SlowSlew = (dataRead[0x0A] & QSPI_IO1_SLEW) == QSPI_IO1_SLEW;
            Hardware_Specific.QSPI.SlaveSelect_SlowSlew = (dataRead[0x0A] & QSPI_SS_SLEW) == QSPI_SS_SLEW;
            Hardware_Specific.QSPI.IO2_SlowSlew = (dataRead[0x0A] & QSPI_IO2_SLEW) == QSPI_IO2_SLEW;
            Hardware_Specific.QSPI.IO3_SlowSlew = (dataRead[0x0A] & QSPI_IO3_SLEW) == QSPI_IO3_SLEW;
            // The (byte) cast keeps the high byte, which puts the GPIO slew bits at positions 0-3
            // for the single-bit masks.
            x = (byte)(dataRead[0x0A] >> 8);
            Hardware_Specific.GPIO.GPIO0_SlowSlew = (x & GPIO_0_SLOW_SLEW) == GPIO_0_SLOW_SLEW;
            Hardware_Specific.GPIO.GPIO1_SlowSlew = (x & GPIO_1_SLOW_SLEW) == GPIO_1_SLOW_SLEW;
            Hardware_Specific.GPIO.GPIO2_SlowSlew = (x & GPIO_2_SLOW_SLEW) == GPIO_2_SLOW_SLEW;
            Hardware_Specific.GPIO.GPIO3_SlowSlew = (x & GPIO_3_SLOW_SLEW) == GPIO_3_SLOW_SLEW;

            /* Word 0x0B - Hardware Specific */
            InputByte = (byte)(dataRead[0x0B] & 0xFF);
            // Bits 0 and 1 of the low byte; each flag is true only when its bit is set.
            Hardware_Specific.Battery_Charge_Detect.BCD_Disable = (InputByte & BCD_DISABLE) == BCD_DISABLE;
            Hardware_Specific.Battery_Charge_Detect.BCD_OutputActiveLow = (InputByte & BCD_ACTIVE_LOW) == BCD_ACTIVE_LOW;
            // Both edge bits are masked and compared with 0x08. A value of 0x08 gives falling. A
            // value of 0x0C or 0x04 gives false even though bit 3 or bit 2 is set.
            Hardware_Specific.GPIO.FallingEdge = (InputByte & GPIO_EDGE_TRAN) == GPIO_EDGE_FALLING;
            // Pull-ups are bits 4-7 of the same low byte.
            Hardware_Specific.GPIO.GPIO0_PullUp = (InputByte & GPIO_0_PULL_UP) == GPIO_0_PULL_UP;
            Hardware_Specific.GPIO.GPIO1_PullUp = (InputByte & GPIO_1_PULL_UP) == GPIO_1_PULL_UP;
            Hardware_Specific.GPIO.GPIO2_PullUp = (InputByte & GPIO_2_PULL_UP) == GPIO_2_PULL_UP;
            Hardware_Specific.GPIO.GPIO3_PullUp = (InputByte & GPIO_3_PULL_UP) == GPIO_3_PULL_UP;
            // Now the high byte: open drain in bits 0-3 and pull-down in bits 4-7. For example,
            // 0x21 sets GPIO0 open drain and GPIO1 pull-down.
            InputByte = (byte)(dataRead[0x0B] >> 8);
            Hardware_Specific.GPIO.GPIO0_OpenDrain = (InputByte & GPIO_0_OPEN_DRAIN) == GPIO_0_OPEN_DRAIN;
            Hardware_Specific.GPIO.GPIO1_OpenDrain = (InputByte & GPIO_1_OPEN_DRAIN) == GPIO_1_OPEN_DRAIN;
            Hardware_Specific.GPIO.GPIO2_OpenDrain = (InputByte & GPIO_2_OPEN_DRAIN) == GPIO_2_OPEN_DRAIN;
            Hardware_Specific.GPIO.GPIO3_OpenDrain = (InputByte & GPIO_3_OPEN_DRAIN) == GPIO_3_OPEN_DRAIN;
            Hardware_Specific.GPIO.GPIO0_PullDown = (InputByte & GPIO_0_PULL_DOWN) == GPIO_0_PULL_DOWN;
            Hardware_Specific.GPIO.GPIO1_PullDown = (InputByte & GPIO_1_PULL_DOWN) == GPIO_1_PULL_DOWN;
            Hardware_Specific.GPIO.GPIO2_PullDown = (InputByte & GPIO_2_PULL_DOWN) == GPIO_2_PULL_DOWN;
            Hardware_Specific.GPIO.GPIO3_PullDown = (InputByte & GPIO_3_PULL_DOWN) == GPIO_3_PULL_DOWN;

            /* Word 0x0C - Hardware Specific */
            InputByte = (byte)(dataRead[0x0C] & 0xFF);
            // Each 2-bit field indexes SUSPEND. For example, a low byte of 0xE4 gives MISO 0 ("No
            // Change"), SIMO 1 (the single-space entry), IO2/IO3 2 ("Pull Low") and slave select 3
            // ("Pull High").
            Hardware_Specific.QSPI.MISO_Suspend = SUSPEND[InputByte & QSPI_MISO_SUSPEND];
            Hardware_Specific.QSPI.SIMO_Suspend = SUSPEND[(InputByte & QSPI_SIMO_SUSPEND) >> 2];
            Hardware_Specific.QSPI.IO2_IO3_Suspend = SUSPEND[(InputByte & QSPI_IO2_3_SUSPEND) >> 4];
            Hardware_Specific.QSPI.SlaveSelect_Suspend = SUSPEND[(InputByte & QSPI_SS_SUSPEND) >> 6];
            // The GPIO suspend fields use the same decode on the high byte of word 0x0C.
            InputByte = (byte)(dataRead[0x0C] >> 8);
            Hardware_Specific.GPIO.GPIO0_Suspend = SUSPEND[InputByte & GPIO0_SUSPEND];
            Hardware_Specific.GPIO.GPIO1_Suspend = SUSPEND[(InputByte & GPIO1_SUSPEND) >> 2];
            Hardware_Specific.GPIO.GPIO2_Suspend = SUSPEND[(InputByte & GPIO2_SUSPEND) >> 4];
            Hardware_Specific.GPIO.GPIO3_Suspend = SUSPEND[(InputByte & GPIO3_SUSPEND) >> 6];

            // The only return, reached once every word has been decoded.
            return true;
        }

        /// <summary>
        /// Rebuilds a full EEPROMSize-word image from the model, mirroring ParseEEPROM's bit layout
        /// so that a parsed value lands back in the same bits. A new array starts zeroed, so any
        /// word or bit not written below is 0. String descriptors go from word 14 upward, and the
        /// checksum is computed last over the finished array.
        /// </summary>
        public override UInt16[] DataEEPROM()
        {
            byte ix;
            byte x;
            // The length comes from EEPROMSize, which the blank and device constructors set to 64.
            UInt16[] eeprom = new UInt16[EEPROMSize];

            /* Word 0x00 - FT4222H */
            eeprom[0] = (ushort) (Hardware_Specific.I2C.I2C_Slave_Address << 8);
            // For example, address 0x20 with suspend-out on gives 0x2001. The ushort cast drops
            // any address bits above the high byte.
            eeprom[0] |= (UInt16)((Hardware_Specific.EnableSuspendOut == true) ? ENABLE_SUSPEND_OUT : 0);

            /* Word 0x01 - USB Vendor ID */
            eeprom[1] = (UInt16)Int32.Parse(USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber);

            /* Word 0x02 - USB Product ID */
            eeprom[2] = (UInt16)Int32.Parse(USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber);

            /* Word 0x03 - Release Number / USB Version Number","USB Power Settings" */
            eeprom[3] = Word0x03;

            /* Word 0x04 - USB Power Settings */
            SetUSBConfig(ref eeprom[4]);
            
            /* Word 0x05 - Hardware Specific */
            x = (byte)(DRIVE_STRENGTH.IndexOf(hardware_specific.QSPI.Clock_Drive));
            // The three QSPI drive indexes are packed into one byte and then moved to the high
            // byte. For example, "16mA", "12mA" and "8mA" give 3 | 2<<2 | 1<<4 = 0x1B, so word 5 =
            // 0x1B00.
            x |= (byte)(DRIVE_STRENGTH.IndexOf(Hardware_Specific.QSPI.IO_Drive) << 2);
            x |= (byte)(DRIVE_STRENGTH.IndexOf(Hardware_Specific.QSPI.SlaveSelect_Drive) << 4);
            eeprom[5] = (UInt16)(x << 8);
            // The serial-number flag is OR'd into the word after the drive byte has been placed,
            // so the two never overwrite each other.
            if (USB_String_Descriptors.SerialNumber_Enabled)
            {
                eeprom[5] |= ENABLE_SERIAL_NUMBER;
            }
            else
            {
                // When serial numbers are off, bit 3 (0x0008) is cleared.
                eeprom[5] &= 0xFFF7;
            }

            /* Word 0x06 - Hardware Specific */
            eeprom[6] = (UInt16)(DRIVE_STRENGTH.IndexOf(Hardware_Specific.GPIO.GPIO0_Drive));
            eeprom[6] |= (UInt16)(DRIVE_STRENGTH.IndexOf(Hardware_Specific.GPIO.GPIO1_Drive) << 2);
            eeprom[6] |= (UInt16)(DRIVE_STRENGTH.IndexOf(Hardware_Specific.GPIO.GPIO2_Drive) << 4);
            eeprom[6] |= (UInt16)(DRIVE_STRENGTH.IndexOf(Hardware_Specific.GPIO.GPIO3_Drive) << 6);
            // The high byte gets the BCD drive at bits 2-3 and the slave-select pulls at bits 4
            // and 5, before the saved debug bits are merged in below.
            x = (byte)(DRIVE_STRENGTH.IndexOf(Hardware_Specific.Battery_Charge_Detect.BCD_Drive) << 2);
            x |= (byte)((Hardware_Specific.QSPI.SlaveSelect_PullUp == true) ? SS_PULL_UP : 0);
            x |= (byte)((Hardware_Specific.QSPI.SlaveSelect_PullDown == true) ? SS_PULL_DOWN : 0);
            eeprom[6] |= (UInt16)(x << 8);
            // Merges in the word 6 debug bits saved by ParseEEPROM.
            eeprom[0x06] |= (UInt16)(Word0x06 & ((DBG_DRIVE | DBG_PULL_UP | DBG_PULL_DOWN) << 8));

            /* Word 0x07 - 0x09 - String Descriptors */
            int stringOffset = 14;
            // stringOffset starts at word 14, just past the fixed words 0x00-0x0D. Each call
            // receives the running offset by ref and the index of its pointer word (0x07, 0x08,
            // 0x09), so the strings are laid down in this order, one after another.
            SetStringDescriptor(USB_String_Descriptors.Manufacturer, ref eeprom, ref stringOffset, 0x07, false);
            SetStringDescriptor(USB_String_Descriptors.Product_Description, ref eeprom, ref stringOffset, 0x08, false);
            SetStringDescriptor(USB_String_Descriptors.SerialNumber, ref eeprom, ref stringOffset, 0x09, false);

            /* Word 0x0A - Hardware Specific */
            eeprom[0x0A] = (UInt16)(Hardware_Specific.QSPI.Clock_SlowSlew == true ? QSPI_CLOCK_SLEW : 0);
            // QSPI slew flags fill the low byte one bit each. For example, clock, slave select and
            // IO3 set give 1 | 8 | 32 = 0x29.
            eeprom[0x0A] |= (UInt16)(Hardware_Specific.QSPI.IO0_SlowSlew == true ? QSPI_IO0_SLEW : 0);
            eeprom[0x0A] |= (UInt16)(Hardware_Specific.QSPI.IO1_SlowSlew == true ? QSPI_IO1_SLEW : 0);
            eeprom[0x0A] |= (UInt16)(Hardware_Specific.QSPI.IO2_SlowSlew == true ? QSPI_IO2_SLEW : 0);
            eeprom[0x0A] |= (UInt16)(Hardware_Specific.QSPI.IO3_SlowSlew == true ? QSPI_IO3_SLEW : 0);
            eeprom[0x0A] |= (UInt16)(Hardware_Specific.QSPI.SlaveSelect_SlowSlew == true ? QSPI_SS_SLEW : 0);
            // GPIO slew flags are gathered in ix and then shifted into the high byte.
            ix = (byte)(Hardware_Specific.GPIO.GPIO0_SlowSlew == true ? GPIO_0_SLOW_SLEW : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO1_SlowSlew == true ? GPIO_1_SLOW_SLEW : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO2_SlowSlew == true ? GPIO_2_SLOW_SLEW : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO3_SlowSlew == true ? GPIO_3_SLOW_SLEW : 0);
            eeprom[0x0A] |= (UInt16)(ix << 8);

            /* Word 0x0B - Hardware Specific */
            eeprom.SetValue((UInt16)(Hardware_Specific.Battery_Charge_Detect.BCD_Disable ? BCD_DISABLE : 0), 0x0B);
            eeprom[0x0B] |= (UInt16)(Hardware_Specific.Battery_Charge_Detect.BCD_OutputActiveLow ? BCD_ACTIVE_LOW : 0);
            // Writes either 0x08 or 0 into bits 2-3; bit 2 is never set.
            eeprom[0x0B] |= (UInt16)(Hardware_Specific.GPIO.FallingEdge ? GPIO_EDGE_FALLING : GPIO_EDGE_RISING);
            eeprom[0x0B] |= (UInt16)(Hardware_Specific.GPIO.GPIO0_PullUp ? GPIO_0_PULL_UP : 0);
            eeprom[0x0B] |= (UInt16)(Hardware_Specific.GPIO.GPIO1_PullUp ? GPIO_1_PULL_UP : 0);
            eeprom[0x0B] |= (UInt16)(Hardware_Specific.GPIO.GPIO2_PullUp ? GPIO_2_PULL_UP : 0);
            eeprom[0x0B] |= (UInt16)(Hardware_Specific.GPIO.GPIO3_PullUp ? GPIO_3_PULL_UP : 0);
            // Open drain bits 0-3 and pull-down bits 4-7 are gathered in ix and then shifted into
            // the high byte.
            ix = (byte)(Hardware_Specific.GPIO.GPIO0_OpenDrain ? GPIO_0_OPEN_DRAIN : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO1_OpenDrain ? GPIO_1_OPEN_DRAIN : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO2_OpenDrain ? GPIO_2_OPEN_DRAIN : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO3_OpenDrain ? GPIO_3_OPEN_DRAIN : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO0_PullDown ? GPIO_0_PULL_DOWN : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO1_PullDown ? GPIO_1_PULL_DOWN : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO2_PullDown ? GPIO_2_PULL_DOWN : 0);
            ix |= (byte)(Hardware_Specific.GPIO.GPIO3_PullDown ? GPIO_3_PULL_DOWN : 0);
            eeprom[0x0B] |= (UInt16)(ix << 8);

            /* Word 0x0C - Hardware Specific */
            eeprom.SetValue((UInt16)(SUSPEND.IndexOf(Hardware_Specific.QSPI.MISO_Suspend)), 0x0C);
            // Eight 2-bit suspend codes fill word 0x0C: QSPI in bits 0-7 and GPIO in bits 8-15.
            // For example, every field set to "Pull Low" (index 2) gives 0xAAAA.
            eeprom[0x0C] |= (UInt16)(SUSPEND.IndexOf(Hardware_Specific.QSPI.SIMO_Suspend) << 2);
            eeprom[0x0C] |= (UInt16)(SUSPEND.IndexOf(Hardware_Specific.QSPI.IO2_IO3_Suspend) << 4);
            eeprom[0x0C] |= (UInt16)(SUSPEND.IndexOf(Hardware_Specific.QSPI.SlaveSelect_Suspend) << 6);
            eeprom[0x0C] |= (UInt16)(SUSPEND.IndexOf(Hardware_Specific.GPIO.GPIO0_Suspend) << 8);
            eeprom[0x0C] |= (UInt16)(SUSPEND.IndexOf(Hardware_Specific.GPIO.GPIO1_Suspend) << 10);
            eeprom[0x0C] |= (UInt16)(SUSPEND.IndexOf(Hardware_Specific.GPIO.GPIO2_Suspend) << 12);
            eeprom[0x0C] |= (UInt16)(SUSPEND.IndexOf(Hardware_Specific.GPIO.GPIO3_Suspend) << 14);

            /* Word 0x0D - CheckSum Value */
            eeprom[0x0D] = 0x3431;            

            // The checksum is computed once every field word and string has been written into the
            // array.
            CalculateChecksum(eeprom);

            // A new array on every call; callers can change it without affecting the model.
            return eeprom;
        }

        /// <summary>
        /// Writes the built image to the target chip. Returns 0 on success, 3 when no programmer
        /// board was recorded, 4 when the board cannot be opened, and 5 when the chip is already
        /// programmed or the write fails.
        /// </summary>
        public override byte ProgramDevice(FTDI d2xx)
        {
            FTDI.FT_STATUS ftStatus = FTDI.FT_STATUS.FT_OK;
            // A second handle for the programmer board; d2xx stays the target chip's handle.
            FTDI ftp = new FTDI();

            // A one-byte payload for the Vpp vendor command.
            byte[] u8 = new byte[1];

            // A chip that reports itself programmed is never written.
            if (IsProgrammed(d2xx))
                return 5;

            // Set only by the constructor that takes a connected chip, so a model built from a
            // template or a copy cannot program.
            if (FT4222Prog == null)
            {
                MessageBox.Show("The FT4222 requires the UMFT4222PROG board to program the OTP of this device.\r\n" +
                    "Please connect the programming board, scan and parse, and try again.", "FT4222 programmer board!",
                    MessageBoxButtons.OK, MessageBoxIcon.Hand);

                return 3;
            }

            // A LocId of 0 falls back to opening the board by its description string.
            if (FT4222Prog.LocId != 0)
            {
                ftStatus = ftp.OpenByLocation(FT4222Prog.LocId);
            }
            else
            {
                ftStatus = ftp.OpenByDescription(FT4222Prog.Description);
            }

            // The board could not be opened, so Vpp is never switched and the target is not
            // touched.
            if (ftStatus != FTDI.FT_STATUS.FT_OK)
            {
                MessageBox.Show("The FT4222 requires the UMFT4222PROG board to program the OTP of this device.\r\n" +
                    "Please connect the programming board and try again.", "Failed to open FT4222 programmer board!",
                    MessageBoxButtons.OK, MessageBoxIcon.Hand);

                return 4;
            }

            // The image is built before Vpp is raised, so a parse exception from a non-hex vendor
            // or product ID is thrown while Vpp is still off.
            UInt16[] eeprom = DataEEPROM();

            // signal Vpp on
            u8[0] = 1;
            // The board raises Vpp through its own handle before the target is written.
            ftStatus = ftp.VendorCmdSet(VPP_SUPPORT, u8, (UInt16)u8.Length);
            
            // Writes the full image through the target handle, not the board handle.
            bool programmed =  ProgramEEPROM(d2xx, eeprom, 0);

            // signal Vpp off
            u8[0] = 0;
            // Vpp is turned off before programmed is tested, so it goes off whether or not the
            // write succeeded.
            ftStatus = ftp.VendorCmdSet(VPP_SUPPORT, u8, (UInt16)u8.Length);

            // The board handle is closed here, while the target handle stays open for the caller.
            ftp.Close();

            // A failed write returns 5, the same code as an already-programmed chip, so callers
            // cannot tell the two apart by this value.
            if (programmed)
                return 0;
            else
                return 5;
        }
    }
}
