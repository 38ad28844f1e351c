/// <summary>
/// The values are explicit, and AssignIfAnyPage is 0, so it is the default for an unset field.
/// </summary>
internal enum PageAssignment 
{
	/// <summary>
	/// Use this enumeration if you want to save the element on 
	/// the primary (first) page
	/// </summary>
	AssignIfPrimaryPage = 1 , 
	/// <summary>
	/// Use this enumeration if you want to save the element on 
	/// a secondary (later) page
	/// </summary>
	AssignIfSecondaryPage = 2 , 
	/// <summary>
	/// Use this enumeration if you want to save the element on 
	/// either the first or a later page
	/// </summary>
	AssignIfAnyPage = 0
} ;
