/*
 * Converts between raw bytes and the text forms a PDF file uses: hex digits, "D:" dates with a
 * time-zone suffix, text strings marked by a byte-order mark or held as single-byte windows-1252,
 * and string literals in either hex or parenthesised form. Every method is static and keeps no
 * state, so calls can come in any order. EncodeText uses PDFStreamHelper.NeedsUnicode to choose
 * between the two text forms, and DecodeText tells them apart again by the leading FE FF or FF FE
 * bytes.
 */
namespace GARSALIX.Image2PDF.Contents {
    using System;
    using System.Text;
    using GARSALIX.Image2PDF.Utils;

    internal class PDFDataConverter {

        public PDFDataConverter()
        {
        }
        /// <summary>
        /// Accepts only the ASCII characters 0-9, A-F and a-f, so DecodeStringLiteral can skip
        /// brackets, spaces and line breaks inside a hex string.
        /// </summary>
        public static bool IsHexDigit(byte value) {
            return  value == '0' || value == '1' || value == '2' || value == '3' || value == '4'
                || value == '5' || value == '6' || value == '7' || value == '8' || value == '9'
                || value == 'A' || value == 'B' || value == 'C' || value == 'D' || value == 'E'
                || value == 'F' || value == 'a' || value == 'b' || value == 'c' || value == 'd'
                || value == 'e' || value == 'f';
        }
        /// <summary>
        /// Reads two bytes little endian, then casts to short so the top bit becomes the sign:
        /// bytes FF FF give 65535, which becomes -1.
        /// </summary>
        public static int ReadInt16(byte[] data, int offset) {
            return (short)(data[offset] + data[offset + 1] * 256);
        }
        /// <summary>
        /// Reads four bytes little endian: bytes 01 02 00 00 give 1 + 2*256 = 513.
        /// </summary>
        public static int ReadInt32(byte[] data, int offset) {
            return data[offset] + data[offset + 1] * 256 + data[offset + 2] * 256 * 256 + data[offset + 3] * 256*256*256;
        }
        /// <summary>
        /// Formats a date as "D:" followed by yyyyMMddHHmmss and the local zone offset with
        /// apostrophes; an offset of -03:30 gives the suffix "-03'30'", because the sign comes from
        /// the tick count and both parts are made positive.
        /// </summary>
        public static string ToPdfDate(DateTime date) {
            // DateTime.MinValue stands for no date, so the current local time is written instead.
            if (date == DateTime.MinValue) {
                date = DateTime.Now;
            }
            String result = "D:" + date.ToString("yyyyMMddHHmmss");
            // The offset is taken from the machine's current time zone for that date, so the date
            // is treated as local time.
            TimeSpan offset = TimeZone.CurrentTimeZone.GetUtcOffset(date);
            string sign = (offset.Ticks < 0 ? "-" : "+");
            int hours = Math.Abs(offset.Hours);
            int minutes = Math.Abs(offset.Minutes);
            result += sign + hours.ToString("00") + "'" + minutes.ToString("00") + "'";
            return result;
        }

        /// <summary>
        /// Parses a PDF date into local time; null, empty or unparsable text returns
        /// DateTime.MinValue instead of throwing.
        /// </summary>
        public static DateTime ParsePdfDate(String text)
        {
            DateTime result = System.DateTime.MinValue;
            if (text != "" && text != null)
            {
                if (text.StartsWith("D:"))
                {
                    text = text.Substring(2);
                }
                // The first '+', '-' or 'Z' marks where the zone starts, and everything before it
                // must be the 14-digit date and time.
                int zoneStart = text.IndexOfAny(new char[] { '+', '-', 'Z' });
                String zone = "";
                if (zoneStart != -1)
                {
                    zone = text.Substring(zoneStart);
                    text = text.Substring(0, zoneStart);
                }
                int sign = 1;

                // A 'Z' or a missing zone counts as UTC, giving the zero offset "0000".
                if (zone.Length > 0 && !zone.StartsWith("Z"))
                {
                    if (zone.StartsWith("-"))
                    {
                        sign = -1;
                    }
                    zone = zone.Substring(1);
                    // Apostrophes are stripped so "05'30'" becomes "0530"; a zone with hours only,
                    // such as "05'", gets zero minutes.
                    zone = zone.Replace("'", "").PadRight(4, '0');
                }
                else
                {
                    zone = "0000";
                }
                try
                {
                    // ParseExact needs all 14 digits, so a date that has only year, month and day
                    // throws here and ends as MinValue in the catch.
                    result = DateTime.ParseExact(text, "yyyyMMddHHmmss", null);
                    // The sign applies to both hours and minutes, and subtracting the offset gives
                    // UTC: for "+05'30'" the code subtracts 5 hours and 30 minutes.
                    int hours = sign * int.Parse(zone.Substring(0, 2));
                    int minutes = sign * int.Parse(zone.Substring(2, 2));
                    result = result.AddHours(-hours);
                    result = result.AddMinutes(-minutes);
                    // ParseExact gives an unspecified kind, which ToLocalTime treats as UTC, so
                    // the UTC value from the lines above becomes local time.
                    result = result.ToLocalTime();
                }
                catch
                {
                    result = System.DateTime.MinValue;
                }

            }
            return result;
        }
        public static String ToHex(byte[] data)
        {
            return ToHex(data, 0, data.Length);
        }
        /// <summary>
        /// Writes two uppercase hex digits per byte from start up to end, with end not included;
        /// bytes 0A FF give "0AFF".
        /// </summary>
        public static String ToHex(byte[] data, int start, int end)
        {
            StringBuilder builder = new StringBuilder();
            for (int i = start; i < end; i++)
            {

                builder.AppendFormat("{0:X02}", data[i]);
            }
            return builder.ToString();
        }
        public static String ToHexString(byte[] data)
        {
            return ToHexString(data, 0, data.Length);
        }
        /// <summary>
        /// Wraps the digits in angle brackets as a PDF hex string and never adds line breaks,
        /// whereas PDFStreamHelper.ToHexString wraps long output.
        /// </summary>
        public static String ToHexString(byte[] data, int start, int end)
        {
            StringBuilder builder = new StringBuilder();
            builder.AppendFormat("<{0}>", ToHex(data, start, end));
            return builder.ToString();
        }
        /// <summary>
        /// A leading FE FF selects UTF-16 big endian and FF FE selects UTF-16 little endian, and
        /// the two mark bytes are left out of the result; any other bytes are read as windows-1252,
        /// and null gives an empty string.
        /// </summary>
        public static String DecodeText(byte[] data)
        {
            if (data != null)
            {
                if (data.Length >= 2)
                {
                    if (data[0] == 0xFE && data[1] == 0xFF)
                    {
                        return System.Text.Encoding.BigEndianUnicode.GetString(data, 2, data.Length - 2);
                    }
                    else if (data[0] == 0xFF && data[1] == 0xFE)
                    {
                        return System.Text.Encoding.Unicode.GetString(data, 2, data.Length - 2);
                    }
                    else return Encoding.GetEncoding("windows-1252").GetString(data);
                }
                else
                {
                    return Encoding.GetEncoding("windows-1252").GetString(data);
                }
            }
            else
            {
                return "";
            }
        }
        /// <summary>
        /// Text with any character above 255 becomes FE FF followed by UTF-16 big endian, two bytes
        /// per char; other text becomes one windows-1252 byte per char, which DecodeText reads back
        /// the same way.
        /// </summary>
        public static byte[] EncodeText(String text) {
            bool unicode = PDFStreamHelper.NeedsUnicode(text);
            byte[] result = null;
            if (unicode) {
                result = new byte[text.Length * 2 + 2];
                result[0] = 0xFE;
                result[1] = 0xFF;
                System.Text.Encoding.BigEndianUnicode.GetBytes(text, 0, text.Length, result, 2);
            }
            else {
                result = new byte[text.Length];
                Encoding encoding = Encoding.GetEncoding("windows-1252");
                encoding.GetBytes(text, 0, text.Length, result, 0);
            }
            return result;
        }

        /// <summary>
        /// The first byte chooses the form: '&lt;' means a hex string, and anything else is treated
        /// as a parenthesised literal whose opening byte is skipped.
        /// </summary>
        public static byte[] DecodeStringLiteral(byte[] data) {
            byte[] result = null;
            //Hex string
            if (data[0] == '<') {
                byte[] digits = new byte[data.Length];
                int count = 0;
                for (int i = 0; i < data.Length; i++) {
                    if (IsHexDigit(data[i])) {
                        digits[count] = data[i];
                        count++;
                    }
                }

                // An odd number of digits gets a trailing '0': "<4A6>" becomes 4A60, giving bytes
                // 4A 60.
                if (count % 2 == 1) {
                    digits[count] = (byte)'0';
                    count++;
                }
                result = new byte[count / 2];
                byte high = 0;
                byte low = 0;
                for (int j = 0; j < count / 2; j++) {
                    high = byte.Parse(((char)digits[2 * j]).ToString(), System.Globalization.NumberStyles.HexNumber);
                    low = byte.Parse(((char)digits[2 * j + 1]).ToString(), System.Globalization.NumberStyles.HexNumber);
                    result[j] = (byte)(high * 16 + low);
                }
            }
            else {
                // The output can never be longer than the input, so a buffer of the input's size
                // is enough and is trimmed at the end.
                byte[] buffer = new byte[data.Length];
                int pos = 1;
                int length = 0;
                // Unescaped parentheses inside the literal must be balanced and are kept as text;
                // depth counts the open ones.
                int depth = 0;
                // Length goes up by one on every pass, so branches that write nothing decrement it
                // to cancel that step.
                for (; pos < data.Length; pos++, length++) {
                    if (data[pos] == '\\') {
                        if (pos + 1 < data.Length) {
                            if (data[pos + 1] == '(' || data[pos + 1] == ')' || data[pos + 1] == '\\') {
                                pos++;
                                buffer[length] = data[pos];
                            }
                            else if (char.IsDigit((char)data[pos + 1])) {
                                // An octal escape reads up to three digits. For "\101" the loop
                                // stops after two more digits, end becomes 3, and the value is
                                // 1*64 + 0*8 + 1 = 65.
                                int end = pos + 2;
                                int dataLength = data.Length;
                                for (; end < dataLength && char.IsDigit((char)data[end]) && data[end]>='0' && data[end]<='7' && end-(pos+2)<2; end++) { ;
                                }
                                end = end - (pos + 2) + 1;
                                byte value = 0;
                                for (int k = end;k>0; k--) {
                                    value += (byte)((data[pos + k] - 48) * (byte)Math.Pow(8, end - k));
                                }
                                pos += end;
                                buffer[length] = value;
                            }
                            else if (data[pos + 1] == '\r' || data[pos + 1] == '\n') {
                                if (data[pos + 1] == '\r' && pos + 2 <= data.Length - 1 && data[pos + 2] == '\n') {
                                    pos++;
                                }
                                pos++;
                                length--;
                            }
                            else if (data[pos + 1] == 'n' || data[pos + 1] == 'r') {
                                if (data[pos + 1] == 'n') {
                                    buffer[length] = (byte)'\n';
                                }
                                else {
                                    buffer[length] = (byte)'\r';
                                }
                                pos++;
                            }
                            else {
                                switch ((char)data[pos + 1]) {
                                    case 'b':
                                        pos++;
                                        buffer[length] = (byte)'\b';
                                        break;
                                    case 'f':
                                        pos++;
                                        buffer[length] = (byte)'\f';
                                        break;
                                    case 't':
                                        pos++;
                                        buffer[length] = (byte)'\t';
                                        break;
                                    // An unknown escape drops only the backslash; pos is not
                                    // advanced, so the next pass copies the following character as
                                    // ordinary text.
                                    default:
                                        length--;
                                        break;

                                }
                            }
                        }
                    }
                    else if (data[pos] == ')' && depth == 0) {
                        break;
                    }
                    else {
                        if (data[pos] == '(') depth++;
                        if (data[pos] == ')') depth--;
                        buffer[length] = data[pos];
                    }
                }
                result = new byte[length];
                Array.Copy(buffer, 0, result, 0, result.Length);
            }
            return result;
        }
    }


}
