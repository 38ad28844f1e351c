using System;
using System.Drawing;
using System.IO;
using System.Text;
using GARSALIX.Image2PDF;
using GARSALIX.Image2PDF.Contents;

namespace GARSALIX.Image2PDF.Elements
{
  /// <summary>
  /// Image element that places a picture on a page, sizes it by the Fit mode and writes its drawing
  /// operators. Exactly one source is normally set: file name, stream or bitmap; MaximumWidth and
  /// MaximumHeight check them in that order.
  /// </summary>
  internal sealed class PDFImageElement : PDFBoxElement
  {
    #region Private fields
    private bool renderable = false;

    private PDFImage imageObject = null;
    private bool floating = true;

    private RectangleF imageBounds;
    private int imageHeight, imageWidth;

    private CellSpacing cellSpacing;
    private float angle;
    private bool keepLowerLeftPosition;
    private string filename;
    private Stream stream;
    private Bitmap thisBitmap;
    private Bitmap imageFromBitmap;
    private long quality;
    private Int32 frame;
    private ImageSizeMode fit;
    private ImageCompression compression;
    #endregion
    #region Public constructors
    /// <summary>
    /// Initialized a new Image object from an empty string
    /// </summary>
    public PDFImageElement()
      : base()
    {
      filename = "";
      angle = 0;
      fit = ImageSizeMode.KeepNone;
      // Default quality is 93. This bypasses the Quality setter, so the 1..100 clamp only applies
      // to later assignments.
      quality = 93;
      frame = 0;
      thisBitmap = null;
      stream = null;
      keepLowerLeftPosition = true;
      imageObject = null;
      this.compression = ImageCompression.Deflate;
    }
    /// <summary>
    /// Initialized a new Image object from a file
    /// </summary>
    /// <param name="fileName">Path and file name of image to add</param>
    public PDFImageElement(string fileName)
      : base(0, 0, 0, 0)
    {
      filename = fileName;
      angle = 0;
      fit = ImageSizeMode.KeepNone;
      quality = 93;
      frame = 0;
      thisBitmap = null;
      stream = null;
      keepLowerLeftPosition = true;
      imageObject = null;
      this.compression = ImageCompression.Deflate;
    }
    /// <summary>
    /// Initializes a new Image object from a Stream 
    /// </summary>
    /// <param name="stream">Input stream with image content</param>
    public PDFImageElement(Stream stream)
      : base(0, 0, 0, 0)
    {
      filename = "";
      angle = 0;
      fit = ImageSizeMode.KeepNone;
      quality = 93;
      frame = 0;
      thisBitmap = null;
      this.stream = stream;
      keepLowerLeftPosition = true;
      imageObject = null;
      this.compression = ImageCompression.Deflate;
    }
    /// <summary>
    /// Initializes a new Image object from an Image derived object
    /// </summary>
    /// <param name="image">Image derived object containing image content</param>
    public PDFImageElement(Image image)
      : base(0, 0, 0, 0)
    {
      filename = "";
      angle = 0;
      fit = ImageSizeMode.KeepNone;
      quality = 93;
      frame = 0;
      stream = null;
      this.compression = ImageCompression.Deflate;

      // A Bitmap is cloned over its full bounds in its own pixel format, so ThisBitmap is a
      // separate copy. The caller's instance is still kept as ImageFromBitmap.
      if (image is Bitmap)
      {
        Bitmap bmp = (Bitmap)image;
        GraphicsUnit unit = GraphicsUnit.Pixel;
        thisBitmap = (Bitmap)bmp.Clone(bmp.GetBounds(ref unit), bmp.PixelFormat);

        this.imageFromBitmap = bmp;
      }
      else
      {
        // Other Image types are converted by drawing them into a new Bitmap. ImageFromBitmap stays
        // null in that case.
        thisBitmap = new Bitmap(image);
      }
      keepLowerLeftPosition = true;
      imageObject = null;
    }
    #endregion

    #region Public properties
    /// <summary>
    /// Defines the screen appearance of an input image
    /// </summary>
    public bool Renderable
    {
      get
      {
        return this.renderable;
      }
      set
      {
        this.renderable = value;
      }
    }

    /// <summary>
    /// Internal reference to the image object
    /// </summary>
    internal PDFImage ImageObject
    {
      get
      {
        return imageObject;
      }
      set
      {
        imageObject = value;
      }
    }
    /// <summary>
    /// Current page Bounds where Image element is located at.
    /// </summary>
    internal RectangleF ImageBounds
    {
      get
      {
        return imageBounds;
      }
    }

    /// <summary>
    /// Internal access to image height
    /// </summary>
    internal int ImageHeight
    {
      get
      {
        return imageHeight;
      }
      set
      {
        imageHeight = value;
      }
    }
    /// <summary>
    /// Internal access to image width
    /// </summary>
    internal int ImageWidth
    {
      get
      {
        return imageWidth;
      }
      set
      {
        imageWidth = value;
      }
    }

    /// <summary>
    /// Indicates if the x coordinate of this cell is relative to the previous one.
    /// In case of relative coordinates, the left offset is replaced by space between cells.
    /// Floating cells always use absolute coordinates.
    /// </summary>
    public bool Floating
    {
      get
      {
        return floating;
      }
      set
      {
        floating = value;
      }
    }
    /// <summary>
    /// Individual space to individual image cell. Usually have priority over default values defined on table level
    /// </summary>
    public CellSpacing CellSpacing
    {
      get
      {
        return cellSpacing;
      }
      set
      {
        cellSpacing = value;
      }
    }
    /// <summary>
    /// Rotation angle, in degrees, from 0 to 360
    /// </summary>
    public float Angle
    {
      get
      {
        return angle;
      }
      set
      {
        angle = value;
      }
    }
    /// <summary>
    /// If set to false, image object will be rotated around upper left corner
    /// </summary>
    public bool KeepLowerLeftPosition
    {
      get
      {
        return keepLowerLeftPosition;
      }
      set
      {
        keepLowerLeftPosition = value;
      }
    }
    /// <summary>
    /// Path and file name of image to add
    /// </summary>
    public string Filename
    {
      get
      {
        return filename;
      }
      set
      {
        filename = value;
      }
    }
    /// <summary>
    /// Input stream with image content
    /// </summary>
    internal Stream Stream
    {
      get
      {
        return stream;
      }
      set
      {
        stream = value;
      }
    }
    /// <summary>
    /// Bitmap used to construct object
    /// </summary>
    internal Bitmap ThisBitmap
    {
      get
      {
        return thisBitmap;
      }
      set
      {
        thisBitmap = value;
      }
    }
    /// <summary>
    /// Bitmap used if initialized from another Image object
    /// </summary>
    internal Bitmap ImageFromBitmap
    {
      get
      {
        return imageFromBitmap;
      }
      set
      {
        imageFromBitmap = value;
      }
    }
    /// <summary>
    /// Quality level of embedded images. Values accepted: 1-100
    /// </summary>
    public long Quality
    {
      get
      {
        return quality;
      }
      set
      {
        // Out-of-range values are clamped rather than rejected: 0 becomes 1 and 150 becomes 100.
        quality = value;
        // Accepts only values between 1 and 100
        if (quality < 1)
        {
          quality = 1;
        }
        if (quality > 100)
        {
          quality = 100;
        }
      }
    }
    /// <summary>
    /// Frame of a multi-frame image passed to the image element.
    /// </summary>
    public int Frame
    {
      get
      {
        return frame;
      }
      set
      {
        frame = value;
      }
    }
    /// <summary>
    /// Defines the fit mode of Image 
    /// </summary>
    public ImageSizeMode Fit
    {
      get
      {
        return fit;
      }
      set
      {
        fit = value;
      }
    }
    /// <summary>
    /// Compression format for this image
    /// </summary>
    public ImageCompression Compression
    {
      get
      {
        return compression;
      }
      set
      {
        compression = value;
      }
    }
    /// <summary>
    /// Returns the maximum width image can reach when using current fit mode
    /// </summary>
    public float MaximumWidth
    {
      get
      {
        float aspectRatio;

        // A non-empty file name takes priority over Stream and ThisBitmap. Filename must not be
        // null, because Trim is called on it.
        if (this.Filename.Trim() != "")
        {
          FileInfo file = new FileInfo(this.Filename);

          if (!file.Exists)
          {
            throw new Exception(string.Format("File '{0}' does not exist.", this.Filename));
          }

          // Read image size
          Bitmap bmp = new Bitmap(this.Filename);
          aspectRatio = (float)bmp.Width / (float)bmp.Height;

          bmp.Dispose();
        }
        else if (this.Stream != null)
        {
          // Read image size
          this.Stream.Position = 0;
          Bitmap bmp = new Bitmap(this.Stream);
          aspectRatio = (float)bmp.Width / (float)bmp.Height;

          bmp.Dispose();
        }
        else if (this.ThisBitmap != null)
        {
          // Read image size
          Bitmap bmp = new Bitmap(this.ThisBitmap);
          aspectRatio = (float)bmp.Width / (float)bmp.Height;

          bmp.Dispose();
        }
        else
        {
          // With no source at all, the picture is treated as square.
          aspectRatio = 1;
        }
        // Calculate proportions
        float maxWidth = this.Width;
        if (this.Fit == ImageSizeMode.KeepHeight)
        {
          maxWidth = this.Height * aspectRatio;
        }
        // KeepBoth scales to the box width first and falls back to the box height only if the
        // resulting height overflows.
        if (this.Fit == ImageSizeMode.KeepBoth)
        {
          maxWidth = this.Width;
          float newHeight = this.Width / aspectRatio;
          if (newHeight > this.Height)
          {
            maxWidth = this.Height * aspectRatio;
          }
        }
        return maxWidth;
      }
    }
    /// <summary>
    /// Returns the maximum height image can reach when using current fit mode
    /// </summary>
    public float MaximumHeight
    {
      get
      {
        float aspectRatio;

        if (this.Filename.Trim() != "")
        {
          FileInfo file = new FileInfo(this.Filename);

          if (!file.Exists)
          {
            throw new Exception(string.Format("File '{0}' does not exist.", this.Filename));
          }

          // Read image size
          Bitmap bmp = new Bitmap(this.Filename);
          aspectRatio = (float)bmp.Width / (float)bmp.Height;

          bmp.Dispose();
        }
        else if (this.Stream != null)
        {
          // Read image size
          this.Stream.Position = 0;
          Bitmap bmp = new Bitmap(this.Stream);
          aspectRatio = (float)bmp.Width / (float)bmp.Height;

          bmp.Dispose();
        }
        else if (this.ThisBitmap != null)
        {
          // Read image size
          Bitmap bmp = new Bitmap(this.ThisBitmap);
          aspectRatio = (float)bmp.Width / (float)bmp.Height;

          bmp.Dispose();
        }
        else
        {
          aspectRatio = 1;
        }
        // Calculate proportions
        float maxHeight = this.Height;
        if (this.Fit == ImageSizeMode.KeepWidth)
        {
          maxHeight = this.Width / aspectRatio;
        }
        if (this.Fit == ImageSizeMode.KeepBoth)
        {
          maxHeight = this.Height;
          float newWidth = this.Height * aspectRatio;
          if (newWidth > this.Width)
          {
            maxHeight = this.Width / aspectRatio;
          }
        }
        return maxHeight;
      }
    }
    #endregion

    #region Protected methods
    /// <summary>
    /// Assigns ID provided to all objects managed by this element
    /// </summary>
    /// <param name="firstPageID"></param>
    protected internal override void AssignObjectToFirstPage(int firstPageID)
    {
      // The base ID is assigned first, then the owned image element and the cell spacing receive
      // the same first-page ID.
      base.AssignObjectToFirstPage(firstPageID);

      if (this.ImageObject != null)
      {
        this.ImageObject.AssignObjectToFirstPage(firstPageID);
      }
      if (this.CellSpacing != null)
      {
        this.CellSpacing.AssignObjectToFirstPage(firstPageID);
      }
    }
    /// <summary>
    /// Internal method to resize image to fit an specific area
    /// </summary>
    /// <param name="aspectRatio"></param>
    /// <param name="width"></param>
    /// <param name="height"></param>
    private void SetImageSize(float aspectRatio, ref float width, ref float height)
    {
      // Read image size
      float imageAspectRatio = this.ImageObject.AspectRatio;

      width = this.Width;
      height = this.Height;

      if (this.Fit == ImageSizeMode.KeepWidth)
      {
        height = this.Width / imageAspectRatio;
      }

      if (this.Fit == ImageSizeMode.KeepHeight)
      {
        width = this.Height * imageAspectRatio;
      }

      // For example, with aspect 2 in a 100 x 40 box, width 100 gives height 50, which exceeds 40,
      // so the size becomes 80 x 40.
      if (this.Fit == ImageSizeMode.KeepBoth)
      {
        width = this.Width;
        height = this.Width / imageAspectRatio;

        if (height > this.Height)
        {
          height = this.Height;
          width = this.Height * imageAspectRatio;
        }
      }
    }
    internal override void writeInternalBytes(System.IO.Stream stream, ref int mcid)
    {

      // Negative sizes are made positive permanently on this object, since the values are written
      // back to Width and Height.
      this.Width = System.Math.Abs(this.Width);
      this.Height = System.Math.Abs(this.Height);

      // The angle is converted from degrees to radians. An angle of 0 gives cos 1 and sin 0, which
      // is an unrotated matrix.
      float sin = (float)System.Math.Sin((this.Angle * System.Math.PI) / 180);
      float cos = (float)System.Math.Cos((this.Angle * System.Math.PI) / 180);

      StringBuilder ret = new StringBuilder(64);

      float scaleFactorW = 0f;
      float scaleFactorH = 0f;
      SetImageSize(this.ImageObject.AspectRatio, ref scaleFactorW, ref scaleFactorH);

      // A rotation matrix is followed by a scale to the fitted size, because the image XObject
      // fills a unit square. The translation is shifted by the rotated fitted height, so the
      // picture hangs down from Top; orientation factors flip the axes. The save and restore (q/Q)
      // keep the transform local to this picture.
      ret.AppendFormat(System.Globalization.CultureInfo.InvariantCulture, "q\n{0:0.####} {1:0.####} {2:0.####} {3:0.####} {4:0.####} {5:0.####} cm\n{6:0.####} 0 0 {7:0.####} 0 0 cm\n/Image_{8} Do\nQ\n",
        cos, sin, -sin, cos,
         orientation.HorizontalFactor * (base.Left + orientation.HorizontalFactor * scaleFactorH * sin),
         orientation.VerticalFactor * (base.Top - orientation.VerticalFactor * scaleFactorH * cos),
        scaleFactorW, scaleFactorH,
        this.ImageObject.PDFKey);

      writeStringToStream(stream, ret.ToString());

      // ImageBounds is only valid after this element has been written.
      imageBounds = this.ImageObject.ImageBounds;
    }
    /// <summary>
    /// Creates an PDFImage object from this Image class 
    /// </summary>
    /// <returns></returns>
    internal PDFImage GetImageObject()
    {
      // The new image object is built from the current source fields, so later changes to
      // Filename, Stream or ThisBitmap do not reach it.
      PDFImage newImage = new PDFImage(null, this.Filename, this.Stream, this.ThisBitmap, null, null, null);
      newImage.InputBitmap = this.ImageFromBitmap;
      newImage.CCITTImageHeight = this.ImageHeight;
      newImage.CCITTImageWidth = this.ImageWidth;
      newImage.TiffSelectFrame = this.Frame;
      newImage.JPEGQuality = this.Quality;
      newImage.ImageCompression = this.Compression;
      newImage.Interpolate = this.Renderable;

      return newImage;
    }
    #endregion

  }
}
