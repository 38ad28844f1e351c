using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using GARSALIX.Image2PDF.Contents;
using GARSALIX.Image2PDF.Elements;
using GARSALIX.Image2PDF.Security;

namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// A PDF document made of image pages. Save numbers every object, writes them with the
	/// catalog, the information dictionary, the viewer preferences and, when a security manager
	/// is set, the encryption dictionary, then the cross-reference table and the trailer.
	/// </summary>
	public class PDFDocument : IDisposable
	{
		private static int					lastSaveSessionId = 0 ;
		private int							saveSessionId = 0 ;
		private PageCatalog					pageCatalog ;
		private PDFDocumentInformation		documentInformation ;
		private PDFViewerPreferences		viewerPreferences = new PDFViewerPreferences() ;
		private PDFSecurityManager			securityManager = null ;
		private ArrayList					images = new ArrayList() ;
		private int							objectCount = 0 ;
		private ColorFormat					grayscaleOutput = ColorFormat.RGB ;
		// Content streams longer than 16 bytes are deflated when this is set.
		internal bool						CompressContent = true ;
		private Stream						saveStream = null ;
		private long[]						objectOffsets = null ;
		private float						progress = 0f ;

		/// <summary>
		/// Raised while saving, with the percentage of pages written.
		/// </summary>
		public event EventHandler<SaveProgressEventArgs>	SaveProgress ;

		public PDFDocument()
		{
			pageCatalog = new PageCatalog( this ) ;
			documentInformation = new PDFDocumentInformation( this ) ;
		}

		/// <summary>
		/// Makes one PageWidth x PageHeight page per frame, each filled by the whole image: the
		/// frames StartFrame..EndFrame, or ActiveFrame while both are -1. The caller keeps
		/// ownership of the bitmap.
		/// </summary>
		public static PDFDocument CreateFromImage( Bitmap bitmap , ImageConversionOptions options )
		{
			PDFDocument document = new PDFDocument() ;
			FrameDimension dimension = new FrameDimension( bitmap.FrameDimensionsList[ 0 ] ) ;
			int frameCount = bitmap.GetFrameCount( dimension ) ;
			int startFrame = options.ActiveFrame , endFrame = options.ActiveFrame ;
			if ( options.StartFrame != -1 || options.EndFrame != -1 )
			{
				startFrame = Math.Max( options.StartFrame , 0 ) ;
				endFrame = ( options.EndFrame == -1 ) ? frameCount - 1 : Math.Min( options.EndFrame , frameCount - 1 ) ;
			}
			for ( int frame = startFrame ; frame <= endFrame ; frame ++ )
			{
				if ( frameCount > 1 )
					bitmap.SelectActiveFrame( dimension , frame ) ;

				Page page = document.CreatePage() ;
				page.Width = options.PageWidth ;
				page.Height = options.PageHeight ;

				PDFImageElement element = new PDFImageElement( bitmap ) ;
				element.Width = options.PageWidth ;
				element.Height = options.PageHeight ;
				element.Frame = frame ;
				element.Quality = options.ImageQuality ;
				element.Compression = options.Compression ;
				element.Renderable = options.Interpolate ;
				page.Contents.AddElement( element ) ;

				element.ImageObject.CreateImageMask = options.UseEmbeddedAlphaChannel ;
				element.ImageObject.InvertCCITTImage = options.InvertedCMYK ;
			}
			return document ;
		}

		public PDFDocumentInformation	DocumentInformation
		{
			get { return documentInformation ; }
		}

		public PDFViewerPreferences		ViewerPreferences
		{
			get { return viewerPreferences ; }
		}

		/// <summary>
		/// When set, Save encrypts the document with it.
		/// </summary>
		public PDFSecurityManager		SecurityManager
		{
			get { return securityManager ; }
			set { securityManager = value ; }
		}

		internal PagesCollection		Pages
		{
			get { return pageCatalog.Pages ; }
		}

		internal ArrayList				Images
		{
			get { return images ; }
		}

		/// <summary>
		/// A new number on every Save; objects compare it to tell whether they are done.
		/// </summary>
		internal int					SaveSessionId
		{
			get { return saveSessionId ; }
		}

		internal int					ObjectCount
		{
			get { return objectCount ; }
			set { objectCount = value ; }
		}

		internal ColorFormat			GrayscaleOutput
		{
			get { return grayscaleOutput ; }
			set { grayscaleOutput = value ; }
		}

		internal void	AddPage( Page page )
		{
			InsertPage( Pages.Count , page ) ;
		}

		internal Page	CreatePage()
		{
			return InsertNewPage( Pages.Count ) ;
		}

		internal void	InsertPage( int nIndex , Page page )
		{
			page.Owner = this ;
			pageCatalog.InsertPage( nIndex , page ) ;
			objectCount = objectCount + 3 ;
		}

		internal Page	InsertNewPage( int nIndex )
		{
			Page page = new Page() ;
			InsertPage( nIndex , page ) ;
			return page ;
		}

		internal PDFImage	FindImage( string key , string fileName , Stream stream , Image image , int frame )
		{
			foreach ( PDFImage pdfImage in images )
			{
				if ( pdfImage.CheckImage( key , fileName , stream , image , frame ) )
					return pdfImage ;
			}
			return null ;
		}

		internal void	UpdateProgress( ref float nDelta )
		{
			progress = progress + nDelta ;
			if ( SaveProgress != null )
				SaveProgress( this , new SaveProgressEventArgs( progress ) ) ;
		}

		/// <summary>
		/// Called right after an object is written, with its length: it starts length bytes
		/// before the current position.
		/// </summary>
		internal void	AddCrossReferenceEntry( long objectID , long length )
		{
			objectOffsets[ objectID ] = saveStream.Position - length ;
		}

		public void	Save( string fileName )
		{
			using ( FileStream stream = new FileStream( fileName , FileMode.Create , FileAccess.ReadWrite ) )
			{
				Save( stream ) ;
			}
		}

		public void	Save( Stream stream )
		{
			saveSessionId = ++ lastSaveSessionId ;
			saveStream = stream ;
			progress = 0f ;
			byte[] documentID = Guid.NewGuid().ToByteArray() ;
			if ( securityManager != null )
			{
				securityManager.DocumentID = documentID ;
				securityManager.calculateHashes( null ) ;
			}

			foreach ( PDFImage image in images )
				image.PrepareImageData( this ) ;

			long nextID = 1 ;
			long catalogID = nextID ++ ;
			Pages.AssignObjectID( saveSessionId , ref nextID , 0 ) ;
			pageCatalog.ObjectID = Pages.ObjectID ;
			documentInformation.AssignObjectID( saveSessionId , ref nextID , 0 ) ;
			viewerPreferences.AssignObjectID( saveSessionId , ref nextID , 0 ) ;
			if ( securityManager != null )
				securityManager.AssignObjectID( saveSessionId , ref nextID , 0 ) ;
			foreach ( Page page in Pages )
			{
				page.PrepareContents() ;
				page.AssignObjectIDs( saveSessionId , ref nextID , 0 , SaveAreaFilter.AllObjects ) ;
			}
			objectOffsets = new long[ nextID ] ;

			StringBuilder sb = new StringBuilder() ;
			sb.Append( "%PDF-1.4\n%\u00e2\u00e3\u00cf\u00d3\n" ) ;
			pageCatalog.WriteObjectToStream( stream , sb ) ;
			long start = stream.Position ;
			string[] pageModes = { "UseNone" , "UseOutlines" , "UseThumbs" , "FullScreen" } ;
			sb = new StringBuilder() ;
			sb.AppendFormat( "{0} 0 obj\n<<\n/Type /Catalog\n/Pages {1} 0 R\n/ViewerPreferences {2} 0 R\n/PageLayout /{3}\n/PageMode /{4}\n>>\nendobj\n" ,
				catalogID , Pages.ObjectID , viewerPreferences.ObjectID , viewerPreferences.PageLayout , pageModes[ ( int )viewerPreferences.DisplayMode ] ) ;
			pageCatalog.WriteObjectToStream( stream , sb ) ;
			AddCrossReferenceEntry( catalogID , stream.Position - start ) ;

			pageCatalog.SaveObject( this , stream ) ;
			documentInformation.SaveObject( this , stream ) ;
			viewerPreferences.SaveObject( this , stream ) ;
			if ( securityManager != null )
				securityManager.SaveObject( this , stream ) ;

			float delta = 100f / Pages.Count ;
			foreach ( Page page in Pages )
			{
				page.Save( this , stream , SaveAreaFilter.AllObjects ) ;
				UpdateProgress( ref delta ) ;
			}

			// Numbers reserved but not written (an image's unused soft mask number) are free entries.
			long xrefOffset = stream.Position ;
			sb = new StringBuilder() ;
			sb.AppendFormat( "xref\n0 {0}\n0000000000 65535 f \n" , nextID ) ;
			for ( long id = 1 ; id < nextID ; id ++ )
			{
				sb.AppendFormat( objectOffsets[ id ] > 0 ? "{0:0000000000} 00000 n \n" : "0000000000 00000 f \n" , objectOffsets[ id ] ) ;
			}
			string hexID = PDFDataConverter.ToHexString( documentID ) ;
			sb.AppendFormat( "trailer\n<<\n/Size {0}\n/Root {1} 0 R\n/Info {2} 0 R\n/ID [{3} {3}]\n" , nextID , catalogID , documentInformation.ObjectID , hexID ) ;
			if ( securityManager != null )
				sb.AppendFormat( "/Encrypt {0} 0 R\n" , securityManager.ObjectID ) ;
			sb.AppendFormat( ">>\nstartxref\n{0}\n%%EOF\n" , xrefOffset ) ;
			pageCatalog.WriteObjectToStream( stream , sb ) ;
			stream.Flush() ;
			saveStream = null ;
		}

		/// <summary>
		/// Releases the image copies the pages hold; the caller's bitmap stays untouched.
		/// </summary>
		public void	Dispose()
		{
			foreach ( PDFImage image in images )
			{
				if ( image.InputImage != null )
					image.InputImage.Dispose() ;
			}
			images.Clear() ;
		}
	}
}
