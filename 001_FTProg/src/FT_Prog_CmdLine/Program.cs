/*
 * Creates one commandClass, runs readCommand with the process arguments and returns its status as
 * the exit code; a FileNotFoundException gives DLL_MISSING after waiting for input, and any other
 * exception gives APP_ERROR.
 */
using System;

namespace FT_Prog_CmdLine
{
    class Program
    {
        static int Main(string[] args)
        {
            try
            {
                commandClass f = new commandClass();
                return f.readCommand(args);
            }
            catch (System.IO.FileNotFoundException ew)
            {
                Console.WriteLine("Application failed to launch: The application is missing the dll 'FTD2XX_NET.dll'.");
                Console.WriteLine(ew.ToString());
                Console.Read();
                return commandClass.DLL_MISSING;

            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.ToString());
            }
            return commandClass.APP_ERROR;
            
        }
    }
}
