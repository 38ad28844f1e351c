/*
 * Turns one image source into a PDF image XObject: it either writes the object straight to an
 * output stream, or fills a PDFImageData that SaveObject writes later. Sources are tried in a
 * fixed order: a .dcx file name, pre-encoded CCITT bytes, raw RGB bytes, raw JPEG bytes, then a
 * bitmap loaded from the file, the stream or the Image. Bitmaps pass through BitmapToByteArray,
 * which picks JPEG, Flate or CCITT encoding and may create a color-key mask from transparent
 * pixels. The alpha channel of a 32-bit ARGB bitmap becomes a separate gray soft-mask object,
 * whose ID and stream offset are kept for the xref.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Runtime.InteropServices;
using System.Globalization;
using GARSALIX.Image2PDF.Colors;
using GARSALIX.Image2PDF.Utils;
using GARSALIX.Image2PDF.Images;


namespace GARSALIX.Image2PDF
{
	/// <summary>
	/// One image object. The Input* fields are the possible sources, and the other settings (color
	/// handling, JPEG quality, frame, masks) shape how the stream and its dictionary are built.
	/// </summary>
	internal class PDFImage : PDFObject
	{
		private bool interpolate;
		/// <summary>
		/// Pixel size of the pre-encoded inputs. The CCITT, raw RGB and raw JPEG paths all take
		/// /Width, /Height and the aspect ratio from these two fields, not from the bytes
		/// themselves.
		/// </summary>
		private int ccittImageWidth;
		private int ccittImageHeight;
		private PDFDocument pdfDocument;
		/// <summary>
		/// Mask written into the image dictionary: a color key becomes a /Mask range, a PDFSoftMask
		/// an /SMask reference, and any other PDFObjectMask a /Mask reference. BitmapToByteArray
		/// may set it to a color key when it meets a fully transparent pixel.
		/// </summary>
		private PDFImageMask smask;
	
		private string imageFile;
		private Stream imageStream;
		private Image image;
		/// <summary>
		/// Only read by CheckImage, where it is compared by reference with the image being looked
		/// up.
		/// </summary>
		private Bitmap bitmap;
		private byte[] ccittImage;
		private byte[] rawImage;
		private byte[] jpegRawImage;
		/// <summary>
		/// With CMYK output, setting this flips the CMYK decode array to [1 0 ...], so each
		/// component is read inverted.
		/// </summary>
		private bool invertCCITTImage;

		private ImageCompression imageCompression;
		/// <summary>
		/// JPEG quality passed to the GDI+ encoder. JPEGQuality keeps it within 1 to 100, and it
		/// starts at 93.
		/// </summary>
		private long jpegImageQuality;
		/// <summary>
		/// Zero-based frame to use: it selects a TIFF frame through the GDI+ frame dimensions, and
		/// a page index inside a DCX file.
		/// </summary>
		private int tiffSelectFrame;
		/// <summary>
		/// Width divided by height, recomputed every time the image is saved or its data is
		/// prepared; for example, 800 by 600 pixels gives about 1.333.
		/// </summary>
		private float aspectRatio;

		private RectangleF imageBounds;

		private PDFImageData pdfImageData;

		private byte[] bpcStreamData;
		private byte[] maskData;

		/// <summary>
		/// Per-instance key; CheckImage treats a matching non-blank key as the same image.
		/// </summary>
		private string pdfkey = PDFObject.Generate20ByteKey();

		private bool grayscale = false;
		private bool createImageMask = true;

		/// <summary>
		/// Object ID of the alpha-channel soft mask, or -1 when none is reserved. When it is
		/// positive and smask is null, the dictionary gets an /SMask reference to it. While it is
		/// non-negative, BitmapToByteArray creates no color key from ARGB pixels.
		/// </summary>
		private int currentImageSMaskObjectID = -1;
		/// <summary>
		/// Stream offset where SaveAsSMask began writing the mask object; when it is positive,
		/// WriteXref writes an extra xref entry for it.
		/// </summary>
		private int postSaveStreamPos = -1;

		private bool isImageMask = false;

		/// <summary>
		/// Only stores the sources; nothing is read or encoded until SaveInDocument or
		/// CreateImageData runs. Any mix of sources may be given: the save methods pick one by a
		/// fixed priority, and the others are not used.
		/// </summary>
		public PDFImage(PDFDocument document, string fileName, Stream stream, System.Drawing.Image image, byte[] ccittImage, byte[] rawImage, byte[] rawJpegImage)
		{
			pdfDocument = document;
			imageFile = fileName;
			imageStream = stream;
			this.image = image;
			this.ccittImage = ccittImage;
			this.rawImage = rawImage;
			this.jpegRawImage = rawJpegImage;
			this.objectID = -1;
			this.jpegImageQuality = 93;
		}

		/// <summary>
		/// When true, the dictionary gets /Interpolate true.
		/// </summary>
		internal bool Interpolate
		{
			get { return interpolate; }
			set { interpolate = value; }
		}

		internal int CCITTImageWidth
		{
			get { return ccittImageWidth; }
			set { ccittImageWidth = value; }
		}

		internal int CCITTImageHeight
		{
			get { return ccittImageHeight; }
			set { ccittImageHeight = value; }
		}
	
		public PDFDocument Document
		{
			get { return pdfDocument; }
			set { pdfDocument = value; }
		}

		internal string PDFKey
		{
			get { return pdfkey; }
		}

		public PDFImageMask SMask
		{
			get { return smask; }
			set { smask = value; }
		}

		public bool CreateImageMask
		{
			get { return createImageMask; }
			set { createImageMask = value; }
		}

		public bool Grayscale
		{
			get { return grayscale; }
			set { grayscale = value; }
		}

		public string FileName
		{
			get { return imageFile; }
			set { imageFile = value; }
		}

		public Stream InputStream
		{
			get { return imageStream; }
			set { imageStream = value; }
		}

		public System.Drawing.Image InputImage
		{
			get { return image; }
			set { image = value; }
		}

		internal System.Drawing.Bitmap InputBitmap
		{
			get { return bitmap; }
			set { bitmap = value; }
		}

		internal byte[] InputCCITTImage
		{
			get { return ccittImage; }
			set { ccittImage = value; }
		}

		internal byte[] InputRawImage
		{
			get { return rawImage; }
			set { rawImage = value; }
		}

		internal byte[] InputJpegRawImage
		{
			get { return jpegRawImage; }
			set { jpegRawImage = value; }
		}


		internal bool InvertCCITTImage
		{
			get { return invertCCITTImage; }
			set { invertCCITTImage = value; }
		}

		public ImageCompression ImageCompression
		{
			get { return imageCompression; }
			set { imageCompression = value; }
		}

		public long JPEGQuality
		{
			get { return jpegImageQuality; }
			// Out-of-range values are clamped rather than rejected: 0 becomes 1 and 150 becomes
			// 100.
			set 
			{ 
				jpegImageQuality = value; 
				if(jpegImageQuality < 1)
					jpegImageQuality = 1;
				if(jpegImageQuality > 100)
					jpegImageQuality = 100;
			}
		}

		public int TiffSelectFrame
		{
			get { return tiffSelectFrame; }
			set { tiffSelectFrame = value; }
		}
		public float AspectRatio
		{
			get { return aspectRatio;}
			set { aspectRatio = value; }
		}

		/// <summary>
		/// Marks this image as a stencil mask; saving then requires a 1-bit or 8-bit indexed
		/// bitmap.
		/// </summary>
		internal bool MaskImage
		{
			get { return isImageMask; }
			set { isImageMask = value; }
		}
	
		internal RectangleF ImageBounds
		{
			get { return imageBounds; }
			set { imageBounds = value; }
		}

		/// <summary>
		/// Assigns recursively this object and the objects referenced by it to the first page.
		/// </summary>
		protected internal override void AssignObjectToFirstPage(int firstPageID)
		{
			base.AssignObjectToFirstPage (firstPageID);
			
			if( smask != null )
				smask.AssignObjectToFirstPage(firstPageID);
		}

		/// <summary>
		/// Linear search of the installed GDI+ encoders by MIME type; returns null when none
		/// matches.
		/// </summary>
		private ImageCodecInfo GetEncoderInfo( string mimeType )
		{
			int i;
			ImageCodecInfo[] encoders = ImageCodecInfo.GetImageEncoders();
			for(i = 0; i < encoders.Length; ++ i)
				if (encoders[i].MimeType == mimeType)
					return encoders[i];
			return null;
		}

		
		/// <summary>
		/// Writes this image as a complete PDF object, preceded by its alpha soft-mask object when
		/// the bitmap is 32-bit ARGB and masks are enabled.
		/// </summary>
		internal override void SaveInDocument(Stream outStream, ref int currentObjID)
		{	
			// A repeat call with the same stream returns here, so a shared image is written once
			// per stream; a different stream gets it written again.
			if(isObjectSaved && lastSaveObjectStream == outStream)
				return;
			
			isObjectSaved = true;
			lastSaveObjectStream = outStream;

			// The defaults describe RGB. The document's output format switches them to CMYK or
			// gray, and BitmapToByteArray may change them again for the pixel format it actually
			// meets.
			string colorDeviceString = "/DeviceRGB";
			string decodeString = "[0.0 1.0 0.0 1.0 0.0 1.0]";
			if(pdfDocument.GrayscaleOutput == ColorFormat.CMYK)
			{
				colorDeviceString = "/DeviceCMYK";
				if( InvertCCITTImage )
					decodeString = "[1.0 0.0 1.0 0.0 1.0 0.0 1.0 0.0]";
				else
					decodeString = "[0.0 1.0 0.0 1.0 0.0 1.0 0.0 1.0]";
			}
			if(pdfDocument.GrayscaleOutput == ColorFormat.Grayscale)
			{
				colorDeviceString = "/DeviceGray";
				decodeString = "[0.0 1.0]";
			}

			// The first matching source returns, so a name ending in .dcx wins even when byte
			// arrays were also supplied.
			if(imageFile.Trim().ToLower().EndsWith(".dcx"))
			{
				//Decode the DCX image.
				SaveDCX(outStream, ref currentObjID);
				return;
			}
			
			if(ccittImage != null)
			{
				SaveAsCCITT(outStream, ref currentObjID);
				return;
			}

			if(rawImage != null)
			{
				SaveAsRawData(outStream, ref currentObjID);
				return;
			}
			
			if(jpegRawImage != null)
			{
				SaveAsJPEGData(outStream, ref currentObjID);
				return;
			}
			
			Bitmap bitmapImage = null;
			// A non-blank file name wins over a stream, and a stream wins over an Image.
			if(imageFile.Trim()!="")
			{
				//Image source is a file.
				if(!File.Exists(imageFile))
					throw new Exception("File '" + imageFile + "' does not exist.");
				bitmapImage = new Bitmap(imageFile);
			}
			else if(imageStream != null)
			{
				//Image source is a Stream.
				imageStream.Position = 0;
				// The stream is rewound first, so a stream already read by an earlier save is
				// decoded from its start again.
				bitmapImage = new Bitmap(imageStream);
			}
			else if(image != null)
			{
				//Image source is an Image.
				bitmapImage = (Bitmap)image;
			}
		
			if(ccittImage == null && rawImage == null)
			{
				if(bitmapImage == null)
					throw new PDFException("Invalid image source.");
			}
		
			// An image mask must be 1-bit or 8-bit indexed; any other pixel format throws before
			// anything is written.
			if(isImageMask)
			{
				//Only black and white or 8 bit indexed images are allowed to be used as image masks.
				if(bitmapImage.PixelFormat != PixelFormat.Format1bppIndexed &&
					bitmapImage.PixelFormat != PixelFormat.Format8bppIndexed)				
					throw new PDFException("Invalid image used as mask. Only grayscale images are allowed to be used as image masks.");
			}

			// The alpha channel of an ARGB bitmap is written now, as its own gray image object
			// ahead of this one, so that its ID is known when the /SMask reference is built below.
			if(createImageMask)
			{
				if(bitmapImage.PixelFormat == PixelFormat.Format32bppArgb)
					SaveAsSMask(bitmapImage, outStream, ref currentObjID);
			}

			MemoryStream strm = new MemoryStream();
			byte[] imageData = null;

			string imageFilter = "/DCTDecode";
			string decodeParams = "";
			long streamLength;
			int bitsPerComponent = 8;
			
			
			// JPEG is chosen for a 24-bit RGB JPEG source or when JPEG compression is selected. A
			// 1-bit image always takes the lossless path, where it becomes CCITT.
			bool encodeToJPEGStream = ((bitmapImage.RawFormat.Equals(ImageFormat.Jpeg) && bitmapImage.PixelFormat == PixelFormat.Format24bppRgb)||imageCompression == ImageCompression.JPEG);
			if(bitmapImage.PixelFormat == PixelFormat.Format1bppIndexed)
				encodeToJPEGStream = false;
		

			//When jpeg image compression is selected or image format in jpeg, compress it accordingly.
			if(encodeToJPEGStream)
			{
				// A JPEG source that is already 24-bit RGB is re-saved with default encoder
				// settings; every other bitmap is encoded at JPEGQuality.
				if(bitmapImage.RawFormat.Equals(ImageFormat.Jpeg) && bitmapImage.PixelFormat == PixelFormat.Format24bppRgb)
				{
					bitmapImage.Save(strm, ImageFormat.Jpeg);
				}
				else
				{
					ImageCodecInfo encoder = GetEncoderInfo( "image/jpeg" );
					System.Drawing.Imaging.Encoder qualityEncoder = System.Drawing.Imaging.Encoder.Quality;
					EncoderParameter qualityParam = new EncoderParameter(qualityEncoder,JPEGQuality);
					EncoderParameters encoderParams = new EncoderParameters(1);
					encoderParams.Param[0] = qualityParam;
					bitmapImage.Save(strm, encoder, encoderParams);
				}
				
				imageData = strm.ToArray();
				streamLength = imageData.Length;

				// These bytes come from the JPEG encoder, not from the gray conversion in
				// BitmapToByteArray, so gray output falls back to an RGB color space and a
				// three-pair decode array here.
				if(pdfDocument.GrayscaleOutput == ColorFormat.Grayscale)
				{
					colorDeviceString = "/DeviceRGB";
					decodeString = "[0.0 1.0 0.0 1.0 0.0 1.0]";
				}
			}
			else
			{
				Guid[] frameDimensions = bitmapImage.FrameDimensionsList;
				FrameDimension selectedFrameDimension = null;

				if(frameDimensions != null)
				{
					// Frame zero needs no selection. For any other index, the first frame
					// dimension holding enough frames is used. For example, index 3 with only 2
					// frames in every dimension falls back to frame 0 of the first dimension.
					if(tiffSelectFrame != 0)
					{
						bool frameSet = false;
						for(int frameLoopIndex = 0;frameLoopIndex < frameDimensions.Length; frameLoopIndex ++)
						{
							selectedFrameDimension = new FrameDimension(frameDimensions[frameLoopIndex]);
							int frameCount = bitmapImage.GetFrameCount(selectedFrameDimension);
							if(tiffSelectFrame < frameCount)
							{
								bitmapImage.SelectActiveFrame(selectedFrameDimension, tiffSelectFrame);	
								frameSet = true;
								break;
							}
						}
				
						if(frameSet == false)
						{
							//No image found at the selected frame.
							selectedFrameDimension = new FrameDimension(frameDimensions[0]);
							bitmapImage.SelectActiveFrame(selectedFrameDimension, 0);						
						}
					}
				}

				imageFilter = "/FlateDecode";
				// Filter, bit depth, color space, decode array and decode parameters are passed by
				// reference because the pixel format can change all of them; for example, a 1-bit
				// bitmap comes back as CCITT data with /CCITTFaxDecode.
				imageData = BitmapToByteArray(bitmapImage, ref imageFilter, ref bitsPerComponent, ref colorDeviceString, ref decodeString, ref decodeParams);
				
				streamLength = imageData.Length;
			}

			aspectRatio = (float)bitmapImage.Width / (float)bitmapImage.Height;

			base.SaveInDocument(outStream, ref currentObjID);
			
			// The header is built only after BitmapToByteArray, because that call can set smask to
			// a color key found in transparent pixels and can change the filter, depth and color
			// space written here.
			StringBuilder imgSectionObjStr = new StringBuilder(64);

			imgSectionObjStr.AppendFormat("{0} 0 obj\n<</Type /XObject\n/Subtype /Image\n/Width {1}\n/Height {2}\n/Filter {3}\n/BitsPerComponent {4}\n/Length {5}\n/Decode {6}\n",
				ObjectID,
				bitmapImage.Width,
				bitmapImage.Height,
				imageFilter,
				bitsPerComponent,
				streamLength,
				decodeString);

			if(interpolate)
			{
				imgSectionObjStr.Append("/Interpolate true\n");
			}
		
			// A color key becomes one range per component of the final color space. Gray values
			// are scaled from 0..1 to 0..255 with the invariant culture, so Gray 0.5 is written as
			// 127.5.
			if(smask != null)
			{
				string maskValue = "";
				if(smask is PDFColorKeyMask)
				{
					PDFColorKeyMask colorKeyMask = (PDFColorKeyMask)smask;
					if(colorDeviceString == "/DeviceRGB")
					{
						string format = "[{0} {1} {2} {3} {4} {5}]";
						object[] values = new object[6] {colorKeyMask.LowColor.Red, colorKeyMask.HighColor.Red,
						colorKeyMask.LowColor.Green, colorKeyMask.HighColor.Green,
						colorKeyMask.LowColor.Blue, colorKeyMask.HighColor.Blue};
						maskValue = string.Format(format, values);
					}
					if(colorDeviceString == "/DeviceGray")
					{
						string format = "[{0} {1}]";
						object[] values = new object[2] {colorKeyMask.LowColor.Gray * 255f, colorKeyMask.HighColor.Gray * 255f};
						maskValue = string.Format(CultureInfo.InvariantCulture, format, values);
					}
					if(colorDeviceString == "/DeviceCMYK")
					{
						string format = "[{0} {1} {2} {3} {4} {5} {6} {7}]";
						// Cut to whole bytes like the CMYK pixel bytes, so the key matches them.
						object[] values = new object[8] {(byte)(colorKeyMask.LowColor.Cyan * 255f), (byte)(colorKeyMask.HighColor.Cyan * 255f),
						(byte)(colorKeyMask.LowColor.Magenta * 255f), (byte)(colorKeyMask.HighColor.Magenta * 255f),
						(byte)(colorKeyMask.LowColor.Yellow * 255f), (byte)(colorKeyMask.HighColor.Yellow * 255f),
						(byte)(colorKeyMask.LowColor.Black * 255f), (byte)(colorKeyMask.HighColor.Black * 255f)};
						maskValue = string.Format(CultureInfo.InvariantCulture, format, values);
					}
				}
				if(smask is PDFObjectMask)
				{
					PDFObjectMask objectMask = (PDFObjectMask)smask;
					maskValue = objectMask.MaskObject.ObjectID + " 0 R";
				}
				// PDFSoftMask is tested after the color-key and object-mask cases, so it only
				// chooses the key name: /SMask for a soft mask, /Mask for anything else.
				if(smask is PDFSoftMask)
					imgSectionObjStr.AppendFormat("/SMask {0}\n", maskValue);
				else
					imgSectionObjStr.AppendFormat("/Mask {0}\n", maskValue);
			}
			else
			{
				// With no explicit mask, an alpha soft mask reserved by AssignObjectID or
				// SaveAsSMask is referenced by its ID.
				if(currentImageSMaskObjectID > 0)
				{
					imgSectionObjStr.AppendFormat("/SMask {0} 0 R\n", currentImageSMaskObjectID);
				}
			}
			
			// A mask image is flagged /ImageMask instead of naming a color space, unless the
			// grayscale flag keeps it as an ordinary gray image.
			if(isImageMask && !grayscale)
			{
				imgSectionObjStr.Append("/ImageMask true\n");
			}
			else
			{
				imgSectionObjStr.AppendFormat("/ColorSpace {0}\n", colorDeviceString);
			}


			if(decodeParams != "")
			{
				imgSectionObjStr.AppendFormat("/DecodeParms {0}\n", decodeParams);
			}

			imgSectionObjStr.Append(">>\nstream\n");
			
			writeStringToStream(outStream, imgSectionObjStr.ToString());

			// Encryption is keyed on this object's ID and generation 0.
			imageData = PDFStreamHelper.Encrypt(pdfDocument.SecurityManager, (int)ObjectID, 0, imageData);
			outStream.Write(imageData, 0, imageData.Length);
			writeStringToStream(outStream, "\nendstream\nendobj\n");

			// ImageBounds is taken in pixels from the bitmap used for this save.
			GraphicsUnit unit = GraphicsUnit.Pixel;
			this.imageBounds = bitmapImage.GetBounds(ref unit);

			// A bitmap opened here from a file or stream is disposed; an Image passed in by the
			// caller is left open.
			if(image == null)
				bitmapImage.Dispose();
		}
		
		/// <summary>
		/// Copies the locked pixel rows, converts each pixel to the target color space, and returns
		/// Flate-compressed bytes, or CCITT bytes for 1-bit images. The ref arguments come back
		/// describing what was produced.
		/// </summary>
		private byte[] BitmapToByteArray(Bitmap bitmapImage, ref string imageFilter, ref int bitsPerComponent, ref string colorDeviceString, ref string decodeString, ref string decodeParams)
		{
			byte[] imageData = null;
				
			Rectangle rect = new Rectangle(0,0, bitmapImage.Width, bitmapImage.Height);
			System.Drawing.Imaging.BitmapData bmpData = bitmapImage.LockBits(rect,	ImageLockMode.ReadWrite, bitmapImage.PixelFormat);

			// Row length in bytes, including padding; each row is read at its row index times this
			// value.
			int bmpRawStride = (bmpData.Stride<0)?-bmpData.Stride:bmpData.Stride;
			// Whole rows, padding included, are copied once, so the loops below index a managed
			// array instead of unmanaged memory.
			byte[] bmpRawData=new byte[bitmapImage.Height * bmpRawStride];

			Marshal.Copy(bmpData.Scan0, bmpRawData, 0, bmpRawData.Length);

			// Output takes one, three or four bytes per pixel; for example, 100 by 50 pixels
			// converted to RGB needs 15000 bytes. A 1-bit image builds its own buffer further
			// down.
			if(bitmapImage.PixelFormat != PixelFormat.Format1bppIndexed)
			{
				// The grayscale flag writes the image as gray whatever the output color space.
				if(grayscale)
					colorDeviceString = "/DeviceGray";
				if(colorDeviceString == "/DeviceRGB")
				{
					decodeString = "[0.0 1.0 0.0 1.0 0.0 1.0]";
					imageData = new byte[bitmapImage.Width * bitmapImage.Height * 3];
				}
				if(colorDeviceString == "/DeviceCMYK")
				{
					decodeString = "[0.0 1.0 0.0 1.0 0.0 1.0 0.0 1.0]";
					imageData = new byte[bitmapImage.Width * bitmapImage.Height * 4];
				}
				if(colorDeviceString == "/DeviceGray")
				{
					decodeString = "[0.0 1.0]";
					imageData = new byte[bitmapImage.Width * bitmapImage.Height * 1];
				}
			}
		
			int imageDataIndex = 0;

			//Obtain ARBG image data from bitmap.
			if(bitmapImage.PixelFormat == PixelFormat.Format32bppArgb || 
				bitmapImage.PixelFormat == PixelFormat.Format32bppPArgb)
			{
				for(int imageIndex = 0; imageIndex < bitmapImage.Height; imageIndex++)
				{
					int dataIndex = imageIndex * bmpRawStride;
					for(int pixelIndex = 0; pixelIndex < bitmapImage.Width; pixelIndex++)
					{
						byte B = bmpRawData[dataIndex + 4 * pixelIndex];
						byte G = bmpRawData[dataIndex + 4 * pixelIndex + 1];
						byte R = bmpRawData[dataIndex + 4 * pixelIndex + 2];
						byte A = bmpRawData[dataIndex + 4 * pixelIndex + 3];
		
						// The first fully transparent pixel turns its RGB value into a color key,
						// but only when no mask was given and no alpha soft-mask ID is reserved.
						// Premultiplied pixels are copied as stored.
						if(createImageMask && A == 0 && this.smask == null && this.currentImageSMaskObjectID < 0)
						{
							//Create Image Mask with transparent color.
							PDFColor thisShadeColor = new PDFColor(R,G,B);
							this.smask = new PDFColorKeyMask(thisShadeColor, thisShadeColor);
						}

						if(colorDeviceString == "/DeviceRGB")
						{
							imageData[imageDataIndex] = R; imageDataIndex++;
							imageData[imageDataIndex] = G; imageDataIndex++;
							imageData[imageDataIndex] = B; imageDataIndex++;
						}
						if(colorDeviceString == "/DeviceCMYK")
						{
							byte C=0, M=0, Y=0, K=0;
							ConvertRGBToCMYK(R, G, B , ref C, ref M, ref Y, ref K );
							imageData[imageDataIndex] = C; imageDataIndex++;
							imageData[imageDataIndex] = M; imageDataIndex++;
							imageData[imageDataIndex] = Y; imageDataIndex++;
							imageData[imageDataIndex] = K; imageDataIndex++;
						}
						if(colorDeviceString == "/DeviceGray")
						{
							// Gray is the integer average; for example, (255, 0, 0) gives 85.
							imageData[imageDataIndex] = (byte)((R + G + B) / 3); imageDataIndex ++;
						}

					}
				}
			}


			//Obtain 32 bpp image data from bitmap.
			if(bitmapImage.PixelFormat == PixelFormat.Format32bppRgb)
			{
				// Same layout as ARGB, but the fourth byte is never read and never creates a mask.
				for(int imageIndex = 0; imageIndex < bitmapImage.Height; imageIndex++)
				{
					int dataIndex = imageIndex * bmpRawStride;
					for(int pixelIndex = 0; pixelIndex < bitmapImage.Width; pixelIndex++)
					{
						byte B = bmpRawData[dataIndex + 4 * pixelIndex];
						byte G = bmpRawData[dataIndex + 4 * pixelIndex + 1];
						byte R = bmpRawData[dataIndex + 4 * pixelIndex + 2];

						if(colorDeviceString == "/DeviceRGB")
						{
							imageData[imageDataIndex] = R; imageDataIndex++;
							imageData[imageDataIndex] = G; imageDataIndex++;
							imageData[imageDataIndex] = B; imageDataIndex++;
						}
						if(colorDeviceString == "/DeviceCMYK")
						{
							byte C=0, M=0, Y=0, K=0;
							ConvertRGBToCMYK(R, G, B , ref C, ref M, ref Y, ref K );
							imageData[imageDataIndex] = C; imageDataIndex++;
							imageData[imageDataIndex] = M; imageDataIndex++;
							imageData[imageDataIndex] = Y; imageDataIndex++;
							imageData[imageDataIndex] = K; imageDataIndex++;
						}
						if(colorDeviceString == "/DeviceGray")
						{
							imageData[imageDataIndex] = (byte)((R + G + B) / 3); imageDataIndex ++;
						}
					}
				}
			}
		
			//Obtain RGB (24 bpp) image data from bitmap.
			if(bitmapImage.PixelFormat == PixelFormat.Format24bppRgb)
			{
				// 24-bit rows pack three bytes per pixel in B, G, R order, with padding only at
				// the end of the row.
				for(int imageIndex = 0; imageIndex < bitmapImage.Height; imageIndex++)
				{
					int dataIndex = imageIndex * bmpRawStride;
					for(int pixelIndex = 0; pixelIndex < bitmapImage.Width; pixelIndex++)
					{
						byte B = bmpRawData[dataIndex + 3 * pixelIndex];
						byte G = bmpRawData[dataIndex + 3 * pixelIndex + 1];
						byte R = bmpRawData[dataIndex + 3 * pixelIndex + 2];

						if(colorDeviceString == "/DeviceRGB")
						{
							imageData[imageDataIndex] = R; imageDataIndex++;
							imageData[imageDataIndex] = G; imageDataIndex++;
							imageData[imageDataIndex] = B; imageDataIndex++;
						}
						if(colorDeviceString == "/DeviceCMYK")
						{
							byte C=0, M=0, Y=0, K=0;
							ConvertRGBToCMYK(R, G, B , ref C, ref M, ref Y, ref K );
							imageData[imageDataIndex] = C; imageDataIndex++;
							imageData[imageDataIndex] = M; imageDataIndex++;
							imageData[imageDataIndex] = Y; imageDataIndex++;
							imageData[imageDataIndex] = K; imageDataIndex++;
						}
						if(colorDeviceString == "/DeviceGray")
						{
							imageData[imageDataIndex] = (byte)((R + G + B) / 3); imageDataIndex ++;
						}
					}
				}
			}

			//Obtain bitmap data in 16 bpp (32K color) format.
			if(bitmapImage.PixelFormat == PixelFormat.Format16bppArgb1555 || 
				bitmapImage.PixelFormat == PixelFormat.Format16bppRgb555 ||
				bitmapImage.PixelFormat == PixelFormat.Format16bppRgb565)
			{
				for(int imageIndex = 0; imageIndex < bitmapImage.Height; imageIndex++)
				{
					int dataIndex = imageIndex * bmpRawStride;
					for(int pixelIndex = 0; pixelIndex < bitmapImage.Width; pixelIndex++)
					{
						// Two bytes per pixel, low byte first. For the 555 formats, red is bits 10
						// to 14, green bits 5 to 9 and blue bits 0 to 4, each scaled from 0..31 to
						// 0..255. Bit 15 is not read.
						int colorValue = bmpRawData[dataIndex + 2 * pixelIndex] + bmpRawData[dataIndex + 2 * pixelIndex + 1] * 256;
						byte R = (byte)(((colorValue & 0x7C00)>>10)/ 31.0f * 255);
						byte G = (byte)(((colorValue & 0x03E0)>>5)/ 31.0f * 255);
						byte B = (byte)((colorValue & 0x001F)/ 31.0f * 255);
						// 565 moves red to bits 11 to 15 and widens green to six bits, 5 to 10,
						// scaled from 0..63; for example, 0xFFFF gives 255, 255, 255.
						if(bitmapImage.PixelFormat == PixelFormat.Format16bppRgb565)
						{
							R = (byte)(((colorValue & 0xF800)>>11)/ 31.0f * 255);
							G = (byte)(((colorValue & 0x07E0)>>5)/ 63.0f * 255);
						}

						if(colorDeviceString == "/DeviceRGB")
						{
							imageData[imageDataIndex] = R; imageDataIndex++;
							imageData[imageDataIndex] = G; imageDataIndex++;
							imageData[imageDataIndex] = B; imageDataIndex++;
						}
						if(colorDeviceString == "/DeviceCMYK")
						{
							byte C=0, M=0, Y=0, K=0;
							ConvertRGBToCMYK(R, G, B , ref C, ref M, ref Y, ref K );
							imageData[imageDataIndex] = C; imageDataIndex++;
							imageData[imageDataIndex] = M; imageDataIndex++;
							imageData[imageDataIndex] = Y; imageDataIndex++;
							imageData[imageDataIndex] = K; imageDataIndex++;
						}
						if(colorDeviceString == "/DeviceGray")
						{
							imageData[imageDataIndex] = (byte)((R + G + B) / 3); imageDataIndex ++;
						}
					}
				}
			}

			//Read indexed colors in the image.
			if(bitmapImage.PixelFormat == PixelFormat.Format8bppIndexed)
			{
				ColorPalette cp = bitmapImage.Palette;
				for(int imageIndex = 0; imageIndex < rect.Height; imageIndex++)
				{
					int dataIndex = imageIndex * bmpRawStride;
					for(int pixelIndex = 0; pixelIndex < rect.Width; pixelIndex ++)
					{
						// Each byte is a palette index. An index past the end of the palette is
						// drawn in the color key's low color, or in white when there is no color
						// key.
						int colorIndex = bmpRawData[dataIndex + pixelIndex];
						Color  shadecolor;
						if(colorIndex < cp.Entries.Length)
						{
							shadecolor = cp.Entries[colorIndex];
							// The first palette entry met with alpha 0 becomes a color key. Unlike
							// the ARGB case, a reserved soft-mask ID does not prevent this.
							if(shadecolor.A == 0 && smask == null)
							{
								//Handle transparency in image.
								PDFColor thisShadeColor = new PDFColor(shadecolor);
								smask = new PDFColorKeyMask(thisShadeColor, thisShadeColor);
							}
						}
						else
						{
							if(smask != null && smask is PDFColorKeyMask)
							{
								PDFColorKeyMask pdfc = (PDFColorKeyMask)smask;
								shadecolor = System.Drawing.Color.FromArgb(
									pdfc.LowColor.Red,
									pdfc.LowColor.Green, 
									pdfc.LowColor.Blue);
							}
							else
							{
								shadecolor = Color.White;
							}
						}
						if(colorDeviceString == "/DeviceRGB")
						{
							imageData[imageDataIndex] = shadecolor.R; imageDataIndex++;
							imageData[imageDataIndex] = shadecolor.G; imageDataIndex++;
							imageData[imageDataIndex] = shadecolor.B; imageDataIndex++;
						}
						if(colorDeviceString == "/DeviceCMYK")
						{
							byte C=0, M=0, Y=0, K=0;
							ConvertRGBToCMYK(shadecolor.R, shadecolor.G, shadecolor.B , ref C, ref M, ref Y, ref K );
							imageData[imageDataIndex] = C; imageDataIndex++;
							imageData[imageDataIndex] = M; imageDataIndex++;
							imageData[imageDataIndex] = Y; imageDataIndex++;
							imageData[imageDataIndex] = K; imageDataIndex++;
						}

						// The grayscale flag has already made the color space gray above, so
						// only the gray byte is written.
						if(colorDeviceString == "/DeviceGray" || grayscale)
						{
							imageData[imageDataIndex] = (byte)((shadecolor.R + shadecolor.G + shadecolor.B) / 3); imageDataIndex ++;
							decodeString = "[0.0 1.0]";
						}
					}
				}
			}

			//Read 4 bit indexed colors in the image, two pixels per byte.
			if(bitmapImage.PixelFormat == PixelFormat.Format4bppIndexed)
			{
				ColorPalette cp = bitmapImage.Palette;
				for(int imageIndex = 0; imageIndex < rect.Height; imageIndex++)
				{
					int dataIndex = imageIndex * bmpRawStride;
					// Each byte holds two pixels, high nibble first; for example, pixel 4 is the
					// high nibble and pixel 5 the low nibble of byte 2. With an odd width, only
					// the high nibble of the last byte is read.
					for(int pixelIndex = 0; pixelIndex < rect.Width; pixelIndex += 2)
					{
						int pixelsInByte = (pixelIndex + 1 == rect.Width) ? 1 : 2;
						for(int nibbleIndex = 0; nibbleIndex < pixelsInByte; nibbleIndex++)
						{
							int packedColors = bmpRawData[dataIndex + pixelIndex / 2];
							int colorIndex = (nibbleIndex == 0) ? (packedColors >> 4) & 0x0F : packedColors & 0x0F;
							Color  shadecolor;
							if(colorIndex < cp.Entries.Length)
							{
								shadecolor = cp.Entries[colorIndex];
								if(shadecolor.A == 0 && smask == null)
								{
									//Handle transparency in image.
									PDFColor thisShadeColor = new PDFColor(shadecolor);
									smask = new PDFColorKeyMask(thisShadeColor, thisShadeColor);
								}
							}
							else
							{
								if(smask != null && smask is PDFColorKeyMask)
								{
									PDFColorKeyMask pdfc = (PDFColorKeyMask)smask;
									shadecolor = System.Drawing.Color.FromArgb(
										pdfc.LowColor.Red,
										pdfc.LowColor.Green, 
										pdfc.LowColor.Blue);
								}
								else
								{
									shadecolor = Color.White;
								}
							}
							if(colorDeviceString == "/DeviceRGB")
							{
								imageData[imageDataIndex] = shadecolor.R; imageDataIndex++;
								imageData[imageDataIndex] = shadecolor.G; imageDataIndex++;
								imageData[imageDataIndex] = shadecolor.B; imageDataIndex++;
							}
							if(colorDeviceString == "/DeviceCMYK")
							{
								byte C=0, M=0, Y=0, K=0;
								ConvertRGBToCMYK(shadecolor.R, shadecolor.G, shadecolor.B , ref C, ref M, ref Y, ref K );
								imageData[imageDataIndex] = C; imageDataIndex++;
								imageData[imageDataIndex] = M; imageDataIndex++;
								imageData[imageDataIndex] = Y; imageDataIndex++;
								imageData[imageDataIndex] = K; imageDataIndex++;
							}
							if(colorDeviceString == "/DeviceGray")
							{
								imageData[imageDataIndex] = (byte)((shadecolor.R + shadecolor.G + shadecolor.B) / 3); imageDataIndex ++;
							}
						}
					}
				}
			}

			//Black and white images are encoded with CCITT compression.
			if(bitmapImage.PixelFormat == PixelFormat.Format1bppIndexed)
			{
				ColorPalette cp = bitmapImage.Palette;
				// Ignoring alpha, a black first palette entry keeps the decode array as [0 1];
				// otherwise it becomes [1 0], so the written bits map to the palette's shades.
				bool firstEntryIsBlack = (cp.Entries[0].ToArgb() & 0xFFFFFF) == 0;
				decodeString = firstEntryIsBlack ? "[0.0 1.0]" : "[1.0 0.0]";
				bitsPerComponent = 1;
				colorDeviceString = "/DeviceGray";
				// Bytes per packed row, rounded up: a width of 10 needs 2 bytes. Copying row by
				// row drops the stride padding before encoding.
				int bw = bitmapImage.Width / 8 + ((bitmapImage.Width % 8 == 0) ? 0 : 1);
				imageData = new byte[bw * bitmapImage.Height];

				for(int y = 0; y < bitmapImage.Height; y++)
				{
					System.Array.Copy(bmpRawData, y * bmpRawStride, imageData, y*bw, bw);
				}
				byte[] ccittData = CCITTEncoder.Encode(imageData, bitmapImage.Width, bitmapImage.Height);
				imageData = null;
				bmpRawData = null;
				imageFilter = "/CCITTFaxDecode";
				// K -1 selects pure two-dimensional Group 4 coding; Columns and Rows repeat the
				// image size.
				decodeParams = "<</K -1 /Columns " + bitmapImage.Width + " /Rows " + bitmapImage.Height + " /BlackIs1 true>>";
				// The bits are unlocked before this early return because the shared unlock below
				// is skipped.
				bitmapImage.UnlockBits(bmpData);
				bmpData = null;

				return ccittData;
			}
			
			bmpRawData = null;

			bitmapImage.UnlockBits(bmpData);
			bmpData = null;

			// The pixel bytes are deflated by PDFStreamHelper.DeflateAndEncrypt with no security manager before
			// being returned, while the Flate filter is already named by the caller.
			byte[] encData = PDFStreamHelper.DeflateAndEncrypt(imageData, null, 0);
			imageData = null;
			return encData;
		}

		/// <summary>
		/// Returns one alpha byte per pixel, rows top to bottom without padding, so 100 by 50
		/// pixels gives 5000 bytes. It reads four bytes per pixel and therefore expects a 32-bit
		/// format.
		/// </summary>
		byte[] GetAlphaChannel(Bitmap bitmap)
		{
			MemoryStream ms =	new MemoryStream();
		
			Rectangle rect = new Rectangle(0,0, bitmap.Width, bitmap.Height);
			System.Drawing.Imaging.BitmapData bmpData = bitmap.LockBits(rect,
				ImageLockMode.ReadWrite, bitmap.PixelFormat);

			int bmpRawStride = (bmpData.Stride<0)?-bmpData.Stride:bmpData.Stride;
			byte[] bmpRawData=new byte[bitmap.Height * bmpRawStride];

			Marshal.Copy(bmpData.Scan0, bmpRawData, 0, bmpRawData.Length);

			for(int imageIndex = 0; imageIndex < bitmap.Height; imageIndex++)
			{
				int dataIndex = imageIndex * bmpRawStride;
				for(int pixelIndex = 0; pixelIndex < bitmap.Width; pixelIndex++)
				{
					byte A = bmpRawData[dataIndex + 4 * pixelIndex + 3];
			
					ms.WriteByte(A);
				}
			}

			bitmap.UnlockBits(bmpData);
			bmpData = null;
			bmpRawData = null;
			return ms.ToArray();
		}
	
		/// <summary>
		/// Takes the current object number for the mask and advances the shared counter past it.
		/// The start offset is kept for WriteXref, and the alpha bytes are deflated and encrypted
		/// under the mask's own ID.
		/// </summary>
		private void SaveAsSMask(Bitmap bitmapImage, Stream outStream, ref int currentObjID)
		{
			this.currentImageSMaskObjectID = currentObjID;
			currentObjID ++;
			this.postSaveStreamPos = (int)outStream.Position;

			byte[] imageData = GetAlphaChannel(bitmapImage);
			imageData = PDFStreamHelper.DeflateAndEncrypt(imageData, pdfDocument.SecurityManager, currentImageSMaskObjectID);

			string imgObjStr = "{0} 0 obj\n<</Type /XObject\n/Subtype /Image\n/Width {1}\n/Height {2}\n/Filter /FlateDecode\n/BitsPerComponent 8\n/Length {3}\n/Decode [0 1]\n/ColorSpace /DeviceGray\n>>\nstream\n";
			writeStringToStream(outStream, string.Format(imgObjStr, this.currentImageSMaskObjectID, bitmapImage.Width, bitmapImage.Height, imageData.Length));
			outStream.Write(imageData, 0, imageData.Length);
			writeStringToStream(outStream, "\nendstream\nendobj\n");
		}

		/// <summary>
		/// Writes the caller's CCITT bytes, changed only by encryption, declared as Group 4 with
		/// BlackIs1 false at the CCITT width and height.
		/// </summary>
		private void SaveAsCCITT(Stream outStream, ref int currentObjID)
		{
			this.aspectRatio = (float)this.ccittImageWidth / (float)this.ccittImageHeight;
	
			base.SaveInDocument (outStream, ref currentObjID);	
			StringBuilder imgSectionObjStr = new StringBuilder(64);
			imgSectionObjStr.AppendFormat("{0} 0 obj\n<</Type /XObject\n/Subtype /Image\n/Width {1}\n/Height {2}\n/Filter /CCITTFaxDecode\n/BitsPerComponent 1\n/Length {3}\n/Decode [0 1]\n/ColorSpace /DeviceGray\n/DecodeParms <</K -1 /Columns {1} /Rows {2} /BlackIs1 false>>\n>>\nstream\n",
				ObjectID,
				this.ccittImageWidth,
				this.ccittImageHeight,
				this.ccittImage.Length);
			writeStringToStream(outStream, imgSectionObjStr.ToString());

			byte[] ccittData = ccittImage;
			if(pdfDocument.SecurityManager != null)
			{
				// The object key is passed through prepareKey before the data is encrypted.
				byte[] keyBytes = this.pdfDocument.SecurityManager.getObjectKey((int)ObjectID, 0);
				this.pdfDocument.SecurityManager.prepareKey(keyBytes, 0, keyBytes.Length);
				// The CCITT buffer is encrypted into a copy, so saving a second time starts from
				// the same data.
				ccittData = new byte[ccittImage.Length];
				this.pdfDocument.SecurityManager.arc4(ccittImage, 0, ccittImage.Length, ccittData);
			}

			outStream.Write(ccittData, 0, ccittData.Length);
			writeStringToStream(outStream, "\nendstream\nendobj\n");							
		}

		/// <summary>
		/// The raw bytes are declared as 8-bit RGB at the CCITT width and height, so their length
		/// must be width times height times 3. They are deflated and encrypted under this object's
		/// ID.
		/// </summary>
		private void SaveAsRawData(Stream outStream, ref int currentObjID)
		{
			this.aspectRatio = (float)this.ccittImageWidth / (float)this.ccittImageHeight;
	
			base.SaveInDocument (outStream, ref currentObjID);	
			byte[] rawImgData = PDFStreamHelper.DeflateAndEncrypt(this.rawImage, this.pdfDocument.SecurityManager, (int)ObjectID);			
			StringBuilder imgSectionObjStr = new StringBuilder(64);
			imgSectionObjStr.AppendFormat("{0} 0 obj\n<</Type /XObject\n/Subtype /Image\n/Width {1}\n/Height {2}\n/Filter /FlateDecode\n/BitsPerComponent 8\n/Length {3}\n/Decode [0 1 0 1 0 1]\n/ColorSpace /DeviceRGB\n>>\nstream\n",
				ObjectID,
				this.ccittImageWidth,
				this.ccittImageHeight,
				rawImgData.Length);
			writeStringToStream(outStream, imgSectionObjStr.ToString());
			outStream.Write(rawImgData, 0, rawImgData.Length);
			writeStringToStream(outStream, "\nendstream\nendobj\n");							
		}

		/// <summary>
		/// JPEG bytes are embedded as given with /DCTDecode and an RGB color space; only encryption
		/// is applied.
		/// </summary>
		private void SaveAsJPEGData(Stream outStream, ref int currentObjID)
		{
			this.aspectRatio = (float)this.ccittImageWidth / (float)this.ccittImageHeight;
	
			base.SaveInDocument (outStream, ref currentObjID);	
			byte[] rawImgData = PDFStreamHelper.Encrypt(this.pdfDocument.SecurityManager, (int)ObjectID, 0, this.jpegRawImage);			
			StringBuilder imgSectionObjStr = new StringBuilder(64);
			imgSectionObjStr.AppendFormat("{0} 0 obj\n<</Type /XObject\n/Subtype /Image\n/Width {1}\n/Height {2}\n/Filter /DCTDecode\n/BitsPerComponent 8\n/Length {3}\n/Decode [0 1 0 1 0 1]\n/ColorSpace /DeviceRGB\n>>\nstream\n",
				ObjectID,
				this.ccittImageWidth,
				this.ccittImageHeight,
				rawImgData.Length);
			writeStringToStream(outStream, imgSectionObjStr.ToString());
			outStream.Write(rawImgData, 0, rawImgData.Length);
			writeStringToStream(outStream, "\nendstream\nendobj\n");							
		}
		
		/// <summary>
		/// Reads the page table of a DCX file, decodes the chosen page's run-length data into
		/// inverted 1-bit rows, and writes them CCITT-encoded.
		/// </summary>
		private void SaveDCX(Stream outStream, ref int currentObjID)
		{
			int dcxMagic = 987654321;
				
			FileStream imageStream = new FileStream(this.imageFile,FileMode.Open,FileAccess.Read,FileShare.Read);
			BinaryReader reader = new BinaryReader(imageStream);
			// The first 32-bit value must equal the fixed marker; otherwise the file is rejected.
			if(reader.ReadInt32() == dcxMagic)
			{
				int[] imagePointers = new int[1024];
				int imagecount = 0;
				int imagePointer = reader.ReadInt32();
				// Page offsets follow until a zero entry. At most 1023 are kept, and the last slot
				// of the array stays unused.
				while(imagePointer != 0 && imagecount < imagePointers.Length - 1)
				{
					imagePointers[imagecount] = imagePointer;imagecount++;
					imagePointer = reader.ReadInt32();
				}

				// Negative frames become 0; for example, frame 5 in a 3-page file ends up as page
				// index 2.
				if(this.tiffSelectFrame < 0)
					this.tiffSelectFrame = 0;
				// A frame index past the last page is clamped to the last page.
				if(this.tiffSelectFrame >= imagecount)
					this.tiffSelectFrame = Math.Max(imagecount - 1, 0);

				reader.BaseStream.Seek(imagePointers[this.tiffSelectFrame],SeekOrigin.Begin);
				// The first four header bytes are skipped. The bounding box, resolution and plane
				// fields follow, and 128 header bytes are consumed in all before the pixel data.
				reader.ReadByte();reader.ReadByte();reader.ReadByte();reader.ReadByte();
				int MinX = reader.ReadInt16();
				int MinY = reader.ReadInt16();
				int MaxX = reader.ReadInt16();
				int MaxY = reader.ReadInt16();
				int HRes = reader.ReadInt16();
				int VRes = reader.ReadInt16();
				reader.ReadBytes(48);
				int Dummy = reader.ReadByte();	//reserved
				int PlaneCount = reader.ReadByte();
				int BytesPerLine = reader.ReadInt16();
				Dummy = reader.ReadInt16();	//palettetype
				int HScreenSize = reader.ReadInt16();
				int VScreenSize = reader.ReadInt16();
				reader.ReadBytes(54);

				// A decoded row holds the bytes of every plane. The page size comes from the
				// inclusive bounds; for example, MinX 0 and MaxX 1727 give 1728 pixels.
				int ScanLineSize = BytesPerLine * PlaneCount;
				int linewidth = MaxX - MinX + 1;
				int lineheight = MaxY - MinY + 1;

				// The page is checked before the buffer is allocated, so corrupt sizes throw
				// instead of creating a huge array.
				if(!IsValidDCXPage(ScanLineSize, linewidth, lineheight, reader.BaseStream.Length - reader.BaseStream.Position))
				{
					imageStream.Close();
					throw new PDFException("Invalid DCX image.");
				}

				byte[] rawfilebytes = new byte[ScanLineSize * lineheight];
				int Offset = 0;
				int Byteswritten = 0;
				byte Firstbyte = 0;
				byte BytestoRun= 0;
				byte RunColor = 0;
				for(;Offset<lineheight;Offset++)
				{
					Byteswritten = 0;
					while(Byteswritten < ScanLineSize)
					{
						Firstbyte = reader.ReadByte();
						// A byte with both top bits set starts a run: its low six bits give a
						// count of up to 63, and the next byte is the value. Any other byte is a
						// single literal. For example, 0xC5 0x00 gives five bytes.
						if((Firstbyte & 0xc0) == 0xc0)
						{
							BytestoRun = (byte)(Firstbyte & 0x3f);
							RunColor = reader.ReadByte();
						}
						else
						{
							BytestoRun =1;
							RunColor = Firstbyte;
						}
						// Runs stop at the end of the row, and any leftover count is dropped. Each
						// byte is inverted, so 0x00 is stored as 0xFF.
						for(;BytestoRun != 0 && Byteswritten < ScanLineSize;BytestoRun --,Byteswritten++)
						{
							rawfilebytes[Offset*ScanLineSize+Byteswritten] = (byte)~RunColor;
						}
					}
				}
				
				byte[] ccittData = CCITTEncoder.Encode(rawfilebytes, linewidth, lineheight);

				base.SaveInDocument (outStream, ref currentObjID);	
				StringBuilder imgSectionObjStr = new StringBuilder(64);
				imgSectionObjStr.AppendFormat("{0} 0 obj\n<</Type /XObject\n/Subtype /Image\n/Width {1}\n/Height {2}\n/Filter /CCITTFaxDecode\n/BitsPerComponent 1\n/Length {3}\n/Decode [0 1]\n/ColorSpace /DeviceGray\n/DecodeParms <</K -1 /Columns {1} /Rows {2} /BlackIs1 false>>\n>>\nstream\n",
					ObjectID,
					linewidth,
					lineheight,
					ccittData.Length);
				writeStringToStream(outStream, imgSectionObjStr.ToString());

				// The encoded buffer is newly made here, so it is encrypted in place.
				if(pdfDocument.SecurityManager != null)
				{
					byte[] keyBytes = this.pdfDocument.SecurityManager.getObjectKey((int)ObjectID, 0);
					this.pdfDocument.SecurityManager.prepareKey(keyBytes, 0, keyBytes.Length);
					this.pdfDocument.SecurityManager.arc4(ccittData, 0, ccittData.Length, ccittData);
				}

				outStream.Write(ccittData, 0, ccittData.Length);
				writeStringToStream(outStream, "\nendstream\nendobj\n");
			}
			else
			{
				imageStream.Close();
				throw new PDFException("Not a valid DCX file.");
			}
			imageStream.Close();
		}

		/// <summary>
		/// Accepts a page only when all sizes are positive, a row is wide enough for the pixel
		/// width at 8 pixels per byte, and the decoded size fits an int and could be produced by
		/// the remaining bytes, since one encoded byte yields at most 63. For example, 216-byte
		/// rows by 100 lines need at least 343 remaining bytes.
		/// </summary>
		private static bool IsValidDCXPage(int scanLineSize, int lineWidth, int lineHeight, long remainingBytes)
		{
			if(scanLineSize <= 0 || lineWidth <= 0 || lineHeight <= 0)
				return false;
			if(lineWidth > (long)scanLineSize * 8)
				return false;
			long decodedSize = (long)scanLineSize * lineHeight;
			return decodedSize <= int.MaxValue && decodedSize <= remainingBytes * 63;
		}

		/// <summary>
		/// Reports whether this object stands for the given source. A non-blank key, a non-blank
		/// file name, the same stream or the same bitmap reference is enough, tried in that order.
		/// A match still fails when the frame index differs, so each frame of one TIFF counts as a
		/// separate image.
		/// </summary>
		internal bool CheckImage(string key, string fileName, Stream rawStream, Image bitmapImage, int tiffFrame)
		{
			bool returnValue = false;
			if(this.pdfkey == key && key.Trim() != "")
			{
				returnValue = true;
			}
			else if(this.imageFile == fileName && fileName.Trim() != "")
			{
				returnValue = true;
			}
			else if(this.imageStream == rawStream && rawStream != null)
				returnValue = true;
			else if(this.bitmap == bitmapImage && bitmapImage != null)
				returnValue = true;
			//For tif files check the image frame.
			if(returnValue == true)
			{
				if(this.tiffSelectFrame != tiffFrame)
					returnValue = false;
			}

			return returnValue;
		}

		private void ConvertRGBToCMYK(byte red, byte green, byte blue, ref byte cyan, ref byte magenta, ref byte yellow, ref byte black)
		{
			cyan = (byte)(255 - red);
			magenta = (byte)(255 - green);
			yellow = (byte)(255 - blue);
			black = Math.Min(cyan, magenta);
			black = Math.Min(black, yellow);
			// For pure black, K is 255 and C, M and Y are 0, as the division would be 0 by 0.
			if(black == 255)
				cyan = magenta = yellow = 0;
			else
			{
				cyan = (byte)((float)(cyan - black) / (float)(255 - black) * 255f);
				magenta = (byte)((float)(magenta - black) / (float)(255 - black) * 255f);
				yellow = (byte)((float)(yellow - black) / (float)(255 - black) * 255f);
			}
		}

		/// <summary>
		/// Writes the entry once per stream. When SaveAsSMask recorded an offset, the mask's entry
		/// comes before this object's own, matching the order in which the mask took its number.
		/// Offsets are padded to ten digits, so 1234 gives 0000001234 00000 n.
		/// </summary>
		internal override void WriteXref(Stream outStream)
		{
			if(this.isXrefSaved && this.lastSaveXrefStream == outStream)
				return;

			this.isXrefSaved = true;
			this.lastSaveXrefStream = outStream;

			if(this.postSaveStreamPos > 0)
			{
				writeStringToStream(outStream, string.Format("{0:0000000000} 00000 n \n", this.postSaveStreamPos));	
			}
			base.WriteXref (outStream);
		}

		/// <summary>
		/// Mode 0 numbers every object, mode 1 only first-page objects and mode 2 only the rest,
		/// and each session numbers an object once. One number is reserved for the soft mask before
		/// the base call; for example, a counter at 10 gives the mask 10 and passes 11 on.
		/// </summary>
		protected internal override void AssignObjectID(int saveSessionID, ref long pdfObjectID, int assignMode)
		{
			bool assignID = assignMode == 0 ||
				(assignMode == 1 && IsFirstPageObject(saveSessionID)) ||
				(assignMode == 2 && !IsFirstPageObject(saveSessionID));

			if(assignID && assignSessionID != saveSessionID)
			{
				//Reserve an object ID for the soft mask of the image.
				this.currentImageSMaskObjectID = (int)pdfObjectID;
				pdfObjectID++;
				base.AssignObjectID(saveSessionID, ref pdfObjectID, assignMode);
			}
		}

		/// <summary>
		/// Requires PrepareImageData to have filled pdfImageData first. A soft mask's object ID
		/// goes in the soft-mask slot and any other object mask's ID in the mask slot; 0 means
		/// none.
		/// </summary>
		protected internal override void SaveObject(PDFDocument doc, Stream pdfStream)
		{
			if(IsSaved(doc.SaveSessionId))
				return;

			base.SaveObject(doc, pdfStream);

			int maskObjectID = 0;
			int smaskObjectID = 0;
			PDFObjectMask objectMask = smask as PDFObjectMask;
			if(objectMask != null)
			{
				if(objectMask is PDFSoftMask)
					smaskObjectID = (int)objectMask.MaskObject.ObjectID;
				else
					maskObjectID = (int)objectMask.MaskObject.ObjectID;
			}

			pdfImageData.WriteToStream((int)objectID, maskObjectID, smaskObjectID, doc, pdfStream);
		}

		/// <summary>
		/// Must run before SaveObject; it encodes the image once, using the document's output
		/// format.
		/// </summary>
		internal void PrepareImageData(PDFDocument document)
		{
			pdfImageData = CreateImageData(document.GrayscaleOutput);
		}

		/// <summary>
		/// Builds the same image as SaveInDocument, but into a PDFImageData instead of writing it.
		/// It uses the same source order, frame choice, encoding and mask rules; the alpha mask is
		/// kept as SoftMask, and no encryption is applied here.
		/// </summary>
		internal PDFImageData CreateImageData(ColorFormat grayscaleOutput)
		{
			if(imageFile.Trim().ToLower().EndsWith(".dcx"))
				return CreateDCXImageData();

			if(ccittImage != null)
				return CreateCCITTImageData();

			if(rawImage != null)
				return CreateRawImageData();

			if(jpegRawImage != null)
				return CreateJPEGImageData();

			PDFImageData imageData = new PDFImageData();
			imageData.ColorSpace = "/DeviceRGB";
			imageData.Decode = "[0.0 1.0 0.0 1.0 0.0 1.0]";
			if(grayscaleOutput == ColorFormat.CMYK)
			{
				imageData.ColorSpace = "/DeviceCMYK";
				if( InvertCCITTImage )
					imageData.Decode = "[1.0 0.0 1.0 0.0 1.0 0.0 1.0 0.0]";
				else
					imageData.Decode = "[0.0 1.0 0.0 1.0 0.0 1.0 0.0 1.0]";
			}
			if(grayscaleOutput == ColorFormat.Grayscale)
			{
				imageData.ColorSpace = "/DeviceGray";
				imageData.Decode = "[0.0 1.0]";
			}

			Bitmap bitmapImage = null;
			if(imageFile.Trim()!="")
			{
				//Image source is a file.
				if(!File.Exists(imageFile))
					throw new Exception("File '" + imageFile + "' does not exist.");
				bitmapImage = new Bitmap(imageFile);
			}
			else if(imageStream != null)
			{
				//Image source is a Stream.
				imageStream.Position = 0;
				bitmapImage = new Bitmap(imageStream);
			}
			else if(image != null)
			{
				//Image source is an Image.
				bitmapImage = (Bitmap)image;
			}
			else if(ccittImage == null && rawImage == null)
			{
				// The CCITT and raw arrays were handled above, so with no file, stream or Image
				// this branch always throws.
				throw new PDFException("Invalid image source.");
			}

			if(isImageMask)
			{
				//Only black and white or 8 bit indexed images are allowed to be used as image masks.
				if(bitmapImage.PixelFormat != PixelFormat.Format1bppIndexed &&
					bitmapImage.PixelFormat != PixelFormat.Format8bppIndexed)				
					throw new PDFException("Invalid image used as mask. Only grayscale images are allowed to be used as image masks.");
			}

			if(createImageMask)
			{
				if(bitmapImage.PixelFormat == PixelFormat.Format32bppArgb)
					imageData.SoftMask = CreateSMaskImageData(bitmapImage);
			}

			MemoryStream strm = new MemoryStream();
			imageData.Filter = "/DCTDecode";
			imageData.BitsPerComponent = 8;

			bool encodeToJPEGStream = ((bitmapImage.RawFormat.Equals(ImageFormat.Jpeg) && bitmapImage.PixelFormat == PixelFormat.Format24bppRgb)||imageCompression == ImageCompression.JPEG);
			if(bitmapImage.PixelFormat == PixelFormat.Format1bppIndexed)
				encodeToJPEGStream = false;

			//When jpeg image compression is selected or image format in jpeg, compress it accordingly.
			if(encodeToJPEGStream)
			{
				if(bitmapImage.RawFormat.Equals(ImageFormat.Jpeg) && bitmapImage.PixelFormat == PixelFormat.Format24bppRgb)
				{
					bitmapImage.Save(strm, ImageFormat.Jpeg);
				}
				else
				{
					ImageCodecInfo encoder = GetEncoderInfo( "image/jpeg" );
					System.Drawing.Imaging.Encoder qualityEncoder = System.Drawing.Imaging.Encoder.Quality;
					EncoderParameters encoderParams = new EncoderParameters(1);
					EncoderParameter qualityParam = new EncoderParameter(qualityEncoder,JPEGQuality);
					encoderParams.Param[0] = qualityParam;
					bitmapImage.Save(strm, encoder, encoderParams);
				}

				imageData.ImageBytes = strm.ToArray();

				if(grayscaleOutput == ColorFormat.Grayscale)
				{
					imageData.ColorSpace = "/DeviceRGB";
					imageData.Decode = "[0.0 1.0 0.0 1.0 0.0 1.0]";
				}
			}
			else
			{
				Guid[] frameDimensions = bitmapImage.FrameDimensionsList;
				FrameDimension selectedFrameDimension = null;

				// Same frame rule as SaveInDocument: a nonzero index picks the first dimension
				// with enough frames, otherwise frame 0.
				if(frameDimensions != null && tiffSelectFrame != 0)
				{
					bool frameSet = false;
					for(int frameLoopIndex = 0;frameLoopIndex < frameDimensions.Length; frameLoopIndex ++)
					{
						selectedFrameDimension = new FrameDimension(frameDimensions[frameLoopIndex]);
						int frameCount = bitmapImage.GetFrameCount(selectedFrameDimension);
						if(tiffSelectFrame < frameCount)
						{
							bitmapImage.SelectActiveFrame(selectedFrameDimension, tiffSelectFrame);	
							frameSet = true;
							break;
						}
					}

					if(frameSet == false)
					{
						//No image found at the selected frame.
						selectedFrameDimension = new FrameDimension(frameDimensions[0]);
						bitmapImage.SelectActiveFrame(selectedFrameDimension, 0);						
					}
				}

				// The working values start from the color settings above and are copied back after
				// the call, since the pixel format may replace any of them.
				string imageFilter = "/FlateDecode";
				string colorDeviceString = imageData.ColorSpace;
				string decodeString = imageData.Decode;
				string decodeParams = imageData.DecodeParms;
				int bitsPerComponent = imageData.BitsPerComponent;
				imageData.ImageBytes = BitmapToByteArray(bitmapImage, ref imageFilter, ref bitsPerComponent, ref colorDeviceString, ref decodeString, ref decodeParams);
				imageData.Filter = imageFilter;
				imageData.ColorSpace = colorDeviceString;
				imageData.Decode = decodeString;
				imageData.DecodeParms = decodeParams;
				imageData.BitsPerComponent = bitsPerComponent;
			}

			imageData.ImageWidth = bitmapImage.Width;
			imageData.ImageHeight = bitmapImage.Height;
			aspectRatio = (float)imageData.ImageWidth / (float)imageData.ImageHeight;

			// A color key, whether given or found in transparent pixels by the call above, is
			// written as a range per component of the final color space.
			PDFColorKeyMask colorKeyMask = smask as PDFColorKeyMask;
			if(colorKeyMask != null)
			{
				string maskValue = "";
				if(imageData.ColorSpace == "/DeviceRGB")
				{
					string format = "[{0} {1} {2} {3} {4} {5}]";
					object[] values = new object[6] {colorKeyMask.LowColor.Red, colorKeyMask.HighColor.Red,
					colorKeyMask.LowColor.Green, colorKeyMask.HighColor.Green,
					colorKeyMask.LowColor.Blue, colorKeyMask.HighColor.Blue};
					maskValue = string.Format(format, values);
				}
				if(imageData.ColorSpace == "/DeviceGray")
				{
					maskValue = string.Format(CultureInfo.InvariantCulture, "[{0} {1}]", colorKeyMask.LowColor.Gray * 255f, colorKeyMask.HighColor.Gray * 255f);
				}
				if(imageData.ColorSpace == "/DeviceCMYK")
				{
					string format = "[{0} {1} {2} {3} {4} {5} {6} {7}]";
					// Cut to whole bytes like the CMYK pixel bytes, so the key matches them.
					object[] values = new object[8] {(byte)(colorKeyMask.LowColor.Cyan * 255f), (byte)(colorKeyMask.HighColor.Cyan * 255f),
					(byte)(colorKeyMask.LowColor.Magenta * 255f), (byte)(colorKeyMask.HighColor.Magenta * 255f),
					(byte)(colorKeyMask.LowColor.Yellow * 255f), (byte)(colorKeyMask.HighColor.Yellow * 255f),
					(byte)(colorKeyMask.LowColor.Black * 255f), (byte)(colorKeyMask.HighColor.Black * 255f)};
					maskValue = string.Format(CultureInfo.InvariantCulture, format, values);
				}
				imageData.Mask = maskValue;
			}

			imageData.Interpolate = interpolate;

			// An image mask carries no color space, so the color space is cleared.
			if(isImageMask && !grayscale)
			{
				imageData.ImageMask = true;
				imageData.ColorSpace = "";
			}

			GraphicsUnit unit = GraphicsUnit.Pixel;
			this.imageBounds = bitmapImage.GetBounds(ref unit);

			if(image == null)
				bitmapImage.Dispose();

			return imageData;
		}

		/// <summary>
		/// Decodes a DCX page exactly as SaveDCX does, but returns it as CCITT image data; no
		/// encryption is applied here.
		/// </summary>
		private PDFImageData CreateDCXImageData()
		{
			int dcxMagic = 987654321;
			PDFImageData dcxImageData = null;

			FileStream dcxStream = new FileStream(this.imageFile,FileMode.Open,FileAccess.Read,FileShare.Read);
			BinaryReader reader = new BinaryReader(dcxStream);
			if(reader.ReadInt32() == dcxMagic)
			{
				int[] imagePointers = new int[1024];
				int imagecount = 0;
				int imagePointer = reader.ReadInt32();
				while(imagePointer != 0 && imagecount < imagePointers.Length - 1)
				{
					imagePointers[imagecount] = imagePointer;imagecount++;
					imagePointer = reader.ReadInt32();
				}

				if(this.tiffSelectFrame < 0)
					this.tiffSelectFrame = 0;
				if(this.tiffSelectFrame >= imagecount)
					this.tiffSelectFrame = Math.Max(imagecount - 1, 0);

				reader.BaseStream.Seek(imagePointers[this.tiffSelectFrame],SeekOrigin.Begin);
				reader.ReadByte();reader.ReadByte();reader.ReadByte();reader.ReadByte();
				int MinX = reader.ReadInt16();
				int MinY = reader.ReadInt16();
				int MaxX = reader.ReadInt16();
				int MaxY = reader.ReadInt16();
				reader.ReadInt16();	//horizontal resolution
				reader.ReadInt16();	//vertical resolution
				reader.ReadBytes(48);
				reader.ReadByte();	//reserved
				int PlaneCount = reader.ReadByte();
				int BytesPerLine = reader.ReadInt16();
				reader.ReadInt16();	//palettetype
				reader.ReadInt16();	//horizontal screen size
				reader.ReadInt16();	//vertical screen size
				reader.ReadBytes(54);

				int ScanLineSize = BytesPerLine * PlaneCount;
				int linewidth = MaxX - MinX + 1;
				int lineheight = MaxY - MinY + 1;

				if(!IsValidDCXPage(ScanLineSize, linewidth, lineheight, reader.BaseStream.Length - reader.BaseStream.Position))
				{
					dcxStream.Close();
					throw new PDFException("Invalid DCX image.");
				}

				byte[] rawfilebytes = new byte[ScanLineSize * lineheight];
				int Byteswritten = 0;
				byte Firstbyte = 0;
				byte BytestoRun= 0;
				byte RunColor = 0;
				for(int Offset = 0;Offset<lineheight;Offset++)
				{
					Byteswritten = 0;
					while(Byteswritten < ScanLineSize)
					{
						Firstbyte = reader.ReadByte();
						if((Firstbyte & 0xc0) == 0xc0)
						{
							BytestoRun = (byte)(Firstbyte & 0x3f);
							RunColor = reader.ReadByte();
						}
						else
						{
							BytestoRun =1;
							RunColor = Firstbyte;
						}
						for(;BytestoRun != 0 && Byteswritten < ScanLineSize;BytestoRun --,Byteswritten++)
						{
							rawfilebytes[Offset*ScanLineSize+Byteswritten] = (byte)~RunColor;
						}
					}
				}

				dcxImageData = new PDFImageData();
				dcxImageData.ImageWidth = linewidth;
				dcxImageData.ImageHeight = lineheight;
				dcxImageData.Filter = "/CCITTFaxDecode";
				dcxImageData.BitsPerComponent = 1;
				dcxImageData.Decode = "[0 1]";
				dcxImageData.ColorSpace = "/DeviceGray";
				dcxImageData.DecodeParms = string.Format("<</K -1 /Columns {0} /Rows {1} /BlackIs1 false>>", linewidth, lineheight);
				dcxImageData.ImageBytes = CCITTEncoder.Encode(rawfilebytes, linewidth, lineheight);
			}
			else
			{
				dcxStream.Close();
				throw new PDFException("Not a valid DCX file.");
			}
			dcxStream.Close();
			return dcxImageData;
		}

		/// <summary>
		/// Wraps the caller's CCITT bytes without copying, so the returned object shares the array.
		/// </summary>
		private PDFImageData CreateCCITTImageData()
		{
			this.aspectRatio = (float)this.ccittImageWidth / (float)this.ccittImageHeight;

			PDFImageData ccittImageData = new PDFImageData();
			ccittImageData.ImageWidth = this.ccittImageWidth;
			ccittImageData.ImageHeight = this.ccittImageHeight;
			ccittImageData.Filter = "/CCITTFaxDecode";
			ccittImageData.BitsPerComponent = 1;
			ccittImageData.Decode = "[0 1]";
			ccittImageData.ColorSpace = "/DeviceGray";
			ccittImageData.DecodeParms = string.Format("<</K -1 /Columns {0} /Rows {1} /BlackIs1 false>>", this.ccittImageWidth, this.ccittImageHeight);
			ccittImageData.ImageBytes = this.ccittImage;
			return ccittImageData;
		}

		/// <summary>
		/// The raw bytes are treated as 8-bit RGB at the CCITT size and deflated with no security
		/// manager.
		/// </summary>
		private PDFImageData CreateRawImageData()
		{
			this.aspectRatio = (float)this.ccittImageWidth / (float)this.ccittImageHeight;

			PDFImageData rawImageData = new PDFImageData();
			rawImageData.ImageWidth = this.ccittImageWidth;
			rawImageData.ImageHeight = this.ccittImageHeight;
			rawImageData.Filter = "/FlateDecode";
			rawImageData.BitsPerComponent = 8;
			rawImageData.Decode = "[0 1 0 1 0 1]";
			rawImageData.ColorSpace = "/DeviceRGB";
			rawImageData.ImageBytes = PDFStreamHelper.DeflateAndEncrypt(this.rawImage, null, (int)ObjectID);
			return rawImageData;
		}

		/// <summary>
		/// JPEG bytes are passed on as given, under /DCTDecode with an RGB color space.
		/// </summary>
		private PDFImageData CreateJPEGImageData()
		{
			this.aspectRatio = (float)this.ccittImageWidth / (float)this.ccittImageHeight;

			PDFImageData jpegImageData = new PDFImageData();
			jpegImageData.ImageWidth = this.ccittImageWidth;
			jpegImageData.ImageHeight = this.ccittImageHeight;
			jpegImageData.Filter = "/DCTDecode";
			jpegImageData.BitsPerComponent = 8;
			jpegImageData.Decode = "[0 1 0 1 0 1]";
			jpegImageData.ColorSpace = "/DeviceRGB";
			jpegImageData.ImageBytes = this.jpegRawImage;
			return jpegImageData;
		}

		/// <summary>
		/// Builds the alpha channel as a deflated 8-bit gray image for the SoftMask slot.
		/// </summary>
		private PDFImageData CreateSMaskImageData(Bitmap bitmapImage)
		{
			byte[] alphaData = GetAlphaChannel(bitmapImage);

			PDFImageData smaskImageData = new PDFImageData();
			smaskImageData.ImageWidth = bitmapImage.Width;
			smaskImageData.ImageHeight = bitmapImage.Height;
			smaskImageData.Filter = "/FlateDecode";
			smaskImageData.BitsPerComponent = 8;
			smaskImageData.Decode = "[0 1]";
			smaskImageData.ColorSpace = "/DeviceGray";
			smaskImageData.ImageBytes = PDFStreamHelper.DeflateAndEncrypt(alphaData, null, 0);
			this.currentImageSMaskObjectID = 1;
			return smaskImageData;
		}
	}
}
