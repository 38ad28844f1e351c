/*
 * Static byte-level helpers for building and reading PDF streams: writing strings and big-endian
 * integers, undoing filter chains through ZlibInputStream and LzwDecoder, reversing the Up
 * predictor, compressing and then encrypting stream data through PDFSecurityManager, and
 * formatting hex strings, text bytes and names. No state is kept between calls. Encrypt and
 * EncryptToHex both prepare the object's key immediately before calling arc4, because each
 * object's data needs its own key.
 */
namespace GARSALIX.Image2PDF.Utils {
    using System;
    using System.IO;
    using System.Text;
    using GARSALIX.Image2PDF.Security;
    using GARSALIX.Image2PDF.Contents;
    using GARSALIX.Image2PDF.Filters;
    using GARSALIX.Image2PDF.Images;

    internal class PDFStreamHelper {
        internal PDFStreamHelper() {

        }
        /// <summary>
        /// Writes the encoded bytes at the stream's current position.
        /// </summary>
        internal static void WriteString(Stream stream,String text, Encoding encoding) {
            byte[] bytes = encoding.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }

        /// <summary>
        /// Writes the low-order byteCount bytes, most significant first, so with fewer than four
        /// bytes the high-order bytes are dropped. Other counts write nothing.
        /// </summary>
        internal static void WriteBigEndian(MemoryStream stream, long value, int byteCount) {
            switch (byteCount) {
                case 4:
                    stream.WriteByte((byte)(value >> 24));
                    stream.WriteByte((byte)(value >> 16));
                    stream.WriteByte((byte)(value >> 8));
                    stream.WriteByte((byte)value);
                    break;
                case 3:
                    stream.WriteByte((byte)(value >> 16));
                    stream.WriteByte((byte)(value >> 8));
                    stream.WriteByte((byte)value);
                    break;
                case 2:
                    stream.WriteByte((byte)(value >> 8));
                    stream.WriteByte((byte)value);
                    break;
                case 1:
                    stream.WriteByte((byte)value);
                    break;
            }
        }
        /// <summary>
        /// Reads 2048-byte chunks until Read returns zero or less; any exception during inflation
        /// returns null rather than partial output.
        /// </summary>
        internal static byte[] Inflate(byte[] data) {
            if(data==null)return null;
            byte[] result;
            try {
                MemoryStream output = new MemoryStream();
                ZlibInputStream inflater = new ZlibInputStream(new MemoryStream(data));
                int count=2048;
                byte[] buffer=new byte[count];
                for (; ; )
                {
                    count = inflater.Read(buffer, 0, count);
                    if (count <= 0) { break; }
                    output.Write(buffer, 0, count);
                }
                inflater.Close();
                result = output.ToArray();
            }
            catch {
                return null;
            }
            return result;
        }

        internal static byte[] LzwDecode(byte[] data) {
            if (data == null) return null;
            LzwDecoder decoder = new LzwDecoder();
            return decoder.Decode(data);
        }

        /// <summary>
        /// Splits the filter names on spaces, brackets and slashes, so "[/FlateDecode /LZWDecode]"
        /// runs Flate and then LZW in the order listed; names are matched without regard to case,
        /// and other filters are ignored. A failed inflate gives null, which LzwDecode passes on as
        /// null.
        /// </summary>
        internal static byte[] Decode(byte[] data, String filters) {
            if (data == null)return null;
            String[] names = filters.Split(new char[] {' ', '[', ']', '/'});
            for (int i = 0; i < names.Length; i++) {
                if (names[i].Trim().ToLower() == "flatedecode") {
                    data=Inflate(data);
                }
                if (names[i].Trim().ToLower() == "lzwdecode") {
                    data=LzwDecode(data);
                }
            }
            return data;
        }
        /// <summary>
        /// Only predictor 12 is undone; any other value returns the input unchanged. Each row has a
        /// leading byte, which is skipped without being read, so every row is treated as Up: each
        /// output byte is the input byte plus the byte above it, mod 256. With columns 2, input 2 1
        /// 2 2 3 4 gives 1 2 4 6, and a trailing partial row is dropped.
        /// </summary>
        internal static byte[] ApplyPredictor(byte[] data, int predictor, int columns) {
            System.Int32 rows;
            System.Int32 size;
            System.Int32 column;
            System.Int32 row;
            byte[] result=data;
            if (predictor == 12) {
                rows = data.Length / (columns + 1);
                size = rows * columns;
                result = new byte[size];
                for (column = 1; column <= columns; column++)
                    result[column - 1] = data[column];
                for (row = 1; row < rows; row++)
                    for (int i = 0; i < columns; i++)
                        result[row * columns + i] = (byte)((data[row * (columns + 1) + i + 1] + result[(row - 1) * columns + i]) % 256);
            }
            return result;
        }

        /// <summary>
        /// Finish must run before ToArray so the compressed output is complete; encryption then
        /// uses the object number with generation 0.
        /// </summary>
        internal static byte[] DeflateAndEncrypt(byte[] data, PDFSecurityManager security, int objectNumber) {
            if(data==null)return null;
            MemoryStream output = new MemoryStream();
            ZlibOutputStream deflater=new ZlibOutputStream(output,new DeflaterSettings());
            deflater.Write(data, 0, data.Length);
            deflater.Flush();
            deflater.Finish();
            output.Seek(0, SeekOrigin.Begin);
            byte[] result=output.ToArray();
            result=Encrypt(security,objectNumber,0,result);
            return result;
        }

        /// <summary>
        /// Null security or null data returns the same array unchanged; otherwise the data is
        /// encrypted into a new array of the same length.
        /// </summary>
        public static byte[] Encrypt(PDFSecurityManager security, int objectNumber, int generation, byte[] data) {
            if (security == null || data == null)return data;
            byte[] key=security.getObjectKey(objectNumber,generation);
            security.prepareKey(key,0,key.Length);
            byte[] result=new byte[data.Length];
            security.arc4(data,0,data.Length,result);
            return result;
        }
        /// <summary>
        /// Without security, the data is written as plain hex; with it, the data is encrypted the
        /// same way as in Encrypt and then written as hex.
        /// </summary>
        public static String EncryptToHex(PDFSecurityManager security, int objectNumber, int generation, byte[] data) {
            if (security == null)return ToHexString(data);
            byte[] key=security.getObjectKey(objectNumber,generation);
            security.prepareKey(key,0,key.Length);
            byte[] result=new byte[data.Length];
            security.arc4(data,0,data.Length,result);
            return ToHexString(result);
        }

        internal static String ToHexString(byte[] data) {
            return ToHexString(data, true);
        }

        internal static String ToHexString(byte[] data, bool wrapLines) {
            StringBuilder builder = new StringBuilder();
            builder.Append("<");
            for (int i = 0; i < data.Length; i++) {
                builder.AppendFormat("{0:X2}", data[i]);
                if (i != 0 && i % 32 == 0) {
                    if (wrapLines)
                    {
                        builder.Append("\n");
                    }
                }
            }
            builder.Append(">");
            return builder.ToString();
        }

        /// <summary>
        /// A character up to 255 becomes its own low byte; a higher one takes the windows-1252 byte
        /// at the same index, which lines up only because that encoding writes one byte per
        /// character.
        /// </summary>
        internal static byte[] ToBytes(String text) {
            if (text == null) { return null; }

            byte[] result = new byte[text.Length];
            byte[] encoded = Encoding.GetEncoding("windows-1252").GetBytes(text);
            for (int i = 0; i < result.Length; i++) {
                result[i]=text[i]>255 ? encoded[i] : (byte)text[i];
            }
            return result;
        }

        /// <summary>
        /// Text with any character above 255 gets FE FF and its UTF-16 big-endian bytes; other text
        /// keeps the low byte of each UTF-16 pair, which is one byte per character.
        /// </summary>
        internal static byte[] ToTextBytes(String text)
        {
            byte[] unicodeBytes = Encoding.BigEndianUnicode.GetBytes(text);
            bool unicode = NeedsUnicode(text);
            byte[] result = new Byte[unicode ? unicodeBytes.Length + 2 : unicodeBytes.Length / 2];
            if (unicode)
            {
                result[0] = 0xFE;
                result[1] = 0xFF;
                Array.Copy(unicodeBytes, 0, result, 2, unicodeBytes.Length);
            }
            else
            {
                for (int i = 1; i < unicodeBytes.Length; i += 2)
                {
                    result[(i - 1) / 2] = unicodeBytes[i];
                }
            }
            return result;
        }
        /// <summary>
        /// Null counts as not needing Unicode, and so does empty text.
        /// </summary>
        internal static bool NeedsUnicode(String text)
        {
            if (text == null)
                return false;
            for (int i = 0; i < text.Length; i++)
            {
                if (text[i] > 255)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Each "#xx" becomes the character with that hex code: "A#20B" gives "A B". A '#' with
        /// fewer than two characters after it makes Substring throw.
        /// </summary>
        public static String DecodeName(String name)
        {
            StringBuilder builder = new StringBuilder();
            for (int i = 0; i < name.Length; i++)
            {
                if (name[i] == '#')
                {
                    String hex = name.Substring(i + 1, 2);
                    int code = Int32.Parse(hex, System.Globalization.NumberStyles.HexNumber);
                    builder.Append((char)code);
                    i += 2;
                }
                else
                {
                    builder.Append(name[i]);
                }
            }
            return builder.ToString();
        }

        /// <summary>
        /// Works like an unsigned right shift that fills with zeros: -8 shifted by 1 gives
        /// 2147483644. A count below 1 returns the value unchanged, and the language uses only the
        /// low five bits of larger counts.
        /// </summary>
        public static int ShiftRightUnsigned(int value, int count)
        {
            if (count < 1)
            {
                return value;
            }
            return (int)((uint)value >> count);
        }
        /// <summary>
        /// The value is cast to uint, so only its low 32 bits are shifted.
        /// </summary>
        public static int ShiftRightUnsigned(long value, int count)
        {
            if (count < 1)
            {
                return (int)value;
            }
            return (int)((uint)value >> count);
        }

        /// <summary>
        /// Reads length bytes most significant first: 01 02 gives 258.
        /// </summary>
        internal static int ReadBigEndian(byte[] data, int offset, int length)
        {
            int result=0;
            int factor=1;
            for (int i=length-1; i>=0; i--) {
                result+=(data[offset + i] * factor);
                factor=factor*256;
            }
            return result;
        }

        internal static bool IsNullOrEmpty(System.String text) {
            return (text == null || text.Length == 0);
        }
    }
}
