/*
 * The ordered page list of a document, which also acts as its own enumerator. Add, Insert and the
 * page-creation calls go through the owning PDFDocument, while removals edit the list directly.
 * Each removal lowers the document's ObjectCount by three per page. The Write methods walk the
 * pages in order, pass one running object number through them, and report progress to the document
 * after each page.
 */
using System;
using System.Collections;
using System.IO;
using GARSALIX.Image2PDF;

internal sealed class PagesCollection : PDFObject, IEnumerable, IEnumerator
{
	#region Fields and Constructors

	private PDFDocument	m_parentDocument ;
	/// <summary>
	/// A single cursor shared by every enumeration; -1 means before the first page.
	/// </summary>
	private int m_iterator = -1 ;
	private	System.Collections.ArrayList		m_arList ;

	internal	PagesCollection( PDFDocument owner ) : base()
	{
		m_arList		= new System.Collections.ArrayList() ;
		m_parentDocument = owner ;
	}

	#endregion
	
	#region Properties
	public int			Count
	{
		get
		{
			return m_arList.Count ;
		}
	}

	/// <summary>
	/// Both accessors throw ArgumentOutOfRangeException outside 0 to Count-1, rather than returning
	/// null.
	/// </summary>
	public Page		this[ int i ]
	{
		get
		{
			if ( i < 0 || i >= m_arList.Count )
				throw new System.ArgumentOutOfRangeException( "Index" , i , "The index for the page you are trying to access is out of range." ) ;				

			return ( Page )m_arList[ i ] ;
		}
		set
		{
			if ( i < 0 || i >= m_arList.Count )
				throw new System.ArgumentOutOfRangeException( "Index" , i , "The index for the page you are trying to access is out of range." ) ;				

			m_arList[ i ] = value ;
		}
	}
	#endregion

	#region Collection methods and properties for iterating
	public object Current
	{
		get
		{
			return m_arList[m_iterator] ;
		}
	}

	/// <summary>
	/// With two pages the cursor goes -1, 0, 1 (true each time), then 2, which resets it to -1 and
	/// returns false. A completed loop therefore leaves the collection ready for the next one.
	/// </summary>
	public bool MoveNext()
	{
		m_iterator ++ ;
		if ( m_iterator >= m_arList.Count )
		{
			Reset();
			return false ;
		}
		return true ;
	}

	public void Reset()
	{
		m_iterator = -1 ;
	}

	// Implementation of IEnumerable
	public IEnumerator GetEnumerator()
	{
		// No Reset here: a loop left early keeps its cursor, and the next foreach resumes from
		// that point. Nested loops share the same cursor.
		return this ;
	}
	#endregion

	/// <summary>
	/// Inserts directly, without going through the document or changing ObjectCount.
	/// </summary>
	internal void		InsertPageAt( int nIndex , Page pdfPage )
	{
		m_arList.Insert( nIndex , pdfPage ) ;
	}

	/// <summary>
	/// Adds a page through the owning document.
	/// </summary>
	/// <param name="pdfPage">A page object to be added</param>
	public void		Add( Page pdfPage )
	{
		m_parentDocument.AddPage( pdfPage ) ;
	}

	public				Page	 CreateNewPage()
	{
		return m_parentDocument.CreatePage() ;
	}

	public				void		Insert( int nIndex , Page pdfPage )
	{
		m_parentDocument.InsertPage( nIndex , pdfPage ) ;
	}

	public				Page	InsertNewPage( int nIndex )
	{
		return m_parentDocument.InsertNewPage( nIndex ) ;
	}

	/// <summary>
	/// Using Remove you can remove the first instance of the page you specify.
	/// </summary>
	/// <param name="pdfPage">A page object to be removed</param>
	/// 
	public				bool		RemovePage( Page pdfPage )
	{
		// ArrayList.Remove removes only the first occurrence, and ObjectCount changes only when
		// the page was found.
		if ( m_arList.IndexOf( pdfPage ) != -1 )
		{
			m_arList.Remove( pdfPage ) ;
			m_parentDocument.ObjectCount = m_parentDocument.ObjectCount - 3 ;
			return true ;
		}

		return false ;
	}

	public				void		RemovePageAt( int nIndex )
	{
		// ArrayList.RemoveAt throws for an invalid index before ObjectCount is touched.
		m_arList.RemoveAt( nIndex ) ;
		m_parentDocument.ObjectCount = m_parentDocument.ObjectCount - 3 ;
	}		

	/// <summary>
	/// Removes and releases all pages of the collection.
	/// </summary>
	/// 
	public void		ClearPages()
	{			
		// The count is adjusted once, using the page count before any page is released.
		m_parentDocument.ObjectCount = m_parentDocument.ObjectCount - 3 * m_arList.Count ;		
		
		for ( int i = 0 ; i < Count ; i ++ )
		{
			Page p = this[ i ] ;

			// Each page drops its owner, contents and images before its slot is cleared.
			p.Release() ;
			m_arList[ i ] = null ;
		}
		m_arList.Clear() ;			
	}
	
	/// <summary>
	/// Return the index of the page, -1 if not found
	/// </summary>
	/// <param name="pdfPage"></param>
	/// <returns></returns>
	public				int		IndexOfPage( Page pdfPage  )
	{
		return m_arList.IndexOf( pdfPage ) ;
	}

	internal			void	WritePages( ref float nDelta , Stream outStream , ref int objCount )
	{
		for ( int i = 0 ; i < m_arList.Count ; i ++ )
		{
			Page pdfPage = ( Page )m_arList[ i ] ;		

			pdfPage.WriteObject( outStream , ref objCount ) ;

			m_parentDocument.UpdateProgress( ref nDelta ) ;
		}
	}	

	internal void WritePageContents( ref float nDelta , Stream outStream , ref int objCount )
	{
		// The difference between the starting and final objCount is added to ObjectCount. For
		// example, if objCount moves from 20 to 26, ObjectCount grows by 6.
		int		nStart = objCount ;
		
		for ( int i = 0 ; i < m_arList.Count ; i ++ )
		{
			Page pdfPage = ( Page )m_arList[ i ] ;		
			pdfPage.Contents.WriteObject( outStream , ref objCount ) ;

			m_parentDocument.UpdateProgress( ref nDelta ) ;
		}

		m_parentDocument.ObjectCount = m_parentDocument.ObjectCount + objCount - nStart ;
	}

	/// <summary>
	/// One call per page in list order; each Page writes two lines, one for the page and one for
	/// its resource dictionary.
	/// </summary>
	internal void WriteCrossReferenceEntries( Stream pdfStream )
	{
		for ( int i = 0 ; i < m_arList.Count ; i ++ )
		{			
			Page pdfPage = ( Page )m_arList[ i ] ;
			pdfPage.WriteCrossReferenceEntry( pdfStream ) ;
		}
	}

	internal void WriteContentCrossReferenceEntries( Stream pdfStream )
	{
		for ( int i = 0 ; i < m_arList.Count ; i ++ )
		{			
			Page pdfPage = ( Page )m_arList[ i ] ;
			pdfPage.Contents.WriteCrossReferenceEntries( pdfStream ) ;
		}
	}
}
