/*
 * Ties use to one machine: Create stores the first network adapter's MAC address in a per-user
 * license file via BinaryFile.Save, and Check reads it back with ReadAddress, a hand parser of
 * that same format, mapping each outcome to a LicenseError.
 */
using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Windows.Forms;

namespace CYDEVIK
{
    internal static class UserLicense
    {
        private const string NAME = "license";

        static readonly string path = Path.Combine(Application.UserAppDataPath, NAME);

        public static bool Exists()
        {
            return File.Exists(path);
        }

        public static void Create()
        {
            string address = NIC.GetFirstPhysicalAddress();
            try
            {
                BinaryFile.Save(path, address);
            }
            catch (Exception)
            {
            }
        }

        public static LicenseError Check()
        {
            if (!Exists()) return LicenseError.NotFound;
            try
            {
                string address = ReadAddress();
                // The stored address is compared against every adapter, whether up or down, so a
                // match on any one of them passes.
                if (Array.IndexOf(NIC.GetPhysicalAddress(), address) < 0)
                {
                    return LicenseError.NotMatched;
                }
                return LicenseError.None;
            }
            catch (Exception)
            {
                return LicenseError.FileReadError;
            }
        }

        // Reads the single string record written by BinaryFile.Save without resolving any types.
        private static string ReadAddress()
        {
            using (var reader = new BinaryReader(File.OpenRead(path), Encoding.UTF8))
            {
                // Expected layout: header record 0 with two ids and version 1.0, then string
                // record 6 with its object id and length-prefixed UTF-8 text, then end record 11;
                // any other byte throws, which Check reports as FileReadError.
                if (reader.ReadByte() != 0) throw new InvalidDataException();
                reader.ReadInt32();
                reader.ReadInt32();
                if (reader.ReadInt32() != 1 || reader.ReadInt32() != 0) throw new InvalidDataException();
                if (reader.ReadByte() != 6) throw new InvalidDataException();
                reader.ReadInt32();
                string address = reader.ReadString();
                if (reader.ReadByte() != 11) throw new InvalidDataException();
                return address;
            }
        }
    }
}
