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
    private bool ft = false;

    private PDFImage fu = null;
    private bool fy = true;

    private RectangleF fv;
    private int fw, fx;

    private CellSpacing fz;
    private float ga;
    private bool gb;
    private string gc;
    private Stream gd;
    private Bitmap ge;
    private Bitmap gf;
    private long gg;
    private Int32 gh;
    private ImageSizeMode gi;
    private ImageCompression gj;
    #endregion
    #region Public constructors
    /// <summary>
    /// Initialized a new Image object from an empty string
    /// </summary>
    public PDFImageElement()
      : base()
    {
      gc = "";
      ga = 0;
      gi = ImageSizeMode.KeepNone;
      // Default quality is 93. This bypasses the Quality setter, so the 1..100 clamp only applies
      // to later assignments.
      gg = 93;
      gh = 0;
      ge = null;
      gd = null;
      gb = true;
      fu = null;
      this.gj = ImageCompression.Deflate;
    }
    /// <summary>
    /// Initialized a new Image object from a file
    /// </summary>
    /// <param name="fileName">Path and file name of image to add</param>
    public PDFImageElement(string fileName)
      : base(0, 0, 0, 0)
    {
      gc = fileName;
      ga = 0;
      gi = ImageSizeMode.KeepNone;
      gg = 93;
      gh = 0;
      ge = null;
      gd = null;
      gb = true;
      fu = null;
      this.gj = ImageCompression.Deflate;
    }
    /// <summary>
    /// Initializes a new Image object from a Stream 
    /// </summary>
    /// <param name="stream">Input stream with image content</param>
    public PDFImageElement(Stream stream)
      : base(0, 0, 0, 0)
    {
      gc = "";
      ga = 0;
      gi = ImageSizeMode.KeepNone;
      gg = 93;
      gh = 0;
      ge = null;
      gd = stream;
      gb = true;
      fu = null;
      this.gj = ImageCompression.Deflate;
    }
    /// <summary>
    /// Initializes a new Image object from an Image derived object
    /// </summary>
    /// <param name="image">Image derived object containing image content</param>
    public PDFImageElement(Image image)
      : base(0, 0, 0, 0)
    {
      gc = "";
      ga = 0;
      gi = ImageSizeMode.KeepNone;
      gg = 93;
      gh = 0;
      gd = null;
      this.gj = ImageCompression.Deflate;

      // A Bitmap is cloned over its full bounds in its own pixel format, so ThisBitmap is a
      // separate copy. The caller's instance is still kept in gf as ImageFromBitmap.
      if (image is Bitmap)
      {
        Bitmap bmp = (Bitmap)image;
        GraphicsUnit unit = GraphicsUnit.Pixel;
        ge = (Bitmap)bmp.Clone(bmp.GetBounds(ref unit), bmp.PixelFormat);

        this.gf = (image as Bitmap);
      }
      else
      {
        // Other Image types are converted by drawing them into a new Bitmap. ImageFromBitmap stays
        // null in that case.
        ge = new Bitmap(image);
      }
      gb = true;
      fu = null;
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
        return this.ft;
      }
      set
      {
        this.ft = value;
      }
    }

    /// <summary>
    /// Internal reference to image Element
    /// </summary>
    internal PDFImage ImageElement
    {
      get
      {
        return fu;
      }
      set
      {
        fu = value;
      }
    }
    /// <summary>
    /// Current page Bounds where Image element is located at.
    /// </summary>
    internal RectangleF ImageBounds
    {
      get
      {
        return fv;
      }
    }

    /// <summary>
    /// Internal access to image height
    /// </summary>
    internal int ImageHeight
    {
      get
      {
        return fw;
      }
      set
      {
        fw = value;
      }
    }
    /// <summary>
    /// Internal access to image width
    /// </summary>
    internal int ImageWidth
    {
      get
      {
        return fx;
      }
      set
      {
        fx = value;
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
        return fy;
      }
      set
      {
        fy = value;
      }
    }
    /// <summary>
    /// Individual space to individual image cell. Usually have priority over default values defined on table level
    /// </summary>
    public CellSpacing CellSpacing
    {
      get
      {
        return fz;
      }
      set
      {
        fz = value;
      }
    }
    /// <summary>
    /// Rotation angle, in degrees, from 0 to 360
    /// </summary>
    public float Angle
    {
      get
      {
        return ga;
      }
      set
      {
        ga = value;
      }
    }
    /// <summary>
    /// If set to false, image object will be rotated around upper left corner
    /// </summary>
    public bool KeepLowerLeftPosition
    {
      get
      {
        return gb;
      }
      set
      {
        gb = value;
      }
    }
    /// <summary>
    /// Path and file name of image to add
    /// </summary>
    public string Filename
    {
      get
      {
        return gc;
      }
      set
      {
        gc = value;
      }
    }
    /// <summary>
    /// Input stream with image content
    /// </summary>
    internal Stream Stream
    {
      get
      {
        return gd;
      }
      set
      {
        gd = value;
      }
    }
    /// <summary>
    /// Bitmap used to construct object
    /// </summary>
    internal Bitmap ThisBitmap
    {
      get
      {
        return ge;
      }
      set
      {
        ge = value;
      }
    }
    /// <summary>
    /// Bitmap used if initialized from another Image object
    /// </summary>
    internal Bitmap ImageFromBitmap
    {
      get
      {
        return gf;
      }
      set
      {
        gf = value;
      }
    }
    /// <summary>
    /// Quality level of embedded images. Values accepted: 1-100
    /// </summary>
    public long Quality
    {
      get
      {
        return gg;
      }
      set
      {
        // Out-of-range values are clamped rather than rejected: 0 becomes 1 and 150 becomes 100.
        gg = value;
        // Accepts only values between 1 and 100
        if (gg < 1)
        {
          gg = 1;
        }
        if (gg > 100)
        {
          gg = 100;
        }
      }
    }
    /// <summary>
    /// Frame of a multi-frame image passed to the image element.
    /// </summary>
    public int MinValue
    {
      get
      {
        return gh;
      }
      set
      {
        gh = value;
      }
    }
    /// <summary>
    /// Defines the fit mode of Image 
    /// </summary>
    public ImageSizeMode Fit
    {
      get
      {
        return gi;
      }
      set
      {
        gi = value;
      }
    }
    /// <summary>
    /// Compression format for this image
    /// </summary>
    public ImageCompression Compression
    {
      get
      {
        return gj;
      }
      set
      {
        gj = value;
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
          FileInfo f = new FileInfo(this.Filename);

          if (!f.Exists)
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
        float x = this.Width;
        if (this.Fit == ImageSizeMode.KeepHeight)
        {
          x = this.Height * aspectRatio;
        }
        // KeepBoth scales to the box width first and falls back to the box height only if the
        // resulting height overflows.
        if (this.Fit == ImageSizeMode.KeepBoth)
        {
          x = this.Width;
          float newHeight = this.Width / aspectRatio;
          if (newHeight > this.Height)
          {
            x = this.Height * aspectRatio;
          }
        }
        return x;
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
          FileInfo f = new FileInfo(this.Filename);

          if (!f.Exists)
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
        float x = this.Height;
        if (this.Fit == ImageSizeMode.KeepWidth)
        {
          x = this.Width / aspectRatio;
        }
        if (this.Fit == ImageSizeMode.KeepBoth)
        {
          x = this.Height;
          float newWidth = this.Height * aspectRatio;
          if (newWidth > this.Width)
          {
            x = this.Width / aspectRatio;
          }
        }
        return x;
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

      if (this.ImageElement != null)
      {
        this.ImageElement.AssignObjectToFirstPage(firstPageID);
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
    /// <param name="xOffset"></param>
    /// <param name="yOffset"></param>
    private void SetImageSize(float aspectRatio, ref float xOffset, ref float yOffset)
    {
      // Read image size
      float imageAspectRatio = this.ImageElement.AspectRation;

      xOffset = this.Width;
      yOffset = this.Height;

      if (this.Fit == ImageSizeMode.KeepWidth)
      {
        yOffset = this.Width / imageAspectRatio;
      }

      if (this.Fit == ImageSizeMode.KeepHeight)
      {
        xOffset = this.Height * imageAspectRatio;
      }

      // For example, with aspect 2 in a 100 x 40 box, width 100 gives height 50, which exceeds 40,
      // so the size becomes 80 x 40.
      if (this.Fit == ImageSizeMode.KeepBoth)
      {
        xOffset = this.Width;
        yOffset = this.Width / imageAspectRatio;

        if (yOffset > this.Height)
        {
          yOffset = this.Height;
          xOffset = this.Height * imageAspectRatio;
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
      SetImageSize(this.ImageElement.AspectRation, ref scaleFactorW, ref scaleFactorH);

      // A rotation matrix is followed by a scale to the fitted size, because the image XObject
      // fills a unit square. The translation is shifted by the rotated fitted height, so the
      // picture hangs down from Top; orientation factors flip the axes. The save and restore (q/Q)
      // keep the transform local to this picture.
      ret.AppendFormat(System.Globalization.CultureInfo.InvariantCulture, "q\n{0:0.####} {1:0.####} {2:0.####} {3:0.####} {4:0.####} {5:0.####} cm\n{6:0.####} 0 0 {7:0.####} 0 0 cm\n/Image_{8} Do\nQ\n",
        cos, sin, -sin, cos,
         orientation.HorizontalFactor * (base.Left + orientation.HorizontalFactor * scaleFactorH * sin),
         orientation.VerticalFactor * (base.Top - orientation.VerticalFactor * scaleFactorH * cos),
        scaleFactorW, scaleFactorH,
        this.ImageElement.PDFKey);

      writeStringToStream(stream, ret.ToString());

      // ImageBounds is only valid after this element has been written.
      fv = this.ImageElement.ImageBounds;
    }
    /// <summary>
    /// Creates an PDFImage object from this Image class 
    /// </summary>
    /// <returns></returns>
    internal PDFImage GetImageElement()
    {
      // The new image object is built from the current source fields, so later changes to
      // Filename, Stream or ThisBitmap do not reach it.
      PDFImage newImage = new PDFImage(null, this.Filename, this.Stream, this.ThisBitmap, null, null, null);
      newImage.InputBitmap = this.ImageFromBitmap;
      newImage.CCITTImageHeight = this.ImageHeight;
      newImage.CCITTImageWidth = this.ImageWidth;
      newImage.TiffSelectFrame = this.MinValue;
      newImage.JPEGQuality = this.Quality;
      newImage.ImageCompression = this.Compression;
      newImage.Interpolate = this.Renderable;

      return newImage;
    }
    #endregion

  }
}
