/*
 * Holds a 4 MiB byte image of 16384 pages of 256 bytes, filled with 0xFF at construction, with
 * bounds-checked copies in and out by address.
 */
using System;

namespace IxdeNex
{
    public class row_buffer
    {
        public const UInt32 TOTAL_PAGES = 16384;
        public const UInt32 TOTAL_BYTES = TOTAL_PAGES * 256;
        public Byte[] app = new Byte[TOTAL_BYTES];
        public Byte[] blank_page = new Byte[256];

        public row_buffer()
        {
            FillBytes(app, 0xFF, 0, TOTAL_BYTES - 1);
            FillBytes(blank_page, 0xFF, 0, 255);
        }

        public void PutBytes(System.Array src, UInt32 spiflash_addr, UInt16 numbytes)
        {
            // The sum is computed in 64 bits so that a large address cannot wrap around and pass
            // the check.
            if ((UInt64)spiflash_addr + numbytes > (UInt64)this.app.Length)
            {
                throw new ArgumentException("Error: Address out of range!");
            }
            // Copies the first numbytes bytes of src, so src must hold at least that many.
            System.Buffer.BlockCopy(src, 0, this.app, (int)spiflash_addr, numbytes);
        }

        public UInt16 GetBytes(Byte[] dest, UInt32 spiflash_addr, UInt16 numbytes)
        {
            if ((UInt64)spiflash_addr + numbytes > (UInt64)this.app.Length)
            {
                throw new ArgumentException("Error: Address out of range!");
            }
            System.Buffer.BlockCopy(this.app, (int)spiflash_addr, dest, 0, numbytes);

            return numbytes;
        }

        /// <summary>
        /// last is inclusive, which is why the constructor passes TOTAL_BYTES - 1 and 255 to fill
        /// the whole arrays.
        /// </summary>
        public void FillBytes(Byte[] bytearray, byte value, UInt32 first, UInt32 last)
        {
            for (UInt32 i = first; i <= last; i++)
            {
                bytearray[i] = value;
            }
        }
    }
}
