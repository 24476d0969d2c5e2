/*
 * Computes the 16-bit CRC used by XMODEM/YMODEM: polynomial 0x1021, most significant bit first,
 * with no final inversion. The array overload that starts from zero produces each sector's CRC for
 * the upload sender. The overloads that take oldCrc let a caller carry the running value across
 * calls.
 */
namespace TransferStudio
{
	/// <summary>
	/// XYModem16 CRC
	/// </summary>
	internal class newCrc16
	{
		public newCrc16()
		{
		}
		
		public static short Crc(byte[] ba, int offset, int count, short oldCrc)
		{
			uint working_xyModemCrc = (uint) oldCrc;
			
			for (int i = 0; i < count; i++)
			{
				// Each byte is XORed into the top half of the register. Bits shifted above 16 pile
				// up in the uint and are dropped only by the final mask.
				working_xyModemCrc = (working_xyModemCrc ^ (((uint) ba[offset + i]) << 8));
				for (int b = 0; b < 8; b++)
				{
					if ((working_xyModemCrc & 0x8000) != 0)
					{
						working_xyModemCrc = ((working_xyModemCrc << 1) ^ 0x1021);
					}
					else
					{
						working_xyModemCrc = (working_xyModemCrc << 1);
					}
				}
			}

			return (short) (working_xyModemCrc & 0xffff);
		}
		
		public static short Crc(byte b, short oldCrc)
		{
			uint working_xyModemCrc = (uint) oldCrc;
			
			working_xyModemCrc = (working_xyModemCrc ^ (((uint) b) << 8));

			for (int i = 0; i < 8; i++)
			{
				if ((working_xyModemCrc & 0x8000) != 0)
				{
					working_xyModemCrc = ((working_xyModemCrc << 1) ^ 0x1021);
				}
				else
				{
					working_xyModemCrc = (working_xyModemCrc << 1);
				}
			}

			return (short) (working_xyModemCrc & 0xffff);
		}
		
		public static short Crc(byte[] ba, int offset, int count)
		{
			return Crc(ba, offset, count, (short) 0);
		}
	}
}
