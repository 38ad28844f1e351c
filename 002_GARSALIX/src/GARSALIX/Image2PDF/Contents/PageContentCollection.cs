#region Imports

using System;
using System.IO;
using System.Collections;
using System.Text;
using System.Globalization;

using GARSALIX.Image2PDF;

using GARSALIX.Image2PDF.Images;
using GARSALIX.Image2PDF.Elements;

using GARSALIX.Image2PDF.Utils;

#endregion

namespace GARSALIX.Image2PDF.Contents
{
	/// <summary>
	/// Class used to manage the PDFContents object
	/// PDFContents objects represent a page's contents.
	/// </summary>
	/// 
	internal sealed class PageContentCollection : PDFPageContent
	{
		#region Fields

		/// <summary>
		/// Holds either content-stream objects (filled by FinishContent) or three-int records {object number,
		/// byte offset, flag} (filled by WriteObject). Each reader casts to one kind only, so
		/// a reader must follow the fill that produced that kind.
		/// </summary>
		private ArrayList pdfContentsArray = new ArrayList();

		#endregion		

		#region Constructor(s)

		internal PageContentCollection(Page page)
        {
			PageSize = page;
		}

		#endregion

		#region Properties
		internal ArrayList Streams
		{
			get { return pdfContentsArray; }
		}

		#endregion		

		#region Overrided Methods of PDFContents

		internal override void ReleaseElements()          
        {
			base.ReleaseElements();
		}

		#endregion

        /// <summary>
        /// Streams with an empty ObjectType come first, then the rest. The ID and save
        /// methods use the same split, so references line up with the objects written.
        /// </summary>
        internal string GetContentReferences()
		{
			return GetUntypedStreamReferences()+GetTypedStreamReferences();
		}
		/// <summary>
		/// Emits "N 0 R " for each stream whose ObjectType is empty. Returns an empty string
		/// if there are none.
		/// </summary>
		internal string GetUntypedStreamReferences()
        {
            StringBuilder result = new StringBuilder();

            for (int i = 0; i < pdfContentsArray.Count; ++i)
            {
                PDFStreamObject stream = pdfContentsArray[i] as PDFStreamObject;
                if(stream.ObjectType.Length==0)
                    result.AppendFormat("{0} 0 R ", stream.ObjectID);
            }

            return result.ToString();

        }		

		/// <summary>
		/// Counterpart of the method above, for streams whose ObjectType is non-empty.
		/// </summary>
		internal string GetTypedStreamReferences()
		{
			StringBuilder result = new StringBuilder();

			for(int i=0; i<pdfContentsArray.Count;++i)
			{
				PDFStreamObject stream = pdfContentsArray[i] as PDFStreamObject;
				if (stream.ObjectType.Length > 0)
					result.AppendFormat("{0} 0 R ", stream.ObjectID);
			}

			return result.ToString();			
		}

		/// <summary>
		/// Every stored entry is cast to a stream. An int[] record yields null from the cast and
		/// throws here.
		/// </summary>
		internal void AssignToFirstPage(int pageID)
        {
            for (int i = 0; i < pdfContentsArray.Count; ++i)
            {
                PDFStreamObject stream = pdfContentsArray[i] as PDFStreamObject;

                stream.AssignObjectToFirstPage(pageID);        
            }
        }

        
        /// <summary>
        /// IDs are assigned in two passes, in the same order as GetContentReferences and the save methods.
        /// pdfObjectID is passed by ref so it keeps advancing across both passes.
        /// </summary>
        internal void AssignObjectIDs(int saveSessionID, ref long pdfObjectID, int assignMode)
        {
            AssignUntypedStreamIDs(saveSessionID, ref pdfObjectID, assignMode);
			AssignTypedStreamIDs(saveSessionID, ref pdfObjectID, assignMode);
        }

		internal void AssignUntypedStreamIDs(int saveSessionID, ref long pdfObjectID, int assignMode)
		{
			for (int i = 0; i < pdfContentsArray.Count; ++i)
			{
				PDFStreamObject stream = pdfContentsArray[i] as PDFStreamObject;
				if (stream.ObjectType.Length == 0)
					stream.AssignObjectID(saveSessionID, ref pdfObjectID, assignMode);
			}
		}

		internal void AssignTypedStreamIDs(int saveSessionID, ref long pdfObjectID, int assignMode)
		{
			for (int i = 0; i < pdfContentsArray.Count; ++i)
			{
				PDFStreamObject stream = pdfContentsArray[i] as PDFStreamObject;
				if (stream.ObjectType.Length>0)
					stream.AssignObjectID(saveSessionID, ref pdfObjectID, assignMode);
			}
		}

		internal void Save(PDFDocument doc, Stream pdfStream)
        {
			SaveUntypedStreams(doc, pdfStream);
			SaveTypedStreams(doc, pdfStream);
        }

		/// <summary>
		/// Saves only the empty-ObjectType group. The other group is written by
		/// SaveTypedStreams so the file order matches the ID order.
		/// </summary>
		internal void SaveUntypedStreams(PDFDocument doc, Stream pdfStream)
		{
			for (int i = 0; i < pdfContentsArray.Count; ++i)
			{
                PDFStreamObject stream = pdfContentsArray[i] as PDFStreamObject;

				if (stream.ObjectType.Length == 0)
				{
					if (stream.Filter.Length == 0 && stream.Data != null && stream.Data.Length > 16 && doc.CompressContent)
					{
						stream.Data = PDFStreamHelper.DeflateAndEncrypt(stream.Data, null, (int)stream.ObjectID);
						stream.Filter = "/FlateDecode";
					}

					stream.SaveObject(doc, pdfStream);
				}
			}
		}

		internal void SaveTypedStreams(PDFDocument doc, Stream pdfStream)
		{
			for (int i = 0; i < pdfContentsArray.Count; ++i)
			{
                PDFStreamObject stream = pdfContentsArray[i] as PDFStreamObject;

				if (stream.ObjectType.Length > 0)
				{
					if (stream.Filter.Length == 0 && stream.Data != null && stream.Data.Length > 16 && doc.CompressContent)
					{
						stream.Data = PDFStreamHelper.DeflateAndEncrypt(stream.Data, null, (int)stream.ObjectID);
						stream.Filter = "/FlateDecode";
					}

					stream.SaveObject(doc, pdfStream);
				}
			}
		}

        #region OverRodedMethods of PDFContents

		/// <summary>
		/// Rebuilds the page's single content stream from its components, replacing any streams
		/// left from the previous save.
		/// </summary>
		internal void FinishContent()
		{
			// Reset the array list as this is constructed afresh after each save
			pdfContentsArray.Clear();

			int index;
			MemoryStream pdfStream = new MemoryStream();
			StringBuilder PageTreeobjInfo = new StringBuilder(32);
			WriteObjectToStream(pdfStream,PageTreeobjInfo);
			PageTreeobjInfo.Remove(0,PageTreeobjInfo.Length);

			if (elements.Count>0) 
			{
				// "q" and the closing "Q" save and restore graphics state, so the translation and
				// clipping stay inside this page's content.
				PageTreeobjInfo.Append("q\n");
				// Translates the origin vertically by the returned value. For example, 792 gives
				// "1 0 0 1 0 792.0000 cm".
				PageTreeobjInfo.AppendFormat(CultureInfo.InvariantCulture, "1 0 0 1 0 {0:0.0000} cm\n", PageSize.Height);
				base.PageNumber = 1;
				Index = -1;
				OffsetX = 0f;
				OffsetY = PageSize.Height;

				WriteObjectToStream(pdfStream,PageTreeobjInfo);
				// Each component starts from objIndex 0 here, so no numbering is carried from one
				// component to the next.
				for (index = 0; index<elements.Count;++index)
				{
					int objIndex = 0;
					((PDFElement)elements[index]).WriteOperators(pdfStream, ref objIndex);
				}
				WriteObjectToStream(pdfStream, "\nQ");
			}
			// A page with no output gets no content stream, so GetContentReferences and the ID
			// methods produce nothing for it.
			if (pdfStream.Length>0)
			{
				PDFStreamObject subStream = new PDFStreamObject();
				subStream.Data = pdfStream.ToArray();
				pdfContentsArray.Add(subStream);
			}
			pdfStream.Close();
			pdfStream = null;
		}


        /// <summary>
        /// Writes the content straight into pdfStream and records {objIndex, start offset, 0}.
        /// objIndex advances only when a stream was actually produced.
        /// </summary>
        internal override void WriteObject(Stream pdfStream, ref int objIndex)
        {
            int index;
            pdfContentsArray.Clear();

            MemoryStream stream = new MemoryStream();
            StringBuilder PageTreeobjInfo = new StringBuilder(32);
            if (elements.Count > 0)
            {
                PageTreeobjInfo.Append("q\n");
                PageTreeobjInfo.AppendFormat(CultureInfo.InvariantCulture, "1 0 0 1 0 {0:0.0000} cm\n", PageSize.Height);
                base.PageNumber = 1;
                Index = -1;
                OffsetX = 0f;
                OffsetY = PageSize.Height;

                writeStringToStream(stream, PageTreeobjInfo.ToString());
                for (index = 0; index < elements.Count; ++index)
                     ((PDFElement)elements[index]).WriteOperators(stream, ref objIndex);
                writeStringToStream(stream,"\nQ");
            }
            if (stream.Length>0)
            {
                int[] objInfo = new int[3];
                objInfo[0] = objIndex;
                objInfo[2] = 0;
                // The position is taken before the write, so the offset points at the start of the
                // object.
                objInfo[1] = (int)pdfStream.Position;
                
                pdfContentsArray.Add(objInfo);
                PDFStreamObject contentStream = new PDFStreamObject();
                contentStream.Data = stream.ToArray();
                contentStream.Document = PageSize.Owner;
                contentStream.WriteObject(pdfStream, ref objIndex);
            }
        }


        /// <summary>
        /// Lists references only for records whose flag is 0.
        /// </summary>
        internal String ContentReferences
        {
            get
            {
                int index;
                StringBuilder result = new StringBuilder("");
                for (index = 0; index < pdfContentsArray.Count; ++index)
                {
                    int[] objInfo = (int[])pdfContentsArray[index];
                    if (objInfo[2] == 0)
                        result.AppendFormat("{0} 0 R ", objInfo[0]);
                }

                return result.ToString();
            }
        }

        /// <summary>
        /// Emits cross-reference lines with a 10-digit offset, generation 00000 and "n". For
        /// example, offset 1234 gives "0000001234 00000 n \n", 20 bytes.
        /// </summary>
        internal void WriteCrossReferenceEntries(Stream pdfStream)
        {
            int index;
            StringBuilder objInfo = new StringBuilder();
            int maxId = -1;
            for (index = 0; index < pdfContentsArray.Count; ++index) 
            {
                int[] objArray = (int[])pdfContentsArray[index];
                // A record is written only if its object number is above every one written before,
                // so duplicate or lower numbers are skipped.
                if (objArray[2] == 0 && objArray[0]>maxId)
                {
                    objInfo.AppendFormat("{0:0000000000} 00000 n \n", objArray[1]);
                    maxId = objArray[0];
                }
            }
            writeStringToStream(pdfStream, objInfo.ToString());
        }

		/// <summary>
		/// Image components are matched against the document's image collection, so an image
		/// already there is reused instead of added again.
		/// </summary>
		internal override void AddElement(PDFElement compBase)
		{
			compBase.Owner = this;
			elements.Add(compBase);

			if (compBase.GetType() == typeof(PDFImageElement))
				AttachImage(compBase as PDFImageElement);
		}

		private void AttachImage(PDFImageElement imageBlock)
		{
			PDFImage image = null;
			string name = "";
            if (imageBlock.ImageObject != null && imageBlock.ImageObject.SMask is PDFObjectMask)
			{
				PDFObjectMask cImage = (PDFObjectMask)imageBlock.ImageObject.SMask;

				if (cImage.MaskObject != null)
				{
					name = cImage.MaskObject.PDFKey;
				}

				// A null result means no matching image exists in the document yet.
				image = PageSize.Owner.FindImage(name ,
                                                                 cImage.MaskObject.FileName,
                                                                 cImage.MaskObject.InputStream,
                                                                 cImage.MaskObject.InputImage,
                                                                 0);

				// If it was not found add it to the document as a new image.
				if (image == null)
				{
					image = new PDFImage(PageSize.Owner, 
						cImage.MaskObject.FileName,
						cImage.MaskObject.InputStream,
						cImage.MaskObject.InputImage,
						null,
						null,
						null);

					// Defaults for a newly created image before it is added to the document and
					// the page.
					image.TiffSelectFrame = 0;
                    image.JPEGQuality = 100L;
					image.MaskImage = true;					
					PageSize.Owner.Images.Add(image);
                    ImageObjects.Add(image);
				}

				image.Grayscale = cImage is PDFSoftMask;

				// Now assign the image that was found
				cImage.MaskObject = image;
			}

			name="";

			if(imageBlock.ImageObject!=null)
				name=imageBlock.ImageObject.PDFKey;

			image = PageSize.Owner.FindImage(
				name,
                imageBlock.Filename,
                imageBlock.Stream,
				imageBlock.ImageFromBitmap,
				imageBlock.Frame);

			// If the image was not found in our collection, then create a new image.
			if (image == null || image.JPEGQuality != imageBlock.Quality)
			{
				image = new PDFImage(PageSize.Owner,
                    imageBlock.Filename,
                    imageBlock.Stream,
                    imageBlock.ThisBitmap,
					null,
					null,
					null);
				image.InputBitmap = imageBlock.ImageFromBitmap;
                image.JPEGQuality = imageBlock.Quality;
                image.Interpolate = imageBlock.Renderable;
                image.TiffSelectFrame = imageBlock.Frame;
				image.ImageCompression = imageBlock.Compression;
				image.CCITTImageWidth = imageBlock.ImageWidth;
				
				image.CCITTImageHeight = imageBlock.ImageHeight;				

				PageSize.Owner.Images.Add(image);
				ImageObjects.Add(image);
			}
            
            // The block is pointed at the shared image, whether found or new.
            imageBlock.ImageObject = image;
		}

        public void Add(PDFElement cComponent)
        {
            this.AddElement(cComponent);
        }
		#endregion
	}
}
