using System;
using System.IO;
using System.Windows.Forms;

namespace FT_Prog
{
    /// <summary>
    /// Writes EEPROM images to files.
    /// </summary>
    public static class FileWriter
    {
        /// <summary>
        /// Saves the words as a binary image, each word low byte first as the chip stores it.
        /// Returns false when the file cannot be written; showMessage also tells the user in a
        /// message box (the console tool passes false and prints its own message).
        /// </summary>
        public static bool SaveBinary(ushort[] data, string path, bool showMessage)
        {
            try
            {
                using (BinaryWriter writer = new BinaryWriter(File.Create(path)))
                {
                    foreach (ushort word in data)
                        writer.Write(word);
                }
                return true;
            }
            catch (Exception e)
            {
                if (showMessage)
                    MessageBox.Show(e.Message, "Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }
    }
}
