using System.Text;

namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// CCITT Group 4 (T.6) encoder for 1-bit images, to be read with /K -1. Rows are packed most
	/// significant bit first, each padded to a whole byte; a 1 bit is a black pixel and a 0 bit a
	/// white one. The data ends with EOFB and is padded to a whole byte.
	/// </summary>
	internal class CCITTEncoder
	{
		// Run-length codes of T.4: terminating codes for 0 to 63, then makeup codes for 64 to 1728.
		private static readonly string[] whiteCodes = {
			"00110101", "000111", "0111", "1000", "1011", "1100", "1110", "1111",
			"10011", "10100", "00111", "01000", "001000", "000011", "110100", "110101",
			"101010", "101011", "0100111", "0001100", "0001000", "0010111", "0000011", "0000100",
			"0101000", "0101011", "0010011", "0100100", "0011000", "00000010", "00000011", "00011010",
			"00011011", "00010010", "00010011", "00010100", "00010101", "00010110", "00010111", "00101000",
			"00101001", "00101010", "00101011", "00101100", "00101101", "00000100", "00000101", "00001010",
			"00001011", "01010010", "01010011", "01010100", "01010101", "00100100", "00100101", "01011000",
			"01011001", "01011010", "01011011", "01001010", "01001011", "00110010", "00110011", "00110100",
			"11011", "10010", "010111", "0110111", "00110110", "00110111", "01100100", "01100101",
			"01101000", "01100111", "011001100", "011001101", "011010010", "011010011", "011010100", "011010101",
			"011010110", "011010111", "011011000", "011011001", "011011010", "011011011", "010011000", "010011001",
			"010011010", "011000", "010011011" };
		private static readonly string[] blackCodes = {
			"0000110111", "010", "11", "10", "011", "0011", "0010", "00011",
			"000101", "000100", "0000100", "0000101", "0000111", "00000100", "00000111", "000011000",
			"0000010111", "0000011000", "0000001000", "00001100111", "00001101000", "00001101100", "00000110111", "00000101000",
			"00000010111", "00000011000", "000011001010", "000011001011", "000011001100", "000011001101", "000001101000", "000001101001",
			"000001101010", "000001101011", "000011010010", "000011010011", "000011010100", "000011010101", "000011010110", "000011010111",
			"000001101100", "000001101101", "000011011010", "000011011011", "000001010100", "000001010101", "000001010110", "000001010111",
			"000001100100", "000001100101", "000001010010", "000001010011", "000000100100", "000000110111", "000000111000", "000000100111",
			"000000101000", "000001011000", "000001011001", "000000101011", "000000101100", "000001011010", "000001100110", "000001100111",
			"0000001111", "000011001000", "000011001001", "000001011011", "000000110011", "000000110100", "000000110101", "0000001101100",
			"0000001101101", "0000001001010", "0000001001011", "0000001001100", "0000001001101", "0000001110010", "0000001110011", "0000001110100",
			"0000001110101", "0000001110110", "0000001110111", "0000001010010", "0000001010011", "0000001010100", "0000001010101", "0000001011010",
			"0000001011011", "0000001100100", "0000001100101" };
		// Makeup codes for 1792 to 2560, the same for both colours.
		private static readonly string[] extendedCodes = {
			"00000001000", "00000001100", "00000001101", "000000010010", "000000010011", "000000010100", "000000010101",
			"000000010110", "000000010111", "000000011100", "000000011101", "000000011110", "000000011111" };
		// Vertical mode codes for a1 - b1 from -3 to 3.
		private static readonly string[] verticalCodes = { "0000010", "000010", "010", "1", "011", "000011", "0000011" };

		internal static byte[] Encode(byte[] packedRows, int width, int height)
		{
			StringBuilder bits = new StringBuilder();
			int rowBytes = (width + 7) / 8;
			for(int y = 0; y < height; y++)
			{
				int line = y * rowBytes;
				// The line above the first one is all white.
				int reference = (y == 0) ? -1 : line - rowBytes;
				int a0 = -1;
				int color = 0;
				while(a0 < width)
				{
					int start = (a0 < 0) ? 0 : a0;
					int a1 = NextChange(packedRows, line, start, width, color);
					// b1 is the first change on the reference line right of a0 to the colour
					// opposite a0's, b2 the change after it.
					int b1 = NextChange(packedRows, reference, (a0 < 0) ? 0 : NextChange(packedRows, reference, a0, width, 1 - color), width, color);
					int b2 = NextChange(packedRows, reference, b1, width, 1 - color);
					if(b2 < a1)
					{
						bits.Append("0001");
						a0 = b2;
					}
					else if(a1 - b1 >= -3 && a1 - b1 <= 3)
					{
						bits.Append(verticalCodes[a1 - b1 + 3]);
						a0 = a1;
						color = 1 - color;
					}
					else
					{
						int a2 = NextChange(packedRows, line, a1, width, 1 - color);
						bits.Append("001");
						AppendRun(bits, a1 - start, color);
						AppendRun(bits, a2 - a1, 1 - color);
						a0 = a2;
					}
				}
			}
			bits.Append("000000000001000000000001");
			byte[] result = new byte[(bits.Length + 7) / 8];
			for(int i = 0; i < bits.Length; i++)
			{
				if(bits[i] == '1')
					result[i / 8] |= (byte)(0x80 >> (i % 8));
			}
			return result;
		}

		// First position from x on whose pixel is not of the given colour, or width if none is.
		// A negative line start stands for an all white line.
		private static int NextChange(byte[] packedRows, int line, int x, int width, int color)
		{
			while(x < width && (line < 0 ? 0 : (packedRows[line + x / 8] >> (7 - x % 8)) & 1) == color)
				x++;
			return x;
		}

		private static void AppendRun(StringBuilder bits, int run, int color)
		{
			string[] codes = (color == 0) ? whiteCodes : blackCodes;
			for(; run > 2560; run -= 2560)
				bits.Append(extendedCodes[12]);
			if(run >= 1792)
				bits.Append(extendedCodes[(run - 1792) / 64]);
			else if(run >= 64)
				bits.Append(codes[63 + run / 64]);
			bits.Append(codes[run % 64]);
		}
	}
}
