#region Imports

using System;
using System.IO;
using System.Collections;
using System.Text;

using GARSALIX.Image2PDF;

using dallelor;
using seldenor;
using pdf4net_symbol06;
using pdf4net_symbol07;

using pdf4net_symbol00;

#endregion

namespace pdf4net_symbol03
{
	/// <summary>
	/// Class used to manage the PDFContents object
	/// PDFContents objects represent a page's contents.
	/// </summary>
	/// 
	internal sealed class e : global::dallelor.pdf4net_symbol03
	{
		#region Fields

		/// <summary>
		/// Holds either content-stream objects (filled by yp) or three-int records {object number,
		/// byte offset, flag} (filled by pdf4net_symbol02). Each reader casts to one kind only, so
		/// a reader must follow the fill that produced that kind.
		/// </summary>
		private ArrayList pdfContentsArray = new ArrayList();

		#endregion		

		#region Constructor(s)

		internal e(g page)
        {
			Page = page;
		}

		#endregion

		#region Properties
		internal ArrayList pdf4net_symbol00()
		{
			return pdfContentsArray;
		}

		#endregion		

		#region Overrided Methods of PDFContents

		internal override void dallelor()          
        {
			base.dallelor();
		}

		#endregion

        /// <summary>
        /// Streams with an empty pdf4net_symbol03 come first, then the rest. The ID and save
        /// methods use the same split, so references line up with the objects written.
        /// </summary>
        internal string yo()
		{
			return pdf4net_symbol01()+pdf4net_symbol03();
		}
		/// <summary>
		/// Emits "N 0 R " for each stream whose pdf4net_symbol03 is empty. Returns an empty string
		/// if there are none.
		/// </summary>
		internal string pdf4net_symbol01()
        {
            StringBuilder result = new StringBuilder();

            for (int i = 0; i < pdfContentsArray.Count; ++i)
            {
                pdf4net_symbol07.pdf4net_symbol01 stream = pdfContentsArray[i] as pdf4net_symbol07.pdf4net_symbol01;
                if(stream.pdf4net_symbol03().Length==0)
                    result.AppendFormat("{0} 0 R ", ((PDFBaseObject)stream).pdf4net_symbol00());
            }

            return result.ToString();

        }		

		/// <summary>
		/// Counterpart of the method above, for streams whose pdf4net_symbol03 is non-empty.
		/// </summary>
		internal string pdf4net_symbol03()
		{
			StringBuilder result = new StringBuilder();

			for(int i=0; i<pdfContentsArray.Count;++i)
			{
				pdf4net_symbol07.pdf4net_symbol01 stream = pdfContentsArray[i] as pdf4net_symbol07.pdf4net_symbol01;
				if (stream.pdf4net_symbol03().Length > 0)
					result.AppendFormat("{0} 0 R ", ((PDFBaseObject)stream).pdf4net_symbol00());
			}

			return result.ToString();			
		}

		/// <summary>
		/// Every stored entry is cast to a stream. An int[] record yields null from the cast and
		/// throws here.
		/// </summary>
		internal void pdf4net_symbol00(int pageID)
        {
            for (int i = 0; i < pdfContentsArray.Count; ++i)
            {
                pdf4net_symbol07.pdf4net_symbol01 stream = pdfContentsArray[i] as pdf4net_symbol07.pdf4net_symbol01;

                stream.AssignObjectToFirstPage(pageID);        
            }
        }

        
        /// <summary>
        /// IDs are assigned in two passes, in the same order as yo and the save methods.
        /// offsetIndex is passed by ref so it keeps advancing across both passes.
        /// </summary>
        internal void pdf4net_symbol00(int objID, ref long offsetIndex, int index)
        {
            pdf4net_symbol01(objID, ref offsetIndex, index);
			pdf4net_symbol03(objID, ref offsetIndex, index);
        }

		internal void pdf4net_symbol01(int objID, ref long offsetIndex, int index)
		{
			for (int i = 0; i < pdfContentsArray.Count; ++i)
			{
				pdf4net_symbol07.pdf4net_symbol01 stream = pdfContentsArray[i] as pdf4net_symbol07.pdf4net_symbol01;
				if (stream.pdf4net_symbol03().Length == 0)
					stream.AssignObjectID(objID, ref offsetIndex, index);
			}
		}

		internal void pdf4net_symbol03(int objID, ref long offsetIndex, int index)
		{
			for (int i = 0; i < pdfContentsArray.Count; ++i)
			{
				pdf4net_symbol07.pdf4net_symbol01 stream = pdfContentsArray[i] as pdf4net_symbol07.pdf4net_symbol01;
				if (stream.pdf4net_symbol03().Length>0)
					stream.AssignObjectID(objID, ref offsetIndex, index);
			}
		}

		internal void pdf4net_symbol00(PDFDocument doc, Stream pdfStream)
        {
			pdf4net_symbol01(doc, pdfStream);
			pdf4net_symbol03(doc, pdfStream);
        }

		/// <summary>
		/// Saves only the empty-pdf4net_symbol03 group. The other group is written by
		/// pdf4net_symbol03 so the file order matches the ID order.
		/// </summary>
		internal void pdf4net_symbol01(PDFDocument doc, Stream pdfStream)
		{
			for (int i = 0; i < pdfContentsArray.Count; ++i)
			{
                pdf4net_symbol07.pdf4net_symbol01 stream = pdfContentsArray[i] as pdf4net_symbol07.pdf4net_symbol01;

				if (stream.pdf4net_symbol03().Length == 0)
				{
					if (stream.pdf4net_symbol00().Length == 0 && stream.pdf4net_symbol00() != null && stream.pdf4net_symbol00().Length > 16 && doc.pdf4net_symbol00())
					{
						stream.pdf4net_symbol00(global::pdf4net_symbol00.pdf4net_symbol02.pdf4net_symbol00(stream.pdf4net_symbol00(), null, (int)((PDFBaseObject)stream).pdf4net_symbol00()));
						stream.pdf4net_symbol00("/FlateDecode");
					}

					stream.SaveObject(doc, pdfStream);
				}
			}
		}

		internal void pdf4net_symbol03(PDFDocument doc, Stream pdfStream)
		{
			for (int i = 0; i < pdfContentsArray.Count; ++i)
			{
                pdf4net_symbol07.pdf4net_symbol01 stream = pdfContentsArray[i] as pdf4net_symbol07.pdf4net_symbol01;

				if (stream.pdf4net_symbol03().Length > 0)
				{
					if (stream.pdf4net_symbol00().Length == 0 && stream.pdf4net_symbol00() != null && stream.pdf4net_symbol00().Length > 16 && doc.pdf4net_symbol00())
					{
						stream.pdf4net_symbol00(global::pdf4net_symbol00.pdf4net_symbol02.pdf4net_symbol00(stream.pdf4net_symbol00(), null, (int)((PDFBaseObject)stream).pdf4net_symbol00()));
						stream.pdf4net_symbol00("/FlateDecode");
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
		internal void yp()
		{
			// Reset the array list as this is constructed afresh after each save
			pdfContentsArray.Clear();

			int index;
			MemoryStream pdfStream = new MemoryStream();
			StringBuilder PageTreeobjInfo = new StringBuilder(32);
			WriteObjectToStream(pdfStream,PageTreeobjInfo);
			PageTreeobjInfo.Remove(0,PageTreeobjInfo.Length);

			if (pdfComponents.Count>0) 
			{
				// "q" and the closing "Q" save and restore graphics state, so the translation and
				// clipping stay inside this page's content.
				PageTreeobjInfo.Append("q\n");
				// Translates the origin vertically by the returned value. For example, 792 gives
				// "1 0 0 1 0 792.0000 cm".
				PageTreeobjInfo.AppendFormat("1 0 0 1 0 {0:0.0000} cm\n",((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol01());
				base.pdf4net_symbol00(1);
				pdf4net_symbol01(-1);
				pdf4net_symbol01(0f);
				graphicsClipping(((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol01());

				WriteObjectToStream(pdfStream,PageTreeobjInfo);
				// Each component starts from objIndex 0 here, so no numbering is carried from one
				// component to the next.
				for (index = 0; index<pdfComponents.Count;++index)
				{
					int objIndex = 0;
					((global::pdf4net_symbol06.pdf4net_symbol00)pdfComponents[index]).pdf4net_symbol02(pdfStream, ref objIndex);
				}
				WriteObjectToStream(pdfStream, "\nQ");
			}
			// A page with no output gets no content stream, so yo and the ID methods produce
			// nothing for it.
			if (pdfStream.Length>0)
			{
				pdf4net_symbol07.pdf4net_symbol01 subStream = new pdf4net_symbol07.pdf4net_symbol01();
				subStream.pdf4net_symbol00(pdfStream.ToArray());
				pdfContentsArray.Add(subStream);
			}
			pdfStream.Close();
			pdfStream = null;
		}


        /// <summary>
        /// Writes the content straight into pdfStream and records {objIndex, start offset, 0}.
        /// objIndex advances only when a stream was actually produced.
        /// </summary>
        internal override void pdf4net_symbol02(Stream pdfStream, ref int objIndex)
        {
            int index;
            pdfContentsArray.Clear();

            MemoryStream stream = new MemoryStream();
            StringBuilder PageTreeobjInfo = new StringBuilder(32);
            if (pdfComponents.Count > 0)
            {
                PageTreeobjInfo.Append("q\n");
                PageTreeobjInfo.AppendFormat("1 0 0 1 0 {0:0.0000} cm\n", ((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol01());
                base.pdf4net_symbol00(1);
                pdf4net_symbol01(-1);
                pdf4net_symbol01(0f);
                graphicsClipping(((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol01());

                writeStringToStream(stream, PageTreeobjInfo.ToString());
                for (index = 0; index < pdfComponents.Count; ++index)
                     ((global::pdf4net_symbol06.pdf4net_symbol00)pdfComponents[index]).pdf4net_symbol02(stream, ref objIndex);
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
                Page.pdf4net_symbol00().pdf4net_symbol00(stream, pdfStream, objIndex);
                ++objIndex;
            }
        }


        /// <summary>
        /// Lists references only for records whose flag is 0.
        /// </summary>
        internal String pdf4net_symbol06()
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

        /// <summary>
        /// Emits cross-reference lines with a 10-digit offset, generation 00000 and "n". For
        /// example, offset 1234 gives "0000001234 00000 n \n", 20 bytes.
        /// </summary>
        internal void pdf4net_symbol00(Stream pdfStream)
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
		internal override void seldenor(global::pdf4net_symbol06.pdf4net_symbol00 compBase)
		{
			compBase.dallelor(this);
			pdfComponents.Add(compBase);

			if (compBase.GetType() == typeof(global::pdf4net_symbol02.pdf4net_symbol00))
				image((compBase as global::pdf4net_symbol02.pdf4net_symbol00));
		}

		private void image(global::pdf4net_symbol02.pdf4net_symbol00 imageBlock)
		{
			global::seldenor.seldenor image = null;
			string name = "";
            if (imageBlock.gk() != null && imageBlock.gk() is global::seldenor.pdf4net_symbol02)
			{
				global::seldenor.pdf4net_symbol02 cImage = (global::seldenor.pdf4net_symbol02)imageBlock.gk();

				if (cImage.pdf4net_symbol00() != null)
				{
					name = cImage.pdf4net_symbol00().pdf4net_symbol00();
				}

				// A null result means no matching image exists in the document yet.
				image = ((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol00().pdf4net_symbol00(name ,
                                                                 cImage.pdf4net_symbol00(),
                                                                 cImage.pdf4net_symbol00(),
                                                                 cImage.pdf4net_symbol00(),
                                                                 0);

				// If it was not found add it to the document as a new image.
				if (image == null)
				{
					image = new global::seldenor.seldenor(((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol00(), 
						cImage.pdf4net_symbol00(),
						cImage.pdf4net_symbol00(),
						cImage.pdf4net_symbol00(),
						null,
						null,
						null);

					// Defaults for a newly created image before it is added to the document and
					// the page.
					image.dallelor(0);
                    image.pdf4net_symbol00(100L);
					image.pdf4net_symbol06(true);					
					((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol00().pdf4net_symbol00().Add(image);
                    ImagesArray.Add(image);
				}

				image.pdf4net_symbol01(imageBlock.gk() is global::pdf4net_symbol00.pdf4net_symbol01);

				// Now assign the image that was found
				cImage.pdf4net_symbol00(image);
			}

			name="";

			if(imageBlock.gk()!=null)
				name=imageBlock.gk().pdf4net_symbol00();

			image = ((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol00().pdf4net_symbol00(
				name,
                imageBlock.gk(),
                imageBlock.gk(),
				(System.Drawing.Image)imageBlock.pdf4net_symbol01(),
				imageBlock.pdf4net_symbol03());

			// If the image was not found in our collection, then create a new image.
			if (image == null || image.pdf4net_symbol00() != imageBlock.gk())
			{
				image = new global::seldenor.seldenor(((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol00(),
                    imageBlock.gk(),
                    imageBlock.gk(),
                    imageBlock.gk(),
					null,
					null,
					null);
				image.pdf4net_symbol00(imageBlock.pdf4net_symbol01());
                image.pdf4net_symbol00(imageBlock.gk());
                image.pdf4net_symbol01(imageBlock.pdf4net_symbol01());
                image.dallelor(imageBlock.pdf4net_symbol03());
				image.pdf4net_symbol00(imageBlock.gk());
				image.hz(imageBlock.pdf4net_symbol03());
				
				image.pdf4net_symbol00(imageBlock.gk());
				image.dallelor(imageBlock.pdf4net_symbol01());				
			
				image.pdf4net_symbol00(imageBlock.gk());

				((global::dallelor.pdf4net_symbol03)this).pdf4net_symbol00().pdf4net_symbol00().pdf4net_symbol00().Add(image);
				ImagesArray.Add(image);
			}
            
			image.pdf4net_symbol00(imageBlock.gk());
            // The block is pointed at the shared image, whether found or new.
            imageBlock.gk(image);
		}

        public void pdf4net_symbol00(global::pdf4net_symbol06.pdf4net_symbol00 cComponent)
        {
            this.seldenor(cComponent);
        }
		#endregion
	}
}
