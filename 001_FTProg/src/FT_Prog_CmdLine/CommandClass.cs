/*
 * Runs a console front end that scans for USB devices, writes XML templates into their EEPROMs,
 * erases them, cycles them to force re-enumeration, and turns a template into a binary EEPROM
 * image file. readCommand takes the process arguments as one command sequence, or reads lines from
 * a prompt when there are none. selectCommand walks the tokens and hands each command word to its
 * handler. The shared cursor argumentsEaten is moved partly by the handlers and partly by
 * selectCommand, so each command consumes exactly its own tokens. Device numbers given to PROG,
 * ERAS and CYCL index the list filled by the latest SCAN.
 */
using System;
using System.Collections;
using System.Linq;
using System.Xml;
using FTD2XX_NET;
using FT_Prog;
using System.Reflection;
using System.Collections.Generic;

namespace FT_Prog_CmdLine
{
    /// <summary>
    /// One instance lives for the whole session, so the device list from a SCAN and the token
    /// cursor persist across every later command in the same argument list or at later prompts.
    /// </summary>
    class commandClass
    {
        #region CBUS symbols

        /// <summary>
        /// The option names for CBUS pins 0 to 3 share their first thirteen entries and differ only
        /// in the fourteenth; the pin 4 list stops after the first ten.
        /// </summary>
        private string[] cbus0FT232R = new string[] { "TXDEN", "PWRON#", "RXLED#",  "TXLED#",
                                                 "TX&RXLED#", "SLEEP#", "CLK48", "CLK24",
                                                 "CLK12", "CLK6", "I/O MODE", "BitBang WRn",
                                                 "BitBang RDn", "RXF#" };

        private string[] cbus1FT232R = new string[] { "TXDEN", "PWRON#", "RXLED#", "TXLED#",
                                                 "TX&RXLED#", "SLEEP#", "CLK48",
                                                 "CLK24",
                                                 "CLK12", "CLK6", "I/O MODE", "BitBang WRn",
                                                 "BitBang RDn", "TXE#" };

        private string[] cbus2FT232R = new string[] { "TXDEN", "PWRON#", "RXLED#", "TXLED#",
                                                 "TX&RXLED#", "SLEEP#", "CLK48",
                                                 "CLK24",
                                                 "CLK12", "CLK6", "I/O MODE", "BitBang WRn",
                                                 "BitBang RDn", "RD#" };


        private string[] cbus3FT232R = new string[] { "TXDEN", "PWRON#", "RXLED#", "TXLED#",
                                                 "TX&RXLED#", "SLEEP#", "CLK48",
                                                 "CLK24",
                                                 "CLK12", "CLK6", "I/O MODE", "BitBang WRn",
                                                 "BitBang RDn", "WR#" };


        private string[] cbus4FT232R = new string[] { "TXDEN", "PWRON#", "RXLED#", "TXLED#",
                                                 "TX&RXLED#", "SLEEP#", "CLK48",
                                                 "CLK24",
                                                 "CLK12", "CLK6" };

        /// <summary>
        /// Four names; a two-bit drive field such as A_DRIVE_CURRENT also has exactly four values,
        /// 0 to 3.
        /// </summary>
        private string[] IOdriveFT2232H = new string[] { "4mA", "8mA", "12mA", "16mA" };
        /// <summary>
        /// The 36 characters 0 to 9 followed by A to Z, so each character's index equals its digit
        /// value in base 36; for example, 'A' sits at index 10.
        /// </summary>
        private static char[] digitTemplate = new char[] { '0', '1', '2', '3', '4', '5', '6', '7', '8', '9', 'A', 'B', 'C', 'D', 'E', 'F', 'G', 'H', 'I', 
                                                'J', 'K', 'L', 'M', 'N', 'O', 'P', 'Q', 'R', 'S','T', 'U', 'V', 'W', 'X', 'Y', 'Z'};

        #endregion

        #region Global variables
        FTD2XX_NET.FTDI d2xx = new FTD2XX_NET.FTDI();
        /// <summary>
        /// Does the device work: scanning fills devices, and programming, erasing and cycling each
        /// take one entry from that list.
        /// </summary>
        FT_Prog.ScanDevice pDev = new FT_Prog.ScanDevice();
        /// <summary>
        /// Reads a template's device type and deserializes the XML into an FTDevice for PROG and
        /// PARS.
        /// </summary>
        FTDIreprogrammer main = new FTDIreprogrammer();

        ArrayList serialNumbers = new ArrayList();
        /// <summary>
        /// Filled only by SCAN, which clears it first. The numbers typed after PROG, ERAS and CYCL
        /// are indexes into this list, so they follow the order printed by the latest scan, and
        /// before any scan every number is reported as missing.
        /// </summary>
        List<FT_Prog.FTDevice> devices = new List<FT_Prog.FTDevice>();

        #endregion

        #region Constant Variables
        /// <summary>
        /// Bit masks for ushort option words. Several masks share a value (HIGH_CURRENT_IO and
        /// PULL_DOWN_IN_USB_SUSPEND are both 0x4, A_TXDEN and INVERT_DTR are both 0x1000), so each
        /// mask only has meaning against its own word.
        /// </summary>
        public const ushort EXTERNAL_OSCILLATOR = 0x2;
        public const ushort PULL_DOWN_IN_USB_SUSPEND = 0x4;
        public const ushort ENABLE_SERIAL_NUMBER = 0x8;
        public const ushort SELF_POWERED = 0x40;
        public const ushort BUS_POWERED = 0x80;
        public const ushort USB_REMOTE_WAKEUP = 0x20;
        public const ushort INVERT_TXD = 0x100;
        public const ushort INVERT_RXD = 0x200;
        public const ushort INVERT_RTS = 0x400;
        public const ushort INVERT_CTS = 0x800;
        public const ushort INVERT_DTR = 0x1000;
        public const ushort INVERT_DSR = 0x2000;
        public const ushort INVERT_DCD = 0x4000;
        public const ushort INVERT_RI = 0x8000;
        public const ushort HIGH_CURRENT_IO = 0x4;
        public const ushort LOAD_D2XX_DRIVER = 0x8;
        /// <summary>
        /// Each port uses one four-bit group: bits 0-1 for DRIVE_CURRENT, bit 2 for FAST_SLEW and
        /// bit 3 for SCMITT_INPUT, shifted left by 4 for B, 8 for C and 12 for D. For example,
        /// (word &amp; B_DRIVE_CURRENT) &gt;&gt; 4 yields 0 to 3.
        /// </summary>
        public const ushort A_DRIVE_CURRENT = 0x3;
        public const ushort A_FAST_SLEW = 0x4;
        public const ushort A_SCMITT_INPUT = 0x8;
        public const ushort B_DRIVE_CURRENT = 0x30;
        public const ushort B_FAST_SLEW = 0x40;
        public const ushort B_SCMITT_INPUT = 0x80;
        public const ushort C_DRIVE_CURRENT = 0x300;
        public const ushort C_FAST_SLEW = 0x400;
        public const ushort C_SCMITT_INPUT = 0x800;
        public const ushort D_DRIVE_CURRENT = 0x3000;
        public const ushort D_FAST_SLEW = 0x4000;
        public const ushort D_SCMITT_INPUT = 0x8000;
        public const ushort A_TXDEN = 0x1000;
        public const ushort B_TXDEN = 0x2000;
        public const ushort C_TXDEN = 0x4000;
        public const ushort D_TXDEN = 0x8000;
        public const ushort CHANGE_VERSION_NUMBER = 0x10;

        /// <summary>
        /// Status codes returned by the handlers. In argument mode readCommand returns them and
        /// Main passes them on as the exit code; zero means success and any positive value means
        /// failure.
        /// </summary>
        public const int SUCCESS = 0;
        public const int INVALID_CMD = 1;
        public const int NO_DEVICES = 2;
        public const int COM_ERROR = 3;
        public const int FILE_ERROR = 4;
        public const int INVALID_PARAMETER = 5;
        public const int INVALID_DEVICE = 6;
        public const int PROGRAMMING_FAILED = 7;
        public const int ENUMERATION_FAILED = 8;
        public const int APP_ERROR = 9;
        public const int CYCLE_DEV_FAIL = 10;
        public const int DLL_MISSING = 11;
        public const int DEVICE_MISMATCH = 12;
        public const int UNKNOWN_DEV = 13;
        public const int FAILED_OPEN_DEV = 14;
        public const int NO_EEPROM = 15;
        public const int TEMPLATE_INVALID = 16;
        public const int UNKNOWN_ERROR = 255;
        #endregion



        /// <summary>
        /// Cursor into the current token array, shared by selectCommand and the handlers. It must
        /// sit on the command word when a handler starts, and after the handler and its case it
        /// must point at the next command word, or tokens are skipped or misread as commands.
        /// </summary>
        int argumentsEaten;

        /// <summary>
        /// In argument mode this returns the last command's status; in interactive mode it returns
        /// only when input ends.
        /// </summary>
        public int readCommand(string[] args)
        {

            string[] arguments = null;
            argumentsEaten = 0;

            // Argument mode treats the whole argument list as one sequence, so 'scan prog 0 t.xml'
            // runs SCAN and then PROG.
            if (args.Count() > 0)
            {
                arguments = args;

                while (argumentsEaten < arguments.Length)
                {
                    // selectCommand consumes every remaining token itself, so one pass normally
                    // ends this loop; the status it returns is that of the last command run, or
                    // APP_ERROR after an exception.
                    var commandStatus = selectCommand(arguments[argumentsEaten], arguments);
                    if (commandStatus > 0)
                        return commandStatus;
                }

                return SUCCESS;
            }



            // Interactive mode builds a fresh token array per line and resets the cursor to zero;
            // each line's status is discarded, so a failing command simply returns to the prompt.
            while (true)
            {
                argumentsEaten = 0;
                Console.Write("FT:>");
                string command = Console.ReadLine();
                // ReadLine returns null at end of input, which ends the session as EXIT does.
                if (command != null)
                {
                    seperateCommand(command, ref arguments);
                    if (arguments[0] != null)
                        selectCommand(arguments[0], arguments);
                }
                else
                    return SUCCESS;

            }
        }


       

        /// <summary>
        /// Splits on each single space, so runs of spaces leave empty tokens; 'scan  help' gives
        /// 'scan', '' and 'help', and selectCommand steps over the empty one.
        /// </summary>
        void seperateCommand(string s, ref string[] arguments)
        {
            arguments = s.Split(' ');
        }


        #region command finder
        /// <summary>
        /// Runs commands from the cursor to the end of the array, matching each token
        /// case-insensitively. Each command overwrites status, so only the last one's result is
        /// returned, and an earlier failure does not stop later commands.
        /// </summary>
        int selectCommand(string command, string[] arguments)
        {
            int status = 0;
            try
            {
                while (argumentsEaten < arguments.Length)
                {
                    switch (arguments[argumentsEaten].ToLower())
                    {
                        case "scan":

                            Console.WriteLine("Scanning for devices...");
                            status = scanCommandHandler();
                            argumentsEaten++;
                            break;

                        // programCommandHandler leaves the cursor on the device list, so adding
                        // two passes the list and the template path; for 'prog -e 0 t.xml' the
                        // handler moves the cursor from 0 to 2 and this case moves it to 4.
                        case "prog":
                            status = programCommandHandler(arguments);
                            if (arguments[(argumentsEaten + 1)].Equals("-e"))
                                argumentsEaten += 3;
                            else
                                argumentsEaten += 2;
                            break;

                        // The handler finds '-e' inside 'prog-e' and moves the cursor one step
                        // onto the device list; this case then skips the list and the template
                        // path.
                        case "prog-e":
                            status = programCommandHandler(arguments);
                            argumentsEaten += 2;
                            break;

                        // The handler leaves the cursor on the device list and one more step
                        // passes it; for 'eras -e 0,1' the cursor goes from 0 to 2, then to 3.
                        case "eras":
                            status = eraseCommandHandler(arguments);
                            if (arguments[argumentsEaten].Equals("-e"))
                                argumentsEaten += 2;
                            else
                                argumentsEaten++;

                            break;

                        case "eras-e":
                            status = eraseCommandHandler(arguments);
                            argumentsEaten++;
                            break;

                        // enumerateCommandHandler does not move the cursor, so these two steps
                        // pass CYCL and its device list.
                        case "cycl":
                            status = enumerateCommandHandler(arguments);
                            argumentsEaten += 2;
                            break;

                        case "vers":
                            var assembly = Assembly.GetExecutingAssembly();
                            var version = assembly.GetName().Version;
                            Console.WriteLine("FT_Prog-CommandLine");
                            Console.WriteLine("Copyright: (c) 2009 - 2014 Example Devices Ltd.");
                            Console.WriteLine("Version: v" + version.ToString());
                            argumentsEaten++;
                            break;

                        // displayHelp adds a step itself when a topic follows, so 'help prog' ends
                        // with the cursor at 2.
                        case "help":
                            displayHelp(arguments);
                            argumentsEaten++;
                            break;

                        // Ends the process at once with exit code 0, so any tokens after EXIT
                        // never run.
                        case "exit":
                            Environment.Exit(0);
                            argumentsEaten++;
                            break;

                        case "gui":
                            status = launchGUIApp();
                            argumentsEaten++;
                            break;

                        case "":
                            argumentsEaten++;
                            break;

                        // ParseCmdHandler moves the cursor itself, so this case adds no step.
                        case "pars":
                            status = ParseCmdHandler(arguments);
                            break;

                        // An unknown token costs one step and sets INVALID_CMD, but dispatch
                        // continues with the next token.
                        default:
                            Console.Write(arguments[argumentsEaten].ToLower() + " is not a recognized command.\n");
                            argumentsEaten++;
                            status = INVALID_CMD;
                            break;
                    }
                }
            }
            catch (Exception e)
            {
                // Any exception from a handler, such as reading past the last token, prints the
                // full exception and ends dispatch; the remaining tokens are not run.
                Console.Write(e);
                status = APP_ERROR;
            }

            return status;
        }

        /// <summary>
        /// Replaces the device list with a fresh scan and prints one line per device, numbered by
        /// its index in that list.
        /// </summary>
        int scanCommandHandler()
        {
            devices.Clear();
            uint deviceCount = pDev.ScanForDevices(ref devices, null);

            for (int i = 0; i < deviceCount; i++)
            {
                Console.WriteLine("Device " + i + ": " + devices[i].Chip_Details.Type + ", " +
                                  devices[i].USB_String_Descriptors.Product_Description + ", " +
                                  devices[i].USB_String_Descriptors.SerialNumber);
            }

            // An empty result returns NO_DEVICES; a later command in the same sequence overwrites
            // this status.
            if (devices.Count == 0)
            {
                Console.WriteLine("No devices found!");
                return NO_DEVICES;
            }

            return SUCCESS;
        }

        /// <summary>
        /// handle the commands starting with "PROG"
        /// </summary>
        /// <returns> returns the status of the programming process</returns>
        int programCommandHandler(string[] arguments)
        {
            bool enumerate = false;
            
            // This test counts every token in the array, not only those after PROG, so when PROG
            // comes first it needs at least two more tokens.
            if (arguments.Count() > 2)
            {
                // Three forms are accepted: 'prog-e' as one token, 'prog -e' and plain 'prog'.
                // Each branch leaves the cursor on the device list, with the template path in the
                // next token.
                if (arguments[argumentsEaten].ToLower().Trim().Contains("-e"))
                {
                    argumentsEaten++;
                    enumerate = true;
                }
                else if (arguments[argumentsEaten + 1].ToLower().Trim().Contains("-e"))
                {
                    argumentsEaten += 2;
                    enumerate = true;
                }
                else
                {
                    argumentsEaten++;
                }

                FTDevice ft_template = null;
                string deviceType;
                string template;
               
                
                    // The template path is read outside both try blocks, so a missing path throws
                    // back to selectCommand and becomes APP_ERROR.
                    template = arguments[argumentsEaten + 1];
                try
                {
                    // If the template's device type cannot be read, this returns DEVICE_MISMATCH
                    // with no message; a null or throwing deserialization returns FILE_ERROR.
                    deviceType = main.GetDeviceType(template);
                    if (deviceType == null)
                        return DEVICE_MISMATCH;

                    ft_template = main.XMLtoDeviceDeserialize(deviceType, template); //deserialize using the template filename
                    if (ft_template == null)
                    {
                        Console.WriteLine("Failed to load a valid xml file.");
                        return FILE_ERROR;
                    }
                }
                catch
                {
                    Console.WriteLine("Failed to load a valid xml file.");
                    return FILE_ERROR;
                }

                try
                {
                    if (ft_template == null)
                        return APP_ERROR;

                    // '*' programs every scanned device; anything else is read as a
                    // comma-separated list of indexes. An exception from either loop is reported
                    // as a syntax error with INVALID_PARAMETER.
                    if (arguments[argumentsEaten].Equals("*"))
                    {

                        return programAllLoop(ft_template, enumerate);
                    }
                    else
                    {
                        return programArgumentsLoop(ft_template, arguments, enumerate);
                    }
                }

                catch
                {
                    Console.WriteLine("The syntax is incorrect, type HELP [command name] for more information");
                    return INVALID_PARAMETER;
                }
            }
            else
            {
                Console.WriteLine("Missing a template file in the command");
                Console.WriteLine("The syntax is incorrect, type HELP [command name] for more information");
                return INVALID_PARAMETER;
            }
        }


        /// <summary>
        /// Loop to take care of the individual programming commands
        /// </summary>
        /// <param name="ft_template">the template that is going to be applied</param>
        /// <param name="arguments">the arguments of the command received, used to find device numbers</param>
        /// <returns></returns>
        int programArgumentsLoop(FTDevice ft_template, string[] arguments, Boolean enumerate)
        {
            // Set once any device is programmed, so 'Finished' prints only when at least one write
            // succeeded.
            bool successflag = false;
            int status = SUCCESS;

            string s = arguments[argumentsEaten];
            // Indexes are handled in the order written, each before the next is parsed, so devices
            // earlier in the list stay programmed when a later entry ends the loop.
            string[] subStr = s.Split(',');

            Int32 deviceNumber = 0;
            for (int i = 0; i < subStr.Length; i++)
            {
                try
                {
                    // A non-numeric or empty entry, as in '0,,2', stops the loop with
                    // INVALID_DEVICE.
                    deviceNumber = Convert.ToInt32(subStr[i]);
                }
                catch
                {
                    ConsoleColor tempColor = Console.ForegroundColor;
                    Console.ForegroundColor = ConsoleColor.Red;
                    Console.WriteLine("Failed to program the device, invalid device number!");
                    Console.ForegroundColor = tempColor;
                    return INVALID_DEVICE;
                }

                // An index at or past the end of the scanned list also stops the loop with
                // INVALID_DEVICE.
                if (deviceNumber < devices.Count)
                {
                    // A chip type that differs from the template's is skipped with DEVICE_MISMATCH
                    // recorded, and the loop continues. For '0,1', where device 0 mismatches and
                    // device 1 programs, success is printed for device 1 and 'Finished' appears,
                    // yet DEVICE_MISMATCH is returned.
                    if (ft_template.Chip_Details.Type != devices[deviceNumber].Chip_Details.Type)
                    {
                        ConsoleColor tempColor = Console.ForegroundColor;
                        Console.ForegroundColor = ConsoleColor.Red;
                        Console.WriteLine("Failed to program Device " + deviceNumber + "!");
                        Console.ForegroundColor = tempColor;
                        status = DEVICE_MISMATCH;
                        continue;
                    }
                    // When the template cannot be applied, the device is reported and skipped, and
                    // the loop goes on.
                    if (devices[deviceNumber].ApplyTemplate(ft_template))
                    {
                        // An empty serial number is replaced by a generated one before the EEPROM
                        // is written.
                        if (devices[deviceNumber].USB_String_Descriptors.SerialNumber == "")//generate the serial number
                            devices[deviceNumber].USB_String_Descriptors.SerialNumber = devices[deviceNumber].generateSerialNumber();

                        // A failed write ends the loop at once with PROGRAMMING_FAILED, unlike the
                        // skip cases above.
                        if ((pDev.ProgramDevice(devices[deviceNumber])) == (uint)FT_Prog.ScanDevice.ReprogrammingStatus.FT_Success)
                        {
                            Console.WriteLine("Device " + deviceNumber + " programmed successfully!");
                            successflag = true;
                            if (enumerate == true)
                            {
                                Console.WriteLine("Re-enumerating Device " + deviceNumber + "....");
                                pDev.CycleDevice(devices[deviceNumber]);
                            }                            
                        }
                        else
                        {
                            ConsoleColor tempColor = Console.ForegroundColor;
                            Console.ForegroundColor = ConsoleColor.Red;
                            Console.WriteLine("Failed to program Device " + deviceNumber + "!");
                            Console.ForegroundColor = tempColor;
                            return PROGRAMMING_FAILED;
                        }
                    }
                    else
                    {
                        ConsoleColor tempColor = Console.ForegroundColor;
                        Console.ForegroundColor = ConsoleColor.Red;
                        Console.WriteLine("Failed to program Device " + deviceNumber + "!");
                        Console.ForegroundColor = tempColor;
                        status = TEMPLATE_INVALID;
                    }
                }
                else
                {
                    ConsoleColor tempColor = Console.ForegroundColor;
                    Console.ForegroundColor = ConsoleColor.Red;
                    Console.WriteLine("Device " + deviceNumber + " does not exist.");
                    Console.ForegroundColor = tempColor;
                    return INVALID_DEVICE;
                }
            }
            if (successflag)
                Console.WriteLine("Finished\n");
            return status;
        }

        /// <summary>
        /// Unlike the list form, this makes no chip type check. Devices whose ApplyTemplate returns
        /// false are passed over silently and leave the result unchanged, so SUCCESS can come back
        /// with nothing written. The first failed write stops the loop with PROGRAMMING_FAILED; an
        /// empty list just prints 'Finished Programming'.
        /// </summary>
        int programAllLoop(FTDevice ft_template, Boolean enumerate)
        {
            for (int i = 0; i < devices.Count; i++)
            {
                if (devices[i].ApplyTemplate(ft_template))
                {
                    if (devices[i].USB_String_Descriptors.SerialNumber == "")//generate the serial number
                        devices[i].USB_String_Descriptors.SerialNumber = devices[i].generateSerialNumber();

                    if ((pDev.ProgramDevice(devices[i])) == (uint)FT_Prog.ScanDevice.ReprogrammingStatus.FT_Success)
                    {
                        Console.WriteLine("Device " + i + " programmed successfully!");
                        if (enumerate == true)
                        {
                            Console.WriteLine("Re-enumerating Device " + i + "....");
                            pDev.CycleDevice(devices[i]);
                        }
                    }
                    else
                    {
                        ConsoleColor tempColor = Console.ForegroundColor;
                        Console.ForegroundColor = ConsoleColor.Red;
                        Console.WriteLine("Failed to program Device " + i + "!");
                        Console.ForegroundColor = tempColor;
                        return PROGRAMMING_FAILED;
                    }
                }
            }
            Console.WriteLine("Finished Programming\n");
            return SUCCESS;
        }

        /// <summary>
        /// Accepts 'eras-e', 'eras -e' and 'eras' as programCommandHandler does, leaving the cursor
        /// on the device list. These reads sit outside the try, so a bare ERAS throws into
        /// selectCommand's catch and gives APP_ERROR.
        /// </summary>
        int eraseCommandHandler(string[] arguments)
        {
            bool enumerate = false;

            if (arguments[argumentsEaten].ToLower().Trim().Contains("-e"))
            {
                argumentsEaten++;
                enumerate = true;
            }
            else if (arguments[argumentsEaten + 1].ToLower().Trim().Contains("-e"))
            {
                argumentsEaten += 2;
                enumerate = true;
            }
            else
            {
                argumentsEaten++;
            }
            
            // Exceptions from either loop print only their message and return UNKNOWN_ERROR.
            try
            {
                if (arguments[argumentsEaten].Equals("*"))
                {
                    return eraseAllLoop(enumerate);
                }
                else
                {
                    return eraseArgumentsLoop(arguments, enumerate);
                }
            }
            catch (Exception e)
            {
                ConsoleColor tempColor = Console.ForegroundColor;
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine(e.Message);
                Console.ForegroundColor = tempColor;
                return UNKNOWN_ERROR;
            }


        }

        /// <summary>
        /// Non-erasable chips get a message and are skipped, and erase calls that return false are
        /// skipped with no message, so SUCCESS only means every index was valid. A non-numeric
        /// entry returns INVALID_DEVICE silently; an index past the list prints a message and
        /// returns INVALID_DEVICE.
        /// </summary>
        int eraseArgumentsLoop(string[] arguments, Boolean ENUMERATE)
        {

            string s = arguments[argumentsEaten];
            string[] subStr = s.Split(',');

            Int64 deviceNumber = 0;
            for (int i = 0; i < subStr.Length; i++)
            {
                try
                {
                    deviceNumber = Convert.ToInt64(subStr[i]);
                }
                catch
                {
                    return INVALID_DEVICE;
                }

                if (deviceNumber < devices.Count)
                {
                    int index = (int)deviceNumber;
                    if (devices[index].isErasable() == false)
                    {
                        Console.Write("It is not possible to erase an " + devices[index].Chip_Details.Type + " device.\n");
                    }
                    else if (pDev.EraseDevice(devices[index]))
                    {
                        Console.WriteLine("Device " + deviceNumber + " erased successfully.");
                        if (ENUMERATE == true)
                        {
                            Console.WriteLine("Re-enumerating Device " + deviceNumber + ".");
                            pDev.CycleDevice(devices[index]);
                        }
                    }
                }
                else
                {
                    ConsoleColor tempColor = Console.ForegroundColor;
                    Console.ForegroundColor = ConsoleColor.Red;
                    Console.WriteLine("Device " + deviceNumber + " does not exist!");
                    Console.ForegroundColor = tempColor;
                    return INVALID_DEVICE;
                }
            }
            return SUCCESS;
        }

        /// <summary>
        /// Erases every scanned device in order, without the isErasable check used by the list
        /// form; the first erase that returns false stops with INVALID_DEVICE and leaves later
        /// devices untouched.
        /// </summary>
        int eraseAllLoop(Boolean ENUMERATE)
        {
            for (int i = 0; i < devices.Count; i++)
            {
                if (pDev.EraseDevice(devices[i]))
                {
                    Console.WriteLine("Device " + i + " erased successfully.");
                    if (ENUMERATE == true)
                    {
                        Console.WriteLine("Re-enumerating Device " + i + ".");
                        pDev.CycleDevice(devices[i]);
                    }
                }

                else return INVALID_DEVICE;
            }

            return SUCCESS;
        }

        /// <summary>
        /// Reads the device list from the token after CYCL without moving the cursor. A missing
        /// list throws inside this try, so a bare CYCL prints the exception message and returns
        /// UNKNOWN_ERROR.
        /// </summary>
        int enumerateCommandHandler(string[] arguments)
        {
            int status = 0;

            try
            {
                if (arguments[argumentsEaten + 1].Equals("*"))
                {
                    status = enumerateAllLoop();
                }
                else
                {
                    status = enumerateArgumentsLoop(arguments);
                }
            }

            catch (Exception e)
            {
                ConsoleColor tempColor = Console.ForegroundColor;
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine(e.Message);
                Console.ForegroundColor = tempColor;
                status = UNKNOWN_ERROR;
            }

            return status;
        }

        /// <summary>
        /// A non-numeric entry returns INVALID_DEVICE and an index past the scanned list returns
        /// ENUMERATION_FAILED; devices listed before the bad entry have already been cycled. No
        /// CycleDevice result is checked.
        /// </summary>
        int enumerateArgumentsLoop(string[] arguments)
        {

            string s = arguments[argumentsEaten + 1];
            string[] subStr = s.Split(',');

            int deviceNumber = 0;

            for (int i = 0; i < subStr.Length; i++)
            {
                try
                {
                    deviceNumber = Convert.ToInt32(subStr[i]);
                }
                catch
                {
                    return INVALID_DEVICE;
                }
                if (deviceNumber < devices.Count)
                {
                    Console.WriteLine("Re-enumerating Device " + deviceNumber + "....");
                    pDev.CycleDevice(devices[deviceNumber]);
                }
                else
                {
                    ConsoleColor tempColor = Console.ForegroundColor;
                    Console.ForegroundColor = ConsoleColor.Red;
                    Console.WriteLine("Device " + deviceNumber + " does not exist!");
                    Console.ForegroundColor = tempColor;
                    return ENUMERATION_FAILED;
                }
            }

            return SUCCESS;
        }

        /// <summary>
        /// Cycles every scanned device and always returns SUCCESS; with an empty list it only
        /// prints 'Finished'.
        /// </summary>
        int enumerateAllLoop()
        {
            for (int i = 0; i < devices.Count; i++)
            {
                Console.WriteLine("Re-enumerating Device " + i + "....");
                pDev.CycleDevice(devices[i]);
            }
            
            Console.WriteLine("Finished");
            return SUCCESS;
        }


        /// <summary>
        /// The topic is read from position 1 of the whole token array, wherever HELP sits, and the
        /// cursor steps past it when it exists. With no second token the read throws, and the catch
        /// prints the general command list.
        /// </summary>
        void displayHelp(string[] arguments)
        {
            string helpArg = "";

            try
            {
                helpArg = arguments[1];
                commandHelp(helpArg);
                argumentsEaten++;
            }
            catch
            {
                Console.WriteLine("For more information on each command type, HELP [command name].");
                Console.WriteLine("SCAN   Searches for any devices connected to the host PC.");
                Console.WriteLine("PROG   Programs an EEPORM template into the selected device(s).");
                Console.WriteLine("ERAS   Erases the EEPROM of the selected device.");
                Console.WriteLine("CYCL   Cycle the devices, forcing re-enumeration.");
                Console.WriteLine("HELP   Provides information on a command.");
                Console.WriteLine("EXIT   Exits the application.");
            }
        }

        /// <summary>
        /// Lower-cases and trims the topic. Only SCAN, PROG, ERAS, CYCL, HELP and EXIT have
        /// entries, so any other word, VERS, GUI and PARS included, gets the red not-recognized
        /// line.
        /// </summary>
        void commandHelp(string command)
        {
            switch (command.ToLower().Trim())
            {
                case "scan":
                    Console.WriteLine("Searches for any devices connected to the host PC.\n");
                    Console.WriteLine("Format: SCAN");
                    Console.WriteLine("Prints a formatted list of devices connected to the host PC, if any");
                    break;
                case "prog":
                    Console.WriteLine("Programs an EEPROM template into the selected device(s).\n");
                    Console.WriteLine("Format: PROG [Device Number 0],[Device Number 1], ... [template file location]");
                    Console.WriteLine("\tPROG 0,3,8 C:\\Documents and Settings\\template.xml");
                    Console.WriteLine("The '*' symbol can be used to denote all devices connected");
                    Console.WriteLine("\tPROG * C:\\Documents and Settings\\template.xml");
                    break;
                case "eras":
                    Console.WriteLine("Erases the EEPROM of the selected device(s).\n");
                    Console.WriteLine("Format: ERAS [Device Number 0],[Device Number 1], ... ");
                    Console.WriteLine("\tERAS 0,1,5");
                    Console.WriteLine("The '*' symbol can be used to denote all devices connected");
                    Console.WriteLine("\tERAS *");
                    break;
                case "cycl":
                    Console.WriteLine("Cycles the connected device, forcing re_enumeration of the device.\n");
                    Console.WriteLine("Format: CYCL [Device Number 0],[Device Number 1], ... ");
                    Console.WriteLine("\tCYCL 0,3,9");
                    Console.WriteLine("The '*' symbol can be used to denote all devices connected");
                    Console.WriteLine("\tCYCL *");
                    break;
                case "help":
                    Console.WriteLine("Provides information on a command.\n");
                    Console.WriteLine("Format: HELP [command]");
                    Console.WriteLine("\tHELP PROG");
                    break;
                case "exit":
                    Console.WriteLine("Exits the application.\n");
                    Console.WriteLine("Format: EXIT");
                    break;
                default:
                    ConsoleColor tempColor = Console.ForegroundColor;
                    Console.ForegroundColor = ConsoleColor.Red;
                    Console.WriteLine(command + " is not a recognized command.\n");
                    Console.ForegroundColor = tempColor;
                    break;
            }
        }

        /// <summary>
        /// Starts the GUI executable by bare file name and returns without waiting for it; any
        /// exception from Process.Start prints the reason and returns APP_ERROR.
        /// </summary>
        int launchGUIApp()
        {
            try
            {
                System.Diagnostics.Process.Start("FT_Prog.exe");
                return SUCCESS;
            }
            catch (Exception er)
            {
                ConsoleColor tempColor = Console.ForegroundColor;
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine("Failed to launch the FT_Prog.exe application!");
                Console.WriteLine("Make sure that the executable is in the same folder directory as the command line application.");
                Console.WriteLine(er.Message);
                Console.ForegroundColor = tempColor;
                return APP_ERROR;
            }
        }
        #endregion

        /// <summary>
        /// Takes the two tokens after PARS as the XML input path and the binary output path; for
        /// 'pars in.xml out.bin' at position 0, the cursor goes 1, 2, 3, and the check sees 3 - 1 =
        /// 2 tokens left.
        /// </summary>
        private int ParseCmdHandler(String[] arguments)
        {
            this.argumentsEaten++;
            string inputXmlFilePath, outputEepromFilePath;
            int numArgs = arguments.Length;
            // With fewer than two tokens left, the cursor has only passed PARS, so selectCommand
            // dispatches the next token, if any, as a command.
            if ((numArgs - this.argumentsEaten) < 2)
            {
                return INVALID_PARAMETER;
            }

            inputXmlFilePath = arguments[this.argumentsEaten++];
            outputEepromFilePath = arguments[this.argumentsEaten++];
            return ParseXmlFile(inputXmlFilePath, outputEepromFilePath);
        }

        /// <summary>
        /// Converts an XML template into a binary EEPROM image without touching any device. A
        /// failed save returns FILE_ERROR after printing its message.
        /// </summary>
        private int ParseXmlFile(string inputPath, string outputPath)
        {
            // Each of the three lookups returns UNKNOWN_ERROR with no message when its result is
            // null; exceptions from them reach selectCommand's catch.
            string deviceType = main.GetDeviceType(inputPath);
            if (deviceType == null)
                return UNKNOWN_ERROR;

            FTDevice ft_device = main.XMLtoDeviceDeserialize(deviceType, inputPath); //deserialize using the template filename
            if (ft_device == null)
                return UNKNOWN_ERROR;

            // The ushort array returned here is what SaveBinary writes to outputPath.
            ushort[] eepromData = ft_device.DataEEPROM();
            if (eepromData == null)
                return UNKNOWN_ERROR;

            if (FileWriter.SaveBinary(eepromData, outputPath, false))
                Console.WriteLine("Complete");
            else
            {
                Console.WriteLine("Operation failed");
                return FILE_ERROR;
            }
            return SUCCESS;
        }

        private delegate int ParseHardwareSpec(XmlNode xmlNode, ref FTDevice ft);



    }

}
