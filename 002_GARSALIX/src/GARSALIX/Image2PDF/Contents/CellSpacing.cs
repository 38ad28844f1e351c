using GARSALIX.Image2PDF;

namespace GARSALIX.Image2PDF.Contents
{
  /// <summary>
  /// The spacing around an image cell; it is assigned to the first page with its element.
  /// </summary>
  internal class CellSpacing : PDFObject
  {
  }
}
