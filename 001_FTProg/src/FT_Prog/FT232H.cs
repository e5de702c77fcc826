/*
 * Models an FT232H device's configuration and converts it between three forms: the 16-bit words of
 * its EEPROM image, a tree of nested setting objects serialized to XML, and the controls of the
 * FTDIreprogrammer form. ParseEEPROM decodes words read from the chip into Hardware_Specific and
 * the inherited descriptors. DataEEPROM encodes the same layout into a new array, which
 * ProgramDevice writes through the D2XX wrapper. CBUS pin functions are held as display text and
 * mapped to 4-bit codes through CBUS_LIST, which DeviceConstructor rebuilds in every constructor.
 * ParseFT232H attaches help panels to XML tree nodes, and LoadDevice fills the form.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Xml;

using FTD2XX_NET;
using System.Xml.Serialization;

namespace FT_Prog
{
    /// <summary>
    /// Serialized under the element name FT_EEPROM. XmlSerializer turns the public read/write
    /// properties of Hardware_Specific into nested elements named after those properties, and
    /// ParseFT232H switches on exactly those names (Port_A, Driver, Group_AD, SlowSlew and so on).
    /// Renaming a property therefore changes which help panel its tree node receives.
    /// </summary>
    [XmlRoot("FT_EEPROM")]
	public class FT232H : FTDevice
	{
        /// <summary>
        /// Pairs a CBUS pin function's display text with the 4-bit code stored for it in EEPROM
        /// words 0x0C to 0x0E. Several texts share one code, so going from text to code is unique
        /// but going from code back to text is not.
        /// </summary>
        public struct CBUS
        {
            private int index;
            public int Index
            {
                get { return index; }
                set { index = value; }
            }
            private string text;
            public string Text 
            {
                get { return text; }
                set { text = value; }
            }
            public CBUS(int i, string t)
            {
                index = i;
                text = t;
            }
        }
        /// <summary>
        /// Marked XmlIgnore because it is a public field that XmlSerializer would otherwise write
        /// out. DeviceConstructor rebuilds it instead of it being saved. Both lookup helpers scan
        /// it in list order and stop at the first match, so the entry order decides which text a
        /// code maps back to.
        /// </summary>
        [XmlIgnore]
        public List<CBUS> CBUS_LIST = new List<CBUS>();
        /// <summary>
        /// The position of each string is the 2-bit drive code: index 0 is 4mA and index 3 is 16mA.
        /// ParseEEPROM indexes into this list with the code, and DataEEPROM gets the code back with
        /// IndexOf, so reordering the list changes what is written to the chip.
        /// </summary>
        [XmlIgnore]
        public List<string> DRIVE_STRENGTH = new List<string> { "4mA", "8mA", "12mA", "16mA" };
        /// <summary>
        /// Holds the device-specific settings as nested objects so that serialization produces the
        /// Hardware_Specific element tree. Every nested object is created by its field initializer,
        /// so callers can assign through chains such as Port_A.Hardware.UART without null checks.
        /// </summary>
        public class FT_Hardware_Specific
        {
            /// <summary>
            /// Encoded as bit 15 (0x8000) of EEPROM word 0.
            /// </summary>
            public bool Suspend_ACBus7 { get; set; }
            /// <summary>
            /// Port A interface mode and driver selection. Hardware has one boolean per mode, and
            /// LoadDevice mirrors each one in its own radio button. DataEEPROM encodes the modes
            /// into bits 0 to 3 of word 0.
            /// </summary>
            public class FT_Port_A
            {
                public class FT_Hardware
                {
                    public bool UART { get; set; }
                    public bool _245FIFO { get; set; }
                    public bool CPUFIFO { get; set; }
                    public bool OPTO { get; set; }
                    public bool FT1248 { get; set; }
                }
                /// <summary>
                /// ParseEEPROM always sets both flags as an opposite pair from bit 4 of word 0,
                /// while DataEEPROM writes that bit from VCP alone.
                /// </summary>
                public class FT_Driver
                {
                    public bool D2XX { get; set; }
                    public bool VCP { get; set; }
                }
                private FT_Hardware hardware = new FT_Hardware();
                private FT_Driver driver = new FT_Driver();
                public FT_Hardware Hardware
                { 
                    get { return hardware; }
                    set { hardware = value; }
                }
                public FT_Driver Driver
                {
                    get { return driver; }
                    set { driver = value; }
                }
              
            }
            /// <summary>
            /// The three options map to bits 8, 9 and 10 of word 0, in the order Clock_Polarity,
            /// Bit_Order, Flow_Control.
            /// </summary>
            public class FT_FT1248
            {
                public bool Clock_Polarity { get; set; }
                public bool Bit_Order { get; set; }
                public bool Flow_Control { get; set; }
            }
            /// <summary>
            /// Function of each of the ten CBUS pins, held as CBUS_LIST display text rather than as
            /// a code. DataEEPROM packs C0 to C9 at four bits apiece into words 0x0C and 0x0D and
            /// the low byte of 0x0E.
            /// </summary>
            public class FT_IO_Controls
            {
                public string C0 { get; set; }
                public string C1 { get; set; }
                public string C2 { get; set; }
                public string C3 { get; set; }
                public string C4 { get; set; }
                public string C5 { get; set; }
                public string C6 { get; set; }
                public string C7 { get; set; }
                public string C8 { get; set; }
                public string C9 { get; set; }
            }
            /// <summary>
            /// Both pin groups share EEPROM word 6: AD uses the low byte and AC the high byte. Each
            /// byte has the same layout: the drive code in the two lowest bits, slow slew in bit 2
            /// and Schmitt in bit 3.
            /// </summary>
            public class FT_IO_Pins
            {
                public class FT_Group_AD
                {
                    public bool SlowSlew { get; set; }
                    public bool Schmitt { get; set; }
                    public string Drive { get; set; }
                }
                public class FT_Group_AC
                {
                    public bool SlowSlew { get; set; }
                    public bool Schmitt { get; set; }
                    public string Drive { get; set; }
                }
                private FT_Group_AD group_ad = new FT_Group_AD();
                private FT_Group_AC group_ac = new FT_Group_AC();
                public FT_Group_AD Group_AD
                {
                    get { return group_ad; }
                    set { group_ad = value; }
                }
                public FT_Group_AC Group_AC
                {
                    get { return group_ac; }
                    set { group_ac = value; }
                }
              
            }
            private FT_Port_A portA = new FT_Port_A();
            private FT_FT1248 ft1248 = new FT_FT1248();
            private FT_IO_Controls io_controls = new FT_IO_Controls();
            private FT_IO_Pins io_pins = new FT_IO_Pins();
            public FT_Port_A Port_A
            {
                get { return portA; }
                set { portA = value; }
            }
            public FT_FT1248 FT1248_Settings
            {
                get { return ft1248; }
                set { ft1248 = value; }
            }

            public FT_IO_Controls IO_Controls
            {
                get { return io_controls; }
                set { io_controls = value; }
            }
            public FT_IO_Pins IO_Pins
            {
                get { return io_pins; }
                set { io_pins = value; }
            }
        }
        private FT_Hardware_Specific hardware_specific = new FT_Hardware_Specific();

        /// <summary>
        /// Word index handed to NewFTDevice when a connected chip is opened. DataEEPROM also uses
        /// word 0x0f to store EEPROMType.
        /// </summary>
        private const byte EEPROM_SIZE_LOCATION = 0x0f;
        /// <summary>
        /// Four hex digits in the same form that ParseEEPROM produces with ToString("X4"). The
        /// comparison there is plain string equality, so this value must stay in that form.
        /// </summary>
        private const string DEFAULT_PID = "6014";
        /// <summary>
        /// Word 6 masks. The A_ values cover the low byte (AD group) and the C_ values cover the
        /// same bits shifted up by 8 (AC group); ParseEEPROM and DataEEPROM test and set the equal
        /// literal values inline.
        /// </summary>
        private const ushort A_DRIVE_CURRENT = 0x0003;
        private const ushort A_FAST_SLEW = 0x0004;
        private const ushort A_SCHMITT_INPUT = 0x0008;
        private const ushort C_DRIVE_CURRENT = 0x0300;
        private const ushort C_FAST_SLEW = 0x0400;
        private const ushort C_SCHMITT_INPUT = 0x0800;
        /// <summary>
        /// Builds an unconnected FT232H with a 128-word image and a type 56 EEPROM.
        /// DeviceConstructor must run before anything reads CBUS_LIST, because DefaultFT232H and
        /// both lookup helpers depend on it.
        /// </summary>
        public FT232H()
		{
			Chip_Details.Type = "FT232H";
			EEPROMSize = 128;
			EEPROMType = EEPROM.TYPE_56;

			// specific XML parser for this device (FT_EEPROM elements) 
			XML_Parse = ParseFT232H;
            DeviceConstructor();
		}

        /// <summary>
        /// Converts another device object into an FT232H; when ft is null, only the parser and
        /// defaults are set up. Copy ends by calling DeviceConstructor, so the CBUS functions,
        /// drive strengths and the VCP and UART flags are overwritten with defaults rather than
        /// carried over from ft. DeviceConstructor then runs a second time here.
        /// </summary>
        public FT232H(FTDevice ft)
        {
            Chip_Details.Type = "FT232H";
            if (ft != null)
            {
                Copy(ft);
            }

            // specific XML parser for this device (FT_EEPROM elements) 
            XML_Parse = ParseFT232H;
            DeviceConstructor();
        }

		/// <summary>
		/// Sets up an object for the connected device at location locID through NewFTDevice,
		/// passing it EEPROM_SIZE_LOCATION. It then fills the defaults and registers ParseFT232H as
		/// the XML parser.
		/// </summary>
		public FT232H(FTD2XX_NET.FTDI d2xx, uint locID)
		{
			Chip_Details.Type = "FT232H";

			NewFTDevice(d2xx, locID, EEPROM_SIZE_LOCATION);
            DeviceConstructor();

			// specific XML parser for this device (FT_EEPROM elements) 
			XML_Parse = ParseFT232H;
		}


        /// <summary>
        /// Fixed descriptor length of 44 reported to the base class for this chip. It is excluded
        /// from XML so it is not saved with the settings.
        /// </summary>
        [XmlIgnore]
        public override ushort stringDescriptorLength
        {
            get { return 44; }
        }

        /// <summary>
        /// Sets the default pin and port values and rebuilds CBUS_LIST. The trailing numbers in the
        /// list comments are list positions, while the first constructor argument is the EEPROM
        /// code. Pairs such as TXLED# and TXLED share code 1, so the list has 20 entries but only
        /// 13 codes, 0 to 12.
        /// </summary>
        private void DeviceConstructor()
        {
            Hardware_Specific.IO_Controls.C0 = "Tristate";
            Hardware_Specific.IO_Controls.C1 = "Tristate";
            Hardware_Specific.IO_Controls.C2 = "Tristate";
            Hardware_Specific.IO_Controls.C3 = "Tristate";
            Hardware_Specific.IO_Controls.C4 = "Tristate";
            Hardware_Specific.IO_Controls.C5 = "Tristate";
            Hardware_Specific.IO_Controls.C6 = "Tristate";
            Hardware_Specific.IO_Controls.C7 = "Tristate";
            Hardware_Specific.IO_Controls.C8 = "Tristate";
            Hardware_Specific.IO_Controls.C9 = "Tristate";
            Hardware_Specific.IO_Pins.Group_AD.Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.IO_Pins.Group_AC.Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.Port_A.Driver.VCP = true;
            Hardware_Specific.Port_A.Hardware.UART = true;
            /// CBUS signals
            CBUS_LIST.Clear();
            // Entry 0 must stay Tristate with code 0. SearchTitleCBUS falls back to 0 for unknown
            // text, and DefaultFT232H reads CBUS_LIST[0].Text.
            CBUS_LIST.Add(new CBUS(0, "Tristate"));                 //0
            CBUS_LIST.Add(new CBUS(1, "TXLED#"));                   //1
            CBUS_LIST.Add(new CBUS(1, "TXLED"));                    //2
            CBUS_LIST.Add(new CBUS(2, "RXLED#"));                   //3
            CBUS_LIST.Add(new CBUS(2, "RXLED"));                    //4
            CBUS_LIST.Add(new CBUS(3, "TX&RXLED#"));                //5
            CBUS_LIST.Add(new CBUS(3, "TX&RXLED"));                 //6
            CBUS_LIST.Add(new CBUS(4, "PWREN#"));                   //7
            CBUS_LIST.Add(new CBUS(4, "PWRENn"));                   //8
            CBUS_LIST.Add(new CBUS(5, "SLEEP#"));                   //9
            CBUS_LIST.Add(new CBUS(5, "SLEEP"));                    //10
            CBUS_LIST.Add(new CBUS(6, "Drive_0"));                  //11
            CBUS_LIST.Add(new CBUS(6, "Drive 0"));                  //12
            CBUS_LIST.Add(new CBUS(7, "Drive_1"));                  //13
            CBUS_LIST.Add(new CBUS(7, "Drive 1"));                  //14
            CBUS_LIST.Add(new CBUS(8, "I/O Mode"));                 //15
            CBUS_LIST.Add(new CBUS(9, "TXDEN"));                    //16
            // Codes 10 to 12 are the highest in the list. A stored nibble of 13 to 15 has no entry
            // and reads back as Tristate.
            CBUS_LIST.Add(new CBUS(10, "CLK30MHz"));                //17
            CBUS_LIST.Add(new CBUS(11, "CLK15MHz"));                //18
            CBUS_LIST.Add(new CBUS(12, "CLK7.5MHz"));               //19
        }
		
		/// <summary>
		/// Takes the common device data from ft and then restores this chip's defaults. If the
		/// copied VID/PID selection is 0 (both IDs default), the product ID is replaced with 6014
		/// so that the default selection stays consistent with this chip.
		/// </summary>
		private void Copy(FTDevice ft)
		{
			CopyDevice(ft);
			
			// copy over the correct product ID for this currently unprogrammed device
			DeviceConstructor();
            if (USB_Device_Descriptor.VID_PID == 0)
            {
                USB_Device_Descriptor.idProduct = DEFAULT_PID;
            }
		}

        public FT_Hardware_Specific Hardware_Specific
        {
            get { return hardware_specific; }
            set { hardware_specific = value; }
        }

        // find the CBUS SIGNAL OPTION BIT for this title
        private int SearchTitleCBUS(string title)
        {
            // Linear scan in list order; the first entry whose Text equals title (ordinal,
            // case-sensitive comparison) wins. A null or unmatched title falls through to 0, the
            // Tristate code, so DataEEPROM always receives a value that fits in four bits.
            // Example: "Drive 1" matches position 14 and returns 7.
            for (int i = 0; i < CBUS_LIST.Count; i++)
            {
                CBUS cb = CBUS_LIST[i];
                if (cb.Text == title)
                    return CBUS_LIST[i].Index;
            }
            return 0;
        }

        // find the CBUS SIGNAL OPTION TITLE for this index
        private string SearchIndexCBUS(int index)
        {
            // Returns the text of the first entry with this code, so for shared codes the spelling
            // listed first comes back. For example, code 1 gives "TXLED#" even if "TXLED" was
            // selected before writing. Codes with no entry, such as 13 to 15, give "Tristate".
            for (int i = 0; i < CBUS_LIST.Count; i++)
            {
                CBUS cb = CBUS_LIST[i];
                if (cb.Index == index)
                    return CBUS_LIST[i].Text;
            }
            return "Tristate";
        }

        // return the value of DEFAULT PID value
        public override string DefaultPID()
        {
            return DEFAULT_PID;
        }

        /// <summary>
        /// Settings applied when the chip's EEPROM reads as blank: UART mode on the VCP driver, all
        /// FT1248 and pin group options off, 4mA drive, and every CBUS pin Tristate. Unlike
        /// DeviceConstructor, it also clears the other mode flags and D2XX. It reads CBUS_LIST[0],
        /// so the list must already be filled.
        /// </summary>
        private void DefaultFT232H()
        {
            Hardware_Specific.Suspend_ACBus7 = false;
            Hardware_Specific.Port_A.Hardware.UART = true;
            Hardware_Specific.Port_A.Hardware.OPTO = false;
            Hardware_Specific.Port_A.Hardware.FT1248 = false;
            Hardware_Specific.Port_A.Hardware.CPUFIFO = false;
            Hardware_Specific.Port_A.Hardware._245FIFO = false;
            Hardware_Specific.Port_A.Driver.VCP = true;
            Hardware_Specific.Port_A.Driver.D2XX = false;
            Hardware_Specific.IO_Pins.Group_AC.SlowSlew = false;
            Hardware_Specific.IO_Pins.Group_AC.Schmitt = false;
            Hardware_Specific.IO_Pins.Group_AC.Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.IO_Pins.Group_AD.SlowSlew = false;
            Hardware_Specific.IO_Pins.Group_AD.Schmitt = false;
            Hardware_Specific.IO_Pins.Group_AD.Drive = DRIVE_STRENGTH[0];
            // cbuses
            {
                Hardware_Specific.IO_Controls.C0 = CBUS_LIST[0].Text;
                Hardware_Specific.IO_Controls.C1 = CBUS_LIST[0].Text;
                Hardware_Specific.IO_Controls.C2 = CBUS_LIST[0].Text;
                Hardware_Specific.IO_Controls.C3 = CBUS_LIST[0].Text;
                Hardware_Specific.IO_Controls.C4 = CBUS_LIST[0].Text;
                Hardware_Specific.IO_Controls.C5 = CBUS_LIST[0].Text;
                Hardware_Specific.IO_Controls.C6 = CBUS_LIST[0].Text;
                Hardware_Specific.IO_Controls.C7 = CBUS_LIST[0].Text;
                Hardware_Specific.IO_Controls.C8 = CBUS_LIST[0].Text;
                Hardware_Specific.IO_Controls.C9 = CBUS_LIST[0].Text;
            }
            Hardware_Specific.FT1248_Settings.Bit_Order = false;
            Hardware_Specific.FT1248_Settings.Clock_Polarity = false;
            Hardware_Specific.FT1248_Settings.Flow_Control = false;
        }
        /// <summary>
        /// Copies a template's settings onto this device. obj is cast with as, so an object that is
        /// not an FT232H reaches applyTemplate as null. The device-specific fields are copied only
        /// when applyTemplate returns true, and that result is returned. Booleans and strings are
        /// assigned one by one, so this device keeps its own nested setting objects rather than
        /// sharing the template's.
        /// </summary>
        public override bool ApplyTemplate(object obj)
        {
            FT232H fttemplate = obj as FT232H;

            // apply general settings
            if (applyTemplate(fttemplate))
            {
                // specific settings
                {
                    Hardware_Specific.Suspend_ACBus7 = fttemplate.Hardware_Specific.Suspend_ACBus7;
                    Hardware_Specific.Port_A.Hardware.UART = fttemplate.Hardware_Specific.Port_A.Hardware.UART;
                    Hardware_Specific.Port_A.Hardware._245FIFO = fttemplate.Hardware_Specific.Port_A.Hardware._245FIFO;
                    Hardware_Specific.Port_A.Hardware.CPUFIFO = fttemplate.Hardware_Specific.Port_A.Hardware.CPUFIFO;
                    Hardware_Specific.Port_A.Hardware.FT1248 = fttemplate.Hardware_Specific.Port_A.Hardware.FT1248;
                    Hardware_Specific.Port_A.Hardware.OPTO = fttemplate.Hardware_Specific.Port_A.Hardware.OPTO;
                    Hardware_Specific.Port_A.Driver.D2XX = fttemplate.Hardware_Specific.Port_A.Driver.D2XX;
                    Hardware_Specific.Port_A.Driver.VCP = fttemplate.Hardware_Specific.Port_A.Driver.VCP;
                    Hardware_Specific.IO_Pins.Group_AC.Schmitt = fttemplate.Hardware_Specific.IO_Pins.Group_AC.Schmitt;
                    Hardware_Specific.IO_Pins.Group_AC.SlowSlew = fttemplate.Hardware_Specific.IO_Pins.Group_AC.SlowSlew;
                    Hardware_Specific.IO_Pins.Group_AC.Drive = fttemplate.Hardware_Specific.IO_Pins.Group_AC.Drive;
                    Hardware_Specific.IO_Pins.Group_AD.Schmitt = fttemplate.Hardware_Specific.IO_Pins.Group_AD.Schmitt;
                    Hardware_Specific.IO_Pins.Group_AD.SlowSlew = fttemplate.Hardware_Specific.IO_Pins.Group_AD.SlowSlew;
                    Hardware_Specific.IO_Pins.Group_AD.Drive = fttemplate.Hardware_Specific.IO_Pins.Group_AD.Drive;
                    // cbuses
                    {
                        Hardware_Specific.IO_Controls.C0 = fttemplate.Hardware_Specific.IO_Controls.C0;
                        Hardware_Specific.IO_Controls.C1 = fttemplate.Hardware_Specific.IO_Controls.C1;
                        Hardware_Specific.IO_Controls.C2 = fttemplate.Hardware_Specific.IO_Controls.C2;
                        Hardware_Specific.IO_Controls.C3 = fttemplate.Hardware_Specific.IO_Controls.C3;
                        Hardware_Specific.IO_Controls.C4 = fttemplate.Hardware_Specific.IO_Controls.C4;
                        Hardware_Specific.IO_Controls.C5 = fttemplate.Hardware_Specific.IO_Controls.C5;
                        Hardware_Specific.IO_Controls.C6 = fttemplate.Hardware_Specific.IO_Controls.C6;
                        Hardware_Specific.IO_Controls.C7 = fttemplate.Hardware_Specific.IO_Controls.C7;
                        Hardware_Specific.IO_Controls.C8 = fttemplate.Hardware_Specific.IO_Controls.C8;
                        Hardware_Specific.IO_Controls.C9 = fttemplate.Hardware_Specific.IO_Controls.C9;
                    }
                    Hardware_Specific.FT1248_Settings.Bit_Order = fttemplate.Hardware_Specific.FT1248_Settings.Bit_Order;
                    Hardware_Specific.FT1248_Settings.Clock_Polarity = fttemplate.Hardware_Specific.FT1248_Settings.Clock_Polarity;
                    Hardware_Specific.FT1248_Settings.Flow_Control = fttemplate.Hardware_Specific.FT1248_Settings.Flow_Control;
                    
                }
                return true;
            }
            return false;
        }

        // load the data into the form fields
        public override void LoadDevice(FTDIreprogrammer form)
		{
			// Everything runs inside a catch-all block, so an exception from any assignment stops
			// the remaining controls from being filled and is not reported to the caller.
			try
			{
				LoadCommon(form);				// load the settings common to all devices
                form.chbIOPullDown.Enabled = true;
                // The USB version box is disabled and set to its second entry whatever the stored
                // settings are.
                form.cbUSBVerNo.Enabled = false;
                form.cbUSBVerNo.SelectedIndex = 1;

                // set up the controls
                {
                    // Each mode and driver flag is pushed into its own radio button, so the form
                    // shows exactly the flags as stored.
                    form.chb_FT232H_Suspend.Checked = Hardware_Specific.Suspend_ACBus7;
                    form.rb_FT232H_1248.Checked = Hardware_Specific.Port_A.Hardware.FT1248;
                    form.rb_FT232H_FIFO245.Checked = Hardware_Specific.Port_A.Hardware._245FIFO;
                    form.rb_FT232H_CPU.Checked = Hardware_Specific.Port_A.Hardware.CPUFIFO;
                    form.rb_FT232H_UART.Checked = Hardware_Specific.Port_A.Hardware.UART;
                    form.rb_FT232H_OPTO.Checked = Hardware_Specific.Port_A.Hardware.OPTO;
                    form.rb_FT232H_D2XX.Checked = Hardware_Specific.Port_A.Driver.D2XX;
                    form.rb_FT232H_VCP.Checked = Hardware_Specific.Port_A.Driver.VCP;
                    form.chb_FT232H_BOrd.Checked = Hardware_Specific.FT1248_Settings.Bit_Order;
                    form.chb_FT232H_CPol.Checked = Hardware_Specific.FT1248_Settings.Clock_Polarity;
                    form.chb_FT232H_FCtrl.Checked = Hardware_Specific.FT1248_Settings.Flow_Control;
                    form.chb_FT232H_Slew_A.Checked = Hardware_Specific.IO_Pins.Group_AD.SlowSlew;
                    form.chb_FT232H_Slew_C.Checked = Hardware_Specific.IO_Pins.Group_AC.SlowSlew;
                    form.chb_FT232H_Schmitt_A.Checked = Hardware_Specific.IO_Pins.Group_AD.Schmitt;
                    form.chb_FT232H_Schmitt_C.Checked = Hardware_Specific.IO_Pins.Group_AC.Schmitt;
                    // Drive and CBUS values are strings from DRIVE_STRENGTH and CBUS_LIST, and
                    // they are placed into the combo boxes by text rather than by index.
                    form.cb_FT232H_Drive_A.Text = Hardware_Specific.IO_Pins.Group_AD.Drive;
                    form.cb_FT232H_Drive_C.Text = Hardware_Specific.IO_Pins.Group_AC.Drive;
                    form.cb_FT232H_C0.Text = Hardware_Specific.IO_Controls.C0;
                    form.cb_FT232H_C1.Text = Hardware_Specific.IO_Controls.C1;
                    form.cb_FT232H_C2.Text = Hardware_Specific.IO_Controls.C2;
                    form.cb_FT232H_C3.Text = Hardware_Specific.IO_Controls.C3;
                    form.cb_FT232H_C4.Text = Hardware_Specific.IO_Controls.C4;
                    form.cb_FT232H_C5.Text = Hardware_Specific.IO_Controls.C5;
                    form.cb_FT232H_C6.Text = Hardware_Specific.IO_Controls.C6;
                    form.cb_FT232H_C7.Text = Hardware_Specific.IO_Controls.C7;
                    form.cb_FT232H_C8.Text = Hardware_Specific.IO_Controls.C8;
                    form.cb_FT232H_C9.Text = Hardware_Specific.IO_Controls.C9;
                }
                
			}
			catch
			{
			}
		}
		
		
        // parse the XML data into a treeview
        private void ParseFT232H(XmlNode xmlNode, ref TreeNode tn, FTDIreprogrammer f)
		{
			// Chooses, from the XML element name, which form panel and help text a tree node
			// shows, and stores a Panels object in tn.Tag. Element names that are not listed leave
			// Tag as it was. Exceptions are swallowed, so a failure also leaves the node
			// unchanged.
			try
			{
                switch (xmlNode.Name)
                {
                    case "Hardware_Specific":
                        tn.Tag = new Panels(f.p232H, "Hardware Specific Settings\r\r" +
                                                     "Hardware specific settings for this device type.");
                        break;
                    case "Port_A":
                        // Port_A passes null as the panel, so this node carries only help text.
                        tn.Tag = new Panels(null, "Port A\r\n\r\n" +
                                                  "This device has one configurable port, expand for more details.");
                        break;
                    // The VCP and D2XX nodes reuse the Driver panel and text, and every port mode
                    // node reuses the Hardware panel and text.
                    case "Hardware":
                        tn.Tag = new Panels(f.p232H_Hardware_A, "Hardware\r\r" +
                                                                 "Each channel can be independently configured as RS232 UART/245 FIFO/CPU FIFO/OPTO Isolate or FT1248 mode.  See the Datasheets available from the FTDI website for further details.");
                        break;
                    case "Driver":
                        tn.Tag = new Panels(f.p232H_Driver_A, "Virtual COM Port / D2XX\r\r" +
                                                                 "The driver that is installed and used by each channel can be set by selecting Virtual COM Port or D2XX Direct option.");
                        break;
                    case "VCP":
                        tn.Tag = new Panels(f.p232H_Driver_A, "Virtual COM Port / D2XX\r\r" +
                                                                 "The driver that is installed and used by each channel can be set by selecting Virtual COM Port or D2XX Direct option.");
                        break;
                    case "D2XX":
                        tn.Tag = new Panels(f.p232H_Driver_A, "Virtual COM Port / D2XX\r\r" +
                                                                 "The driver that is installed and used by each channel can be set by selecting Virtual COM Port or D2XX Direct option.");
                        break;
                    case "Suspend_ACBus7":
                        tn.Tag = new Panels(f.p232H, "Suspend BCBus7\r\n" +
                                                     "This option is used when the FT232H is used in self powered mode and is used to prevent forcing current down the USB lines when the host or hub is powered off.");
                        break;
                    case "UART":
                        tn.Tag = new Panels(f.p232H_Hardware_A, "Hardware\r\r" +
                                                                 "Each channel can be independently configured as RS232 UART/245 FIFO/CPU FIFO/OPTO Isolate or FT1248 mode.  See the Datasheets available from the FTDI website for further details.");
                        break;
                    case "_245FIFO":
                        tn.Tag = new Panels(f.p232H_Hardware_A, "Hardware\r\r" +
                                                                 "Each channel can be independently configured as RS232 UART/245 FIFO/CPU FIFO/OPTO Isolate or FT1248 mode.  See the Datasheets available from the FTDI website for further details.");
                        break;
                    case "CPUFIFO":
                        tn.Tag = new Panels(f.p232H_Hardware_A, "Hardware\r\r" +
                                                                 "Each channel can be independently configured as RS232 UART/245 FIFO/CPU FIFO/OPTO Isolate or FT1248 mode.  See the Datasheets available from the FTDI website for further details.");
                        break;
                    case "OPTO":
                        tn.Tag = new Panels(f.p232H_Hardware_A, "Hardware\r\r" +
                                                                 "Each channel can be independently configured as RS232 UART/245 FIFO/CPU FIFO/OPTO Isolate or FT1248 mode.  See the Datasheets available from the FTDI website for further details.");
                        break;
                    case "FT1248":
                        tn.Tag = new Panels(f.p232H_Hardware_A, "Hardware\r\r" +
                                                                 "Each channel can be independently configured as RS232 UART/245 FIFO/CPU FIFO/OPTO Isolate or FT1248 mode.  See the Datasheets available from the FTDI website for further details.");
                        break;
                    case "FT1248_Settings":
                        tn.Tag = new Panels(f.p232H_1248, null);
                        break;
                    case "Clock_Polarity":
                        tn.Tag = new Panels(f.p232H_1248, "FT1248 Clock Polarity\r\r" +
                                                            "Clock Polariry high.");
                        break;
                    case "Bit_Order":
                        tn.Tag = new Panels(f.p232H_1248, "FT1248 Bit Order\r\r" +
                                                            "With this option checked the data will be LSB first.");
                        break;
                    case "Flow_Control":
                        tn.Tag = new Panels(f.p232H_1248, "FT1248 Flow Control\r\r" +
                                                            "Flow control active when the device is not selected.");
                        break;
                    case "IO_Controls":
                        tn.Tag = new Panels(f.p232H_IO_0_4, "IO Controls\r\r" +
                                                            "The 10 CBUS pins can be independently configured, expand for details.");
                        break;
                    case "C0":
                        // C0 to C4 use the p232H_IO_0_4 panel and C5 to C9 use p232H_IO_5_9; the
                        // help text is only the pin name.
                        tn.Tag = new Panels(f.p232H_IO_0_4, "C0");
                        break;
                    case "C1":
                        tn.Tag = new Panels(f.p232H_IO_0_4, "C1");
                        break;
                    case "C2":
                        tn.Tag = new Panels(f.p232H_IO_0_4, "C2");
                        break;
                    case "C3":
                        tn.Tag = new Panels(f.p232H_IO_0_4, "C3");
                        break;
                    case "C4":
                        tn.Tag = new Panels(f.p232H_IO_0_4, "C4");
                        break;
                    case "C5":
                        tn.Tag = new Panels(f.p232H_IO_5_9, "C5");
                        break;
                    case "C6":
                        tn.Tag = new Panels(f.p232H_IO_5_9, "C6");
                        break;
                    case "C7":
                        tn.Tag = new Panels(f.p232H_IO_5_9, "C7");
                        break;
                    case "C8":
                        tn.Tag = new Panels(f.p232H_IO_5_9, "C8");
                        break;
                    case "C9":
                        tn.Tag = new Panels(f.p232H_IO_5_9, "C9");
                        break;
                    case "Group_AD":
                        tn.Tag = new Panels(f.p232H_IO_A, "Group_AD\r\n\r\n");
                        break;
                    case "Group_AC":
                        tn.Tag = new Panels(f.p232H_IO_C, "Group_AC\r\n\r\n");
                        break;
                    case "SlowSlew":
                        // SlowSlew, Schmitt and Drive appear under both pin groups, so the parent
                        // element name picks the panel. Any parent other than Group_AD is treated
                        // as the AC group.
                        if (xmlNode.ParentNode.Name == "Group_AD")
                        {
                            tn.Tag = new Panels(f.p232H_IO_A, "Slow Slew\r\r" +
                                                              "The slow slew function can be selected for slower output driver.");
                        }
                        else
                        {
                            tn.Tag = new Panels(f.p232H_IO_C, "Slow Slew\r\r" +
                                                              "The slow slew function can be selected for slower output driver.");
                        }
                        break;
                    case "Schmitt":
                        if (xmlNode.ParentNode.Name == "Group_AD")
                        {
                            tn.Tag = new Panels(f.p232H_IO_A, "Schmitt Input\r\r" +
                                                              "Used to implement Schmitt trigger function to input pins.");
                        }
                        else
                        {
                            tn.Tag = new Panels(f.p232H_IO_C, "Schmitt Input\r\r" +
                                                              "Used to implement Schmitt trigger function to input pins.");
                        }
                        break;
                    case "Drive":
                        if (xmlNode.ParentNode.Name == "Group_AD")
                        {
                            tn.Tag = new Panels(f.p232H_IO_A, "Drive Current\r\r" +
                                                              "The IO pin driving capability can be set: 4mA, 8mA, 12mA or 16mA.");
                        }
                        else
                        {
                            tn.Tag = new Panels(f.p232H_IO_C, "Drive Current\r\r" +
                                                              "The IO pin driving capability can be set: 4mA, 8mA, 12mA or 16mA.");
                        }

                        break;
                }
              
			}
			catch
			{
			}
		}
		
        // parse the EEPROM and place the data into the internal variables
		public override bool ParseEEPROM(ushort[] dataRead)
		{
            // A blank EEPROM skips decoding entirely: only DefaultFT232H is applied, and the IDs,
            // USB configuration and string descriptors are left as they are.
            if (EEPROMBlank)
            {
                DefaultFT232H();
                return true;
            }
            // configuration bit meanings.
            Hardware_Specific.Port_A.Hardware.UART = false;
            // Only UART is cleared before the switch, which then sets one mode flag from the low
            // nibble of word 0. Nibbles other than 0, 1, 2, 4 and 8, such as 3, fall back to UART.
            switch (dataRead[0] & 0x0F)
            {
                case 0:
                    Hardware_Specific.Port_A.Hardware.UART = true;          //0x0000
                    break;
                case 1:
                    Hardware_Specific.Port_A.Hardware._245FIFO = true;      //0x0001
                    break;
                case 2:
                    Hardware_Specific.Port_A.Hardware.CPUFIFO = true;       //0x0002
                    break;
                case 4:
                    Hardware_Specific.Port_A.Hardware.OPTO = true;          //0x0004
                    break;
                case 8:
                    Hardware_Specific.Port_A.Hardware.FT1248 = true;        //0x0008
                    break;
                default:
                    Hardware_Specific.Port_A.Hardware.UART = true;          //0x0000
                    break;
            }

            // Bit 4 selects the driver. Example: word 0 = 0x8018 gives FT1248 mode (nibble 8), the
            // VCP driver (bit 4) and Suspend_ACBus7 (bit 15), with all three FT1248 options off.
            if ((dataRead[0] & 0x0010) > 0)                                 //0x0010
            {
                Hardware_Specific.Port_A.Driver.VCP = true;
                Hardware_Specific.Port_A.Driver.D2XX = false;
            }
            else
            {
                Hardware_Specific.Port_A.Driver.VCP = false;
                Hardware_Specific.Port_A.Driver.D2XX = true;
            }
            if ((dataRead[0] & 0x0100) > 0)                                 //0x0100
            {
                Hardware_Specific.FT1248_Settings.Clock_Polarity = true;
            }
            else
            {
                Hardware_Specific.FT1248_Settings.Clock_Polarity = false;
            }
            if ((dataRead[0] & 0x0200) > 0)                                 //0x0200
            {
                Hardware_Specific.FT1248_Settings.Bit_Order = true;
            }
            else
           {
                Hardware_Specific.FT1248_Settings.Bit_Order = false;
            }
            if ((dataRead[0] & 0x0400) > 0)                                 //0x0400
            {
                Hardware_Specific.FT1248_Settings.Flow_Control = true;
            }
            else
            {
                Hardware_Specific.FT1248_Settings.Flow_Control = false;
            }
            if ((dataRead[0] & 0x8000) > 0)                                 //0x8000
            {
                Hardware_Specific.Suspend_ACBus7 = true;
            }

			// read Vendor ID and Product ID
			USB_Device_Descriptor.idVendor  = dataRead[1].ToString("X4");
            // The IDs become four uppercase hex digits; for example, word 0x6014 becomes "6014".
            // DataEEPROM parses the same form back with NumberStyles.HexNumber.
            USB_Device_Descriptor.idProduct = dataRead[2].ToString("X4");

            // work out if the defaults are applied
            USB_Device_Descriptor.VID_PID = 2;      // custom
            // VID_PID ends as 0 when both IDs match the defaults, 1 when only the vendor ID is
            // FTDI_Default_VID, and 2 otherwise. Copy treats 0 as the default selection.
            if (USB_Device_Descriptor.idVendor == FTDI_Default_VID &&
                USB_Device_Descriptor.idProduct == DEFAULT_PID)
            {
                USB_Device_Descriptor.VID_PID = 0;  // default
            }
            else if (USB_Device_Descriptor.idVendor == FTDI_Default_VID)
            {
                USB_Device_Descriptor.VID_PID = 1;  // default FTDI VID
            }
			
            // USB Config
            GetUSBConfig(dataRead[4]);
		
			//Self-powered / Remote I/O
		    GetDeviceControl(dataRead[5]);
			
            // AD BUS GROUPS
            int drive = (dataRead[6] & 0x03);
            // drive is masked to two bits, so it is always an index from 0 to 3 into
            // DRIVE_STRENGTH. Example: word 6 = 0x0E0A gives AD drive 2 (12mA), slow slew off and
            // Schmitt on (0x8), and also AC drive 2 (12mA) with slow slew on (0x0400) and Schmitt
            // on (0x0800).
            if (drive < 4)
            {
                Hardware_Specific.IO_Pins.Group_AD.Drive = DRIVE_STRENGTH[drive];
            }
            else
            {
                Hardware_Specific.IO_Pins.Group_AD.Drive = DRIVE_STRENGTH[0];
            }
            if ((dataRead[6] & 0x4) > 0)
            {
                Hardware_Specific.IO_Pins.Group_AD.SlowSlew = true;
            }
            else
            {
                Hardware_Specific.IO_Pins.Group_AD.SlowSlew = false;
            }
            if ((dataRead[6] & 0x8) > 0)
            {
                Hardware_Specific.IO_Pins.Group_AD.Schmitt = true;
            }
            else
            {
                Hardware_Specific.IO_Pins.Group_AD.Schmitt = false;
            }
            
            //AC BUS GROUPS
            drive = (dataRead[6] >> 8) & 0x03;
            // The AC group reads the high byte of the same word: it shifts down by 8 for the drive
            // code, then tests 0x0400 and 0x0800 in place.
            if (drive < 4)
            {
                Hardware_Specific.IO_Pins.Group_AC.Drive = DRIVE_STRENGTH[drive];
            }
            else
            {
                Hardware_Specific.IO_Pins.Group_AC.Drive = DRIVE_STRENGTH[0];
            }
            if ((dataRead[6] & 0x0400) > 0)                                 //0x0400
            {
                Hardware_Specific.IO_Pins.Group_AC.SlowSlew = true;
            }
            else
            {
                Hardware_Specific.IO_Pins.Group_AC.SlowSlew = false;
            }
            if ((dataRead[6] & 0x0800) > 0)                                 //0x0800
            {
                Hardware_Specific.IO_Pins.Group_AC.Schmitt = true;
            }
            else
            {
                Hardware_Specific.IO_Pins.Group_AC.Schmitt = false;
            }

            // CBUS mux
            byte bt = (byte)(dataRead[12] & 0x0f);
            // Each CBUS pin takes one nibble. C0 to C3 come from word 0x0C, lowest nibble first;
            // C4 to C7 from 0x0D; C8 and C9 from the low byte of 0x0E. Example: word 0x0C = 0x5017
            // gives C0 Drive_1 (7), C1 TXLED# (1), C2 Tristate (0) and C3 SLEEP# (5).
            Hardware_Specific.IO_Controls.C0 = SearchIndexCBUS(bt);
            ushort ut = (ushort)((dataRead[12] >> 4) & 0x0f);
            Hardware_Specific.IO_Controls.C1 = SearchIndexCBUS(ut);
            ut = (ushort)((dataRead[12] >> 8) & 0x0f);
            Hardware_Specific.IO_Controls.C2 = SearchIndexCBUS(ut);
            ut = (ushort)((dataRead[12] >> 12) & 0x0f);
            Hardware_Specific.IO_Controls.C3 = SearchIndexCBUS(ut);
            ut = (ushort)(dataRead[13] & 0x0f);
            Hardware_Specific.IO_Controls.C4 = SearchIndexCBUS(ut);
            ut = (ushort)((dataRead[13] >> 4) & 0x0f);
            Hardware_Specific.IO_Controls.C5 = SearchIndexCBUS(ut);
            ut = (ushort)((dataRead[13] >> 8) & 0x0f);
            Hardware_Specific.IO_Controls.C6 = SearchIndexCBUS(ut);
            ut = (ushort)((dataRead[13] >> 12) & 0x0f);
            Hardware_Specific.IO_Controls.C7 = SearchIndexCBUS(ut);
            ut = (ushort)(dataRead[14] & 0x0f);
            Hardware_Specific.IO_Controls.C8 = SearchIndexCBUS(ut);
            ut = (ushort)((dataRead[14] >> 4) & 0x0f);
            Hardware_Specific.IO_Controls.C9 = SearchIndexCBUS(ut);

            // String descriptors start at word 0x50, the same start that DataEEPROM uses. Each
            // GetStringDescriptor call after the first starts at eepromadr as the previous call
            // left it, so manufacturer, product and serial number must be read in this order.
            int eepromadr = 0;
            int strStart = 0x50;

            // Manufacturer
            USB_String_Descriptors.Manufacturer = GetStringDescriptor(strStart, dataRead, ref eepromadr);

            // Product Description
            USB_String_Descriptors.Product_Description = GetStringDescriptor(eepromadr, dataRead, ref eepromadr);

            // SerialNumber
            USB_String_Descriptors.SerialNumber = GetStringDescriptor(eepromadr, dataRead, ref eepromadr);

            // Serial Number Prefix
            USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();

            // The USB version is not decoded from the image; it is always reported as USB 2.0.
            USB_Device_Descriptor.bcdUSB = "USB 2.0";

			return true;
		}
		
        /// <summary>
        /// Builds the full image from the current settings in a new array of EEPROMSize words. .NET
        /// zero-initializes the array, so any word not written below stays 0. UART mode and the
        /// D2XX driver are expressed by leaving their bits clear. ParseEEPROM reads the same layout
        /// back.
        /// </summary>
        public override ushort[] DataEEPROM()
		{
            ushort[] eeprom = new ushort[EEPROMSize];

            //Write Type
            if (Hardware_Specific.Port_A.Hardware._245FIFO)
            {
                // Only one of these three modes is encoded: the first true flag in the order 245
                // FIFO, CPU FIFO, OPTO wins. FT1248 is tested separately below.
                eeprom[0x00] |= 0x0001;  //Bit 0
            }
            else if (Hardware_Specific.Port_A.Hardware.CPUFIFO)
            {
                eeprom[0x00] |= 0x0002; //Bit 1
            }
            else if (Hardware_Specific.Port_A.Hardware.OPTO)
            {
                eeprom[0x00] |= 0x0004; //Bit 2
            }
            
            if (Hardware_Specific.Port_A.Hardware.FT1248)
            {
                eeprom[0x00] |= 0x0008;   //Bit 3
            }
            if (Hardware_Specific.Port_A.Driver.VCP)
            {
                eeprom[0x00] |= 0x0010;               //Bit 4
            }
          
            if (Hardware_Specific.FT1248_Settings.Clock_Polarity)
            {
                eeprom[0x00] |= 0x0100;   //Bit 8
            }
            if (Hardware_Specific.FT1248_Settings.Bit_Order)
            {
                eeprom[0x00] |= 0x0200;   //Bit 9
            }
            if (Hardware_Specific.FT1248_Settings.Flow_Control)
            {
                eeprom[0x00] |= 0x0400;   //Bit 10
            }
            if (Hardware_Specific.Suspend_ACBus7)
            {
                eeprom[0x00] |= 0x8000;   //Bit 15
            }

            // insert Vendor ID and Product ID
            eeprom[0x01] = (ushort)int.Parse(USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber);
            // int.Parse with HexNumber throws FormatException for text that is not hex, such as an
            // empty ID. The unchecked cast keeps the low 16 bits, so "6014" becomes 0x6014.
            eeprom[0x02] = (ushort)int.Parse(USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber);
            eeprom[0x03] = 0x0900;
            //USB Config
            SetUSBConfig(ref eeprom[0x04]);
            //Self-powered / Remote I/O
            SetDeviceControl(ref eeprom[0x05]);

            // AD GROUP
            short bt = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_AD.Drive);
            // IndexOf returns -1 for text not found in DRIVE_STRENGTH, and that falls back to code
            // 0 (4mA). Example: AD "8mA" with Schmitt on gives 0x0001 | 0x0008 = 0x0009 in the low
            // byte.
            if (bt == -1)
                bt = 0;
            eeprom[0x06] |= (ushort)bt;
            if (Hardware_Specific.IO_Pins.Group_AD.SlowSlew)
            {
                eeprom[0x06] |= 0x004;
            }
            if (Hardware_Specific.IO_Pins.Group_AD.Schmitt)
            {
                eeprom[0x06] |= 0x008;
            }

            // AC GROUP
            bt = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_AC.Drive);
            if (bt == -1)
                bt = 0;
            // The AC code goes into bits 8 and 9. For example, "12mA" with slow slew and Schmitt
            // on gives 0x0200 | 0x0400 | 0x0800 = 0x0E00 in the high byte.
            eeprom[0x06] |= (ushort)(bt << 8);
            if (Hardware_Specific.IO_Pins.Group_AC.SlowSlew)
            {
                eeprom[0x06] |= 0x0400;
            }
            if (Hardware_Specific.IO_Pins.Group_AC.Schmitt)
            {
                eeprom[0x06] |= 0x800;
            }
			
			// String data starts at word 0x50, matching ParseEEPROM. EEPROMAddress is passed by
			// ref, so each SetStringDescriptor call continues from where the previous one left it.
			// The words 0x07, 0x08 and 0x09 are passed alongside the manufacturer, product and
			// serial strings.
			int EEPROMAddress = 0x50;

			// Manufacturer
			SetStringDescriptor(USB_String_Descriptors.Manufacturer, ref eeprom, ref EEPROMAddress, 0x07, false);

            // Product Description
            SetStringDescriptor(USB_String_Descriptors.Product_Description, ref eeprom, ref EEPROMAddress, 0x08, false);
			
			// Serial Number
            if (USB_String_Descriptors.SerialNumber_Enabled)
			{
				SetStringDescriptor(USB_String_Descriptors.SerialNumber, ref eeprom, ref EEPROMAddress, 0x09, false);
			}

            // clear words 0x0A and 0x0B
            eeprom[0x0A] = 0;
            eeprom[0x0B] = 0;
            // CBUS Mux Control
            eeprom[0x0C] = 0;
            // Each CBUS text is turned back into its code and shifted into its nibble. For
            // example, C0 "Drive_1" (7), C1 "TXLED" (1 << 4), C2 "Tristate" (0) and C3 "SLEEP#" (5
            // << 12) give word 0x0C = 0x5017, which ParseEEPROM splits the same way.
            int x1 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C0);
            int x2 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C1);
            x2 = x2 << 4;
            int x3 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C2);
            x3 = x3 << 8;
            int x4 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C3);
            x4 = x4 << 12;
            eeprom[0x0C] = (ushort)(x1 | x2 | x3 | x4);
            eeprom[0x0D] = 0;
            int x5 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C4);
            int x6 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C5);
            x6 = x6 << 4;
            int x7 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C6);
            x7 = x7 << 8;
            int x8 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C7);
            x8 = x8 << 12;
            eeprom[0x0D] = (ushort)(x5 | x6 | x7 | x8);
            eeprom[0x0E] = 0;
            // Only C8 and C9 use word 0x0E, so its upper byte stays 0.
            int x9 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C8);
            int x10 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C9);
            x10 = x10 << 4;
            eeprom[0x0E] = (ushort)(x9 | x10);

			// Word 0x0f, the index that EEPROM_SIZE_LOCATION names, holds the EEPROM type code.
			eeprom[0x0f] = (ushort)EEPROMType;

			eeprom[0x45] = 0x0048;  //Bit 3 + Bit 6

			return eeprom;
		}

        /// <summary>
        /// Writes the current settings to the chip and returns a status code. It returns 0 on
        /// success and 5 when ProgramEEPROM reports failure. It returns 6 for a type 46 EEPROM,
        /// after telling the user in a message box, without writing anything.
        /// </summary>
        public override byte ProgramDevice(FTD2XX_NET.FTDI d2xx)
		{
            ushort[] eeprom = DataEEPROM();
			
			// the type 46 EEPROM is not supported
			if (EEPROMType == EEPROM.TYPE_46)
			{
				MessageBox.Show("The type 46 EEPROM is not supported on this device.", "Programming Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return 6;
			}

            bool ok = ProgramEEPROM(d2xx, eeprom, 0);
			
			if (ok == true)
				return 0;
			else
				return 5;
		}

	}
}
