/// <summary>
/// Direction in which the text will be printed
/// </summary>
internal enum VerticalDirection 
{ 
	TopToBottom ,
	BottomToTop
}; 				

/// <summary>
/// Which dimensions are kept when an image is sized
/// </summary>
internal enum ImageSizeMode 
{ 
	/// <summary>
	/// Only the listed dimensions are kept when an image is sized. KeepNone is the default value of
	/// zero.
	/// </summary>
	KeepNone ,
	KeepWidth ,
	KeepHeight ,
	KeepBoth
}; 				
