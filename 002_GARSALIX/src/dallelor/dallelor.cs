using GARSALIX.Image2PDF;

namespace dallelor
{
  /// <summary>
  /// The spacing around an image cell; it is assigned to the first page with its element.
  /// </summary>
  internal class dallelor : PDFObject
  {
  }
}
