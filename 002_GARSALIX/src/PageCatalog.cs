/*
 * The /Type /Pages node of a PDF. It owns the PagesCollection and writes a /Kids array holding a
 * reference to each page, plus /Count. WriteObject ends lines with carriage returns; SaveObject
 * ends them with line feeds, writes once per save session, and records its byte count as a
 * cross-reference entry.
 */
using System;
using GARSALIX.Image2PDF;

internal sealed class PageCatalog : PDFObject
{
	private	PageEnumerator				m_kids ;
	private PagesCollection	m_pagesCollection ;

	internal PageCatalog( PDFDocument owner ) : base()
	{
		m_pagesCollection = new PagesCollection( owner ) ;
		m_kids = new PageEnumerator() ;
	}

	public PagesCollection		Pages
	{
		get
		{
			return m_pagesCollection ;
		}
	}

	/// <summary>
	/// Entries stored here are not read by Kids(), which lists only Pages.
	/// </summary>
	public void					AddKid( PageCatalog catalog )
	{
		m_kids.Add( catalog ) ;
	}

	public void					InsertPage( int nIndex , Page pdfPage )
	{
		m_pagesCollection.InsertPageAt( nIndex , pdfPage ) ;
	}

	internal override void WriteObject( System.IO.Stream writer , ref int nObjectNumber )
	{
		base.WriteObject( writer , ref nObjectNumber ) ;

		string str = ObjectID.ToString() + " 0 obj\r<<\r/Type /Pages\r/Kids [" + Kids() +
					 "]\r/Count " + this.Pages.Count.ToString() + "\r>>\r" +
					 "endobj\r" ;
		writeStringToStream( writer , str ) ;
	}

	/// <summary>
	/// Each page adds "ID 0 R ". A line break follows indices 10, 20 and so on, so the first line
	/// holds 11 references and later lines hold 10.
	/// </summary>
	private string	Kids()
	{			
		System.Text.StringBuilder	strBld = new System.Text.StringBuilder( 512 ) ;

		for ( int x = 0 ; x < this.Pages.Count ; x ++ )
		{
			strBld.AppendFormat( "{0} 0 R " , this.Pages[x].ObjectID ) ;

			if ( x != 0 && x % 10 == 0 )
				strBld.Append( "\n" ) ;
		}
		return strBld.ToString() ;
	}

	protected internal override void SaveObject(PDFDocument doc, System.IO.Stream pdfStream) 
	{
		if ( IsSaved( doc.SaveSessionId ) )
			return ;			

		// The base call runs before the string is built, so objectID is already set for both the
		// header and the cross-reference entry.
		base.SaveObject ( doc , pdfStream );

		System.Text.StringBuilder sb = new System.Text.StringBuilder(); 
		
		sb.AppendFormat("{0} 0 obj\n<<\n/Type /Pages\n/Kids [{1}]\n/Count {2}\n>>\nendobj\n" ,
			objectID , Kids() , this.Pages.Count) ;

		// Get the stream position and save it 
		long nPos1 = pdfStream.Position ;			 

		WriteObjectToStream(pdfStream , sb); 

		long nPos2 = pdfStream.Position ; 			 
		// calculate the length of the data written 
		doc.AddCrossReferenceEntry( objectID , nPos2 - nPos1 ) ;
	}
}
