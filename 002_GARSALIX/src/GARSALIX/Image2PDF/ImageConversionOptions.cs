/*
 * Holds the settings for converting images into PDF pages as plain properties with defaults. Only
 * ImageQuality checks its value: it is clamped to the range 1 to 100.
 */
namespace GARSALIX.Image2PDF {
    using System;

    public class ImageConversionOptions {
        private Boolean interpolate = false;
        private ImageCompression compression;
        /// <summary>
        /// The default page is 612 by 792 points, which at 72 points per inch is 8.5 by 11 inches.
        /// </summary>
        private float pageWidth = 612.0f;
        private float pageHeight = 792.0f;
        private int startFrame = -1;
        private int endFrame = -1;
        private Boolean useEmbeddedAlphaChannel = false;
        private Boolean invertedCMYK = false;
        /// <summary>
        /// A quality of 94 is the default until a caller sets another value, which the setter then
        /// clamps.
        /// </summary>
        private long imageQuality = 94;
        private int activeFrame = 0;

        public ImageConversionOptions() {
        }

        public float PageWidth {
            get { return pageWidth; }
            set { pageWidth = value; }
        }

        public float PageHeight {
            get { return pageHeight; }
            set { pageHeight = value; }
        }

        public int StartFrame {
            get { return startFrame; }
            set { startFrame = value; }
        }

        public int EndFrame {
            get { return endFrame; }
            set { endFrame = value; }
        }

        public bool Interpolate {
            get { return interpolate; }
            set { interpolate = value; }
        }

        public bool UseEmbeddedAlphaChannel {
            get { return useEmbeddedAlphaChannel; }
            set { useEmbeddedAlphaChannel = value; }
        }

        public bool InvertedCMYK {
            get { return invertedCMYK; }
            set { invertedCMYK = value; }
        }

        public long ImageQuality {
            get { return imageQuality; }
            // Out-of-range values are clamped rather than rejected: 0 becomes 1 and 150 becomes
            // 100.
            set {
                imageQuality = value;
                if (imageQuality < 1) {
                    imageQuality = 1;
                }
                if (imageQuality > 100) {
                    imageQuality = 100;
                }
            }
        }

        public int ActiveFrame {
            get { return activeFrame; }
            set { activeFrame = value; }
        }

        public ImageCompression Compression {
            get { return compression; }
            set { compression = value; }
        }
    }

}
