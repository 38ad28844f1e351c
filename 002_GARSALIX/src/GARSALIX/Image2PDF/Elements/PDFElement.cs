using GARSALIX.Image2PDF;
using GARSALIX.Image2PDF.Contents;

namespace GARSALIX.Image2PDF.Elements
{
  /// <summary>
  /// Base of the elements a page content holds; WriteOperators writes an element's operators.
  /// </summary>
  internal class PDFElement : PDFBaseObject
  {
    private PDFPageContent owner;

    /// <summary>
    /// The page content the element was added to.
    /// </summary>
    internal PDFPageContent Owner
    {
      get
      {
        return owner;
      }
      set
      {
        owner = value;
      }
    }
  }
}
