using GARSALIX.Image2PDF;

namespace pdf4net_symbol06
{
  /// <summary>
  /// Base of the elements a page content holds; pdf4net_symbol02 writes an element's operators.
  /// </summary>
  internal class pdf4net_symbol00 : PDFBaseObject
  {
    private global::dallelor.PDFPageContent owner;

    /// <summary>
    /// The page content the element was added to.
    /// </summary>
    internal global::dallelor.PDFPageContent Owner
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
