/// <summary>
/// Direction in which to write horizontal lines
/// </summary>
internal enum HorizontalDirection 
{ 
	/// <summary>
	/// LeftToRight is the default value of zero.
	/// </summary>
	LeftToRight, 
	RightToLeft 
} ;
