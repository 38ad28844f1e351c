/*
 * Holds the dictionary values and encoded bytes of one PDF image XObject, and WriteToStream writes
 * them out as a single indirect object. If a soft mask is attached, it is written first under the
 * object number just below this one, and this image then points to it through /SMask. Each string
 * entry is written only when it is non-empty. The image bytes go through the document's security
 * manager before they are written. The number of bytes the object takes up is then passed to the
 * document's cross-reference table.
 */
using System;
using System.IO;
using System.Text;
using GARSALIX.Image2PDF;
using GARSALIX.Image2PDF.Utils;

namespace GARSALIX.Image2PDF.Images
{
  internal class PDFImageData :  PDFBaseObject
  {
    #region Public Properties
    /// <summary>
    /// Image width
    /// </summary>
    public int ImageWidth
    {
      get
      {
        return this.imageWidth;
      }
      set
      {
        this.imageWidth = value;
      }
    }
    /// <summary>
    /// Image height
    /// </summary>
    public int ImageHeight
    {
      get
      {
        return this.imageHeight;
      }
      set
      {
        this.imageHeight = value;
      }
    }
    /// <summary>
    /// Bits per color component
    /// </summary>
    public int BitsPerComponent
    {
      get
      {
        return this.bitsPerComponent;
      }
      set
      {
        this.bitsPerComponent = value;
      }
    }
    /// <summary>
    /// Image filter
    /// </summary>
    public string Filter
    {
      get
      {
        return this.filter;
      }
      set
      {
        this.filter = value;
      }
    }
    /// <summary>
    /// Image decode array
    /// </summary>
    public string Decode
    {
      get
      {
        return this.decode;
      }
      set
      {
        this.decode = value;
      }
    }
    /// <summary>
    /// Mask indicators for image transparency
    /// </summary>
    public string Mask
    {
      get
      {
        return this.mask;
      }
      set
      {
        this.mask = value;
      }
    }
    /// <summary>
    /// Image color space
    /// </summary>
    public string ColorSpace
    {
      get
      {
        return this.colorSpace;
      }
      set
      {
        this.colorSpace = value;
      }
    }
    /// <summary>
    /// Image decompression parameters
    /// </summary>
    public string DecodeParms
    {
      get
      {
        return this.decodeParms;
      }
      set
      {
        this.decodeParms = value;
      }
    }
    /// <summary>
    /// Describes if image rendering shouold be interpolated for best visual quality
    /// </summary>
    public bool Interpolate
    {
      get
      {
        return this.interpolate;
      }
      set
      {
        this.interpolate = value;
      }
    }
    /// <summary>
    /// Is image 1bpp mask?
    /// </summary>
    public bool ImageMask
    {
      get
      {
        return this.imageMask;
      }
      set
      {
        this.imageMask = value;
      }
    }
    /// <summary>
    /// Soft mask image
    /// </summary>
    public PDFImageData SoftMask
    {
      get
      {
        return this.softMask;
      }
      set
      {
        this.softMask = value;
      }
    }
    /// <summary>
    /// Array of bytes containing image
    /// </summary>
    public byte[] ImageBytes
    {
      get
      {
        return this.imageBytes;
      }
      set
      {
        this.imageBytes = value;
      }
    }
    #endregion


    #region Internal Methods
    /// <summary>
    /// ImageBytes must be set before this is called, and no string property may be null, because
    /// this method reads their Length. The caller must leave objID - 1 free for the soft mask
    /// whenever one is attached.
    /// </summary>
    internal void WriteToStream(int objID, int maskID, int smaskID, PDFDocument document, Stream targetStream)
    {
      if (this.softMask != null)
      {
        // The soft mask is written with no mask references of its own. For example, objID 12 puts
        // the soft mask at object 11. If the soft mask has its own soft mask, that one lands at
        // 10.
        this.SoftMask.WriteToStream(objID - 1, 0, 0, document, targetStream);
      }

      StringBuilder sbXObject = new StringBuilder(64);
      sbXObject.AppendFormat("{0} 0 obj\n<</Type /XObject\n/Subtype /Image\n/Width {1}\n/Height {2}\n/BitsPerComponent {3}\n/Length {4}\n",
        objID, this.imageWidth, this.imageHeight, this.bitsPerComponent, this.imageBytes.Length);

      if (filter.Length > 0)
      {
        sbXObject.AppendFormat("/Filter {0}\n", filter);
      }
      if (decode.Length > 0)
      {
        sbXObject.AppendFormat("/Decode {0}\n", decode);
      }
      if (interpolate)
      {
        sbXObject.Append("/Interpolate true\n");
      }
      if (imageMask)
      {
        sbXObject.Append("/ImageMask true\n");
      }

      if (decodeParms.Length > 0)
      {
        sbXObject.AppendFormat("/DecodeParms {0}\n", decodeParms);
      }
      if (colorSpace.Length > 0)
      {
        sbXObject.AppendFormat("/ColorSpace {0}\n", colorSpace);
      }
      if (mask.Length > 0)
      {
        sbXObject.AppendFormat("/Mask {0}\n", mask);
      }

      // A maskID or smaskID of zero or less means there is no such reference, so nothing is added.
      if (maskID > 0)
      {
        sbXObject.AppendFormat("/Mask {0} 0 R\n", maskID);
      }
      if (smaskID > 0)
      {
        sbXObject.AppendFormat("/SMask {0} 0 R\n", smaskID);
      }

      // This reference matches the object number the soft mask was written under at the top of
      // this method.
      if (this.softMask != null)
      {
        sbXObject.AppendFormat("/SMask {0} 0 R\n", objID - 1);
      }

      sbXObject.Append(">>\nstream\n");

      // Encryption is keyed by this object's number and generation 0, so the object number used
      // here must match the one in the header.
      byte[] bytes = PDFStreamHelper.Encrypt(document.SecurityManager, objID, 0, this.imageBytes);

      // The start position is taken before the header is written, so the measured span covers
      // everything from "obj" through "endobj".
      long startPos = targetStream.Position;

      WriteObjectToStream(targetStream, sbXObject);
      targetStream.Write(bytes, 0, bytes.Length);
      WriteObjectToStream(targetStream, "\nendstream\nendobj\n");

      long endPos = targetStream.Position;

      // This passes the number of bytes written for the object, not where it starts. For example,
      // if the object runs from position 100 to 1100, the value passed is 1000.
      document.AddCrossReferenceEntry(objID, endPos - startPos);
    }
    #endregion

    #region Private Members
    private int imageWidth;
    private int imageHeight;
    private int bitsPerComponent;
    /// <summary>
    /// The string fields default to empty, so their dictionary entries are left out until a value
    /// is assigned.
    /// </summary>
    private string filter = "";
    private string decode = "";
    private string mask = "";
    private string colorSpace = "";
    private string decodeParms = "";
    private bool interpolate;
    private bool imageMask;
    private PDFImageData softMask;
    private byte[] imageBytes;
    #endregion

  }
}
