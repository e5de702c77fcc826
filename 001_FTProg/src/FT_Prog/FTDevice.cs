/*
 * Models the configuration stored in an FTDI chip's EEPROM and moves it between three places: the
 * chip itself through the FTD2XX_NET driver, an XML template through XmlSerializer, and the
 * FTDIreprogrammer form. A device object is either a template, which never opens hardware, or a
 * live device found by LocationID. A live device must have its LocationID set, then be opened,
 * then have its EEPROM probed. The probe sets EEPROMType, EEPROMSize and ChecksumLocation, and the
 * checksum and programming helpers read those values later. Helper methods pack and unpack the
 * config word, the control bits and string descriptors to and from raw 16-bit EEPROM words, and
 * subclasses plug in through virtual methods and two delegates.
 */
using System;
using System.Linq;
using System.Xml;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.IO;

namespace FT_Prog
{
    using FTD2XX_NET;

    /// <summary>
    /// The serialized root element is named FT_EEPROM rather than the class name, and every
    /// property marked XmlIgnore is left out of the template XML.
    /// </summary>
    [XmlRoot("FT_EEPROM")]
    public class FTDevice
    {
        /// <summary>
        /// Has the same shape as ParseXML, which calls an attached handler of this type after its
        /// own switch so that device-specific XML nodes can get help panels too.
        /// </summary>
        public delegate void VerifyXML(XmlNode xmldoc, ref TreeNode tn, FTDIreprogrammer f);
        public delegate void DeviceLoad(FTDIreprogrammer f);

        #region FT Devices specific structures

        /// <summary>
        /// Holds the result of GenerateXML, and SaveXMLtoFile writes from it. It is null after a
        /// failed generation.
        /// </summary>
        [XmlIgnore]
        public XmlDocument XMLDocument { get; set; }

        /// <summary>
        /// Backing field for XML_Parse. When it is null, ParseXML runs only its own switch.
        /// </summary>
        private VerifyXML xml_device_specific_parse;

        private DeviceLoad device_specific_load;

        /// <summary>
        /// Not read or written anywhere in this class, so any meaning it has comes from its
        /// callers.
        /// </summary>
        [XmlIgnore]
        public bool isEdited { get; set; }

        /// <summary>
        /// When true, OpenDevice refuses to touch hardware and LoadCommon lets the chip type be
        /// changed. CopyDevice sets it.
        /// </summary>
        [XmlIgnore]
        public bool isTemplate { get; set; }

        /// <summary>
        /// Identifies which physical device OpenDevice opens. SetDeviceTitle also shows it in
        /// hexadecimal.
        /// </summary>
        [XmlIgnore]
        public uint LocationID { get; set; }

        /// <summary>
        /// The underlying values are compared against the word read during the EEPROM probe.
        /// getEEPROMSize only ever assigns TYPE_46, TYPE_52, TYPE_56, TYPE_66 and INVALID.
        /// </summary>
        public enum EEPROM : uint
        {
            TYPE_46 = 0x46,
            TYPE_52 = 0x52,
            TYPE_56 = 0x56,
            TYPE_66 = 0x66,
            TYPE_MTP = 0x1,
            TYPE_FT4222H = 0x3431,
            /// <summary>
            /// getEEPROMSize sets this value together with EEPROMSize 0 whenever it cannot identify
            /// the part.
            /// </summary>
            INVALID = 0xFF
        }


        [XmlIgnore]
        public EEPROM EEPROMType { get; set; } 


        /// <summary>
        /// Measured in 16-bit words, not bytes. When it is 0, ProgramEEPROM derives its checksum
        /// address as EEPROMSize - 1, which wraps around as an unsigned value.
        /// </summary>
        [XmlIgnore]
        public uint EEPROMSize { get; set; }

        /// <summary>
        /// getEEPROMSize sets this to true once the read word was 0xFFFF and the test write
        /// succeeded, and to false for a recognised type code.
        /// </summary>
        [XmlIgnore]
        public bool EEPROMBlank { get; set; }

        [XmlIgnore]
        public ushort[] DeviceData { get; set; }

        [XmlIgnore]
        public string DeviceOutput { get; set; }

        [XmlIgnore]
        public string DeviceTitle { get; set; }

        /// <summary>
        /// Lets a subclass attach its own node handler, which ParseXML calls after the common
        /// cases.
        /// </summary>
        [XmlIgnore]
        public VerifyXML XML_Parse
        {
            get { return xml_device_specific_parse; }
            set { xml_device_specific_parse = value; }
        }

        [XmlIgnore]
        public DeviceLoad Device_Specific_Load
        {
            get { return device_specific_load;}
            set { device_specific_load = value;}
        }


        /// <summary>
        /// The base class reports every device as erasable. Subclasses may override this.
        /// </summary>
        public virtual bool isErasable()
        {
            return true;
        }
        #endregion

        #region FT Device structure
        public class FT_Chip_Details
        {
            public FT_Chip_Details() { }

            public string Type { get; set; }
        }    

        public class FT_USB_Device_Descriptor
        {
            public FT_USB_Device_Descriptor() { }

            /// <summary>
            /// Holds an index for the form's custom VID/PID combo box, not a USB descriptor value:
            /// 0 means the default PID, 1 a custom PID with the default vendor ID, 2 a custom
            /// vendor ID. LoadCommon recomputes it.
            /// </summary>
            public byte VID_PID { get; set; }

            /// <summary>
            /// Holds a hexadecimal string such as "0403" without a prefix. LoadCommon compares it
            /// as text against FTDI_Default_VID.
            /// </summary>
            public string idVendor { get; set; }

            public string idProduct { get; set; }

            public string bcdUSB { get; set; }
        }


        public class FT_USB_Config_Descriptor
        {
            public class FT_BmAttributes
            {
                public FT_BmAttributes() { }

                public bool RemoteWakeupEnabled { get; set; }

                public bool SelfPowered { get; set; }

                public bool BusPowered { get; set; }
            }

            public FT_USB_Config_Descriptor() { }

                /// <summary>
                /// Starts as a non-null object, so the nested flags can be set directly on a fresh
                /// descriptor.
                /// </summary>
                private FT_BmAttributes bmAttributesField = new FT_BmAttributes();

                public FT_BmAttributes bmAttributes
            {
                get { return bmAttributesField; }
                set { bmAttributesField = value; }
            }

            public bool IOpullDown { get; set; }

            /// <summary>
            /// Stored in the same units that the form shows. SetUSBConfig halves it when packing
            /// and GetUSBConfig doubles it when unpacking, so odd values lose 1 on a round trip,
            /// for example 101 becomes 100.
            /// </summary>
            public uint MaxPower { get; set; }
        }


        public class FT_USB_String_Descriptors
        {
            public FT_USB_String_Descriptors() { }

            public string Manufacturer { get; set; }

            public string Product_Description { get; set; }

            public bool SerialNumber_Enabled { get; set; }

            public string SerialNumber { get; set; }

            /// <summary>
            /// generateSerialNumber puts this prefix in front of the generated part, or "FT" when
            /// it is empty.
            /// </summary>
            public string SerialNumberPrefix { get; set; }

            public bool SerialNumber_AutoGenerate { get; set; }
        }


        /// <summary>
        /// These are bit masks inside EEPROM words. PULL_DOWN_IN_USB_SUSPEND and
        /// ENABLE_SERIAL_NUMBER belong to the control word handled by GetDeviceControl and
        /// SetDeviceControl. The other three belong to the low byte of the config word handled by
        /// GetUSBConfig and SetUSBConfig.
        /// </summary>
        public const ushort PULL_DOWN_IN_USB_SUSPEND = 0x0004;
        public const ushort ENABLE_SERIAL_NUMBER = 0x0008;
        public const ushort SELF_POWERED = 0x0040;
        public const ushort BUS_POWERED = 0x0080;
        public const ushort USB_REMOTE_WAKEUP = 0x0020;

        /// <summary>
        /// Compared as a string against idVendor, so a value with different case or spacing counts
        /// as a custom vendor ID.
        /// </summary>
        public const string FTDI_Default_VID = "0403";

        /// <summary>
        /// Every descriptor group is created here, before any constructor body runs, so the copy
        /// constructors can assign into it without null checks.
        /// </summary>
        private FT_Chip_Details chip_DetailsField = new FT_Chip_Details();
        private FT_USB_Device_Descriptor USB_Device_DescriptorField = new FT_USB_Device_Descriptor();
        private FT_USB_Config_Descriptor USB_Config_DescriptorField = new FT_USB_Config_Descriptor();
        private FT_USB_String_Descriptors USB_String_DescriptorsField = new FT_USB_String_Descriptors();


        public FT_Chip_Details Chip_Details
        {
            get { return chip_DetailsField; }
            set { chip_DetailsField = value; }
        }

        public FT_USB_Device_Descriptor USB_Device_Descriptor
        {
            get { return USB_Device_DescriptorField; }
            set { USB_Device_DescriptorField = value; }
        }

        public FT_USB_Config_Descriptor USB_Config_Descriptor
        {
            get { return USB_Config_DescriptorField; }
            set { USB_Config_DescriptorField = value; }
        }

        public FT_USB_String_Descriptors USB_String_Descriptors
        {
            get { return USB_String_DescriptorsField; }
            set { USB_String_DescriptorsField = value; }
        }

        /// <summary>
        /// The maximum combined character count of serial number, manufacturer and product
        /// description. It is enforced by CheckStringLengths and quoted in the help panel text. It
        /// is virtual, so a chip type can change the limit.
        /// </summary>
        [XmlIgnore]
        public virtual ushort stringDescriptorLength { get { return 44; } }

        /// <summary>
        /// These status codes are byte results for ProgramDevice. The base implementation always
        /// returns SUCCESS.
        /// </summary>
        public const byte SUCCESS					= 0x00;	
        public const byte INVALID_HANDLE			= 0x01;
        public const byte PROGRAMMING_CANCELLED		= 0x02;
        public const byte INVALID_PARAMETER			= 0x03;
        public const byte INVALID_DEVICE			= 0x04;
        public const byte PROGRAMMING_FAILED		= 0x05;
        public const byte INVALID_EEPROM			= 0x06;
        public const byte INVALID_DATA				= 0x07;
        public const byte OTHER_ERROR				= 0xFF;

        /// <summary>
        /// Constructor for the empty device
        /// </summary>
        public FTDevice() 
        {
            // The type name must be set before DefaultDevice runs, because applyTemplate later
            // compares type names to decide whether a template fits.
            Chip_Details.Type = "None";
            DefaultDevice();
        }

        /// <summary>
        /// Copy constructor for another FTDeviceclass
        /// </summary>
        /// <param name="ft"></param>
        public FTDevice(FTDevice ft)
        {
            // The hardware and copy constructors do not call DefaultDevice, so their fields start
            // null or zero until they are copied or parsed.
            this.XML_Parse = null;
            // With null input, the descriptor objects stay empty and the chip type stays null.
            if (ft != null)
            {
                CopyDevice(ft);
            }
        }

        /// <summary>
        /// Contructor that attempts to open the device specified by d2xx
        /// Attempts to retrieve the EEPROM size from the device in the process.
        /// </summary>
        /// <param name="d2xx"></param>
        /// <param name="locID"></param>
        /// <param name="eeType">the EEPROM word probed for the type code</param>
        public FTDevice(FTD2XX_NET.FTDI d2xx, uint locID, byte eeType)
        {
            // No defaults are applied here either. The descriptors are expected to be filled later
            // from the EEPROM contents.
            this.XML_Parse = null;
            NewFTDevice(d2xx, locID, eeType);
        }

        public void NewFTDevice(FTD2XX_NET.FTDI d2xx, uint locID, byte eeType)
        {
            // This must be assigned first, because OpenDevice opens by LocationID.
            LocationID = locID;
            // The open result is ignored. If opening fails, getEEPROMSize still runs against the
            // same driver handle.
            OpenDevice(d2xx);           
            // The byte names the EEPROM word that is read to find the type code. The probe result
            // is stored in the properties and not checked here.
            getEEPROMSize(d2xx, eeType);
        }

        /// <summary>
        /// Sets the device to its defaults
        /// </summary>
        public void DefaultDevice()
        {
            //Device Descriptors
            USB_Device_Descriptor.VID_PID = 0;
            USB_Device_Descriptor.idVendor = FTDI_Default_VID;
            // Calls the virtual DefaultPID, so a subclass constructed through the base constructor
            // already gets its own default product ID.
            USB_Device_Descriptor.idProduct = DefaultPID();
            USB_Device_Descriptor.bcdUSB = "USB 2.0";            

            //USB config Descriptors
            USB_Config_Descriptor.bmAttributes.RemoteWakeupEnabled = false;
            USB_Config_Descriptor.bmAttributes.SelfPowered = false;      
            USB_Config_Descriptor.bmAttributes.BusPowered = true;
            // 0x0064 is 100 in the same units as MaxPower. SetUSBConfig writes it as 50 in the
            // high byte.
            USB_Config_Descriptor.MaxPower = 0x0064;
            USB_Config_Descriptor.IOpullDown = false;             

            //USB string descriptors
            USB_String_Descriptors.Manufacturer = "FTDI";
            USB_String_Descriptors.Product_Description = "USB <-> Serial Converter";
            USB_String_Descriptors.SerialNumber_Enabled = true;
            // An empty serial number, together with CheckStringLengths, allows the full string
            // budget to go to the other two strings.
            USB_String_Descriptors.SerialNumber = "";
            USB_String_Descriptors.SerialNumberPrefix = "FT";            
        }

        /// <summary>
        /// Copies the details of another FTDevice class to the 'this' device
        /// </summary>
        /// <param name="ft"></param>
        public void CopyDevice(FTDevice ft)
        {
            //Device Descriptors
            if (ft.DefaultPID() == ft.USB_Device_Descriptor.idProduct)
                this.USB_Device_Descriptor.idProduct = DefaultPID();
            else
                this.USB_Device_Descriptor.idProduct = ft.USB_Device_Descriptor.idProduct;

            // The product ID was copied just above with one translation. If the source still had
            // its own default PID, the target gets its own DefaultPID() instead. For example, a
            // template of a type whose default is "6001" applied to a subclass with a different
            // default keeps that subclass's default instead of taking "6001".
            this.USB_Device_Descriptor.VID_PID = ft.USB_Device_Descriptor.VID_PID;
            this.USB_Device_Descriptor.idVendor = ft.USB_Device_Descriptor.idVendor;           
            this.USB_Device_Descriptor.bcdUSB = ft.USB_Device_Descriptor.bcdUSB;
 
            //USB config Descriptors 
            this.USB_Config_Descriptor.bmAttributes.RemoteWakeupEnabled = ft.USB_Config_Descriptor.bmAttributes.RemoteWakeupEnabled;
            this.USB_Config_Descriptor.MaxPower = ft.USB_Config_Descriptor.MaxPower;
            this.USB_Config_Descriptor.bmAttributes.SelfPowered = ft.USB_Config_Descriptor.bmAttributes.SelfPowered;
            this.USB_Config_Descriptor.bmAttributes.BusPowered = ft.USB_Config_Descriptor.bmAttributes.BusPowered;
            this.USB_Config_Descriptor.IOpullDown = ft.USB_Config_Descriptor.IOpullDown;
 
            //USB string descriptors
            this.USB_String_Descriptors.Manufacturer = ft.USB_String_Descriptors.Manufacturer;
            this.USB_String_Descriptors.Product_Description = ft.USB_String_Descriptors.Product_Description;
            this.USB_String_Descriptors.SerialNumber_Enabled = ft.USB_String_Descriptors.SerialNumber_Enabled;
            this.USB_String_Descriptors.SerialNumber = ft.USB_String_Descriptors.SerialNumber;
            this.USB_String_Descriptors.SerialNumberPrefix = ft.USB_String_Descriptors.SerialNumberPrefix;           
            this.USB_String_Descriptors.SerialNumber_AutoGenerate = ft.USB_String_Descriptors.SerialNumber_AutoGenerate;

            // The copy is treated as a template, so OpenDevice will refuse to open hardware for
            // it. Chip_Details, the delegates and the EEPROM size fields are not copied.
            isTemplate = true;

            DeviceTitle = ft.DeviceTitle;
        }


        public bool applyTemplate(FTDevice ft)
        {
            //names of chip type must match; null is a template of another class
            if (ft == null || ft.Chip_Details.Type != this.Chip_Details.Type)
                return false;

                // Unlike CopyDevice, this copies idProduct exactly as it is, with no translation
                // of the default PID. It also does not set isTemplate or DeviceTitle, so a live
                // device stays openable after a template is applied.
                this.USB_String_Descriptors.SerialNumber_AutoGenerate = ft.USB_String_Descriptors.SerialNumber_AutoGenerate;

            //Device Descriptors
            this.USB_Device_Descriptor.idVendor = ft.USB_Device_Descriptor.idVendor;
            this.USB_Device_Descriptor.idProduct = ft.USB_Device_Descriptor.idProduct;
            this.USB_Device_Descriptor.VID_PID = ft.USB_Device_Descriptor.VID_PID;
  
            this.USB_Device_Descriptor.bcdUSB = ft.USB_Device_Descriptor.bcdUSB;

            //USB config Descriptors
            this.USB_Config_Descriptor.bmAttributes.RemoteWakeupEnabled = ft.USB_Config_Descriptor.bmAttributes.RemoteWakeupEnabled;           
            this.USB_Config_Descriptor.bmAttributes.SelfPowered = ft.USB_Config_Descriptor.bmAttributes.SelfPowered;
            this.USB_Config_Descriptor.bmAttributes.BusPowered = ft.USB_Config_Descriptor.bmAttributes.BusPowered;
            this.USB_Config_Descriptor.IOpullDown = ft.USB_Config_Descriptor.IOpullDown;
            this.USB_Config_Descriptor.MaxPower = ft.USB_Config_Descriptor.MaxPower;

            //USB string descriptors
            this.USB_String_Descriptors.Manufacturer = ft.USB_String_Descriptors.Manufacturer;
            this.USB_String_Descriptors.Product_Description = ft.USB_String_Descriptors.Product_Description;
            this.USB_String_Descriptors.SerialNumber_Enabled = ft.USB_String_Descriptors.SerialNumber_Enabled;
            this.USB_String_Descriptors.SerialNumber = ft.USB_String_Descriptors.SerialNumber;            
            this.USB_String_Descriptors.SerialNumberPrefix = ft.USB_String_Descriptors.SerialNumberPrefix;           

            // Reaching this line means every descriptor field was overwritten. The only false
            // result comes from the null or type-mismatch check.
            return true;
        }

        /// <summary>
        /// Default product ID of the device
        /// </summary>
        /// <returns></returns>
        public virtual string DefaultPID()
        {
            // Used as a string comparison key in CopyDevice and LoadCommon to decide whether a
            // product ID is custom.
            return "6001";
        }

        /// <summary>
        /// Polymorphic Copy function for
        /// subclasses of this class
        /// </summary>
        /// <param name="ft"></param>
        /// <returns></returns>
        public virtual bool ApplyTemplate(object ft)
        {
            // Anything that is not an FTDevice becomes null, which applyTemplate refuses.
            return applyTemplate(ft as FTDevice);
        }


        /// <summary>
        /// FTDevice.OpenDevice()
        /// Opens the device
        /// </summary>
        /// <returns>bool</returns> 
        public bool OpenDevice(FTD2XX_NET.FTDI d2xx)
        {
            // Templates have no hardware behind them, so they always report false without calling
            // the driver.
            if (!isTemplate)
            {
                if (d2xx.OpenByLocation(LocationID) == FTD2XX_NET.FTDI.FT_STATUS.FT_OK)
                            return true;            
            }
            return false;
        }

        public bool CloseDevice(FTD2XX_NET.FTDI d2xx)
        {
            // The status comes straight from the driver, and anything other than FT_OK becomes
            // false.
            if (d2xx.Close() == FTD2XX_NET.FTDI.FT_STATUS.FT_OK)            
                return true;            
            return false;
        }

        public bool CycleDevice(FTD2XX_NET.FTDI d2xx)
        {
            // This has the same status mapping as CloseDevice. A cycled port may need to be
            // enumerated again before LocationID still matches.
            if (d2xx.CyclePort() == FTD2XX_NET.FTDI.FT_STATUS.FT_OK)            
                return true;
            return false;
        }


  
        /// <summary>
        /// Loads information about the device onto the form
        /// </summary>
        /// <param name="form"></param>
        public virtual void LoadDevice(FTDIreprogrammer form)
        {
            // The base class loads only the common fields. Overrides can add chip-specific
            // controls after calling LoadCommon.
            LoadCommon(form);
        }

        public void LoadCommon(FTDIreprogrammer form)
        {
            //cannot edit chip type
            if (isTemplate)
            {
                // Clearing the blank-device label applies only to templates. Live devices keep
                // whatever text the label already has.
                form.cbType.Enabled = true;
                form.lblBlankDevice.Text = "";
            }
            else
                form.cbType.Enabled = false;

            //Sets the title of this FTReprogrammer sub form
            string deviceTitle = DeviceTitle;
            // DeviceTitle may be null, for example on a fresh default device, in which case the
            // title ends after the dash.
            form.Text = "FTDI - FT Prog - " + deviceTitle;

            //Device Identifier
            form.cbType.Text = this.Chip_Details.Type;

            //Custom Device Settings
            if (this.USB_Device_Descriptor.idProduct != DefaultPID())
            {                   
                // This writes back into the model, not just the form. For example, idProduct
                // "6015" with idVendor "0403" gives index 1, the same PID with another vendor
                // gives 2, and the default PID gives 0 whatever the vendor is.
                if (this.USB_Device_Descriptor.idVendor == FTDI_Default_VID)
                    this.USB_Device_Descriptor.VID_PID = 1;
                else
                    this.USB_Device_Descriptor.VID_PID = 2;
            }
            else
                this.USB_Device_Descriptor.VID_PID = 0;

            // The index chosen above must be within the combo box's item range, which means at
            // least three items.
            form.cbCustomVIDPID.SelectedIndex = USB_Device_Descriptor.VID_PID;
            form.tbVendorID.Text = this.USB_Device_Descriptor.idVendor;
            form.tbProductID.Text = this.USB_Device_Descriptor.idProduct;
            form.cbUSBVerNo.Text = this.USB_Device_Descriptor.bcdUSB;

            //EEPROM settings
            form.chbRemoteWakeUp.Checked = this.USB_Config_Descriptor.bmAttributes.RemoteWakeupEnabled;            
            form.rbBusPower.Checked = this.USB_Config_Descriptor.bmAttributes.BusPowered;
            form.rbSelfPower.Checked = this.USB_Config_Descriptor.bmAttributes.SelfPowered;
            form.chbIOPullDown.Checked = this.USB_Config_Descriptor.IOpullDown;
            form.tbMaxPower.Text = this.USB_Config_Descriptor.MaxPower.ToString(); 

            //Data Entry
            form.tbManuf.Text = this.USB_String_Descriptors.Manufacturer;
            form.tbProDesc.Text = this.USB_String_Descriptors.Product_Description;
            //set if as loading templates back
            //assert on string lengths
            if (!CheckStringLengths())
            {
                // Only the text boxes get the defaults. The over-long strings remain in the model
                // until the form is read back.
                form.tbManuf.Text = "FTDI";
                form.tbProDesc.Text = "USB <-> Serial Converter";
            }
            //Serial Number
            if (form.cbType.Text == "FT232/245AM")
                form.chbiSerialNumber.Checked = true;
            else
                form.chbiSerialNumber.Checked = this.USB_String_Descriptors.SerialNumber_Enabled;

            // These boxes are filled before the enable rules below, so their text is kept even
            // when they end up disabled.
            form.tbSerialNumber.Text = this.USB_String_Descriptors.SerialNumber;
            form.tbSerialPrefix.Text = this.USB_String_Descriptors.SerialNumberPrefix;
            
            form.chbAutoGenerate.Checked = this.USB_String_Descriptors.SerialNumber_AutoGenerate;
            // Auto-generate and a manual serial number are mutually exclusive: only one of the two
            // text boxes is editable at a time.
            form.tbSerialNumber.Enabled = !form.chbAutoGenerate.Checked;
            form.tbSerialPrefix.Enabled = form.chbAutoGenerate.Checked;

            // A disabled serial number overrides the auto-generate rules above and locks all three
            // serial controls. This includes the FT232/245AM case, where the box was forced to
            // checked just before.
            if (form.chbiSerialNumber.Checked == false)
            {
                form.chbAutoGenerate.Enabled = false;
                form.tbSerialNumber.Enabled = false;
                form.tbSerialPrefix.Enabled = false;
            }
        }

        public uint getEEPROMSize(FTD2XX_NET.FTDI d2xx, byte location)
        {
            // The test pattern for the blank-EEPROM probe. It is written at word 0xC0, and the
            // address where it reads back decides the size.
            ushort TestWord	= 0xC0;
            ushort data	 = 0;
            ushort ReadBack = 0;
            ushort [] rb = new ushort[3];
            uint locationAddr = (uint)location;

            // The read status is ignored. If the read fails, ReadBack stays 0, which falls into
            // the default case and gives INVALID.
            d2xx.ReadEEPROMLocation(locationAddr, ref ReadBack);
            // 0xFFFF means the word is unprogrammed, so the part cannot report its own type and
            // the write-and-readback probe below is used.
            if (ReadBack != 0xFFFF)
            {
                switch (ReadBack)
                {
                    case 0x46:
                        EEPROMType = FTDevice.EEPROM.TYPE_46;
                        EEPROMSize = 64;
                        EEPROMBlank = false;
                        // The checksum sits in the last word. For example, a size of 64 gives
                        // ChecksumLocation 63, which CalculateChecksum fills.
                        ChecksumLocation = EEPROMSize - 1;
                        return EEPROMSize;
                    case 0x56:
                        EEPROMType = FTDevice.EEPROM.TYPE_56;
                        EEPROMSize = 128;
                        EEPROMBlank = false;
                        ChecksumLocation = EEPROMSize - 1;
                        return EEPROMSize;
                    case 0x66:
                        EEPROMType = FTDevice.EEPROM.TYPE_66;
                        EEPROMSize = 128;
                        EEPROMBlank = false;
                        ChecksumLocation = EEPROMSize - 1;
                        // Note the asymmetry: EEPROMSize and ChecksumLocation use 128 words, but
                        // the return value is 256.
                        return (EEPROMSize * 2);
                    case 0x52:
                        EEPROMType = FTDevice.EEPROM.TYPE_52;
                        EEPROMSize = 1024;
                        EEPROMBlank = false;
                        ChecksumLocation = EEPROMSize - 1;
                        return EEPROMSize;
                    default:
                        // EEPROMBlank and ChecksumLocation keep their earlier values here, so only
                        // EEPROMType and the return value of 0 mark the failure.
                        EEPROMType = FTDevice.EEPROM.INVALID;
                        EEPROMSize = 0;
                        return 0;
                }  
            }
            else
            {

            //Verify that device EEPROM is programmed
            //(Allows correct reset to 93AA46 size)
            locationAddr = 0xC0;
            // This is the only write in the probe, and its status is the one checked. The three
            // reads that follow do not affect the outcome.
            FTD2XX_NET.FTDI.FT_STATUS status = d2xx.WriteEEPROMLocation(locationAddr, TestWord);
            d2xx.ReadEEPROMLocation(0xC0, ref rb[0]);
            d2xx.ReadEEPROMLocation(0x40, ref rb[1]);
            d2xx.ReadEEPROMLocation(0x00, ref rb[2]);

            // A write that fails means the EEPROM cannot be sized or used, so the type becomes
            // INVALID and the size becomes 0.
            if (status != FTD2XX_NET.FTDI.FT_STATUS.FT_OK)
            {
                    EEPROMType = FTDevice.EEPROM.INVALID;
                    EEPROMSize = 0;
                    return 0;
            }
                
            // From here on, the part is marked blank even if no size is found.
            EEPROMBlank = true;
            locationAddr = 0x00;

            // The three addresses are tried in a fixed order: 0x00, then 0x40, then 0xC0. The
            // first one that reads back the test word decides the type, so 0x00 wins even if 0xC0
            // also matches.
            if ((d2xx.ReadEEPROMLocation(locationAddr, ref data) == FTD2XX_NET.FTDI.FT_STATUS.FT_OK)
                 && (data == TestWord))
            {
                // The test word must not stay in the part, so each successful branch erases the
                // whole EEPROM before recording the size. ChecksumLocation is not set on this
                // path.
                EraseEEPROM(d2xx);
                EEPROMType = FTDevice.EEPROM.TYPE_46;
                EEPROMSize = 64;
                return EEPROMSize;
            }

            // A match at 0x40 gives TYPE_56 with 128 words.
            locationAddr = 0x40;
            if ((d2xx.ReadEEPROMLocation(locationAddr, ref data) == FTD2XX_NET.FTDI.FT_STATUS.FT_OK)
                 && (data == TestWord))
            {
                EraseEEPROM(d2xx);
                EEPROMType = FTDevice.EEPROM.TYPE_56;
                EEPROMSize = 128;
                return EEPROMSize;
            }

            // A match at the written address itself gives TYPE_66 with 128 words, returned as 256
            // as in the programmed case.
            locationAddr = 0xC0;
            if ((d2xx.ReadEEPROMLocation(locationAddr, ref data) == FTD2XX_NET.FTDI.FT_STATUS.FT_OK)
                 && (data == TestWord))
            {
                EraseEEPROM(d2xx);
                EEPROMType = FTDevice.EEPROM.TYPE_66;
                EEPROMSize = 128;
                return (EEPROMSize * 2);
            }

            // When no address matches, the test word is still erased. The return is 0, but
            // EEPROMType keeps its previous value.
            EraseEEPROM(d2xx);
            return 0;
            }
        }

        /// <summary>
        /// The base implementation recognises no layout and returns false. DataEEPROM returns null
        /// and ProgramDevice returns SUCCESS without writing anything.
        /// </summary>
        public virtual bool ParseEEPROM(ushort[] dataRead) { return false; }

        public virtual ushort[] DataEEPROM() { return null; }

        public virtual byte ProgramDevice(FTD2XX_NET.FTDI d2xx) { return SUCCESS; }

        /// <summary>
        /// Writes every word below the checksum address, then the checksum itself. dataToWrite must
        /// hold at least that many words.
        /// </summary>
        protected virtual bool ProgramEEPROM(FTD2XX_NET.FTDI d2xx, ushort[] dataToWrite, uint chksumloc)
        {
            uint saddr;
            // When the caller passes 0, the checksum goes in the last word of the probed size. For
            // example, 64 words puts it at address 63.
            if (chksumloc == 0)
                saddr = EEPROMSize - 1;
            else
                saddr = chksumloc;

            // The checksum is a running value: it starts at 0xAAAA, each word is XORed into it,
            // and the result is rotated left by one bit.
            ushort chksum = 0xAAAA;
            ushort temp = 0;
            // Words are written one at a time. The write status inside this loop is not checked.
            for (uint i = 0; i < saddr; i++)
            {
                d2xx.WriteEEPROMLocation(i, dataToWrite[i]);
                temp = (ushort)(dataToWrite[i] ^ chksum);
                // Worked example: the first word 0x0000 gives temp 0xAAAA, and rotating left gives
                // 0x5555, because the top bit 1 wraps to bit 0.
                chksum = (ushort)((temp << 1) | (temp >> 15));
            }
            // The checksum address is saddr itself, which is the first word the loop did not
            // write.
            FTD2XX_NET.FTDI.FT_STATUS ret = d2xx.WriteEEPROMLocation(saddr, chksum);
            // Comparing the enum's name with "FT_OK" gives the same result as comparing with
            // FT_STATUS.FT_OK. Only this final checksum write decides the result.
            if(ret.ToString().Equals("FT_OK"))
                return true;
            return false;
        }


        //for reprogramming we need to know where this
        //string ends, assume no user data stored normally
        protected uint ChecksumLocation { get; set; }
        /// <summary>
        /// Uses the same seed and rotation as ProgramEEPROM, but only fills the buffer in memory.
        /// ChecksumLocation must already be set, normally by getEEPROMSize. Otherwise it stays 0,
        /// the loop does nothing, and data[0] is overwritten with 0xAAAA.
        /// </summary>
        protected virtual void CalculateChecksum(ushort[] data)
        {
            ushort chksum = 0xAAAA;
            ushort temp = 0;
            uint i = 0;
           
            // Covers words 0 to ChecksumLocation - 1, so any user data stored below the checksum
            // word is included in the sum.
            for (; i < ChecksumLocation; i++)
            {
                temp = (ushort)(data[i] ^ chksum);
                chksum = (ushort)((temp << 1) | (temp >> 15));
            }

            // data must be longer than ChecksumLocation, or this assignment throws
            // IndexOutOfRangeException.
            data[ChecksumLocation] = chksum;
        }

        //*****************
        //* Utility Funcs *
        //*****************
        public bool EraseEEPROM(FTD2XX_NET.FTDI d2xx)
        {
            // Erases the whole part through the driver. getEEPROMSize uses this to remove its test
            // word.
            if (d2xx.EraseEEPROM() == FTD2XX_NET.FTDI.FT_STATUS.FT_OK)           
                return true;
            return false;
        }

        public void ClearUserDataArea(int saddr, int eeprom_size, ref ushort [] dataToWrite)
        {
            // Zeros the words from saddr to eeprom_size - 1. If saddr is already at or past
            // eeprom_size, nothing changes.
            while (saddr < eeprom_size)
            {
                dataToWrite[saddr++] = 0;
            }
        }

        /// <summary>
        /// Generates an xml version of this class into XMLDocument.
        /// </summary>
        public bool GenerateXML()
        {
            bool ret = false;
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            StringWriter sw = new StringWriter(sb);

            // The previous document is replaced before serialization starts, so a failure leaves
            // XMLDocument null rather than stale.
            XMLDocument = new XmlDocument();

            try
            {
                // Uses the runtime type, so a subclass's extra public properties are serialized as
                // well.
                XmlSerializer xmlSer = new XmlSerializer(this.GetType());
                XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
                // Registering an empty prefix and namespace stops the serializer from adding its
                // default xsi and xsd namespace declarations to the root element.
                ns.Add("", "");
                xmlSer.Serialize(sw, this, ns);
                // The XML text is parsed back into an XmlDocument so that callers can walk its
                // nodes, for example with ParseXML.
                XMLDocument.LoadXml(sb.ToString());
                ret = true;
            }
            catch (Exception e)
            {
                // The error is shown to the user instead of being thrown, so callers learn of the
                // failure only from the false return value.
                MessageBox.Show(e.Message);
                ret = false;
                XMLDocument = null;
            }
            finally { sw.Close(); }

            return ret;
        }

        public bool SaveXMLtoFile(string path)
        {
            // An empty path is rejected without touching the file system. XMLDocument must already
            // have been filled by a successful GenerateXML call.
            if (path == "")
                return false;

            // StreamWriter overwrites an existing file at this path. The using block flushes and
            // closes the file before true is returned.
            using (TextWriter S = new StreamWriter(path))
            {
                S.Write(XMLDocument.OuterXml);
            }
            return true;
        }

        public bool ParseXML(XmlNode xmlNode, ref TreeNode tn, FTDIreprogrammer f)
        {
            // Maps each serialized element name to a form panel and help text stored in the tree
            // node's Tag. Names not listed leave the Tag as it is.
            switch (xmlNode.Name)
            {
                case "Chip_Details":
                    tn.Tag = new Panels(f.pChipDetails, "Chip Details\r" +
                        "\r" + "Determines the type of FTDI device.");
                    break;
                case "FT_EEPROM":
                    tn.Tag = new Panels(f.pDeviceOverview, "FT EEPROM\r\n" +
                        "\r\n" + "Structural representation of the contents of the EEPROM of an FTDI device.");
                    break;
                case "Type":
                    tn.Tag = new Panels(f.pChipDetails, "Device Type " + "\r\n" +
                        "\r\n" + "Specifies the current chip type.  This value can only be altered on templates.");
                    break;

                case "USB_Device_Descriptor":
                    tn.Tag = new Panels(f.pDeviceDescriptors, "USB Device Descriptors\r" +
                        "\r" + "Allows the user to alter the Vendor ID/Product ID as well as the USB version.");
                    break;
                case "VID_PID":
                    tn.Tag = new Panels(f.pDeviceDescriptors, "Vendor ID & Product ID\r\n" +
                        "\r\n" + "The required vendor ID and product ID of the chip.  " +
                        "Changing to a custom VID and/or PID will require the .inf files within the driver to be changed in order to install the device.");
                    break;
                case "idVendor":
                    tn.Tag = new Panels(f.pDeviceDescriptors, "Vendor ID & Product ID\r\n" +
                        "\r\n" + "The required vendor ID and product ID of the chip." +
                        "  Changing to a custom VID and/or PID will require the .inf files within the driver to be changed in order to install the device.");
                    break;
                case "idProduct":
                    tn.Tag = new Panels(f.pDeviceDescriptors, "Vendor ID & Product ID\r\n" +
                        "\r\n" + "The required vendor ID and product ID of the chip." +
                        "  Changing to a custom VID and/or PID will require the .inf files within the driver to be changed in order to install the device.");
                    break;
                case "bcdUSB":
                    tn.Tag = new Panels(f.pDeviceDescriptors, "USB Version\r" +
                        "\r" + "The BM and D/C series devices have the option to set the USB version to USB 1.1 or USB 2.0. This has no effect on the functionality of the devices, however for USB compliance testing we recommend that you choose USB 2.0.  The AM series of devices have a hard coded USB version 1.1.");
                    break;

                case "USB_Config_Descriptor":
                    tn.Tag = new Panels(f.pConfigDescriptors, "USB Config Descriptors\r" +
                        "\r" + "Power settings for the device.");
                    break;
                case "bmAttributes":
                    tn.Tag = new Panels(f.pConfigDescriptors, "bmAttributes" + "\r\n" +
                        "\r\n" + "Specifies the power parameters for the configuration.");
                    break;
                case "RemoteWakeupEnabled":
                    tn.Tag = new Panels(f.pConfigDescriptors, "USB Remote Wakeup" + "\r" +
                        "\r" + "Resume a PC from the USB suspend (sleep) state.  This option is not available on the FT8U245AM chip.");
                    break;
                case "SelfPowered":
                    tn.Tag = new Panels(f.pConfigDescriptors, "Self Powered" + "\r\n" +
                        "\r\n" + "If the device requires no current from the USB port then enter 0 in the Max Power field.  If this is a hybrid " +
                        "device that requires power drawn from the port then enter the value within the max power field.");
                        break;
                case "BusPowered":
                    tn.Tag = new Panels(f.pConfigDescriptors, "Bus Powered USB Device" + "\r\n" +
                        "\r\n" + "Low Power USB Device:  Can consume upto a maximum of 100mAmps from the USB port.\r\n" +
                        "High Power USB Device:  Consumes anything from 101mAmps upto 500mAmps.");
                    break;
                case "IOpullDown":
                    tn.Tag = new Panels(f.pConfigDescriptors, "Pull Down IO Pins In USB Suspend\r" +
                        "\r" + "Select this option to minimize the USB suspend current.");
                    break;
                case "MaxPower":
                    tn.Tag = new Panels(f.pConfigDescriptors, "Max Power" + "\r\n" +
                        "\r\n" + "The max current drawn through the USB port when the device is connected.  If this is a true " +
                        "self powered device then leave the field blank.  Maximum value 500mAmps.");
                    break;

                case "USB_String_Descriptors":
                    // The limit is formatted into the text from stringDescriptorLength, so a
                    // subclass override shows its own number.
                    tn.Tag = new Panels(f.pUSBStringDescriptors, string.Format
                        ("USB String Descriptors\r" + "\r" + "Allows the user to alter the manufacturer, " +
                        "product description and serial number strings.\r" +
                        "\rProduct Description + Manufacturer + Serial Number cannot be more than {0} characters.",
                        this.stringDescriptorLength));
                    break;
                case "Manufacturer":
                    tn.Tag = new Panels(f.pUSBStringDescriptors, string.Format
                        ("Manufacturer" + "\r\n" + "\r\n" + "The manufacturer string that will appear in the EEPROM, default is 'FTDI'.  Product Description + Manufacturer + Serial Number cannot be more than {0} characters.", this.stringDescriptorLength));                    
                    break;
                case "Product_Description":
                    tn.Tag = new Panels(f.pUSBStringDescriptors, string.Format
                        ("Product Description" + "\r\n" + "\r\n" + "The product description that will appear in the EEPROM, default is 'USB <-> Serial Cable'.  Product Description + Manufacturer + Serial Number cannot be more than {0} characters.", this.stringDescriptorLength));
                    break;
                case "SerialNumber_Enabled":
                    // SerialNumber_Enabled, SerialNumber and SerialNumberPrefix all show the same
                    // help text.
                    tn.Tag = new Panels(f.pUSBStringDescriptors, "Serial Number" + "\r\n" +
                        "\r\n" + "The serial number to be programmed into the EEPROM.  If the serial number text box is left blank, " +
                        "FT Prog will generate a unique serial number for each device.  Alternatively you can specify the first two characters " +
                        "of the serial number in the prefix box and FT Prog will generate " +
                        "the rest.  Max number of characters is 16.");
                    break;
                case "SerialNumber":
                    tn.Tag = new Panels(f.pUSBStringDescriptors, "Serial Number" + "\r\n" +
                        "\r\n" + "The serial number to be programmed into the EEPROM.  If the serial number text box is left blank, FT Prog will generate a unique serial number for each device.  Alternatively you can specify the first two characters of the serial number in the prefix box and FT Prog will generate the rest.  Max number of characters is 16.");
                    break;
                case "SerialNumberPrefix":
                    tn.Tag = new Panels(f.pUSBStringDescriptors, "Serial Number" + "\r\n" +
                        "\r\n" + "The serial number to be programmed into the EEPROM.  If the serial number text box is left blank, FT Prog will generate a unique serial number for each device.  Alternatively you can specify the first two characters of the serial number in the prefix box and FT Prog will generate the rest.  Max number of characters is 16.");
                    break;
                // Unknown element names fall through here. The device-specific hook below may
                // still handle them.
                default:
                    break;
            }

            // The subclass handler runs after the base switch, so it can replace a Tag that the
            // base already set.
            if(XML_Parse != null)
                XML_Parse(xmlNode, ref tn, f);

            // The result is always true, whether or not any case matched.
            return true;
        }

        public void SetDeviceTitle(uint deviceNumber)
        {
            // Example: deviceNumber 0 with LocationID 0x21 gives "Device: 0 [Loc ID:0x21]".
            DeviceTitle = "Device: " + deviceNumber + " [Loc ID:0x" + this.LocationID.ToString("X") + "]";
        }

        public ushort GetStringPointer(ushort data)
        {
            // Converts the low byte of a pointer word from a byte address to a word index. For
            // example, 0x0A14 gives 0x14 / 2 = 10.
            return (ushort)(((data & 0xFF) / 2));
        }

        public string GetStringDescriptor(int addr, ushort[] dataRead, ref int endAddr)
        {
            string returnVal = "";
            // A zero address is treated as no string, and endAddr is left unchanged.
            if (addr == 0)
                return returnVal;

            int endAddress;
            try
            {
                // The low byte of the header word is the descriptor length in bytes, including the
                // 2-byte header.
                int retVal = dataRead[addr] & 0xFF;
                // Example: a length byte 0x0A (10 bytes) gives 10 / 2 - 1 = 4 characters.
                retVal = retVal / 2 - 1;
                // addr is moved past the header. For header index 10 and 4 characters, the
                // characters are at words 11 to 14 and endAddress is 15.
                endAddress = (++addr) + retVal;

                for (int i = addr; i < endAddress; i++)
                    returnVal += (char)dataRead[i];

                // The end address is reported only after every character was read. If an index
                // goes past the array, the exception is swallowed, the partial string is returned
                // and endAddr keeps its old value.
                endAddr = endAddress;
            }
            catch { }
           
            return returnVal;
        }
        public string GetSerialNumberPrefix()
        {
            // Substring throws on a null serial number or one shorter than two characters. Both
            // cases fall back to "FT".
            try { return USB_String_Descriptors.SerialNumber.Substring(0, 2); }
            catch { return "FT"; }
                
        }

        public void GetUSBConfig(ushort dataRead)
        {          
            // The high byte of the config word is MaxPower halved. For example, 0x32 gives 2 * 50
            // = 100.
            byte temp = (byte)(dataRead >> 8);
            USB_Config_Descriptor.MaxPower = (uint)(2 * temp);

            byte temp2 = (byte)(dataRead);
            // Self-powered is reported only when both 0x40 and 0x80 are set, which matches
            // SetUSBConfig always setting 0x80. Any other combination is read as bus-powered.
            if ((temp2 & SELF_POWERED) ==  SELF_POWERED && (temp2 & BUS_POWERED) == BUS_POWERED)
            {
                USB_Config_Descriptor.bmAttributes.SelfPowered = true;
                USB_Config_Descriptor.bmAttributes.BusPowered = false;
            }
            else
            {
                USB_Config_Descriptor.bmAttributes.SelfPowered = false;
                USB_Config_Descriptor.bmAttributes.BusPowered = true;
            }
            // Bit 0x20 maps directly to the remote wakeup flag.
            if ((temp2 & USB_REMOTE_WAKEUP) == USB_REMOTE_WAKEUP) 
                USB_Config_Descriptor.bmAttributes.RemoteWakeupEnabled = true;
            else
                USB_Config_Descriptor.bmAttributes.RemoteWakeupEnabled = false;
        }

        public void GetDeviceControl(ushort dataRead)
        {
            // Each flag is a single bit test: bit 0x0004 is the I/O pull-down and bit 0x0008 is
            // the serial number enable.
            if ((dataRead & PULL_DOWN_IN_USB_SUSPEND) > 0)
                USB_Config_Descriptor.IOpullDown = true;
            else
                USB_Config_Descriptor.IOpullDown = false;

            if ((dataRead & ENABLE_SERIAL_NUMBER) > 0)
                USB_String_Descriptors.SerialNumber_Enabled = true;
            else
                USB_String_Descriptors.SerialNumber_Enabled = false;
        }

        /// <summary>
        /// The three lengths are summed and compared against stringDescriptorLength. For example,
        /// "FTDI" (4) plus "USB &lt;-&gt; Serial Converter" (24) plus an 8-character serial is 36,
        /// which is within 44. All three strings must be non-null.
        /// </summary>
        public bool CheckStringLengths()
        {
            //critical number for String sizes.
            if ((USB_String_Descriptors.SerialNumber.Length + USB_String_Descriptors.Manufacturer.Length +
                  USB_String_Descriptors.Product_Description.Length) > stringDescriptorLength)
            {               
                return false;
            }
            return true;
        }

        /// <summary>
        /// Generates a serial number string with the time
        /// attacked to the end of the string.
        /// </summary>
        /// <returns></returns>
        public string generateSerialNumber()
        {
            string ret;
            uint temp;
            string tempstr;

            DateTime dtNow = DateTime.Now;

            // The prefix is used as it is, whatever its length. Only an empty prefix is replaced
            // with "FT".
            ret = USB_String_Descriptors.SerialNumberPrefix;
            if (ret == "")
                ret = "FT";            

            // The current time is packed into one number: year (5 bits), month (4), day (5), hour
            // (5), minute (6) and second (6). That is 31 bits, so the cast to int below is never
            // negative.
            temp = (uint)(dtNow.Year & 0x1F);
            temp <<= 4;
            temp |= (uint)(dtNow.Month & 0xF);
            temp <<= 5;
            temp |= (uint)(dtNow.Day & 0x1F);
            temp <<= 5;
            temp |= (uint)(dtNow.Hour & 0x1F);
            temp <<= 6;
            temp |= (uint)(dtNow.Minute & 0x3F);
            temp <<= 6;
            temp |= (uint)(dtNow.Second & 0x3F);

            // Base 36 keeps the generated part short. Serials created within the same second are
            // identical.
            tempstr = ConvertToBase((int)temp, 36);

            // The result is the prefix followed by the base-36 digits, with no separator.
            tempstr = ret.ToString() + tempstr;
            return tempstr;
        }

        private string ConvertToBase(int num, int nbase)
        {
            const string chrs = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ";

            // A base outside 2 to 36 has no digit table, and an empty string is returned.
            if (nbase < 2 || nbase > chrs.Length)
                return "";

            int r;
            string retVal = "";
            // Digits are produced from least to most significant and added to the front. For
            // example, 36 gives remainder 0, then num 1, then "10".
            while (num >= nbase)
            {
                r = num % nbase;
                retVal = chrs[r] + retVal;
                num /= nbase;
            }
            // The last quotient is always a single digit, so 0 becomes "0" rather than an empty
            // string.
            retVal = chrs[num] + retVal;
            return retVal;
        }

        /// <summary>
        /// Inititalizes the data into buffer format
        /// </summary>
        /// <param name="dataToWrite"></param>
        public void SetUSBConfig(ref ushort dataToWrite)
        {
            ushort data = 0;
            ushort temp = 0;
            ushort temp2 = 0;

            // The bus-powered bit is always set, and a self-powered device gets 0x40 on top.
            // GetUSBConfig relies on this pairing.
            temp |= BUS_POWERED;
            if (USB_Config_Descriptor.bmAttributes.RemoteWakeupEnabled)
                temp |= USB_REMOTE_WAKEUP;
            if (USB_Config_Descriptor.bmAttributes.SelfPowered)
                temp |= SELF_POWERED;

            // Convert.ToUInt16 throws OverflowException if MaxPower is above 65535.
            temp2 = Convert.ToUInt16(USB_Config_Descriptor.MaxPower);
            // Halving uses integer division. For example, 100 gives 50 and 101 also gives 50.
            temp2 /= (2);
            // After the shift, only the low 8 bits of the halved value remain in the high byte.
            // For example, 50 becomes 0x3200, and with only the bus-powered bit the whole word
            // becomes 0x3280.
            temp2 <<= 8;
            // The word is built from zero rather than merged with the old value, so any other bits
            // previously in dataToWrite are dropped.
            data = (ushort)(temp2 | temp);
            dataToWrite = data;
        }

        public void SetDeviceControl(ref ushort dataToWrite)
        {
            // Setting a bit keeps the rest of the word. Clearing uses the mask 0x00FB, which
            // removes bit 0x0004 and also zeroes the high byte.
            if (USB_Config_Descriptor.IOpullDown)
                dataToWrite |= PULL_DOWN_IN_USB_SUSPEND;
            else
                dataToWrite &= (ushort)(0x00FB);
            // The same rule applies to the serial enable bit 0x0008: setting ORs it in, and
            // clearing masks with 0x00F7, which also zeroes the high byte.
            if (USB_String_Descriptors.SerialNumber_Enabled)
                dataToWrite |= ENABLE_SERIAL_NUMBER;
            else
                dataToWrite &= (ushort)(0x00F7);
        }

        //s = data to be written
        //addr = pointer to the address of the next free space in the dataToWrite section
        //pointer = reference pointer to the USB descriptor
        //rdevice = true if it is a reader device
	    public void SetStringDescriptor(String s, ref ushort [] dataToWrite, ref int addrs, int pointer, bool rdevice)
        {
            ushort loop = 0;
            // The size is in bytes: 2 per character plus the 2-byte header. For "FTDI" at word
            // address 10, size is 10 (0x0A), the pointer word becomes 0x0A14, the header word
            // becomes 0x030A, and the characters go to words 11 to 14, leaving addrs at 15.
            ushort size = (ushort)(((s.Length) * 2) + 2);

            /* Write the Pointer info: Stringlength|byteaddress of string (addr * 2)*/
		    dataToWrite[pointer] = (ushort)((size << 8) | (addrs * 2));

            // Adding 0x80 changes the low byte of the pointer word, so it carries into the size
            // byte if the doubled address already has bit 7 set.
            if (rdevice)
                dataToWrite[pointer] += 0x80;

		    //Create the first word in the string + //the size
		    dataToWrite[addrs++] = (ushort)(0x0300 | size);

		    // This converts the byte size back to the character count that the loop copies. For
		    // example, 10 bytes gives 4 characters.
		    size -= 2;
            size /= 2;

            ushort tempLoop = loop;
            // An empty string writes only the pointer and header words and skips the copy loop.
            if (tempLoop < size)
		    {
                do
                {
                    // Each character is stored as its UTF-16 code unit in a whole word.
                    // dataToWrite must have room up to addrs plus the string length, or an
                    // IndexOutOfRangeException is thrown.
                    dataToWrite[addrs++] = s[loop++];
                    tempLoop = loop;
                }
                while (tempLoop < size);
		    }
        }
        #endregion
    }
}
