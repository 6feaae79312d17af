using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using BitMiracle.LibTiff.Classic;

namespace CCDCatImgLib
{
	/// <summary>
	/// Float image: Data holds 0..1 values row by row, ColorPlanes values a pixel, blue first.
	/// </summary>
	public class RGBImage : ICloneable, IDisposable
	{
		private float[] data;
		private int width;
		private int height;
		private int colorplanes;
		private int depth = 8;

		public float[] Data { get { return data; } set { data = value; } }
		public int Width { get { return width; } }
		public int Height { get { return height; } }
		public int ColorPlanes { get { return colorplanes; } }
		public int Stride { get { return width * colorplanes; } }
		/// <summary>Bits a sample of the source file had.</summary>
		public int Depth { get { return depth; } set { depth = value; } }

		public RGBImage()
		{
		}

		public RGBImage(int width, int height, int colorPlanes)
		{
			this.width = width;
			this.height = height;
			this.colorplanes = colorPlanes;
			data = new float[width * height * colorPlanes];
		}

		/// <summary>Makes this image use the buffer and size of another one (no copy).</summary>
		protected void Share(RGBImage img)
		{
			width = img.width; height = img.height; colorplanes = img.colorplanes; depth = img.depth;
			data = img.data;
		}

		public int IndexOf(int x, int y, int plane)
		{
			return y * Stride + x * colorplanes + plane;
		}

		public object Clone()
		{
			RGBImage img = (RGBImage)MemberwiseClone();
			img.data = (float[])data.Clone();
			return img;
		}

		/// <summary>Copy of the part of the image inside rect (clipped to the image).</summary>
		public object Clone(Rectangle rect)
		{
			rect.Intersect(new Rectangle(0, 0, width, height));
			RGBImage img = new RGBImage(rect.Width, rect.Height, colorplanes);
			img.depth = depth;
			for (int y = 0; y < rect.Height; y++)
				Array.Copy(data, IndexOf(rect.X, rect.Y + y, 0), img.data, y * img.Stride, img.Stride);
			return img;
		}

		public void Dispose()
		{
			data = null;
		}

		public unsafe Bitmap ToBitmap()
		{
			// 32bpp, the fourth byte 255: libgdiplus draws a 24bpp bitmap shown at 1:1 on screen as nothing.
			Bitmap bmp = new Bitmap(width, height, PixelFormat.Format32bppRgb);
			BitmapData bd = bmp.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppRgb);
			for (int y = 0; y < height; y++)
			{
				byte* p = (byte*)bd.Scan0 + y * bd.Stride;
				for (int x = 0; x < width; x++, *p++ = 255)
					for (int c = 0; c < 3; c++)
					{
						float v = data[IndexOf(x, y, colorplanes == 1 ? 0 : c)] * 255f;
						*p++ = (byte)(v < 0 ? 0 : v > 255 ? 255 : v + 0.5f);
					}
			}
			bmp.UnlockBits(bd);
			return bmp;
		}

		/// <summary>Reads a bmp, jpg, gif, tif or FITS file into a new image.</summary>
		public RGBImage FromFile(string path)
		{
			try
			{
				string ext = Path.GetExtension(path).ToLower();
				if (ext == ".fit" || ext == ".fits" || ext == ".fts") return FromFits(path);
				if (ext == ".tif" || ext == ".tiff")
				{
					RGBImage img = FromFloatTiff(path);
					if (img != null) return img;
				}
				using (Bitmap src = new Bitmap(path))
					return FromBitmap(src);
			}
			catch (Exception e)
			{
				throw new ApplicationException("No se puede leer la imagen " + path + ": " + e.Message, e);
			}
		}

		private static unsafe RGBImage FromBitmap(Bitmap src)
		{
			RGBImage img = new RGBImage(src.Width, src.Height, 3);
			using (Bitmap bmp = new Bitmap(src.Width, src.Height, PixelFormat.Format24bppRgb))
			{
				using (Graphics g = Graphics.FromImage(bmp))
					g.DrawImage(src, 0, 0, src.Width, src.Height);
				BitmapData bd = bmp.LockBits(new Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
				int pos = 0;
				for (int y = 0; y < img.height; y++)
				{
					byte* p = (byte*)bd.Scan0 + y * bd.Stride;
					for (int x = 0; x < img.Stride; x++)
						img.data[pos++] = p[x] / 255f;
				}
				bmp.UnlockBits(bd);
			}
			return img;
		}

		/// <summary>Primary image of a FITS file: 2880-byte header blocks of 80-character cards.</summary>
		private static RGBImage FromFits(string path)
		{
			using (BinaryReader r = new BinaryReader(File.OpenRead(path)))
			{
				System.Collections.Generic.Dictionary<string, string> keys = new System.Collections.Generic.Dictionary<string, string>();
				bool end = false;
				while (!end)
				{
					byte[] block = r.ReadBytes(2880);
					if (block.Length < 2880) throw new InvalidDataException("cabecera FITS incompleta");
					for (int i = 0; i < 36 && !end; i++)
					{
						string card = System.Text.Encoding.ASCII.GetString(block, i * 80, 80);
						string key = card.Substring(0, 8).Trim();
						if (key == "END") end = true;
						else if (card.Substring(8, 2) == "= ")
							keys[key] = card.Substring(10).Split('/')[0].Trim();
					}
				}
				if (!keys.ContainsKey("SIMPLE") || !keys.ContainsKey("BITPIX") || !keys.ContainsKey("NAXIS"))
					throw new InvalidDataException("no es un archivo FITS");
				Func<string, double, double> num = (k, d) => keys.ContainsKey(k) ? double.Parse(keys[k], System.Globalization.CultureInfo.InvariantCulture) : d;
				int bitpix = (int)num("BITPIX", 0), naxis = (int)num("NAXIS", 0);
				int w = (int)num("NAXIS1", 0), h = (int)num("NAXIS2", 0), planes = naxis == 3 ? (int)num("NAXIS3", 1) : 1;
				if (naxis < 2 || naxis > 3 || (planes != 1 && planes != 3)) throw new InvalidDataException("FITS con NAXIS no soportado");
				double bzero = num("BZERO", 0), bscale = num("BSCALE", 1);
				int bytes = Math.Abs(bitpix) / 8;
				RGBImage img = new RGBImage(w, h, planes);
				double[] v = new double[w * h * planes];
				for (int i = 0; i < v.Length; i++)
				{
					byte[] b = r.ReadBytes(bytes);
					if (b.Length < bytes) throw new InvalidDataException("datos FITS incompletos");
					if (BitConverter.IsLittleEndian) Array.Reverse(b);
					double raw;
					switch (bitpix)
					{
						case 8: raw = b[0]; break;
						case 16: raw = BitConverter.ToInt16(b, 0); break;
						case 32: raw = BitConverter.ToInt32(b, 0); break;
						case -32: raw = BitConverter.ToSingle(b, 0); break;
						case -64: raw = BitConverter.ToDouble(b, 0); break;
						default: throw new InvalidDataException("BITPIX " + bitpix + " no soportado");
					}
					v[i] = bzero + bscale * raw;
				}
				// Integers are scaled by the range of their type; floats keep their values, so that every
				// frame of a night has the same scale.
				double scale = bitpix > 0 ? Math.Pow(2, bitpix) - 1 : 1;
				if (bitpix > 8 && bzero == 0) scale = Math.Pow(2, bitpix - 1) - 1;
				img.depth = Math.Abs(bitpix);
				// FITS planes are red, green, blue and rows run from the bottom up.
				for (int p = 0; p < planes; p++)
					for (int y = 0; y < h; y++)
						for (int x = 0; x < w; x++)
							img.data[img.IndexOf(x, h - 1 - y, planes - 1 - p)] = (float)(v[(p * h + y) * w + x] / scale);
				return img;
			}
		}

		/// <summary>Asks where and in which format to save; returns the window's new caption.</summary>
		public string Save(string title)
		{
			using (SaveFileDialog dlg = new SaveFileDialog())
			{
				dlg.Filter = "TIFF (*.tif)|*.tif|Bitmap (*.bmp)|*.bmp|JPEG (*.jpg)|*.jpg|GIF (*.gif)|*.gif";
				dlg.FileName = title;
				if (dlg.ShowDialog() != DialogResult.OK) return title;
				ImageFormat[] formats = { ImageFormat.Tiff, ImageFormat.Bmp, ImageFormat.Jpeg, ImageFormat.Gif };
				// Files are written 24bpp.
				using (Bitmap bmp = ToBitmap())
				using (Bitmap rgb = new Bitmap(width, height, PixelFormat.Format24bppRgb))
				{
					using (Graphics g = Graphics.FromImage(rgb))
						g.DrawImageUnscaled(bmp, 0, 0);
					rgb.Save(dlg.FileName, formats[dlg.FilterIndex - 1]);
				}
				return Path.GetFileName(dlg.FileName);
			}
		}

		/// <summary>
		/// Writes the image as TIFF with 32-bit float samples (red first), so that the values and
		/// the number of planes read back as they were.
		/// </summary>
		public void Save(string path, FreeImageAPI.FIF format, int flags)
		{
			using (Tiff tif = Tiff.Open(path, "w"))
			{
				if (tif == null) throw new IOException("No se puede escribir " + path);
				tif.SetField(TiffTag.IMAGEWIDTH, width);
				tif.SetField(TiffTag.IMAGELENGTH, height);
				tif.SetField(TiffTag.SAMPLESPERPIXEL, colorplanes);
				tif.SetField(TiffTag.BITSPERSAMPLE, 32);
				tif.SetField(TiffTag.SAMPLEFORMAT, SampleFormat.IEEEFP);
				tif.SetField(TiffTag.PHOTOMETRIC, colorplanes == 1 ? Photometric.MINISBLACK : Photometric.RGB);
				tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG);
				tif.SetField(TiffTag.ROWSPERSTRIP, height);
				byte[] row = new byte[Stride * 4];
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++)
						for (int c = 0; c < colorplanes; c++)
							Buffer.BlockCopy(data, IndexOf(x, y, colorplanes - 1 - c) * 4, row, (x * colorplanes + c) * 4, 4);
					tif.WriteScanline(row, y);
				}
			}
		}

		/// <summary>A TIFF of 32-bit float samples as Save writes it, or null for any other file.</summary>
		private static RGBImage FromFloatTiff(string path)
		{
			using (Tiff tif = Tiff.Open(path, "r"))
			{
				if (tif == null || tif.GetField(TiffTag.SAMPLEFORMAT) == null ||
					tif.GetField(TiffTag.SAMPLEFORMAT)[0].ToInt() != (int)SampleFormat.IEEEFP) return null;
				int planes = tif.GetField(TiffTag.SAMPLESPERPIXEL)[0].ToInt();
				RGBImage img = new RGBImage(tif.GetField(TiffTag.IMAGEWIDTH)[0].ToInt(), tif.GetField(TiffTag.IMAGELENGTH)[0].ToInt(), planes);
				img.depth = 32;
				byte[] row = new byte[img.Stride * 4];
				for (int y = 0; y < img.height; y++)
				{
					tif.ReadScanline(row, y);
					for (int x = 0; x < img.width; x++)
						for (int c = 0; c < planes; c++)
							Buffer.BlockCopy(row, (x * planes + c) * 4, img.data, img.IndexOf(x, y, planes - 1 - c) * 4, 4);
				}
				return img;
			}
		}

		/// <summary>Stretches each plane from its min..max to 0..1.</summary>
		public void HistoStretch()
		{
			RGBImageStats st = new RGBImageStats(this);
			for (int p = 0; p < colorplanes; p++)
			{
				float range = st.Max[p] - st.Min[p];
				if (range > 0) Apply(p, v => (v - st.Min[p]) / range);
			}
		}

		public void SubstractMedian()
		{
			RGBImageStats st = new RGBImageStats(this);
			for (int p = 0; p < colorplanes; p++) Apply(p, v => v - st.Median[p]);
		}

		public void SubstractMean()
		{
			float[] mean = Mean();
			for (int p = 0; p < colorplanes; p++) Apply(p, v => v - mean[p]);
		}

		/// <summary>Divides each plane by its mean.</summary>
		public void Normalize()
		{
			float[] mean = Mean();
			for (int p = 0; p < colorplanes; p++) Apply(p, v => v / mean[p]);
		}

		private float[] Mean()
		{
			double[] sum = new double[colorplanes];
			for (int i = 0; i < data.Length; i++) sum[i % colorplanes] += data[i];
			float[] mean = new float[colorplanes];
			for (int p = 0; p < colorplanes; p++) mean[p] = (float)(sum[p] / (width * height));
			return mean;
		}

		private void Apply(int plane, Func<float, float> f)
		{
			for (int i = plane; i < data.Length; i += colorplanes) data[i] = f(data[i]);
		}
	}

	/// <summary>Median, minimum and maximum of each plane (at least three entries; a grey image repeats its plane).</summary>
	public class RGBImageStats
	{
		public float[] Median;
		public float[] Min;
		public float[] Max;

		public RGBImageStats(RGBImage img)
		{
			int n = Math.Max(3, img.ColorPlanes), count = img.Width * img.Height;
			Median = new float[n]; Min = new float[n]; Max = new float[n];
			float[] plane = new float[count];
			for (int p = 0; p < n; p++)
			{
				int src = Math.Min(p, img.ColorPlanes - 1);
				for (int i = 0; i < count; i++) plane[i] = img.Data[i * img.ColorPlanes + src];
				Array.Sort(plane);
				Min[p] = plane[0];
				Max[p] = plane[count - 1];
				Median[p] = plane[count / 2];
			}
		}
	}
}
