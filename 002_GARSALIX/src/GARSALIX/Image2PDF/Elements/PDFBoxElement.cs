using System.IO;

namespace GARSALIX.Image2PDF.Elements
{
  /// <summary>
  /// An element placed in a box: Left and Top are measured from the page's top left corner,
  /// downward, which orientation turns into PDF's upward axis.
  /// </summary>
  internal class PDFBoxElement : PDFElement
  {
    private float left, top, width, height;
    protected ElementOrientation orientation = new ElementOrientation();

    public PDFBoxElement()
    {
    }

    public PDFBoxElement(float left, float top, float width, float height)
    {
      this.left = left;
      this.top = top;
      this.width = width;
      this.height = height;
    }

    public float Left
    {
      get { return left; }
      set { left = value; }
    }

    public float Top
    {
      get { return top; }
      set { top = value; }
    }

    public float Width
    {
      get { return width; }
      set { width = value; }
    }

    public float Height
    {
      get { return height; }
      set { height = value; }
    }

    internal override void WriteOperators(Stream stream, ref int offset)
    {
      writeInternalBytes(stream, ref offset);
    }

    internal virtual void writeInternalBytes(Stream stream, ref int mcid)
    {
    }
  }
}
