/*
 * Exception for PDF conversion failures; only code in this assembly can construct it.
 */
using System;

namespace GARSALIX.Image2PDF
{
	public class PDFException : System.ApplicationException 
	{
		internal PDFException (string message) : base (message)
		{}

		/// <summary>
		/// Keeps the underlying cause available as InnerException.
		/// </summary>
		internal PDFException (string message, Exception innerException) : base (message, innerException)
		{}
	}
}
