/*
 * Mutable 2-D coordinate in floats, built from the origin, from explicit values or from either
 * System.Drawing point type, and read or changed through X and Y.
 */
using System.Drawing;

namespace GARSALIX.Image2PDF.Geometry
{
    internal class PDFPoint
    {
        private float x;
        private float y;

        public PDFPoint()
        {
            this.x = 0f;
            this.y = 0f;
        }

        public PDFPoint(System.Drawing.PointF point)
        {
            this.x = point.X;
            this.y = point.Y;
        }

        /// <summary>
        /// The integer coordinates widen to float.
        /// </summary>
        public PDFPoint(System.Drawing.Point point)
        {
            this.x = point.X;
            this.y = point.Y;
        }

        public PDFPoint(float x, float y)
        {
            this.x = x;
            this.y = y;
        }

        public float X
        {
            get
            {
                return this.x;
            }
            set
            {
                this.x = value;
            }
        }

        public float Y
        {
            get
            {
                return this.y;
            }
            set
            {
                this.y = value;
            }
        }
    }
}
