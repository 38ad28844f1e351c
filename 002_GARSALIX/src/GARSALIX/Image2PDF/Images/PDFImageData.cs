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
        return this.gl;
      }
      set
      {
        this.gl = value;
      }
    }
    /// <summary>
    /// Image height
    /// </summary>
    public int ImageHeight
    {
      get
      {
        return this.gm;
      }
      set
      {
        this.gm = value;
      }
    }
    /// <summary>
    /// Bits per color component
    /// </summary>
    public int BitsPerComponent
    {
      get
      {
        return this.gn;
      }
      set
      {
        this.gn = value;
      }
    }
    /// <summary>
    /// Image filter
    /// </summary>
    public string Filter
    {
      get
      {
        return this.go;
      }
      set
      {
        this.go = value;
      }
    }
    /// <summary>
    /// Image decode array
    /// </summary>
    public string Decode
    {
      get
      {
        return this.gp;
      }
      set
      {
        this.gp = value;
      }
    }
    /// <summary>
    /// Mask indicators for image transparency
    /// </summary>
    public string Mask
    {
      get
      {
        return this.gq;
      }
      set
      {
        this.gq = value;
      }
    }
    /// <summary>
    /// Image color space
    /// </summary>
    public string ColorSpace
    {
      get
      {
        return this.gr;
      }
      set
      {
        this.gr = value;
      }
    }
    /// <summary>
    /// Image decompression parameters
    /// </summary>
    public string DecodeParms
    {
      get
      {
        return this.gs;
      }
      set
      {
        this.gs = value;
      }
    }
    /// <summary>
    /// Describes if image rendering shouold be interpolated for best visual quality
    /// </summary>
    public bool Interpolate
    {
      get
      {
        return this.gt;
      }
      set
      {
        this.gt = value;
      }
    }
    /// <summary>
    /// Is image 1bpp mask?
    /// </summary>
    public bool ImageMask
    {
      get
      {
        return this.gu;
      }
      set
      {
        this.gu = value;
      }
    }
    /// <summary>
    /// Soft mask image
    /// </summary>
    public PDFImageData SoftMask
    {
      get
      {
        return this.gv;
      }
      set
      {
        this.gv = value;
      }
    }
    /// <summary>
    /// Array of bytes containing image
    /// </summary>
    public byte[] ImageBytes
    {
      get
      {
        return this.gw;
      }
      set
      {
        this.gw = value;
      }
    }
    #endregion


    #region Internal Methods
    /// <summary>
    /// Writes the image as a PDF XObject. When a soft mask is present, it is written first under
    /// objID - 1, so the caller must reserve that number for it.
    /// </summary>
    internal void WriteToStream(int objID, int maskID, int smaskID, PDFDocument document, Stream targetStream)
    {
      if (this.gv != null)
      {
        // The soft mask itself is written without a mask or soft mask of its own.
        this.SoftMask.WriteToStream(objID - 1, 0, 0, document, targetStream);
      }

      StringBuilder sbXObject = new StringBuilder(64);
      // /Length is the length of the unencrypted bytes. This assumes EncryptData does not change
      // the length of the data.
      sbXObject.AppendFormat("{0} 0 obj\n<</Type /XObject\n/Subtype /Image\n/Width {1}\n/Height {2}\n/BitsPerComponent {3}\n/Length {4}\n",
        objID, this.gl, this.gm, this.gn, this.gw.Length);

      // Empty strings are the "not set" marker for these optional keys. A null value would throw
      // here, since Length is read directly.
      if (go.Length > 0)
      {
        sbXObject.AppendFormat("/Filter {0}\n", go);
      }
      if (gp.Length > 0)
      {
        sbXObject.AppendFormat("/Decode {0}\n", gp);
      }
      if (gt)
      {
        sbXObject.Append("/Interpolate true\n");
      }
      if (gu)
      {
        sbXObject.Append("/ImageMask true\n");
      }

      if (gs.Length > 0)
      {
        sbXObject.AppendFormat("/DecodeParms {0}\n", gs);
      }
      if (gr.Length > 0)
      {
        sbXObject.AppendFormat("/ColorSpace {0}\n", gr);
      }
      if (gq.Length > 0)
      {
        sbXObject.AppendFormat("/Mask {0}\n", gq);
      }

      // If Mask is a string and maskID is also positive, both /Mask entries are written. The same
      // applies to /SMask when smaskID is positive and a SoftMask object is also set.
      if (maskID > 0)
      {
        sbXObject.AppendFormat("/Mask {0} 0 R\n", maskID);
      }
      if (smaskID > 0)
      {
        sbXObject.AppendFormat("/SMask {0} 0 R\n", smaskID);
      }

      if (this.gv != null)
      {
        sbXObject.AppendFormat("/SMask {0} 0 R\n", objID - 1);
      }

      sbXObject.Append(">>\nstream\n");

      // The data is encrypted using the object number and generation 0, which must match the
      // numbers in the object header above.
      byte[] bytes = PDFStreamHelper.Encrypt(document.SecurityManager, objID, 0, this.gw);

      // The size is measured from the stream position, so targetStream must be seekable or at
      // least report its Position.
      long startPos = targetStream.Position;

      WriteObjectToStream(targetStream, sbXObject);
      targetStream.Write(bytes, 0, bytes.Length);
      WriteObjectToStream(targetStream, "\nendstream\nendobj\n");

      long endPos = targetStream.Position;

      // The recorded size covers the dictionary, the data and the endstream/endobj trailer.
      document.AddCrossReferenceEntry((long)objID, endPos - startPos);
    }
    #endregion

    #region Private Members
    private int gl;
    private int gm;
    private int gn;
    private string go = "";
    private string gp = "";
    private string gq = "";
    private string gr = "";
    private string gs = "";
    private bool gt;
    private bool gu;
    private PDFImageData gv;
    private byte[] gw;
    #endregion

  }
}
