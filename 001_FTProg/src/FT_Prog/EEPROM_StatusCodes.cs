namespace FT_Prog
{
    /// <summary>
    /// Results of a device's ProgramDevice, as byte codes: 0 is success, and a failed write is the
    /// generic programming error 5 that the other device classes return.
    /// </summary>
    public enum EEPROM_StatusCodes : byte
    {
        EEPROM_PROGRAM_SUCCESS = 0,
        EEPROM_PROGRAM_FACTORY = 5
    }
}
