// Stand-in for the USB licence dongle library (Rockey2Class.Rockey2) that DongleIF/RY2.cs calls.
// The dongle is a device that cannot be had here, so this library finds no key: RY2_Find
// reports none attached and every other call fails. It makes no key and lets nothing pass the
// licence check, so the program runs in viewer mode.
namespace Rockey2Class
{
    public class Rockey2
    {
        // Result of an open, read, write or close on a key that is not there.
        private const int NotFound = -1;

        /// <summary>Number of attached keys: none.</summary>
        public int RY2_Find()
        {
            return 0;
        }

        public int RY2_Open(int index, uint password, ref uint hid)
        {
            hid = 0;
            return NotFound;
        }

        public int RY2_Read(int handle, int block, byte[] buffer)
        {
            return NotFound;
        }

        public int RY2_Write(int handle, int block, byte[] buffer)
        {
            return NotFound;
        }

        public int RY2_Close(int handle)
        {
            return NotFound;
        }
    }
}
