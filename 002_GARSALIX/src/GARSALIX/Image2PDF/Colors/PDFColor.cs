/*
 * Holds one colour as RGB bytes and CMYK fractions together and keeps them in step: each RGB
 * setter recomputes all four CMYK fields through UpdateCmyk, and each CMYK setter rebuilds the RGB
 * bytes through UpdateRgb and CmykToRgb. The constructors go through these setters, so in each of
 * them the last conversion decides the final state.
 */
using System;
using System.Drawing;
using System.Linq;

namespace GARSALIX.Image2PDF.Colors
{
    internal class PDFColor
    {
        private byte red;
        private byte green;
        private byte blue;
        private byte reserved;
        private float cyan;
        private float magenta;
        private float yellow;
        private float black;
        /// <summary>
        /// Holds the last value given to Gray's setter, or 0 otherwise; Gray's getter ignores it
        /// and averages the RGB bytes, but Equals and the copy constructor read it.
        /// </summary>
        private float gray;


        /// <summary>
        /// Both models start as black, with RGB at zero and K = 1, so no conversion is needed.
        /// </summary>
        public PDFColor()
        {
            this.red = this.green = this.blue = this.reserved = 0;
            this.cyan = this.magenta = this.yellow = this.gray = 0f;
            this.black = 1f;
        }

        /// <summary>
        /// Copies the fields through getters that have no side effects, so no conversion runs;
        /// reserved keeps its default of zero.
        /// </summary>
        public PDFColor(PDFColor color)
        {
            this.red = color.Red;
            this.green = color.Green;
            this.blue = color.Blue;
            this.gray = color.gray;
            this.cyan = color.Cyan;
            this.magenta = color.Magenta;
            this.yellow = color.Yellow;
            this.black = color.Black;
        }

        public PDFColor(byte red, byte green, byte blue)
        {
            // Uses the arguments because the fields are still zero at this point; (255, 0, 0)
            // gives C 0, M 1, Y 1, K 0.
            this.UpdateCmyk(red, green, blue);
            this.gray = 0f;
            this.red = red;
            this.green = green;
            this.blue = blue;
            this.reserved = 0;
        }

        public PDFColor(float cyan, float magenta, float yellow, float black)
        {
            reserved = 0;
            // Gray = 0 leaves CMYK at 0, 0, 0, 1. Each CMYK setter then rebuilds RGB from all four
            // fields, so only the conversion after Black fixes the channels.
            this.Gray = 0f;
            this.Cyan = cyan;
            this.Magenta = magenta;
            this.Yellow = yellow;
            this.Black = black;
        }

        /// <summary>
        /// The closing Gray assignment resets RGB to gray × 255 and recomputes CMYK, overriding the
        /// conversions the earlier setters ran: 0.5 gives RGB 127 (127.5 truncated), C = M = Y = 0
        /// and K = 128/255.
        /// </summary>
        public PDFColor(float gray)
        {
            if (gray < 0f)
            {
                gray = 0f;
            }
            if (gray > 1f)
            {
                gray = 1f;
            }
            this.Red = (byte)(gray * 255);
            this.Green = (byte)(gray * 255);
            this.Blue = (byte)(gray * 255);
            this.reserved = 0;
            this.Cyan = gray;
            this.Magenta = gray;
            this.Yellow = gray;
            this.Black = gray;
            this.Gray = gray;
        }

        public PDFColor(System.Drawing.Color color)
            : this(color.R, color.G, color.B)
        {
        }

        /// <summary>
        /// Clamps to 0–1, then rebuilds RGB from the four CMYK fields without recomputing those
        /// fields; Magenta, Yellow and Black work the same way.
        /// </summary>
        public float Cyan
        {
            get
            {
                return this.cyan;
            }
            set
            {
                if (value < 0f)
                {
                    this.cyan = 0f;
                }
                else if (value > 1f)
                {
                    this.cyan = 1f;
                }
                else
                {
                    this.cyan = value;
                }
                this.UpdateRgb(this.cyan, this.magenta, this.yellow, this.black);
            }
        }

        public float Magenta
        {
            get
            {
                return this.magenta;
            }
            set
            {
                if (value < 0f)
                {
                    this.magenta = 0f;
                }
                else if (value > 1f)
                {
                    this.magenta = 1f;
                }
                else
                {
                    this.magenta = value;
                }
                this.UpdateRgb(this.cyan, this.magenta, this.yellow, this.black);
            }
        }

        public float Yellow
        {
            get
            {
                return this.yellow;
            }
            set
            {
                if (value < 0f)
                {
                    this.yellow = 0f;
                }
                else if (value > 1f)
                {
                    this.yellow = 1f;
                }
                else
                {
                    this.yellow = value;
                }
                this.UpdateRgb(this.cyan, this.magenta, this.yellow, this.black);
            }
        }

        public float Black
        {
            get
            {
                return this.black;
            }
            set
            {
                if (value < 0f)
                {
                    this.black = 0f;
                }
                else if (value > 1f)
                {
                    this.black = 1f;
                }
                else
                {
                    this.black = value;
                }
                this.UpdateRgb(this.cyan, this.magenta, this.yellow, this.black);
            }
        }

        public float Gray
        {
            get
            {
                // Mean of the three channels over 765; pure red gives 255 / 765 = 1/3.
                return ((float)(this.red + this.green + this.blue) / 765f);
            }
            set
            {
                if (value < 0f)
                {
                    this.gray = 0f;
                }
                else if (value > 1f)
                {
                    this.gray = 1f;
                }
                else
                {
                    this.gray = value;
                }
                this.Red = (byte)(this.gray * 255f);
                this.Green = (byte)(this.gray * 255f);
                this.Blue = (byte)(this.gray * 255f);
                this.UpdateCmyk(this.red, this.green, this.blue);
                this.reserved = 0;
            }
        }

        /// <summary>
        /// Recomputes every CMYK field from the three current bytes, so setting all three channels
        /// converts three times and only the last conversion counts.
        /// </summary>
        public byte Red
        {
            get
            {
                return this.red;
            }
            set
            {
                this.red = value;
                this.UpdateCmyk(this.red, this.green, this.blue);
            }
        }

        public byte Green
        {
            get
            {
                return this.green;
            }
            set
            {
                this.green = value;
                this.UpdateCmyk(this.red, this.green, this.blue);
            }
        }

        public byte Blue
        {
            get
            {
                return this.blue;
            }
            set
            {
                this.blue = value;
                this.UpdateCmyk(this.red, this.green, this.blue);
            }
        }

        /// <summary>
        /// K is the smallest of the complements 255 − channel, and C, M and Y are each remaining
        /// complement over 255 − K. Example (255, 128, 0): the complements are 0, 127 and 255, so K
        /// = 0, C 0, M ≈ 0.498, Y 1.
        /// </summary>
        private void UpdateCmyk(byte r, byte g, byte b)
        {
            cyan = 255 - r;
            magenta = 255 - g;
            yellow = 255 - b;
            black = Math.Min(cyan, magenta);
            black = Math.Min(black, yellow);
            // Pure black makes 255 − K zero, so C, M and Y become 0 and K ends at 1.
            cyan = black == 255 ? 0 : (((cyan - black) / (255 - black)));
            magenta = black == 255 ? 0 : (((magenta - black) / (255 - black)));
            yellow = black == 255 ? 0 : (((yellow - black) / (255 - black)));
            black /= 255;
        }

        /// <summary>
        /// Truncates each fraction to a byte (0.5 becomes 127) and writes the RGB fields directly,
        /// bypassing their setters so CMYK stays as it is.
        /// </summary>
        private void UpdateRgb(float c, float m, float y, float k)
        {
            byte _c = (byte)(c * 255);
            byte _m = (byte)(m * 255);
            byte _y = (byte)(y * 255);
            byte _k = (byte)(k * 255);
            CmykToRgb(_c, _m, _y, _k, out red, out green, out blue);
        }

        /// <summary>
        /// Each channel is (1 − (ink × (1 − K) + K)) × 255, plus 0.5 so the truncation rounds; the
        /// value stays within 0.5–255.5, so the byte casts cannot wrap. C 0, M 255, Y 255, K 0
        /// gives R 255, G 0, B 0.
        /// </summary>
        internal static void CmykToRgb(byte c, byte m, byte y, byte k, out byte r, out byte g,
                                             out byte b)
        {
            double _r;
            double _g;
            double _b;
            double _c = c;
            double _m = m;
            double _y = y;
            double _k = k;

            _c /= 255;
            _m /= 255;
            _y /= 255;
            _k /= 255;

            _r = _c * (1 - _k) + _k;
            _g = _m * (1 - _k) + _k;
            _b = _y * (1 - _k) + _k;

            _r = (1 - _r) * 255 + 0.5;
            _g = (1 - _g) * 255 + 0.5;
            _b = (1 - _b) * 255 + 0.5;

            r = (byte)_r;
            g = (byte)_g;
            b = (byte)_b;
        }

        /// <summary>
        /// Uppercase R, G, B pairs, e.g. FF8000 for (255, 128, 0).
        /// </summary>
        internal string Hex
        {
            get
            {
                return (this.red.ToString("X2") + this.green.ToString("X2") + this.blue.ToString("X2"));
            }
        }

        /// <summary>
        /// Null or another type gives false. Floats compare exactly and the gray field counts, so
        /// PDFColor(0.5f) and PDFColor(127, 127, 127) differ even though their RGB and CMYK match.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is PDFColor))
            {
                return false;
            }
            PDFColor _color = (PDFColor)obj;

            if ((((((this.red == _color.Red) && (this.green == _color.Green)) && ((this.blue == _color.Blue)
                && (this.cyan == _color.Cyan))) && ((this.magenta == _color.Magenta) && (this.yellow == _color.Yellow)))
                && ((this.black == _color.Black) && (this.gray == _color.gray))))
            {
                return true;
            }

            return false;
        }
    }
}
