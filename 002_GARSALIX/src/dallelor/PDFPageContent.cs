namespace dallelor {
    using System;
    using System.Collections;
    using System.Text;
    using System.IO;
    using GARSALIX.Image2PDF;
    using System.Drawing;

    internal class PDFPageContent : PDFObject {
        protected bool locked=false;
        protected ArrayList imageObjects;
        protected ArrayList elements;
        protected global::pdf4net_symbol00.g pageSize;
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
        /// Counts only elements whose type matches exactly; subclasses are not counted.
        /// </summary>
        internal int ImageCount {
            get {
                int count = 0;
                for (int i = 0; i < elements.Count; i++) {
                    global::pdf4net_symbol06.pdf4net_symbol00 element = (global::pdf4net_symbol06.pdf4net_symbol00)elements[i];
                    if (element.GetType() == typeof(global::pdf4net_symbol02.pdf4net_symbol00)) {
                        count++;
                    }
                }
                return count;
            }
        }

        internal ArrayList Elements {
            get { return elements; }
        }

        internal global::pdf4net_symbol00.g PageSize {
            get { return pageSize; }
            set { pageSize = value; }
        }

        internal float Width {
            get { return pageSize.pdf4net_symbol00(); }
        }

        internal float Height {
            get { return pageSize.pdf4net_symbol01(); }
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

        internal global::seldenor.seldenor FindImage(String fileName, String key, Stream stream, Image image, int frame) {
            global::seldenor.seldenor found=null;
            for (int i = 0; i < elements.Count; i++) {
                global::pdf4net_symbol02.pdf4net_symbol00 element = elements[i] as global::pdf4net_symbol02.pdf4net_symbol00;
                if (element != null && element.gk()!=null) {
                    found = element.gk();
                    if (found.pdf4net_symbol00(fileName, key, stream, image, frame)) return found ;
                }
            }
            return null;
        }

        internal override void pdf4net_symbol02(Stream stream, ref int offset) {
        }

        /// <summary>
        /// Each image object number is listed once; the "|"-delimited string records numbers
        /// already written, so an image placed several times yields one /Image_n entry.
        /// </summary>
        internal StringBuilder GetImageResources() {
            StringBuilder resources = new StringBuilder("");
            String written = "|";
            for (int i = 0; i < elements.Count; i++) {
                global::pdf4net_symbol06.pdf4net_symbol00 element = (global::pdf4net_symbol06.pdf4net_symbol00)elements[i];
                if (element.GetType() == typeof(global::pdf4net_symbol02.pdf4net_symbol00)) {
                    global::pdf4net_symbol02.pdf4net_symbol00 imageElement = (global::pdf4net_symbol02.pdf4net_symbol00)element;
                    if (written.IndexOf("|"+imageElement.gk().pdf4net_symbol00() + "|") == -1) {
                        resources.AppendFormat("/Image_{0} {1} 0 R\n", imageElement.gk().pdf4net_symbol00(), imageElement.gk().pdf4net_symbol00());
                        written += imageElement.gk().pdf4net_symbol00() + "|";
                    }
                }
            }
            return resources;
        }
        /// <summary>
        /// The element output is wrapped in q and Q so graphics state changes stay inside this
        /// content; the colour space line follows the document's colour mode.
        /// </summary>
        protected internal override void SaveObject(PDFDocument doc, Stream pdfStream) {
            StringBuilder content = new StringBuilder(32);
            content.Append("q\n");
            if (doc.pdf4net_symbol00() == global::pdf4net_symbol02.pdf4net_symbol06.RGB)
            {
                content.Append("/DeviceRGB CS\n/DeviceRGB cs\n");
            }
            if (doc.pdf4net_symbol00() == global::pdf4net_symbol02.pdf4net_symbol06.CMYK) 
            {
                content.Append("/DeviceCMYK CS\n/DeviceCMYK cs\n");
            }
            if (doc.pdf4net_symbol00() == global::pdf4net_symbol02.pdf4net_symbol06.Grayscale)
            {
                content.Append("/DeviceGray CS\n/DeviceGray cs\n"); 
            }
            WriteObjectToStream(pdfStream, content);
            int offset = 0;
            // offset is shared by reference across elements so each write can advance it.
            for (int i = 0; i < elements.Count; i++) {
                ((global::pdf4net_symbol06.pdf4net_symbol00)elements[i]).pdf4net_symbol02(pdfStream, ref offset);
            }
            WriteObjectToStream(pdfStream, "\nQ");
        }

        /// <summary>
        /// After this call elements is null, so AddElement, IsEmpty and ImageCount would throw.
        /// </summary>
        internal  virtual void ReleaseElements() {
            elements.Clear();
            elements = null;
            pageSize = null;
        }
        internal virtual void AddElement(global::pdf4net_symbol06.pdf4net_symbol00 element) {
            this.InsertElement(elements.Count, element);
        }

        /// <summary>
        /// The element gets its owner before it is inserted. For image elements an existing image
        /// object is reused when FindImage matches; otherwise a new one is created and added to
        /// imageObjects, and the element is then bound to that object.
        /// </summary>
        internal void InsertElement(int position, global::pdf4net_symbol06.pdf4net_symbol00 element) {
            element.dallelor(this);
            elements.Insert(position, element);
            if (element.GetType() == typeof(global::pdf4net_symbol02.pdf4net_symbol00)) {
                global::seldenor.seldenor imageObject = null;
                global::pdf4net_symbol02.pdf4net_symbol00 imageElement = (global::pdf4net_symbol02.pdf4net_symbol00)element;
                // A masked image first gets its own mask object at quality 100, added before the
                // main image object.
                if (imageElement.gk() != null && imageElement.gk() is global::seldenor.pdf4net_symbol02) {
                    global::seldenor.pdf4net_symbol02 mask = (global::seldenor.pdf4net_symbol02)imageElement.gk();
                    if (imageObject == null) {
                        imageObject = new global::seldenor.seldenor(this.pdf4net_symbol00().pdf4net_symbol00(), mask.pdf4net_symbol00(), mask.pdf4net_symbol00(), mask.pdf4net_symbol00(), null, null, null);
                        imageObject.dallelor(0);
                        imageObject.pdf4net_symbol00(100L);
                        imageObject.pdf4net_symbol06(true);
                        imageObjects.Add(imageObject);
                    }
                    imageObject.pdf4net_symbol01(imageElement.gk() is global::pdf4net_symbol00.pdf4net_symbol01);
                    mask.pdf4net_symbol00(imageObject);
                }
                imageObject = FindImage("", imageElement.gk(), imageElement.gk(), (Image)imageElement.pdf4net_symbol01(), imageElement.pdf4net_symbol03());
                if (imageObject == null || imageObject.pdf4net_symbol00() != imageElement.gk()) {
                    imageObject = new global::seldenor.seldenor(null, imageElement.gk(), imageElement.gk(), imageElement.gk(), null, null, null);
                    imageObject.pdf4net_symbol00(imageElement.gk());
                    imageObject.pdf4net_symbol01(imageElement.pdf4net_symbol01());
                    imageObject.dallelor(imageElement.pdf4net_symbol03());
                    imageObject.pdf4net_symbol00(imageElement.gk());
                    imageObject.hz(imageElement.pdf4net_symbol03());
                    imageObject.dallelor(imageElement.pdf4net_symbol01());
                    imageObject.pdf4net_symbol00(imageElement.gk());
                    imageObject.pdf4net_symbol00(imageElement.gk());
                    imageObjects.Add(imageObject);
                }
                imageObject.pdf4net_symbol00(imageElement.gk());
                imageElement.gk(imageObject);
            }
        }

        /// <summary>
        /// Places a new element that copies the source's image settings at the given position and
        /// size, so the source element itself is never added to this page.
        /// </summary>
        public void AddImage(global::pdf4net_symbol02.pdf4net_symbol00 source, float x, float y, float width, float height) {
            global::pdf4net_symbol02.pdf4net_symbol00 copy = new global::pdf4net_symbol02.pdf4net_symbol00("");
            copy.pdf4net_symbol00(x);
            copy.pdf4net_symbol01(y);
            copy.dallelor(width);
            copy.seldenor(height);
            copy.gk(source.gk());
            copy.gk(source.gk());
            copy.gk(source.gk());
            copy.gk(source.gk());
            copy.gk(source.gk());
            copy.gk(source.gk());
            copy.pdf4net_symbol03(source.pdf4net_symbol03());
            copy.gk(source.gk());
            copy.gk(source.gk());
            copy.pdf4net_symbol01(source.pdf4net_symbol01());
            copy.gk(source.gk());
            this.AddElement(copy);
        }

    }
}
