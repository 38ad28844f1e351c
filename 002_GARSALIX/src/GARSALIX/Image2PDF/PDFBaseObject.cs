using System;
using System.IO;
using System.Text;
using GARSALIX.Image2PDF.Utils;

namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// Base of every object written to a PDF file: its object number, the save session it was
	/// numbered and written in, and the writers that put its text into the file.
	/// </summary>
	public class PDFBaseObject
	{
		internal long		objectID = 0 ;
		// Session numbers start at 1, so 0 means "not yet numbered" and "not yet saved".
		internal int		assignSessionID = 0 ;
		internal int		savedSessionID = 0 ;
		internal int		firstPageID = 0 ;

		internal PDFBaseObject()
		{
		}

		internal long	ObjectID
		{
			get { return objectID ; }
			set { objectID = value ; }
		}

		internal bool	IsSaved( int sessionID )
		{
			return savedSessionID == sessionID ;
		}

		/// <summary>
		/// Records the save session, so the object is written once per Save.
		/// </summary>
		protected internal virtual void	SaveObject( PDFDocument doc , Stream pdfStream )
		{
			savedSessionID = doc.SaveSessionId ;
		}

		/// <summary>
		/// Mode 0 numbers every object, mode 1 only first-page objects, mode 2 only the rest; an
		/// object gets one number per session.
		/// </summary>
		protected internal virtual void	AssignObjectID( int saveSessionID , ref long pdfObjectID , int assignMode )
		{
			if ( ( assignMode == 0 || ( assignMode == 1 ) == IsFirstPageObject( saveSessionID ) ) && assignSessionID != saveSessionID )
			{
				objectID = pdfObjectID ++ ;
				assignSessionID = saveSessionID ;
			}
		}

		protected internal virtual void	AssignObjectToFirstPage( int firstPageID )
		{
			this.firstPageID = firstPageID ;
		}

		internal bool	IsFirstPageObject( int firstPageID )
		{
			return this.firstPageID == firstPageID ;
		}

		/// <summary>
		/// Objects tied to the first page are that page's own; all others count as shared.
		/// </summary>
		internal bool	MatchesFilter( SaveAreaFilter filter )
		{
			return filter == SaveAreaFilter.AllObjects || ( filter == SaveAreaFilter.SharedObjects ) == ( firstPageID == 0 ) ;
		}

		internal virtual void	WriteOperators( Stream stream , ref int offset )
		{
		}

		internal void	WriteObjectToStream( Stream stream , StringBuilder text )
		{
			writeStringToStream( stream , text.ToString() ) ;
		}

		internal void	WriteObjectToStream( Stream stream , string text )
		{
			writeStringToStream( stream , text ) ;
		}

		/// <summary>
		/// Writes one byte per character.
		/// </summary>
		internal void	writeStringToStream( Stream stream , string text )
		{
			byte[] bytes = PDFStreamHelper.ToBytes( text ) ;
			stream.Write( bytes , 0 , bytes.Length ) ;
		}
	}
}
