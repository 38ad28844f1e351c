/*
 * Collects one page's drawing elements and the image objects they need, then writes them as a page
 * content stream. As each element is inserted, an image element gets a PDFImage: either one
 * already used on this page with the same source and quality, or a new one, and a soft or object
 * mask gets its own mask image. SaveObject writes a saved graphics state with the document's
 * colour space, then each element's operators in list order, then restores the state.
 * GetImageResources lists each image object once for the page's resources, and ReleaseElements
 * clears and nulls the list, so element methods can't be used after it.
 */
namespace GARSALIX.Image2PDF.Contents {
    using System;
    using System.Collections;
    using System.Text;
    using System.IO;
    using GARSALIX.Image2PDF;
    using System.Drawing;
    using GARSALIX.Image2PDF.Elements;

    internal class PDFPageContent : PDFObject {
        protected bool locked=false;
        /// <summary>
        /// Holds the PDFImage objects this page created, mask images included; an image reused
        /// through FindImage is not added again.
        /// </summary>
        protected ArrayList imageObjects;
        protected ArrayList elements;
        protected Page pageSize;
        protected int pageNumber = 1;
        protected int index = -1;
        protected float offsetX = 0.0f;
        protected float offsetY = 0.0f;

        protected int level = 0;
        protected String name = "";
        protected String description = "";
        protected float scale = 1.0f;

        internal PDFPageContent()  {
            elements = new ArrayList(32);
            locked = false;
            imageObjects = new ArrayList();

        }
        internal String Name {
            get { return name; }
            set { name = value; }
        }

        internal String Description {
            get { return description; }
            set { description = value; }
        }

        internal float Scale {
            get { return scale; }
            set { scale = value; }
        }

        internal bool IsLocked {
            get { return locked; }
        }

        internal bool IsEmpty {
            get { return elements.Count == 0; }
        }

        internal ArrayList ImageObjects {
            get { return imageObjects; }
        }

        /// <summary>
        /// Counts only elements whose runtime type is exactly PDFImageElement, so subclasses are
        /// not counted; GetImageResources and InsertElement use the same exact check.
        /// </summary>
        internal int ImageCount {
            get {
                int count = 0;
                for (int i = 0; i < elements.Count; i++) {
                    PDFElement element = (PDFElement)elements[i];
                    if (element.GetType() == typeof(PDFImageElement)) {
                        count++;
                    }
                }
                return count;
            }
        }

        internal ArrayList Elements {
            get { return elements; }
        }

        internal Page PageSize {
            get { return pageSize; }
            set { pageSize = value; }
        }

        /// <summary>
        /// Width and Height read pageSize, so PageSize must be set before either is used.
        /// </summary>
        internal float Width {
            get { return pageSize.Width; }
        }

        internal float Height {
            get { return pageSize.Height; }
        }

        internal int PageNumber {
            get { return pageNumber; }
            set { pageNumber = value; }
        }

        internal int Index {
            get { return index; }
            set { index = value; }
        }

        internal float OffsetX {
            get { return offsetX; }
            set { offsetX = value; }
        }

        internal float OffsetY {
            get { return offsetY; }
            set { offsetY = value; }
        }

        /// <summary>
        /// Searches the page's image elements in order and returns the first existing PDFImage
        /// whose CheckImage matches the source, or null if none does.
        /// </summary>
        internal PDFImage FindImage(String key, String fileName, Stream stream, Image image, int frame) {
            PDFImage found=null;
            for (int i = 0; i < elements.Count; i++) {
                PDFImageElement element = elements[i] as PDFImageElement;
                if (element != null && element.ImageObject!=null) {
                    found = element.ImageObject;
                    if (found.CheckImage(key, fileName, stream, image, frame)) return found ;
                }
            }
            return null;
        }

        /// <summary>
        /// Writes nothing, because this page's output is written by SaveObject.
        /// </summary>
        internal override void WriteOperators(Stream stream, ref int offset) {
        }

        /// <summary>
        /// Builds one "/Image_&lt;key&gt; &lt;id&gt; 0 R" line per distinct object ID, tracked in a
        /// string like "|5|7|"; the bars on both sides keep ID 5 from matching 15. Each image
        /// element must already have its ImageObject, which InsertElement sets.
        /// </summary>
        internal StringBuilder GetImageResources() {
            StringBuilder resources = new StringBuilder("");
            String written = "|";
            for (int i = 0; i < elements.Count; i++) {
                PDFElement element = (PDFElement)elements[i];
                if (element.GetType() == typeof(PDFImageElement)) {
                    PDFImageElement imageElement = (PDFImageElement)element;
                    if (written.IndexOf("|"+imageElement.ImageObject.ObjectID + "|") == -1) {
                        resources.AppendFormat("/Image_{0} {1} 0 R\n", imageElement.ImageObject.PDFKey, imageElement.ImageObject.ObjectID);
                        written += imageElement.ImageObject.ObjectID + "|";
                    }
                }
            }
            return resources;
        }
        protected internal override void SaveObject(PDFDocument doc, Stream pdfStream) {
            StringBuilder content = new StringBuilder(32);
            // The "q" here is matched by the "Q" written after the elements, so no element's state
            // changes carry past this page's content.
            content.Append("q\n");
            if (doc.GrayscaleOutput == ColorFormat.RGB)
            {
                content.Append("/DeviceRGB CS\n/DeviceRGB cs\n");
            }
            if (doc.GrayscaleOutput == ColorFormat.CMYK) 
            {
                content.Append("/DeviceCMYK CS\n/DeviceCMYK cs\n");
            }
            if (doc.GrayscaleOutput == ColorFormat.Grayscale)
            {
                content.Append("/DeviceGray CS\n/DeviceGray cs\n"); 
            }
            WriteObjectToStream(pdfStream, content);
            // One offset is passed by reference through all elements, so each element's
            // WriteOperators continues from where the previous one stopped.
            int offset = 0;
            for (int i = 0; i < elements.Count; i++) {
                ((PDFElement)elements[i]).WriteOperators(pdfStream, ref offset);
            }
            WriteObjectToStream(pdfStream, "\nQ");
        }

        internal  virtual void ReleaseElements() {
            elements.Clear();
            elements = null;
            pageSize = null;
        }
        internal virtual void AddElement(PDFElement element) {
            this.InsertElement(elements.Count, element);
        }

        /// <summary>
        /// The element is inserted before its image is bound, so FindImage can return the element's
        /// own existing ImageObject when it still matches.
        /// </summary>
        internal void InsertElement(int position, PDFElement element) {
            element.Owner = this;
            elements.Insert(position, element);
            if (element.GetType() == typeof(PDFImageElement)) {
                PDFImage imageObject = null;
                PDFImageElement imageElement = (PDFImageElement)element;
                // A mask needs its own image built from the mask source, with frame 0 and quality
                // 100; this call reads PageSize.Owner, so PageSize must be set first.
                if (imageElement.ImageObject != null && imageElement.ImageObject.SMask is PDFObjectMask) {
                    PDFObjectMask mask = (PDFObjectMask)imageElement.ImageObject.SMask;
                    if (imageObject == null) {
                        imageObject = new PDFImage(this.PageSize.Owner, mask.MaskObject.FileName, mask.MaskObject.InputStream, mask.MaskObject.InputImage, null, null, null);
                        imageObject.TiffSelectFrame = 0;
                        imageObject.JPEGQuality = 100L;
                        imageObject.MaskImage = true;
                        imageObjects.Add(imageObject);
                    }
                    // A soft mask gets a grayscale image, while any other PDFObjectMask keeps the
                    // default.
                    imageObject.Grayscale = mask is PDFSoftMask;
                    mask.MaskObject = imageObject;
                }
                imageObject = FindImage("", imageElement.Filename, imageElement.Stream, imageElement.ImageFromBitmap, imageElement.Frame);
                // An image is shared only when its JPEG quality matches too; the same file at a
                // different quality gets a new PDFImage with this element's settings.
                if (imageObject == null || imageObject.JPEGQuality != imageElement.Quality) {
                    imageObject = new PDFImage(null, imageElement.Filename, imageElement.Stream, imageElement.ThisBitmap, null, null, null);
                    imageObject.JPEGQuality = imageElement.Quality;
                    imageObject.Interpolate = imageElement.Renderable;
                    imageObject.TiffSelectFrame = imageElement.Frame;
                    imageObject.ImageCompression = imageElement.Compression;
                    imageObject.CCITTImageWidth = imageElement.ImageWidth;
                    imageObject.CCITTImageHeight = imageElement.ImageHeight;
                    imageObject.InputBitmap = imageElement.ImageFromBitmap;
                    imageObjects.Add(imageObject);
                }
                imageElement.ImageObject = imageObject;
            }
        }

        /// <summary>
        /// Copies the source's image settings into a new element placed at the given position and
        /// size, and adds it through AddElement so it is bound to a PDFImage like any other image;
        /// the copy refers to the same stream and bitmap objects as the source.
        /// </summary>
        public void AddImage(PDFImageElement source, float x, float y, float width, float height) {
            PDFImageElement copy = new PDFImageElement("");
            copy.Left = x;
            copy.Top = y;
            copy.Width = width;
            copy.Height = height;
            copy.Filename = source.Filename;
            copy.Stream = source.Stream;
            copy.ThisBitmap = source.ThisBitmap;
            copy.Quality = source.Quality;
            copy.Compression = source.Compression;
            copy.Fit = source.Fit;
            copy.Frame = source.Frame;
            copy.Angle = source.Angle;
            copy.KeepLowerLeftPosition = source.KeepLowerLeftPosition;
            copy.ImageFromBitmap = source.ImageFromBitmap;
            copy.Renderable = source.Renderable;
            this.AddElement(copy);
        }

    }
}
