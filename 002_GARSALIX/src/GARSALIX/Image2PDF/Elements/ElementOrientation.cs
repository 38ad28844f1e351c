namespace GARSALIX.Image2PDF.Elements
{
  /// <summary>
  /// The directions of an element's axes; a factor of -1 flips that axis against PDF's
  /// left-to-right, bottom-to-top space.
  /// </summary>
  internal class ElementOrientation
  {
    internal HorizontalDirection Horizontal = HorizontalDirection.LeftToRight;
    internal VerticalDirection Vertical = VerticalDirection.TopToBottom;

    internal float HorizontalFactor
    {
      get { return Horizontal == HorizontalDirection.LeftToRight ? 1f : -1f; }
    }

    internal float VerticalFactor
    {
      get { return Vertical == VerticalDirection.TopToBottom ? -1f : 1f; }
    }
  }
}
