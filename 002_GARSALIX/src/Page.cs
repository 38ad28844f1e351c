/*
 * A single PDF page: its size in points (612 by 792 by default), a content collection, extra
 * images and a GUID key. It has two save paths. The WriteObject path numbers the page and its
 * resource dictionary from a running counter, and computes the parent reference by arithmetic. The
 * newer path calls AssignObjectIDs first, then Save, which writes the page dictionary, resource
 * dictionary, filtered images and content streams, each with its own cross-reference entry. The
 * numbers stored by AssignObjectIDs are read by Save, so that order is required.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using System.Globalization;
using GARSALIX.Image2PDF.Contents;
using GARSALIX.Image2PDF;

internal class Page:PDFObject
{
	#region Fields and constructors

	/// <summary>
	/// A fresh GUID string per instance, so it identifies the page independently of its position in
	/// the collection.
	/// </summary>
	protected				string					uniqueKey ;
	// collection of XObjects associated with this page
	protected				ArrayList			imageList;
	// id of resource dictionary on page
	protected				int					resourceObjectNumber;
	protected				int					pageNumber;
	// zero based index of page in pages collection
	private					int					zeroBasedIndex ;

	protected				long				contentOffset = 0;
	/// <summary>
	/// Offset at which WriteObject began the resource dictionary; WriteCrossReferenceEntry writes
	/// it as the second entry for this page.
	/// </summary>
	protected 				long				resourceOffset = 0;
	/// <summary>
	/// WriteObject reads SecurityManager and Pages from the owner, so it must be set before that
	/// path is used; Release clears it.
	/// </summary>
	protected				PDFDocument			owner = null;
	
	protected				PageContentCollection	contentCollection;

	protected				float				pageWidth = 612 ;
	protected				float				pageHeight = 792 ;

	// Constructor
	public	Page()
	{
		contentOffset = 0 ;
		resourceOffset = 0 ;
		owner = null ;
		pageWidth = 612 ;
		pageHeight = 792 ;

		contentCollection = new PageContentCollection( this ) ;
		imageList = new ArrayList() ;
		uniqueKey = Guid.NewGuid().ToString() ;
	}		

	#endregion

	internal	string				UniqueKey
	{
		get
		{
			return uniqueKey ;
		}
	}

	internal	ArrayList	Images
	{
		get
		{
			return imageList ;
		}
	}

	internal	int					ZeroBasedIndex
	{
		get
		{
			return zeroBasedIndex ;
		}
		set
		{
			zeroBasedIndex = value ;
		}
	}

	
	public	PDFDocument		Owner
	{
		get
		{
			return owner ;
		}
		internal set
		{
			owner = value ;
		}
	}
	

	public 		PageContentCollection	Contents
	{
		get
		{
			return contentCollection ;
		}
	}

	public		float				Width
	{
		get
		{
			return pageWidth ;
		}
		set
		{
			pageWidth = value ;
		}
	}

	public		float				Height
	{
		get
		{
			return pageHeight ;
		}
		set
		{
			pageHeight = value ;
		}
	}


	/// <summary>
	/// After Release, contentCollection and imageList are null, so any later save, content or image
	/// call on this page fails.
	/// </summary>
	internal virtual void	Release()
	{			
		owner = null ;

		contentCollection.ReleaseElements() ;
		contentCollection = null ;

		imageList.Clear() ;
		imageList = null ;
	}
							
	#region New Save Procedure		

	/// <summary>
	/// The base call gives this page the current number and increments it; the remaining value
	/// becomes the resource dictionary's number and is incremented at the end, so each page
	/// consumes two numbers.
	/// </summary>
	internal override		void	WriteObject( Stream writer, ref int nObjectNumber )
	{
		base.WriteObject( writer , ref nObjectNumber )  ;
		
		StringBuilder	strBld = new StringBuilder( 128 ) ;
		int	nInc = ( owner.SecurityManager == null ) ? 0 : 1 ;
		// Assumes every later page also takes two numbers. For example, with 3 pages, this one at
		// index 0, page ID 10 and no security manager: 11 + 2*(3-0-1) + 1 + 0 = 16. Resource 11
		// and the later pages' pairs 12 to 15 come before it, so the parent is the first number
		// after them. A security manager shifts it by one more.
		int	nParentRef = nObjectNumber + 2 * ( owner.Pages.Count - owner.Pages.IndexOfPage( this ) - 1 ) + 1 + nInc ;
		// InvariantCulture keeps a dot as the decimal separator; this path always prints three
		// decimals, such as 612.000.
		strBld.AppendFormat( CultureInfo.InvariantCulture , "{0} 0 obj\n<<\n/Type /Page\n/Parent {1} 0 R\n/Resources {2} 0 R\n/MediaBox [0 0 {3:0.000} {4:0.000}]\n/CropBox [0 0 {3:0.000} {4:0.000}]\n/Contents [{5}]\n" ,	ObjectID , nParentRef , nObjectNumber , Width , Height , contentCollection.ContentReferences ) ;
		strBld.Append( ">>\nendobj\n" ) ;

		writeStringToStream( writer , strBld.ToString() ) ;


		strBld = new StringBuilder( 128 ) ;

		string	sResourceDictionary = BuildResourceDictionary() ;

		resourceObjectNumber = nObjectNumber ;
		strBld.AppendFormat( "{0} 0 obj\n<<\n/ProcSet [/PDF /Text /ImageC /ImageB /ImageI]\n{1}>>\nendobj\n" , resourceObjectNumber , sResourceDictionary ) ;

		// The offset is captured just before the resource object so its cross-reference line
		// points at its first byte.
		resourceOffset = writer.Position ;
		writeStringToStream( writer , strBld.ToString() ) ;
		nObjectNumber = nObjectNumber + 1 ; 
	}

	/// <summary>
	/// Produces an /XObject dictionary from the content collection's images, followed by imageList
	/// entries named /Image_ plus their PDFKey. With no images it yields "/XObject &lt;&lt;
	/// &gt;&gt;" and a newline. Every imageList element must be a PDFImage, or the cast throws.
	/// </summary>
	protected virtual string	BuildResourceDictionary()
	{
		StringBuilder		sb = new StringBuilder( "" ) ;
		sb.Append( "/XObject << " ) ;
		if ( contentCollection.ImageCount != 0 )
		{
			sb.Append( contentCollection.GetImageResources() ) ;
		}
		if ( imageList.Count > 0 )
		{
			for ( int x = 0 ; x < imageList.Count ; x ++ )
			{
				PDFImage	img = ( PDFImage )imageList[ x ] ;

				sb.AppendFormat( "/Image_{0} {1} 0 R\n" , img.PDFKey , img.ObjectID ) ;
			}
		}
		sb.Append( ">>\n" ) ;

		return sb.ToString() ;
	}

	/// <summary>
	/// Two lines are written in the same order WriteObject created the objects: the base line for
	/// the page at StreamOffset, then the resource dictionary at resourceOffset. Each line is a
	/// ten-digit offset, generation 00000 and the in-use flag n.
	/// </summary>
	internal override		void	WriteCrossReferenceEntry( Stream writer )
	{
		string str = resourceOffset.ToString( "0000000000" ) + " 00000 n \n" ;

		base.WriteCrossReferenceEntry( writer ) ;

		writeStringToStream( writer , str ) ;
	}

	/// <summary>
	/// Tags the page, then its images, then its contents with the same container ID.
	/// </summary>
	protected internal			void	AssignToFirstPage( int nObjectContainerID )
	{
		base.AssignObjectToFirstPage( nObjectContainerID ) ;

		AssignImagesToFirstPage( nObjectContainerID ) ;

		AssignContentsToFirstPage( nObjectContainerID ) ;
	}

	internal virtual		void	AssignContentsToFirstPage( int nObjectContainerID )
	{
		contentCollection.AssignToFirstPage( nObjectContainerID ) ;
	}

	internal virtual	void	AssignImagesToFirstPage( int nObjectContainerID )
	{
		for ( int x = 0 ; x < contentCollection.ImageObjects.Count ; x ++ )
		{
			( contentCollection.ImageObjects[ x ] as PDFImage ).AssignObjectToFirstPage( nObjectContainerID ) ;
		}
	}

	/// <summary>
	/// The number left after the base assignment becomes the resource dictionary's, then filtered
	/// images and content objects take the following numbers. For example, if the base leaves 21,
	/// the resources are 21 and the first matching image gets 22.
	/// </summary>
	internal			void	AssignObjectIDs( int nObjectContainerID , ref long nObjectNumber , int type , SaveAreaFilter filter )
	{
		base.AssignObjectID( nObjectContainerID , ref nObjectNumber , type ) ;

		resourceObjectNumber = ( int )nObjectNumber ;
		nObjectNumber ++ ;

		AssignImageObjectIDs( nObjectContainerID , ref nObjectNumber , type , filter ) ;

		AssignContentObjectIDs( nObjectContainerID , ref nObjectNumber , type ) ;
	}

	internal virtual void	AssignImageObjectIDs( int nObjectContainerID , ref long nObjectNumber , int type , SaveAreaFilter filter )
	{
		for ( int x = 0 ; x < contentCollection.ImageObjects.Count ; x ++ )
		{
			PDFImage	img = contentCollection.ImageObjects[ x ] as PDFImage ;

			// SaveImages must receive the same filter, so that every image it writes has been
			// given an ID here.
			if ( img.MatchesFilter( filter ) )
			{
				img.AssignObjectID( nObjectContainerID , ref nObjectNumber , type ) ;
			}
		}
	}

	protected internal virtual		void	AssignContentObjectIDs( int nObjectContainerID , ref long nObjectNumber , int type )
	{
		contentCollection.AssignObjectIDs( nObjectContainerID , ref nObjectNumber , type ) ;
	}

	/// <summary>
	/// The session guard stops a page shared by several save passes from being written twice within
	/// one session.
	/// </summary>
	internal	void			Save( PDFDocument doc , Stream writer, SaveAreaFilter filter )
	{
		if ( IsSaved( doc.SaveSessionId ) )
			return ;

		base.SaveObject( doc , writer ) ;

		SavePageDictionary( doc , writer ) ;
		SaveResourceDictionary( doc , writer ) ;
		SaveImages( doc , writer , filter ) ;
		SaveContents( doc , writer ) ;
	}

	protected internal virtual	void	SavePageDictionary( PDFDocument doc , Stream writer )
	{
		StringBuilder		sb = new StringBuilder( 128 ) ;
		string				contentReferences = GetContentReferences() ;

		// Parent here is the pages collection's own ID, not a computed number. The format "0.####"
		// prints up to four decimals, so 595.5 gives 595.5 and 612 gives 612.
		sb.AppendFormat( CultureInfo.InvariantCulture , "{0} 0 obj\n<<\n/Type /Page\n/Parent {1} 0 R\n/Resources {2} 0 R\n/MediaBox [0 0 {3:0.####} {4:0.####}]\n/CropBox [0 0 {3:0.####} {4:0.####}]\n/Contents [{5}]\n" , 
						objectID , 
						doc.Pages.ObjectID , 
						resourceObjectNumber , 
						Width , 
						Height , 
						contentReferences) ;
		sb.Append( ">>\nendobj\n");			

		// The positions bracket only this object, giving its byte count for
		// AddCrossReferenceEntry.
		long	nPos1 = writer.Position ;

		WriteObjectToStream( writer , sb ) ;

		long	nPos2 = writer.Position ;

		doc.AddCrossReferenceEntry( objectID , nPos2 - nPos1 ) ;
	}

	protected internal virtual	void	SaveResourceDictionary( PDFDocument doc , Stream writer )
	{
		StringBuilder	sb = new StringBuilder( 128 ) ;
		string			sResourceDictionary = BuildResourceDictionary() ;

		// resourceObjectNumber comes from AssignObjectIDs and must be set before this runs.
		sb.AppendFormat( "{0} 0 obj\n<<\n/ProcSet [/PDF /Text /ImageC /ImageB /ImageI]\n{1}>>\nendobj\n" , resourceObjectNumber , sResourceDictionary ) ;		

		long	nPos1 = writer.Position ;

		WriteObjectToStream( writer , sb ) ;

		long	nPos2 = writer.Position ;

		doc.AddCrossReferenceEntry( resourceObjectNumber , nPos2 - nPos1 ) ;
	}

	internal virtual	void	SaveImages( PDFDocument doc , Stream writer , SaveAreaFilter filter )
	{
		for ( int x = 0 ; x < contentCollection.ImageObjects.Count ; x ++ )
		{
			PDFImage	img = contentCollection.ImageObjects[ x ] as PDFImage ;
			if ( img.MatchesFilter( filter ) )
			{
				img.SaveObject( doc , writer ) ;
			}
		}
	}

	protected internal virtual	void	SaveContents( PDFDocument doc , Stream writer )
	{
		contentCollection.Save( doc , writer ) ;
	}

	/// <summary>
	/// If finishing the content leaves no streams, a zero-length stream is added, so that the page
	/// always has at least one content stream to list.
	/// </summary>
	protected internal virtual	void	PrepareContents()
	{
		contentCollection.FinishContent() ;

		if ( contentCollection.Streams.Count == 0 ) 
		{
			PDFStreamObject	sharedStream = new PDFStreamObject() ;

			sharedStream.Data = new byte[ 0 ] ;
			contentCollection.Streams.Add( sharedStream ) ;			
		}
	}

	protected internal virtual	string	GetContentReferences()
	{
		return contentCollection.GetContentReferences() ;
	}
	
	#endregion		
}
