/*
 * Models the FT245R EEPROM as an object that is built from, and turned back into, a word array.
 * ParseEEPROM decodes the flags, VID/PID, USB settings and strings from the words. DataEEPROM
 * encodes them again and finishes with the checksum, and ProgramDevice writes that array to the
 * chip. The three hardware flags live in an FT_Hardware_Specific instance. Parsing, encoding,
 * template copying and LoadDevice all share it. The constructors set the chip type, hook
 * ParseFT245R as the XML tree parser and set the checksum word to 0x3F.
 */
using System;

using FTD2XX_NET;

namespace FT_Prog
{
	[System.Xml.Serialization.XmlRoot("FT_EEPROM")]
	public class FT245R : FTDevice
	{
		private const string DEVICE_TYPE = "FT245R";
        private const string DEFAULT_PID = "6001";
        private FT_Hardware_Specific hardware_specific = new FT_Hardware_Specific();

        /// <summary>
        /// Bit masks within word 0. DataEEPROM clears the oscillator bit with 0xfffd, which is
        /// every bit except 0x02.
        /// </summary>
        private const UInt16 EXTERNAL_OSCILLATOR = 0x02;
        private const UInt16 HIGH_CURRENT_IO = 0x04;
        private const UInt16 LOAD_D2XX_DRIVER = 0x08;

        /// <summary>
        /// Evaluates to (0x80 &gt;&gt; 3) - 6 = 16 - 6 = 10.
        /// </summary>
        private const byte EEPROM_SIZE_LOCATION = (0x80 >> 3) - 6;

		public FT245R()
		{
			Chip_Details.Type = FT245R.DEVICE_TYPE;
			XML_Parse = this.ParseFT245R;
			// Default value for a FT245R
			this.ChecksumLocation = 0x3F;
			// DataEEPROM allocates exactly EEPROMSize words, so this gives an 80-word image.
			this.EEPROMSize = 80;
		}

		/// <summary>
		/// Copy runs only for a non-null argument, so a null device keeps just the field defaults
		/// plus the chip type, parser and checksum location.
		/// </summary>
		public FT245R(FTDevice ft)
		{
			Chip_Details.Type = FT245R.DEVICE_TYPE;

			if (ft != null)
			{
				this.Copy(ft);
			}

			XML_Parse = this.ParseFT245R;
			// Default value for a FT245R
			this.ChecksumLocation = 0x3F;
		}

		public FT245R(FTD2XX_NET.FTDI d2xx, UInt32 locID)
		{
			Chip_Details.Type = FT245R.DEVICE_TYPE;
			this.LocationID = locID;

			// The device is opened using the LocationID assigned just above, so that assignment
			// must come first.
			this.OpenDevice(d2xx);

			this.EEPROMSize = 80;   // Default to 93C56
			this.EEPROMType = EEPROM.TYPE_56;

			XML_Parse = this.ParseFT245R;
			// Default value for a FT245R
			this.ChecksumLocation = 0x3F;
		}

		/// <summary>
		/// Returns 0x30 (48) and is left out of XML serialization.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore]
		public override UInt16 stringDescriptorLength
		{
			get
			{
				return 0x30;
			}
		}


		private void Copy(FTDevice ft)
		{
			this.CopyDevice(ft);

			if (this.USB_Device_Descriptor.VID_PID == 0)
			{
				// Only update pid if it's invalid for this chip
				this.USB_Device_Descriptor.idProduct = FT245R.DEFAULT_PID;
			}
		}

		public override bool isErasable()
		{
			return false;
		}

		/// <summary>
		/// Public get and set let the XmlSerializer read and write the nested flags along with the
		/// FT_EEPROM root.
		/// </summary>
		public FT_Hardware_Specific Hardware_Specific
		{
			get
			{
				return hardware_specific;
			}
			set
			{
				hardware_specific = value;
			}
		}

        /// <summary>
        /// The 'as' cast yields null for a non-FT245R object. The three hardware flags are copied
        /// only when applyTemplate reports success.
        /// </summary>
        public override bool ApplyTemplate(object obj)
        {
            FT245R t = obj as FT245R;

            if (this.applyTemplate(t))
            {
                this.Hardware_Specific.D2XX = t.Hardware_Specific.D2XX;
                this.Hardware_Specific.ExternalOscillator = t.Hardware_Specific.ExternalOscillator;
                this.Hardware_Specific.HighIO = t.Hardware_Specific.HighIO;
                return true;
            }

            return false;
        }

        /// <summary>
        /// The empty catch swallows any exception, so a failure partway through can leave the form
        /// only partly filled.
        /// </summary>
        public override void LoadDevice(FTDIreprogrammer form)
        {
            try
            {
                LoadCommon(form);

                form.chbIOPullDown.Enabled = true;

                form.cbUSBVerNo.Enabled = false;
                // The USB version selector is locked to index 1 for this chip.
                form.cbUSBVerNo.SelectedIndex = 1;

                form.chb_FT245R_HighIO.Checked = Hardware_Specific.HighIO;
                form.chb_FT245R_D2XX.Checked = Hardware_Specific.D2XX;
                form.chb_FT245R_ExtOsc.Checked = Hardware_Specific.ExternalOscillator;
            }
            catch { }
        }

        /// <summary>
        /// Chooses help text for a tree node from the XML element name. Unmatched names leave
        /// tn.Tag unchanged.
        /// </summary>
        private void ParseFT245R(System.Xml.XmlNode xmlNode, ref System.Windows.Forms.TreeNode tn, FTDIreprogrammer f)
        {
            switch (xmlNode.Name)
            {
                case "Hardware_Specific":
                    tn.Tag = new Panels(f.p245R, "Hardware\r" +
                      "\r" +
                      "Each channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  " +
                      "See the Datasheets available from the FTDI website for further details.");
                    break;
                case "HighIO":
                    tn.Tag = new Panels(f.p245R, "High Current I/O's\r" +
                      "\r" +
                      "Setting this option will enable the high output drive level. The UART IO pins will drive out at 12mA " +
                      "instead of their normal 4mA.  This will also cause the CBus and DBus pins to drive at 12mA.");
                   break;
               case "D2XX":
                    tn.Tag = new Panels(f.p245R, "D2XX Driver\r" +
                      "\r" +
                      "If checked the device will only load the D2XX driver and not the VCP driver.");
                    break;
               case "ExternalOscillator":
                    tn.Tag = new Panels(f.p245R, "External Oscillator\r\n" +
                      "\r\n" + "If you have an external oscillator fitted to your design that you wish to use " +
                      "then check this box.  Warning: Setting this bit without an external oscillator " +
                      "fitted to your design will render the chip unusable.");
                    break;
               default:
                    break;
            }

        }

        /// <summary>
        /// Bits of word 0 become the three flags, and words 1 and 2 become hex strings, for example
        /// 0x0403 becomes "0403".
        /// </summary>
        public override bool ParseEEPROM(UInt16[] dataRead)
		{
			// uiAddress = 0x00
            if ((dataRead[0x00] & HIGH_CURRENT_IO) == HIGH_CURRENT_IO)
                Hardware_Specific.HighIO = true;
            else
                Hardware_Specific.HighIO = false;

            if ((dataRead[0] & LOAD_D2XX_DRIVER) == LOAD_D2XX_DRIVER)
                Hardware_Specific.D2XX = true;
            else
                Hardware_Specific.D2XX = false;

            if ((dataRead[0] & EXTERNAL_OSCILLATOR) == EXTERNAL_OSCILLATOR)
                Hardware_Specific.ExternalOscillator = true;
            else
                Hardware_Specific.ExternalOscillator = false;

            // uiAddress = 0x01
            this.USB_Device_Descriptor.idVendor = dataRead[0x01].ToString("X4");

			// uiAddress = 0x02
            this.USB_Device_Descriptor.idProduct = dataRead[0x02].ToString("X4");

            // Determine VID_PID base on the values read from device.
            this.USB_Device_Descriptor.VID_PID = 0x02;
            // VID_PID is 0 for VID 0x0403 with PID 0x6001, 1 for VID 0x0403 with any other PID
            // (such as 0x6015), and 2 otherwise.
            if (dataRead[0x01] == 0x0403 && dataRead[0x02] == 0x6001)
                this.USB_Device_Descriptor.VID_PID = 0x00;
            else if (dataRead[0x01] == 0x0403)
                this.USB_Device_Descriptor.VID_PID = 0x01;

            GetUSBConfig(dataRead[0x04]);
            GetDeviceControl(dataRead[0x05]);

            // Strings start at word 0x0c. GetStringDescriptor advances i, so each string is read
            // from where the previous one ended, and the order Manufacturer, Product, Serial
            // matters.
            int i = 0;
            this.USB_String_Descriptors.Manufacturer = GetStringDescriptor(0x0c, dataRead, ref i);
            this.USB_String_Descriptors.Product_Description = GetStringDescriptor(i, dataRead, ref i);
            this.USB_String_Descriptors.SerialNumber = GetStringDescriptor(i, dataRead, ref i);
            this.USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();
      
			return true;
		}

		/// <summary>
		/// Word 0 starts at 0x4001. With HighIO and D2XX it becomes 0x400D, and adding the
		/// oscillator gives 0x400F. VID and PID are parsed as hex, so a non-hex string throws and a
		/// value above 0xFFFF is truncated by the cast.
		/// </summary>
		public override UInt16[] DataEEPROM()
		{
			UInt16[] data = new UInt16[this.EEPROMSize];
			// Work out the bits 0 to 7
			UInt16 byte0 = 0x4000;
            byte0 |= 0x01;

            if (this.Hardware_Specific.HighIO)
                byte0 |= HIGH_CURRENT_IO;

            if (this.Hardware_Specific.D2XX)
                byte0 |= LOAD_D2XX_DRIVER;

            // The assembly named FT_PROG-CmdLine sets the oscillator bit without asking. Any other
            // assembly shows an OK/Cancel warning, and Cancel clears only the output bit while
            // Hardware_Specific.ExternalOscillator stays true.
            string AssemblyName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name;
            if (this.Hardware_Specific.ExternalOscillator)
            {
                if (AssemblyName.Equals("FT_PROG-CmdLine"))
                    byte0 |= EXTERNAL_OSCILLATOR;
                else
                {
                    System.Windows.Forms.DialogResult dialogResult = System.Windows.Forms.MessageBox.Show("Are you sure that you wish to use an external oscillator?  "
                            + "\n\nPlease Note: Setting this bit without an external oscillator "
                            + "\nfitted to your design will render the device unusable. ", "Caution"
                            , System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Warning);

                    if (dialogResult.ToString() == "Cancel")
                    {
                        byte0 &= 0xfffd;
                    }
                    else
                    {
                        byte0 |= EXTERNAL_OSCILLATOR;
                    }
                    // Lets the message loop process pending window messages after the modal dialog
                    // closes.
                    System.Windows.Forms.Application.DoEvents();
                }
            }
  	       else
		         byte0 &= 0xfffd;   

            // uiAddress = 0x00 - Word 0
            data[0x00] = byte0;

            // uiAddress = 0x01
			data[0x01] = (UInt16)(Int32.Parse(this.USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber));

			// uiAddress = 0x02
			data[0x02] = (UInt16)(Int32.Parse(this.USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber));

            // uiAddress = 0x03
            data[0x03] = 0x600;

			// uiAddress = 0x04 & 0x05
            SetUSBConfig(ref data[0x04]);
            SetDeviceControl(ref data[0x05]);

			// String descriptors
            int i = 0x0c;
			SetStringDescriptor(this.USB_String_Descriptors.Manufacturer, ref data, ref i, 0x07, true);
			SetStringDescriptor(this.USB_String_Descriptors.Product_Description, ref data, ref i, 0x08, true);
			// When the serial number is disabled nothing is written for it, and i stays just past
			// the product string.
			if (this.USB_String_Descriptors.SerialNumber_Enabled) 
			{
                SetStringDescriptor(this.USB_String_Descriptors.SerialNumber, ref data, ref i, 0x09, true);
			}

			// Calculate Checksum
			this.CalculateChecksum(data);

			// CalculateChecksum runs after every other word is filled, so any word set later would
			// not be covered by it.
			return data;
		}

		/// <summary>
		/// Returns 0 when ProgramEEPROM succeeds and 5 when it fails. It returns 7 when the encoded
		/// VID or PID word is zero, and in that case latency is neither read nor changed.
		/// </summary>
		public override byte ProgramDevice(FTDI d2xx)
		{
			UInt16[] eeData = this.DataEEPROM();
			byte latency = 0;
			Boolean Programmed;

			if (eeData[0x01] != 0 && eeData[0x02] != 0)
			{
				d2xx.GetLatency(ref latency);
				// Latency is set to 0x77 while the 0x3F-word image is written.
				d2xx.SetLatency(0x77);
				Programmed = ProgramEEPROM(d2xx, eeData, 0x3F); 

				// The latency read before programming is put back whether or not programming
				// succeeded.
				d2xx.SetLatency(latency);

				if (Programmed)
				{
					return 0;
				}
				else
				{
					return 5;
				}
			}
			else
			{
				return 7;
			}
		}

		/// <summary>
		/// Holds the three word 0 options, mapped to masks 0x04 (HighIO), 0x08 (D2XX) and 0x02
		/// (ExternalOscillator).
		/// </summary>
		public class FT_Hardware_Specific
		{
            public Boolean HighIO { get; set; }
            public Boolean D2XX { get; set; }
            public Boolean ExternalOscillator { get; set; }
        }
	}
}
